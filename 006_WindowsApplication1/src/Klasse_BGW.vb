Imports System.Text
Imports Microsoft.Win32
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports Microsoft.WindowsAPICodePack.Taskbar

''' <summary>
''' Runs the setup wizard's lengthy steps on BackgroundWorker threads while frmStatusWUA and the
''' taskbar button show progress. The steps are downloading prerequisite packages, copying files and
''' writing registry settings, scanning a computer through the Windows Update Agent API, and merging
''' and filtering Updates.csv. Each entry method prepares the status form, attaches its handlers and
''' starts a worker. The completion handler detaches them, closes the form and shows the next wizard
''' form or starts the installed program. The threads exchange counters and choices through shared
''' Austausch_Modulübergreifend fields and the Austausch field, and a finished scan restarts its
''' worker to filter Updates.csv.
''' </summary>
Public Class Klasse_BGW
    ''' <summary>
    ''' Lookup object for the localized texts; every message, caption and label in this class is
    ''' fetched from it by numeric text ID for the language held in SpracheDiesesSystem.
    ''' </summary>
    Dim SpracheGUI As New Lang.Translation
    ''' <summary>
    ''' Carries the scan parameters (computer, update server, cache-copy and offline flags) from the
    ''' UI-thread entry methods to bgw_ScanSoftwareSetup, which copies them into locals as its first
    ''' step; there is one instance per class object, so all scans started from it share these
    ''' values.
    ''' </summary>
    Dim Austausch As New BGW_Austausch_Setup
    ''' <summary>
    ''' Entry point for the component download. It closes wizard step 4, checks that the internet
    ''' can be reached and that a proxy address exists when a proxy is chosen, then sets the status
    ''' form to a 0..22 bar and starts bgw_Komponenten_Herunterladen. When a check fails it shows a
    ''' message, shows step 4 again and returns without starting a worker.
    ''' </summary>
    Sub KomponentenHerunterladen()
        Try
            ' Step 4 is closed before the network probe so that each early exit below can bring it
            ' back with Show.
            frmSchritt4.Close()
            Dim myUri As New Uri("http://www.microsoft.com")
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            ' Only whether GetResponse throws matters: any exception (no network, name resolution
            ' failure, timeout) lands in the Catch, and the response itself is never read.
            Dim myWebResponse As WebResponse = myWebRequest.GetResponse()

        Catch ex As Exception
            ' SystemModal keeps the message in front of other windows while no wizard form is
            ' visible.
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 85), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            frmSchritt4.Show()
            Exit Sub
        End Try


        ' The proxy choice is stored as the string "1"; any other value, empty included, means a
        ' direct connection. With a proxy chosen but no address the method stops here, because the
        ' worker passes this address to every DownloadProxy call.
        If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
            If Austausch_Modulübergreifend.Proxy.ToString = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 86), MsgBoxStyle.Information, "Information")
                frmSchritt4.Show()
                Exit Sub
            End If

            If Austausch_Modulübergreifend.Proxy.ToString = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 86), MsgBoxStyle.Information, "Information")
                Exit Sub
            End If

        End If

        ' A new worker is created for each run; the completion handler reaches it through its
        ' sender argument and detaches the handlers added here.
        Dim bgw_komponenten As New System.ComponentModel.BackgroundWorker

        AddHandler bgw_komponenten.DoWork, AddressOf bgw_Komponenten_Herunterladen
        AddHandler bgw_komponenten.ProgressChanged, AddressOf bgw_Komponenten_Herunterladen_Fortschritt
        AddHandler bgw_komponenten.RunWorkerCompleted, AddressOf bgw_Komponenten_Herunterladen_Ende

        ' Progress reporting must be switched on, otherwise each ReportProgress call in the worker
        ' throws InvalidOperationException.
        bgw_komponenten.WorkerReportsProgress = True
        bgw_komponenten.WorkerSupportsCancellation = True

        ' 22 is the last step number the worker reports, so bar and taskbar reach their maximum
        ' when the final download starts.
        Austausch_Modulübergreifend.Gesamtanzahl = 22
        frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Continuous
        frmStatusWUA.ProgressBar1.Minimum = 0
        frmStatusWUA.ProgressBar1.Maximum = Austausch_Modulübergreifend.Gesamtanzahl

        frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 88)
        frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 89)

        frmStatusWUA.Show()

        ' The taskbar starts at 0 of 22 before the first progress report arrives.
        TaskbarAnzeige("wua", "fortschritt", 0, Austausch_Modulübergreifend.Gesamtanzahl)

        ' RunWorkerAsync returns at once; DoWork runs on a pool thread, while ProgressChanged and
        ' RunWorkerCompleted are raised back on this UI thread because the worker was started
        ' here.
        bgw_komponenten.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Worker body. It creates a uniquely named folder under %temp%, downloads and unpacks the
    ''' runtime package, and when the registry flag AlteZielsysteme is "1" also downloads the extra
    ''' packages. It then downloads and extracts the zip archive, optionally copies the folder into
    ''' the program directory, and in portable mode copies selected files into the Updates subfolder
    ''' and writes Portable.txt. Before each step it stores the step number in
    ''' Austausch_Modulübergreifend.Anzahl and calls ReportProgress.
    ''' </summary>
    Private Sub bgw_Komponenten_Herunterladen(ByVal sender_komponenten As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Proxy_Adresse and Proxy_Port are assigned only when a proxy is used and are read only
        ' inside the matching VerwendungProxy = "1" branches.
        Dim Proxy_Port As String
        Dim Proxy_Adresse As String
        ' Holds the step number reported to the UI, from 1 to 22; a Byte covers this range.
        Dim FehlenderProxy As Byte
        Dim alten_Ordner As String
        Dim Qualifizierer As System.Text.StringBuilder
        Dim Name_der_Datei As System.Text.StringBuilder
        Dim Klasse_WUA As New Tools
        Dim bgw_Komponenten As System.ComponentModel.BackgroundWorker
        bgw_Komponenten = CType(sender_komponenten, System.ComponentModel.BackgroundWorker)

        If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
            Proxy_Adresse = Austausch_Modulübergreifend.Proxy.ToString
            Proxy_Port = Austausch_Modulübergreifend.Port.ToString
        End If

        Qualifizierer = New System.Text.StringBuilder("", 0, 0, 0)
        Name_der_Datei = New System.Text.StringBuilder("", 0, 0, 0)

        Try
            ' Read once at the start of the run. Only the exact string "1" enables the extra
            ' downloads below and the matching copies in portable mode, even if the same run later
            ' stores "1".
            alten_Ordner = Klasse_WUA.RegLesen("Software\Solvaren\GWC.NET\", "AlteZielsysteme")

            If alten_Ordner = "" Then
                alten_Ordner = "0"
            End If

            ' GetRandomFileName yields a name such as "x2k4q0ab.3fz", so each run downloads into
            ' its own new folder under %temp% and never mixes with files from an earlier run.
            Dim di_temp_full As New IO.DirectoryInfo(Environment.GetEnvironmentVariable("temp").ToString & "\" & IO.Path.GetRandomFileName)

            di_temp_full.Create()

            ' Published for the completion handler, which reads it after the worker has ended.
            Austausch_Modulübergreifend.TempVerzeichnis = di_temp_full.ToString

            '*** Visual C++ 6 SP 4 listet via UAC Fehler auf Vista bzw. Windows 7 auf

            Austausch_Modulübergreifend.Anzahl = 0
            ' Anzahl is set before every ReportProgress because the progress handlers read this
            ' shared field, not the percentage passed with the event.
            FehlenderProxy = 1

            Austausch_Modulübergreifend.Anzahl = FehlenderProxy
            bgw_Komponenten.ReportProgress(FehlenderProxy)

            ' Every download in this method comes as a pair of mutually exclusive calls:
            ' DownloadProxy with the stored address and port when VerwendungProxy is "1",
            ' otherwise Download. Adding a file therefore means adding both calls.
            If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/vc60pro/Update/2/W9XNT4/EN-US/VC6RedistSetup_deu.exe", di_temp_full.ToString)
            End If

            If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                Klasse_WUA.Download("http://download.microsoft.com/download/vc60pro/Update/2/W9XNT4/EN-US/VC6RedistSetup_deu.exe", di_temp_full.ToString)
            End If

            ' The first call runs the downloaded package with /q /c /t: to unpack quietly into the
            ' quoted temp folder. The second then runs vcredist.exe from that folder, which the
            ' first call is expected to have unpacked there, so the order must stay. msvcp60.dll,
            ' copied later in portable mode, is also expected in this folder.
            Klasse_WUA.ProgrammAusführen(di_temp_full.ToString & "\vc6redistsetup_deu.exe", "/q /c /t:" & """" & di_temp_full.ToString & """")
            Klasse_WUA.ProgrammAusführen(di_temp_full.ToString & "\vcredist.exe", "/q /c /t:" & """" & di_temp_full.ToString & """")

            If alten_Ordner = "1" Then

                FehlenderProxy = 2

                Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                bgw_Komponenten.ReportProgress(FehlenderProxy)
                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    ' Unlike the other downloads, this package goes to the program folder and is
                    ' started there with no arguments; it and qchain.exe are moved into the temp
                    ' folder afterwards.
                    Klasse_WUA.Download("http://download.microsoft.com/download/9/5/2/952ac356-53cb-43a2-9c85-54b1262fca2c/Q815062_W2K_spl_X86_EN.exe", My.Application.Info.DirectoryPath.ToString)
                End If
                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/9/5/2/952ac356-53cb-43a2-9c85-54b1262fca2c/Q815062_W2K_spl_X86_EN.exe", My.Application.Info.DirectoryPath.ToString)
                End If
                Klasse_WUA.ProgrammAusführen(My.Application.Info.DirectoryPath.ToString & "\Q815062_W2K_spl_X86_EN.exe", "")

                '*** Verschieben der Datei und qchain.exe Hat technische Gründe: Man kann nicht 2 Dateien
                '*** Mit dem Programm gleichzeitig starten.

                My.Computer.FileSystem.MoveFile(My.Application.Info.DirectoryPath.ToString & "\Q815062_W2K_spl_X86_EN.exe", di_temp_full.ToString & "\Q815062_W2K_spl_X86_EN.exe", True)
                ' MoveFile with overwrite True replaces files already in the temp folder.
                ' qchain.exe must exist in the program folder at this point, otherwise the move
                ' throws and the outer Catch ends the whole download.
                My.Computer.FileSystem.MoveFile(My.Application.Info.DirectoryPath.ToString & "\qchain.exe", di_temp_full.ToString & "\qchain.exe", True)

                ' The step number jumps from 2 to 16: the fourteen files below count as one step,
                ' so with a maximum of 22 the bar moves from 2/22 straight to 16/22.
                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    FehlenderProxy = 16
                    Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                    bgw_Komponenten.ReportProgress(FehlenderProxy)

                    ' IsDeutschesOS chooses the DE or the en-us folder. Both sets hold the same
                    ' fourteen files except SCRIPTDE.CAB versus SCRIPTEN.CAB, which the portable
                    ' copy and bgw_DateienKopieren select with the same test.
                    If Austausch_Modulübergreifend_Setup.IsDeutschesOS = True Then
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/BRANDING.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/CRLUPD.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/ie6setup.exe", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEEXINST.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_1.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_2.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_3.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_4.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/MAILNEWS.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/MPLAY2U.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/OEEXCEP.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/README.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/SCRIPTDE.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/WAB.CAB", di_temp_full.ToString)
                    End If

                    If Austausch_Modulübergreifend_Setup.IsDeutschesOS = False Then
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/BRANDING.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/CRLUPD.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/ie6setup.exe", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEEXINST.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_1.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_2.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_3.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_4.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/MAILNEWS.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/MPLAY2U.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/OEEXCEP.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/README.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/SCRIPTEN.CAB", di_temp_full.ToString)
                        Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/WAB.CAB", di_temp_full.ToString)
                    End If
                End If

                ' The same fourteen files as the proxy branch, fetched directly; exactly one of
                ' these two blocks runs.
                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    FehlenderProxy = 16
                    Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                    bgw_Komponenten.ReportProgress(FehlenderProxy)

                    If Austausch_Modulübergreifend_Setup.IsDeutschesOS = True Then
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/BRANDING.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/CRLUPD.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/ie6setup.exe", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEEXINST.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_1.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_2.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_3.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/IEW2K_4.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/MAILNEWS.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/MPLAY2U.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/OEEXCEP.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/README.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/SCRIPTDE.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/WAB.CAB", di_temp_full.ToString)
                    End If

                    If Austausch_Modulübergreifend_Setup.IsDeutschesOS = False Then
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/BRANDING.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/CRLUPD.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/ie6setup.exe", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEEXINST.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_1.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_2.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_3.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/IEW2K_4.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/MAILNEWS.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/MPLAY2U.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/OEEXCEP.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/README.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/SCRIPTEN.CAB", di_temp_full.ToString)
                        Klasse_WUA.Download("http://download.microsoft.com/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/en-us/WAB.CAB", di_temp_full.ToString)

                    End If
                End If

                ' Steps 17 to 21 fetch one file each. The two downloads here get only the temp
                ' folder as target, so their file names come from the download helper.
                FehlenderProxy = 17
                Austausch_Modulübergreifend.Anzahl = FehlenderProxy

                bgw_Komponenten.ReportProgress(FehlenderProxy)

                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://go.microsoft.com/fwlink/?LinkID=91237", di_temp_full.ToString)
                End If

                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    Klasse_WUA.Download("http://go.microsoft.com/fwlink/?LinkID=91237", di_temp_full.ToString)
                End If

                FehlenderProxy = 18
                Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                bgw_Komponenten.ReportProgress(FehlenderProxy)

                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://go.microsoft.com/fwlink/?LinkID=91238", di_temp_full.ToString)
                End If

                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    Klasse_WUA.Download("http://go.microsoft.com/fwlink/?LinkID=91238", di_temp_full.ToString)
                End If

                FehlenderProxy = 19
                Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                bgw_Komponenten.ReportProgress(FehlenderProxy)

                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    ' Here the target includes a file name, WinInstaller31.exe, instead of a
                    ' folder. The portable copy and bgw_DateienKopieren look for exactly this
                    ' name, as they do for dotnet_x86.exe and langpack_x86.exe below.
                    Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/1/4/7/147ded26-931c-4daf-9095-ec7baf996f46/WindowsInstaller-KB893803-v2-x86.exe", di_temp_full.ToString & "\WinInstaller31.exe")
                End If

                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    Klasse_WUA.Download("http://download.microsoft.com/download/1/4/7/147ded26-931c-4daf-9095-ec7baf996f46/WindowsInstaller-KB893803-v2-x86.exe", di_temp_full.ToString & "\WinInstaller31.exe")
                End If

                FehlenderProxy = 20
                Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                bgw_Komponenten.ReportProgress(FehlenderProxy)

                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/5/6/7/567758a3-759e-473e-bf8f-52154438565a/dotnetfx.exe", di_temp_full.ToString & "\dotnet_x86.exe")
                End If

                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    Klasse_WUA.Download("http://download.microsoft.com/download/5/6/7/567758a3-759e-473e-bf8f-52154438565a/dotnetfx.exe", di_temp_full.ToString & "\dotnet_x86.exe")
                End If

                FehlenderProxy = 21
                Austausch_Modulübergreifend.Anzahl = FehlenderProxy
                bgw_Komponenten.ReportProgress(FehlenderProxy)

                If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                    Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.microsoft.com/download/2/9/7/29768238-56c3-4ea6-abba-4c5246f2bc81/langpack.exe", di_temp_full.ToString & "\langpack_x86.exe")
                End If

                If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                    Klasse_WUA.Download("http://download.microsoft.com/download/2/9/7/29768238-56c3-4ea6-abba-4c5246f2bc81/langpack.exe", di_temp_full.ToString & "\langpack_x86.exe")
                End If

            End If

            '*** standardmässig

            FehlenderProxy = 22
            ' Step 22 equals Gesamtanzahl, so this report fills the bar. This download runs
            ' whatever the flag value is.
            Austausch_Modulübergreifend.Anzahl = FehlenderProxy

            bgw_Komponenten.ReportProgress(FehlenderProxy)

            If Austausch_Modulübergreifend.VerwendungProxy = "1" Then
                Klasse_WUA.DownloadProxy(Proxy_Adresse, Proxy_Port, "http://download.sysinternals.com/files/SysinternalsSuite.zip", di_temp_full.ToString)
            End If

            If Austausch_Modulübergreifend.VerwendungProxy <> "1" Then
                Klasse_WUA.Download("http://download.sysinternals.com/files/SysinternalsSuite.zip", di_temp_full.ToString)
            End If

            ' Extraction errors are only shown; the run continues with the files that exist, and a
            ' later copy of a missing file throws into the outer Catch.
            Try
                ' Using disposes the archive even when ExtractAll throws. The contents land in the
                ' same temp folder as the downloads, and the portable move below flattens them.
                Using zip As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile(di_temp_full.ToString & "\SysinternalsSuite.zip")
                    zip.ExtractAll(di_temp_full.ToString)
                End Using
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try

            ' Copies the top level of the temp folder into the program folder and stores "1" in
            ' AlteZielsysteme. bgw_DateienKopieren and later runs read that value to decide
            ' whether the extra packages are copied or downloaded.
            If Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = True Then

                VerzeichnisinhaltKopieren(di_temp_full.ToString, My.Application.Info.DirectoryPath)
                Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "1")
            End If

            ' This runs in the worker's thread, whose default forms are new ones: the choices of the shown steps are read from Austausch_Modulübergreifend.
            If Austausch_Modulübergreifend.Verwendungsart = "portable" Then

                If Austausch_Modulübergreifend.Verwendungsart = "portable" Then

                    ' The Updates subfolder is not created here; FileCopy into it throws if it is
                    ' missing, which ends the run through the outer Catch.
                    Dim portordner = New IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\Updates")
                    '*** nach den Tests folgende Dateien: Updates.csv, *.cab,  exe`s, und DLL kopieren, sowie Exclude.txt löschen
                    FileCopy(My.Application.Info.DirectoryPath.ToString & "\Updates.csv", portordner.ToString & "\Updates.csv")
                    ' Uses the flag value read at the start of this run; these files were
                    ' downloaded only when it was "1".
                    If alten_Ordner = "1" Then
                        FileCopy(di_temp_full.ToString & "\BRANDING.CAB", portordner.ToString & "\BRANDING.CAB")
                        FileCopy(di_temp_full.ToString & "\CRLUPD.CAB", portordner.ToString & "\CRLUPD.CAB")
                        FileCopy(di_temp_full.ToString & "\ie6setup.exe", portordner.ToString & "\ie6setup.exe")
                        FileCopy(di_temp_full.ToString & "\IEEXINST.CAB", portordner.ToString & "\IEEXINST.CAB")
                        FileCopy(di_temp_full.ToString & "\IEW2K_1.CAB", portordner.ToString & "\IEW2K_1.CAB")
                        FileCopy(di_temp_full.ToString & "\IEW2K_2.CAB", portordner.ToString & "\IEW2K_2.CAB")
                        FileCopy(di_temp_full.ToString & "\IEW2K_3.CAB", portordner.ToString & "\IEW2K_3.CAB")
                        FileCopy(di_temp_full.ToString & "\IEW2K_4.CAB", portordner.ToString & "\IEW2K_4.CAB")
                        FileCopy(di_temp_full.ToString & "\MAILNEWS.CAB", portordner.ToString & "\MAILNEWS.CAB")
                        FileCopy(di_temp_full.ToString & "\MPLAY2U.CAB", portordner.ToString & "\MPLAY2U.CAB")
                        FileCopy(di_temp_full.ToString & "\OEEXCEP.CAB", portordner.ToString & "\OEEXCEP.CAB")
                        FileCopy(di_temp_full.ToString & "\README.CAB", portordner.ToString & "\README.CAB")
                        FileCopy(di_temp_full.ToString & "\langpack_x86.exe", portordner.ToString & "\langpack_x86.exe")
                        If Austausch_Modulübergreifend_Setup.IsDeutschesOS = True Then
                            FileCopy(di_temp_full.ToString & "\SCRIPTDE.CAB", portordner.ToString & "\SCRIPTDE.CAB")
                        End If
                        If Austausch_Modulübergreifend_Setup.IsDeutschesOS = False Then
                            FileCopy(di_temp_full.ToString & "\SCRIPTEN.CAB", portordner.ToString & "\SCRIPTEN.CAB")
                        End If
                        FileCopy(di_temp_full.ToString & "\WAB.CAB", portordner.ToString & "\WAB.CAB")
                        FileCopy(di_temp_full.ToString & "\WindowsUpdateAgent30-x86.exe", portordner.ToString & "\WindowsUpdateAgent30-x86.exe")
                        FileCopy(di_temp_full.ToString & "\WindowsUpdateAgent30-x64.exe", portordner.ToString & "\WindowsUpdateAgent30-x64.exe")
                        FileCopy(di_temp_full.ToString & "\dotnet_x86.exe", portordner.ToString & "\dotnet_x86.exe")
                        FileCopy(di_temp_full.ToString & "\WinInstaller31.exe", portordner.ToString & "\WinInstaller31.exe")
                    End If
                    ' Exclude.txt, Updates.csv and msvcp60.dll are copied for every flag value.
                    FileCopy(My.Application.Info.DirectoryPath & "\Exclude.txt", portordner.ToString & "\Exclude.txt")
                    FileCopy(di_temp_full.ToString & "\msvcp60.dll", portordner.ToString & "\msvcp60.dll")
                    '*** hier Inhalt von Unterverzeichnisse kopieren.
                    Dim di As New IO.DirectoryInfo(di_temp_full.ToString)
                    ' Lists every file in the temp folder including subfolders, such as those
                    ' extracted from the zip archive.
                    Dim diar As IO.FileInfo() = di.GetFiles("*.*", SearchOption.AllDirectories)
                    Dim dra As IO.FileInfo
                    '*** listet alle Dateien einzeln auf...
                    For Each dra In diar
                        ' Each file is moved into the program folder under its bare name,
                        ' overwriting, so the folder structure is flattened. When two files in
                        ' different subfolders share a name, the one moved last remains.
                        My.Computer.FileSystem.MoveFile(dra.FullName.ToString, My.Application.Info.DirectoryPath.ToString & "\" & dra.Name.ToString, True)
                    Next
                End If

                '*** WSUS Portable Ordner setzen
                Dim writer_portable As New IO.StreamWriter(My.Application.Info.DirectoryPath.ToString & "\Portable.txt")

                ' For WSUS the marker file gets "WSUS" and the flag is copied into the temporary
                ' setup key for the program started next. End then terminates this process at
                ' once, so neither the rest of this method nor the completion handler runs.
                If Austausch_Modulübergreifend.Quelle = "Windows Server Update Services" Then
                    writer_portable.WriteLine("WSUS")
                    writer_portable.Close()
                    Klasse_WUA.RegSchreiben("Software\Solvaren\tmpSetup", "AlteZielsysteme", Klasse_WUA.RegLesen("Software\Solvaren\GWC.NET", "AlteZielsysteme"))
                    ' Path.Combine: under Mono a program started as "folder\GWC.exe" does not find the libraries beside it.
                    Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.exe"))
                    End
                End If

                ' For the Windows Update Agent source only the marker is written and the worker
                ' finishes normally; the completion handler then shows step 5.
                If Austausch_Modulübergreifend.Quelle = "Windows Update Agent" Then
                    writer_portable.WriteLine("WUA")
                    writer_portable.Close()
                End If
            End If


            ' In portable mode the completion handler resets the taskbar instead.
            If Austausch_Modulübergreifend.Verwendungsart <> "portable" Then

                TaskbarAnzeige("wua", "ende", 0, 0)

            End If

            Exit Sub
        Catch ex As Exception
            ' Any error above lands here: the taskbar is reset, step 4 is shown again and the
            ' message follows. The exception does not leave DoWork, so the worker still completes
            ' normally and its completion handler runs afterwards.
            TaskbarAnzeige("wua", "ende", 0, 0)

            frmSchritt4.Show()

            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call. Bar and taskbar both take the shared
    ''' counter and Gesamtanzahl (22), not e.ProgressPercentage.
    ''' </summary>
    Private Sub bgw_Komponenten_Herunterladen_Fortschritt(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmStatusWUA.ProgressBar1.Value = Austausch_Modulübergreifend.Anzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.Gesamtanzahl)
    End Sub
    ''' <summary>
    ''' Detaches the three handlers added in KomponentenHerunterladen, so the worker no longer
    ''' refers to this object. It then closes the status form, clears taskbar progress and moves the
    ''' wizard on to step 5.
    ''' </summary>
    Private Sub bgw_Komponenten_Herunterladen_Ende(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_Komponenten As System.ComponentModel.BackgroundWorker
        bgw_Komponenten = CType(sender_fehlendekomponenten, System.ComponentModel.BackgroundWorker)

        RemoveHandler bgw_Komponenten.DoWork, AddressOf bgw_Komponenten_Herunterladen
        RemoveHandler bgw_Komponenten.ProgressChanged, AddressOf bgw_Komponenten_Herunterladen_Fortschritt
        RemoveHandler bgw_Komponenten.RunWorkerCompleted, AddressOf bgw_Komponenten_Herunterladen_Ende

        Dim temp_ordner As String = Austausch_Modulübergreifend.TempVerzeichnis.ToString
        frmStatusWUA.Dispose()
        frmStatusWUA.Close()

        TaskbarAnzeige("wua", "ende", 0, 0)

        frmSchritt5.Show()

    End Sub

    ''' <summary>
    ''' Mirrors progress on the taskbar button of frmStatusWUA through TaskbarManager, only from OS
    ''' version 6.1 on. Verfahren ("wua", "download", "dvd") and Anzeigeart ("marquee",
    ''' "fortschritt", "ende") are compared case-insensitively; other values do nothing. For
    ''' example, OSVersion "6.1.7601.65536" is at least 6.1 and updates the button, while "6.0.6002"
    ''' skips the method. Exceptions from the taskbar API are swallowed, so a failed taskbar call
    ''' never reaches the caller.
    ''' </summary>
    Sub TaskbarAnzeige(ByVal Verfahren As String, ByVal Anzeigeart As String, ByVal Wert As Integer, ByVal Maximum As Integer)
        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 1) Then

            Dim tb As TaskbarManager = TaskbarManager.Instance
            Try
                Dim Anzeige As String = Anzeigeart
                Dim Quelle As String = Verfahren

                Dim aktueller_Wert As Integer = Wert
                Dim Anz_Eintraege As Integer = Maximum


                If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 1) Then
                    If LCase(Quelle) = "wua" Then
                        If LCase(Anzeige) = "marquee" Then
                            tb.SetProgressState(TaskbarProgressBarState.Indeterminate, frmStatusWUA.Handle)
                        End If
                        ' "fortschritt" sets the normal state and then the value: Wert 16 with
                        ' Maximum 22 fills the button to about 73 percent.
                        If LCase(Anzeige) = "fortschritt" Then
                            tb.SetProgressState(TaskbarProgressBarState.Normal, frmStatusWUA.Handle)
                            tb.SetProgressValue(aktueller_Wert, Anz_Eintraege, frmStatusWUA.Handle)
                        End If
                        If LCase(Anzeige) = "ende" Then
                            tb.SetProgressState(TaskbarProgressBarState.NoProgress, frmStatusWUA.Handle)
                        End If
                    End If
                    If LCase(Quelle) = "download" Then
                        If LCase(Anzeige) = "marquee" Then
                            tb.SetProgressState(TaskbarProgressBarState.Indeterminate, frmStatusWUA.Handle)
                        End If
                        If LCase(Anzeige) = "fortschritt" Then
                            tb.SetProgressState(TaskbarProgressBarState.Normal, frmStatusWUA.Handle)
                            tb.SetProgressValue(aktueller_Wert, Anz_Eintraege, frmStatusWUA.Handle)
                        End If
                        ' For "download" the end state is Indeterminate, whereas "wua" and "dvd"
                        ' end with NoProgress, which removes the bar from the button.
                        If LCase(Anzeige) = "ende" Then
                            tb.SetProgressState(TaskbarProgressBarState.Indeterminate, frmStatusWUA.Handle)
                        End If
                    End If
                    If LCase(Quelle) = "dvd" Then
                        If LCase(Anzeige) = "marquee" Then
                            tb.SetProgressState(TaskbarProgressBarState.Indeterminate, frmStatusWUA.Handle)
                        End If
                        If LCase(Anzeige) = "fortschritt" Then
                            tb.SetProgressState(TaskbarProgressBarState.Normal, frmStatusWUA.Handle)
                            tb.SetProgressValue(aktueller_Wert, Anz_Eintraege, frmStatusWUA.Handle)
                        End If
                        If LCase(Anzeige) = "ende" Then
                            tb.SetProgressState(TaskbarProgressBarState.NoProgress, frmStatusWUA.Handle)
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try

        End If

    End Sub


    ''' <summary>
    ''' Entry point for copying into the target folder. It hides step 8 and warns when the chosen
    ''' target already holds Updates.csv; the warning does not stop the copy. It then prepares the
    ''' status bar with a maximum of 22 and starts bgw_DateienKopieren.
    ''' </summary>
    Sub DateienKopieren()
        Dim dateien_kopieren As System.ComponentModel.BackgroundWorker

        frmSchritt8.Hide()

        If frmSchritt8.lblZiel.Text <> "" Then
            ' lblZiel must end with a path separator because the file name is appended directly.
            ' GetDirectoryName then drops that separator for the message: "D:\Updates\" gives
            ' "D:\Updates".
            If IO.File.Exists(frmSchritt8.lblZiel.Text & "Updates.csv") Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 90) & System.IO.Path.GetDirectoryName(frmSchritt8.lblZiel.Text) & SpracheGUI.GetText(SpracheDiesesSystem, 91), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End If
        End If

        ' The bar uses the fixed maximum 22 set below, which is the last value the worker reports.
        Austausch_Modulübergreifend.Gesamtanzahl = 0

        dateien_kopieren = New System.ComponentModel.BackgroundWorker

        dateien_kopieren.WorkerReportsProgress = True
        dateien_kopieren.WorkerSupportsCancellation = True

        AddHandler dateien_kopieren.DoWork, AddressOf bgw_DateienKopieren
        AddHandler dateien_kopieren.ProgressChanged, AddressOf bgw_DateienKopieren_Fortschritt
        AddHandler dateien_kopieren.RunWorkerCompleted, AddressOf bgw_DateienKopieren_Ende

        frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Continuous
        frmStatusWUA.ProgressBar1.Minimum = 0
        frmStatusWUA.ProgressBar1.Maximum = 22
        frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 92)
        frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 93)

        frmStatusWUA.Show()
        ' The worker starts after the form is shown; its progress reports arrive on the UI thread.
        dateien_kopieren.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Worker body for the copy step. It writes the scan method and a fixed set of defaults to the
    ''' program's registry key, creates the target folder, and copies Updates.csv, Exclude.txt, the
    ''' extra packages when AlteZielsysteme is "1", and msvcp60.dll from Programmordner into Ziel.
    ''' It then clears read-only attributes in Programmordner. Ziel is joined to file names without
    ''' a separator and must end with one, while Programmordner gets "\" added. Progress runs 0, 17,
    ''' 18, 22 with the flag set and 0, 1, 22 without it.
    ''' </summary>
    Private Sub bgw_DateienKopieren(ByVal sender_dateienkopieren As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim anzahl As Integer
        Dim Klasse_WUA As New Tools
        Dim bgw_dateienkopieren As System.ComponentModel.BackgroundWorker
        bgw_dateienkopieren = CType(sender_dateienkopieren, System.ComponentModel.BackgroundWorker)

        ' A fixed two-second pause precedes the work; another follows the final report at the end.
        System.Threading.Thread.Sleep(2000)

        Try

            ' Quelle holds the full source name. The two names map to the registry values "WUA"
            ' and "WSUS", the latter with WSUSVersion "3".
            If Austausch_Modulübergreifend.Quelle.ToString = "Windows Update Agent" Then
                Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Verfahren", "WUA")
            End If
            If Austausch_Modulübergreifend.Quelle = "Windows Server Update Services" Then
                Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Verfahren", "WSUS")
                Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "WSUSVersion", "3")
            End If

            ' The target folder is created when missing, so the copies below can write into a new
            ' folder.
            Dim Verzeichnis As New IO.DirectoryInfo(Austausch_Modulübergreifend.Ziel.ToString)
            If Not Verzeichnis.Exists = True Then
                Verzeichnis.Create()
            End If

            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", Austausch_Modulübergreifend.Ziel.ToString)

            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Sprachen", "DEU;ENU")

            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "1")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "AutoErkennungLaden", "0")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "AutoErkennungAuswahl", "0")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Recorder", "")

            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "Default")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "0")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteInfos", "0")
            Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "Vorschlagswerte", "1")

            ' An Updates.csv already in the target is kept and not replaced, while Exclude.txt
            ' below is overwritten every time.
            If Not IO.File.Exists(Austausch_Modulübergreifend.Ziel.ToString & "Updates.csv") Then
                FileCopy(My.Application.Info.DirectoryPath.ToString & "\Updates.csv", Austausch_Modulübergreifend.Ziel.ToString & "Updates.csv")
                ' SpracheOSFürUpdatesEinlesen holds the language last set by
                ' bgw_UpdatedateiVerkleinern. When it is not "DEU", the list is also saved as
                ' Updates_DEU.csv in the target, in the program folder and in the folder read from
                ' Installationspfad, which must end with a separator.
                If SpracheOSFürUpdatesEinlesen <> "DEU" Then
                    FileCopy(My.Application.Info.DirectoryPath.ToString & "\Updates.csv", Austausch_Modulübergreifend.Ziel.ToString & "Updates_DEU.csv")
                    FileCopy(My.Application.Info.DirectoryPath.ToString & "\Updates.csv", My.Application.Info.DirectoryPath.ToString & "\Updates_DEU.csv")
                    FileCopy(My.Application.Info.DirectoryPath.ToString & "\Updates.csv", Klasse_WUA.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad") & "Updates_DEU.csv")
                End If
            End If

            FileCopy(My.Application.Info.DirectoryPath.ToString & "\Exclude.txt", Austausch_Modulübergreifend.Ziel.ToString & "Exclude.txt")

            ' Holds the AlteZielsysteme flag despite its name; an empty value is treated as "0".
            Dim pfad_exe_datei As String = Klasse_WUA.RegLesen("Software\Solvaren\GWC.NET\", "AlteZielsysteme")

            If pfad_exe_datei = "" Then
                pfad_exe_datei = "0"
            End If

            ' Copy errors inside this block only show the message and skip the remaining copies;
            ' the read-only clearing below still runs.
            Try

                anzahl = 0

                Austausch_Modulübergreifend.Anzahl = anzahl
                bgw_dateienkopieren.ReportProgress(anzahl)

                If pfad_exe_datei = "1" Then

                    ' These seventeen files match the jump of 17 reported after them; each
                    ' FileCopy overwrites an existing target file.
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\BRANDING.CAB", Austausch_Modulübergreifend.Ziel.ToString & "BRANDING.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\CRLUPD.CAB", Austausch_Modulübergreifend.Ziel.ToString & "CRLUPD.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\ie6setup.exe", Austausch_Modulübergreifend.Ziel.ToString & "ie6setup.exe")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\IEEXINST.CAB", Austausch_Modulübergreifend.Ziel.ToString & "IEEXINST.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\IEW2K_1.CAB", Austausch_Modulübergreifend.Ziel.ToString & "IEW2K_1.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\IEW2K_2.CAB", Austausch_Modulübergreifend.Ziel.ToString & "IEW2K_2.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\IEW2K_3.CAB", Austausch_Modulübergreifend.Ziel.ToString & "IEW2K_3.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\IEW2K_4.CAB", Austausch_Modulübergreifend.Ziel.ToString & "IEW2K_4.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\MAILNEWS.CAB", Austausch_Modulübergreifend.Ziel.ToString & "MAILNEWS.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\MPLAY2U.CAB", Austausch_Modulübergreifend.Ziel.ToString & "MPLAY2U.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\OEEXCEP.CAB", Austausch_Modulübergreifend.Ziel.ToString & "OEEXCEP.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\README.CAB", Austausch_Modulübergreifend.Ziel.ToString & "README.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\langpack_x86.exe", Austausch_Modulübergreifend.Ziel.ToString & "langpack_x86.exe")

                    If Austausch_Modulübergreifend_Setup.IsDeutschesOS = True Then
                        FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\SCRIPTDE.CAB", Austausch_Modulübergreifend.Ziel.ToString & "SCRIPTDE.CAB")
                    End If

                    If Austausch_Modulübergreifend_Setup.IsDeutschesOS = False Then
                        FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\SCRIPTEN.CAB", Austausch_Modulübergreifend.Ziel.ToString & "SCRIPTEN.CAB")
                    End If

                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\WAB.CAB", Austausch_Modulübergreifend.Ziel.ToString & "WAB.CAB")
                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\dotnet_x86.exe", Austausch_Modulübergreifend.Ziel.ToString & "dotnet_x86.exe")

                    FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\WinInstaller31.exe", Austausch_Modulübergreifend.Ziel.ToString & "WinInstaller31.exe")

                    anzahl = anzahl + 17
                    Austausch_Modulübergreifend.Anzahl = anzahl
                    bgw_dateienkopieren.ReportProgress(anzahl)

                End If

                ' With the flag set the counter runs 0, 17, 18; without it, 0, 1.
                anzahl = anzahl + 1

                Austausch_Modulübergreifend.Anzahl = anzahl
                bgw_dateienkopieren.ReportProgress(anzahl)

                FileCopy(Austausch_Modulübergreifend.Programmordner.ToString & "\msvcp60.dll", Austausch_Modulübergreifend.Ziel.ToString & "msvcp60.dll")

            Catch ex As Exception
                MsgBox(ex.Message.ToCharArray)
            End Try

            ' Declared As Object, so GetFiles below is a late-bound call resolved at run time.
            Dim folder As Object = New IO.DirectoryInfo(Austausch_Modulübergreifend.Programmordner.ToString())

            For Each f As IO.FileInfo In folder.GetFiles("*.*", IO.SearchOption.AllDirectories)

                ' The bit is known to be set at this point, so Xor clears it and leaves all other
                ' attributes unchanged.
                If ((f.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly) Then
                    f.Attributes = f.Attributes Xor IO.FileAttributes.ReadOnly
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

        ' Reported even after an error, so the bar always ends full; the pause keeps the full bar
        ' visible before the completion handler closes it.
        anzahl = 22
        Austausch_Modulübergreifend.Anzahl = anzahl
        bgw_dateienkopieren.ReportProgress(anzahl)
        System.Threading.Thread.Sleep(2000)

    End Sub

    ''' <summary>
    ''' Like the download progress handler, the shared counter and not the event value drives bar
    ''' and taskbar.
    ''' </summary>
    Private Sub bgw_DateienKopieren_Fortschritt(ByVal sender_dateienkopieren As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmStatusWUA.ProgressBar1.Value = Austausch_Modulübergreifend.Anzahl

        TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.Gesamtanzahl)

    End Sub

    ''' <summary>
    ''' Detaches the handlers, closes the status form and ends taskbar progress. It then stores the
    ''' GUI language read from Langugage.txt and either restarts the computer or, when Neustart is
    ''' False, starts the installed program from Programmordner and terminates this process with
    ''' End.
    ''' </summary>
    Private Sub bgw_DateienKopieren_Ende(ByVal sender_dateienkopieren As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_dateienkopieren As System.ComponentModel.BackgroundWorker
        bgw_dateienkopieren = CType(sender_dateienkopieren, System.ComponentModel.BackgroundWorker)

        RemoveHandler bgw_dateienkopieren.DoWork, AddressOf Me.bgw_DateienKopieren
        RemoveHandler bgw_dateienkopieren.ProgressChanged, AddressOf bgw_DateienKopieren_Fortschritt
        RemoveHandler bgw_dateienkopieren.RunWorkerCompleted, AddressOf bgw_DateienKopieren_Ende

        frmStatusWUA.Dispose()
        frmStatusWUA.Close()

        TaskbarAnzeige("wua", "ende", 0, 0)


        Dim aktuelle_Reihenfolgen() As String
        Dim Klasse_WUA As New Tools

        Dim Parser_Sprachen As New Microsoft.VisualBasic.FileIO.TextFieldParser(My.Application.Info.DirectoryPath.ToString & "\Langugage.txt")

        Using Parser_Sprachen
            Parser_Sprachen.TextFieldType = FileIO.FieldType.Delimited

            Parser_Sprachen.SetDelimiters(",")
            Dim Zeile As String()
            While Not Parser_Sprachen.EndOfData

                Zeile = Parser_Sprachen.ReadFields()

                ' Only the first comma-separated field is used; it is split at ";" and its two
                ' parts are stored swapped, so "A;B" is written as "B;A". Every line overwrites
                ' the same value, so the last line wins, and a field without ";" throws
                ' IndexOutOfRangeException.
                aktuelle_Reihenfolgen = Split(Zeile(0), ";")

                Klasse_WUA.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", aktuelle_Reihenfolgen(1) & ";" & aktuelle_Reihenfolgen(0))

            End While
        End Using

        If Neustart = True Then
            ' The message comes before ComputerNeustart, which ends this process once a restart
            ' call succeeds.
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 784), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            ComputerNeustart()

        End If

        If Neustart = False Then
            ' The flag is copied into the temporary setup key before the program is started, as in
            ' the WSUS portable branch; End then terminates this process.
            Klasse_WUA.RegSchreiben("Software\Solvaren\tmpSetup", "AlteZielsysteme", Klasse_WUA.RegLesen("Software\Solvaren\GWC.NET", "AlteZielsysteme"))
            Process.Start(IO.Path.Combine(Austausch_Modulübergreifend.Programmordner.ToString, "GWC.exe"))
            End
        End If

    End Sub
    ''' <summary>
    ''' Asks WMI for the Win32_OperatingSystem instances through a moniker that enables the Shutdown
    ''' privilege and calls Win32Shutdown on each with flags 6 and reserved value 0. End follows the
    ''' call, so the process terminates after the first instance whose call does not throw; a
    ''' failing call only shows the error message.
    ''' </summary>
    Sub ComputerNeustart()

        Dim objWMIService As Object
        Dim objOperatingSystems As Object
        Dim objOperatingSystem As Object

        objWMIService = GetObject("Winmgmts:{impersonationLevel=impersonate,(Debug,Shutdown)}")
        Dim ErgebnisToString As Single

        objOperatingSystems = objWMIService.InstancesOf("Win32_OperatingSystem")

        ' einlesen des Betriebssystems aus dem WMI-Repository für jedes Betriebssystem.
        For Each objOperatingSystem In objOperatingSystems
            Try
                ErgebnisToString = objOperatingSystem.Win32Shutdown(6, 0)
                End
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Chooses how Updates.csv is narrowed to the selected groups. AuswahlKürzel, a ";"-separated
    ''' list of group codes, is stored in Austausch_Modulübergreifend.Sonstiges for the workers. If
    ''' the OS language (SpracheAbVista from Vista on, SpracheBisXP before) is not "DEU", the local
    ''' computer is first scanned online and the scan's completion handler starts the filter. For
    ''' "DEU" the filter starts at once on the existing Updates.csv.
    ''' </summary>
    Sub UpdatedateiVerkleinern(ByVal AuswahlKürzel As String)
        Dim EditionVistaToString As Boolean

        If Austausch_Modulübergreifend_Setup.VistaUndHöher = True Then
            If Austausch_Modulübergreifend_Setup.SpracheAbVista <> "DEU" Then
                EditionVistaToString = True
            End If
        End If

        If Austausch_Modulübergreifend_Setup.VistaUndHöher = False Then
            If Austausch_Modulübergreifend_Setup.SpracheBisXP <> "DEU" Then
                EditionVistaToString = True
            End If
        End If

        ' EditionVistaToString starts False and is set only for a language other than "DEU", so a
        ' "DEU" system takes the second block.
        If EditionVistaToString = True Then
            Austausch_Modulübergreifend.Sonstiges = ""
            Austausch_Modulübergreifend.Sonstiges = AuswahlKürzel

            Austausch.Computer = My.Computer.Name
            Austausch.Updateserver = "Default"
            ' Both flags are fixed to False, so only the False branches below run: no copy from
            ' the download cache, and an online scan.
            Dim CopyFromCache_ISO As Boolean = False
            Dim Offline As Boolean = False

            If CopyFromCache_ISO = True Then
                Austausch.CFC_verwenden = True

            End If

            If CopyFromCache_ISO = False Then
                Austausch.CFC_verwenden = False
            End If

            If Offline = False Then
                Austausch.OfflineScan = False
            End If

            If Offline = True Then
                Austausch.OfflineScan = True
            End If

            Dim wuaupdate As New Tools

            ' ErsterStart is marked in the registry before the scan starts.
            wuaupdate.RegSchreiben("Software\Solvaren\GWC.NET", "ErsterStart", "1")

            Dim bgw_scan As New System.ComponentModel.BackgroundWorker

            bgw_scan.WorkerSupportsCancellation = True

            AddHandler bgw_scan.DoWork, AddressOf bgw_ScanSoftwareSetup
            AddHandler bgw_scan.RunWorkerCompleted, AddressOf bgw_ScanSoftwareSetup_Ende

            ' Marquee style, because the scan worker does not report progress.
            frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Marquee
            frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 543)
            frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 544) & Austausch.Computer
            ' Same worker setup as ScanSoftware, with the local computer name. The worker reads
            ' Austausch when it starts, so these fields must be set before RunWorkerAsync.
            bgw_scan.RunWorkerAsync()
            frmStatusWUA.Show()
            TaskbarAnzeige("wua", "marquee", 0, 0)

            Exit Sub

        End If

        If Not EditionVistaToString = True Then
            '*** Die bisherigen Detailinfos liefern nur die Übersetzungen von SpracheBisXP. Es steht kein SDK zur Verfügung, das andere Sprachen auslesen kann
            '*** sondern der WSUS Offline Katalog ist nur in Deutsch und English ausgelesen worden.


            Dim quelldatei As String = My.Application.Info.DirectoryPath & "\Updates.csv"
            ' The file is read here only to count its lines into Gesamtanzahl, which the progress
            ' handler uses as the span of the bar; the worker reads the file again itself.
            Dim reader_quelldatei As New IO.StreamReader(quelldatei)
            Dim myQuelldatei As New List(Of String)
            Austausch_Modulübergreifend.Sonstiges = ""
            Austausch_Modulübergreifend.Sonstiges = AuswahlKürzel
            Austausch_Modulübergreifend.Gesamtanzahl = 0

            Do While Not reader_quelldatei.EndOfStream

                myQuelldatei.Add(reader_quelldatei.ReadLine)

                Austausch_Modulübergreifend.Gesamtanzahl += 1
            Loop

            reader_quelldatei.Close()

            '*** Dispose
            reader_quelldatei.Dispose()

            Dim bgw_updatedatei As New System.ComponentModel.BackgroundWorker

            AddHandler bgw_updatedatei.DoWork, AddressOf bgw_UpdatedateiVerkleinern
            AddHandler bgw_updatedatei.ProgressChanged, AddressOf bgw_UpdatedateiVerkleinern_Fortschritt
            AddHandler bgw_updatedatei.RunWorkerCompleted, AddressOf bgw_UpdatedateiVerkleinern_Ende

            bgw_updatedatei.WorkerReportsProgress = True
            bgw_updatedatei.WorkerSupportsCancellation = True

            frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Continuous
            frmStatusWUA.ProgressBar1.Minimum = 0
            frmStatusWUA.ProgressBar1.Minimum = Austausch_Modulübergreifend.Gesamtanzahl

            frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 95)
            frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 96)

            frmStatusWUA.Show()
            bgw_updatedatei.RunWorkerAsync()
            ' The taskbar starts as marquee; the first progress report switches it to normal
            ' progress through bgw_UpdatedateiVerkleinern_Fortschritt.
            TaskbarAnzeige("wua", "marquee", 0, 0)

            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Filter worker. It reads every line of Updates.csv in the system's default ANSI code page and
    ''' writes to Updates_neu.csv, in UTF-8, each line whose third field equals one of the selected
    ''' groups and whose fourth field equals the OS language. Example: with Sonstiges "A;B" and
    ''' language "DEU", "x;y;B;DEU;…" is kept, while "x;y;B;ENU;…" and "x;y;C;DEU;…" are dropped. A
    ''' group listed twice writes a matching line twice. The completion handler then swaps the new
    ''' file in.
    ''' </summary>
    Private Sub bgw_UpdatedateiVerkleinern(ByVal sender_updatedatei As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim I As Integer
        Dim quelldatei As String = My.Application.Info.DirectoryPath & "\Updates.csv"
        Dim bgw_updatedatei As System.ComponentModel.BackgroundWorker
        bgw_updatedatei = CType(sender_updatedatei, System.ComponentModel.BackgroundWorker)

        Dim myQuelldatei As New List(Of String)
        Dim reader_quelldatei As New IO.StreamReader(quelldatei, System.Text.Encoding.Default)

        Dim Klasse_WUA As New Tools

        ' Append is False, so an Updates_neu.csv left from an earlier run is overwritten.
        Dim writer_zieldatei As New IO.StreamWriter(IO.Path.Combine(My.Application.Info.DirectoryPath, "Updates_neu.csv"), False, System.Text.Encoding.UTF8)
        ' An empty Sonstiges splits into one empty group, which matches only lines whose third
        ' field is empty.
        Dim Gruppen() As String = Split(Austausch_Modulübergreifend.Sonstiges, ";")

        Try
            Austausch_Modulübergreifend.Anzahl = 0


            '*** Es sollte die Quelldatei schreibgeschützt eingelesen wird.
            Do While Not reader_quelldatei.EndOfStream
                myQuelldatei.Add(reader_quelldatei.ReadLine)
            Loop

            reader_quelldatei.Close()

            '*** Dispose
            reader_quelldatei.Dispose()


            For Each Datensatz_quelldatei As String In myQuelldatei
                Austausch_Modulübergreifend.Anzahl += 1

                ' A line with fewer than four fields throws at the index, which ends the loop
                ' through the Catch; the new file then holds only the lines written before it.
                Dim Daten_Array() As String = Split(Datensatz_quelldatei, ";")
                ' SpracheOSFürUpdatesEinlesen is shared with bgw_DateienKopieren, which later
                ' compares it with "DEU".
                If Austausch_Modulübergreifend_Setup.VistaUndHöher = False Then
                    SpracheOSFürUpdatesEinlesen = Austausch_Modulübergreifend_Setup.SpracheBisXP
                End If

                If Austausch_Modulübergreifend_Setup.VistaUndHöher = True Then
                    SpracheOSFürUpdatesEinlesen = Austausch_Modulübergreifend_Setup.SpracheAbVista
                End If

                For I = 0 To Gruppen.GetUpperBound(0)
                    If Daten_Array(2) = Gruppen(I) And Daten_Array(3) = SpracheOSFürUpdatesEinlesen Then
                        writer_zieldatei.WriteLine(Datensatz_quelldatei)
                    End If
                Next I
                ' One report per source line, so Anzahl counts from 1 up to Gesamtanzahl.
                bgw_updatedatei.ReportProgress(Austausch_Modulübergreifend.Anzahl)

                ' The 25 ms pause per line sets a minimum run time: a 400-line list takes at least
                ' 10 seconds.
                System.Threading.Thread.Sleep(25)
            Next
            ' The Catch repeats Flush, Dispose and Close, so the partial file is also written out
            ' before the completion handler renames it.
            writer_zieldatei.Flush()
            '*** Bytes, die der Stream bereits enthalten kann und nicht gespeichert werden, werden mit deisem Befehl gespeichert.
            writer_zieldatei.Dispose()
            writer_zieldatei.Close()


        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            writer_zieldatei.Flush()
            writer_zieldatei.Dispose()
            writer_zieldatei.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Moves the range instead of the value. With G = Gesamtanzahl and A = Anzahl, Minimum is G −
    ''' A, Maximum is 2G − A and Value is G, so the filled fraction is (G − (G − A)) / G = A / G.
    ''' Example: G 100 and A 30 give the range 70..170 with value 100, which shows 30 percent.
    ''' </summary>
    Private Sub bgw_UpdatedateiVerkleinern_Fortschritt(ByVal sender_updatedatei As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmStatusWUA.ProgressBar1.Maximum = Austausch_Modulübergreifend.Gesamtanzahl + (Austausch_Modulübergreifend.Gesamtanzahl - Austausch_Modulübergreifend.Anzahl)
        frmStatusWUA.ProgressBar1.Minimum = Austausch_Modulübergreifend.Gesamtanzahl - Austausch_Modulübergreifend.Anzahl
        frmStatusWUA.ProgressBar1.Value = Austausch_Modulübergreifend.Gesamtanzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.Gesamtanzahl)
    End Sub

    ''' <summary>
    ''' Swaps the filtered list in. Updates.csv is renamed to Updates_Backup_&lt;random&gt;.csv,
    ''' that name is appended to Exclude.txt, and Updates_neu.csv becomes Updates.csv. The order is
    ''' required because File.Move throws when the target exists, so the old file must move away
    ''' first; the random part keeps every backup name unique. The handlers are then detached, the
    ''' status form closed and step 8 shown.
    ''' </summary>
    Private Sub bgw_UpdatedateiVerkleinern_Ende(ByVal sender_updatedatei As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim Quell_Datei As String = My.Application.Info.DirectoryPath & "\Updates.csv"

        Dim Ziel_Datei As String = My.Application.Info.DirectoryPath & "\Exclude.txt"

        ' Opened in append mode, so backup names recorded by earlier runs stay in Exclude.txt.
        Dim writer As New IO.StreamWriter(Ziel_Datei, True)

        Dim dateinamen_random As String = IO.Path.GetRandomFileName

        IO.File.Move(Quell_Datei, IO.Path.Combine(My.Application.Info.DirectoryPath, "Updates_Backup_" & dateinamen_random & ".csv"))
        '*** wg. .csv
        writer.WriteLine("Updates_Backup_" & dateinamen_random & ".csv")
        writer.Flush()
        writer.Dispose()
        writer.Close()

        '*** Dateiname von Updates_neu. Der Wohlgeordnete nicht doppelt gemoppelt. Der Wohlgeordnete wird zur Updates.csv
        IO.File.Move(IO.Path.Combine(My.Application.Info.DirectoryPath, "Updates_neu.csv"), Quell_Datei)


        Dim bgw_dateiverkleinern As System.ComponentModel.BackgroundWorker
        bgw_dateiverkleinern = CType(sender_updatedatei, System.ComponentModel.BackgroundWorker)

        RemoveHandler bgw_dateiverkleinern.DoWork, AddressOf bgw_UpdatedateiVerkleinern
        RemoveHandler bgw_dateiverkleinern.ProgressChanged, AddressOf bgw_UpdatedateiVerkleinern_Fortschritt
        RemoveHandler bgw_dateiverkleinern.RunWorkerCompleted, AddressOf bgw_UpdatedateiVerkleinern_Ende

        frmStatusWUA.Dispose()
        frmStatusWUA.Close()

        TaskbarAnzeige("wua", "ende", 0, 0)

        frmSchritt8.Show()

    End Sub

    ''' <summary>
    ''' Starts a scan of the named computer. It stores the parameters in Austausch, shows the status
    ''' form as marquee and starts bgw_ScanSoftwareSetup, whose completion handler goes on to merge
    ''' and filter Updates.csv.
    ''' </summary>
    Sub ScanSoftware(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Austausch.Computer = Computer
        ' Both callers in this class set "Default", so the scan uses the computer's configured
        ' update server unless it is an offline scan.
        Austausch.Updateserver = "Default"

        ' CopyFromCache makes the worker download every found update and copy its files into
        ' per-article folders. Offline makes it scan against a downloaded catalog file instead of
        ' a server.
        If CopyFromCache = True Then
            Austausch.CFC_verwenden = True

        End If

        If CopyFromCache = False Then
            Austausch.CFC_verwenden = False
        End If

        If Offline = False Then
            Austausch.OfflineScan = False

        End If

        If Offline = True Then
            Austausch.OfflineScan = True
        End If


        Dim bgw_scan As New System.ComponentModel.BackgroundWorker

        bgw_scan.WorkerSupportsCancellation = True

        AddHandler bgw_scan.DoWork, AddressOf bgw_ScanSoftwareSetup
        AddHandler bgw_scan.RunWorkerCompleted, AddressOf bgw_ScanSoftwareSetup_Ende

        frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Marquee
        frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 543)
        frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 544) & Austausch.Computer

        bgw_scan.RunWorkerAsync()

        frmStatusWUA.Show()
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub

    ''' <summary>
    ''' Scan worker. It creates an update session on the given computer, searches for software
    ''' updates, optionally downloads them and copies them out of the cache, and writes one
    ''' ";"-separated line per download file to %temp%\Infos.txt. The first twelve fields have fixed
    ''' positions: update ID, article, info link, title, description, download link, installed
    ''' state, date, size, language code, language name and severity. Later fields vary in number,
    ''' and the completion handler reads fields 4 and 5. Any error ends the scan with a message.
    ''' </summary>
    Private Sub bgw_ScanSoftwareSetup(ByVal sender_scan As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Klasse_WUA As New Tools

        Dim AnzZielsysteme As Integer = 0
        Dim LöschenFehlermeldungen(2) As String

        Dim Updateserver As String = Austausch.Updateserver
        Dim Computer As String = Austausch.Computer
        Dim CopyFromCache As Boolean = Austausch.CFC_verwenden
        Dim OfflineScan As Boolean = Austausch.OfflineScan
        Dim wsusscn2 As String = My.Application.Info.DirectoryPath & "\wsusscn2.cab"

        '*** sichert die aktuelle Landessprache eines Betriebssystems.
        Austausch_Modulübergreifend.KulturNachher = System.Globalization.CultureInfo.CurrentCulture.ToString

        ' Overwritten on every scan and written in UTF-8; the completion handler parses it from
        ' the same path.
        Dim writer_infostxt As New IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt", False, System.Text.Encoding.UTF8)

        If OfflineScan = True Then
            ' The old catalog is deleted first, so a catalog left from an earlier run is never
            ' scanned.
            If IO.File.Exists(My.Application.Info.DirectoryPath & "\wsusscn2.cab") Then
                IO.File.Delete(My.Application.Info.DirectoryPath & "\wsusscn2.cab")
            End If

            Klasse_WUA.ProgrammAusführen("""" & My.Application.Info.DirectoryPath & "\download.exe" & """", "http://go.microsoft.com/fwlink/?LinkID=74689 /output:" & """" & My.Application.Info.DirectoryPath & """")

        End If

        Dim Zuständigkeit As String
        Dim Schweregrad As String
        Dim Betroffenes_Produkt As String
        Dim Meldungen As String

        ' Only for the local computer do these three fields get a text; for a remote computer they
        ' stay Nothing and are appended as empty fields.
        If Computer.ToLower = My.Computer.Name.ToLower Then
            Zuständigkeit = SpracheGUI.GetText(SpracheDiesesSystem, 819)
            Schweregrad = SpracheGUI.GetText(SpracheDiesesSystem, 819)
            Betroffenes_Produkt = SpracheGUI.GetText(SpracheDiesesSystem, 819)
            '*** eigenes Betriebssystem abfrage
        End If
        Dim strVersion As String

        Dim updColl As WUApiLib.UpdateCollection
        Dim i As Integer
        Dim k As Integer
        Dim Q_Nummer As String

        Dim objWSUS As Object
        Dim objUpdatesNeu As Object
        Dim objDownloadsUpdate As WUApiLib.UpdateDownloader
        Dim objSession As Object
        Dim objService As Object

        Dim objWMI_Byte As WMIQuery


        Try
            ' The second argument of CreateObject names the computer on which the COM object is
            ' created, so a remote scan runs on that machine.
            objSession = CreateObject("Microsoft.Update.Session", Computer)
            objWSUS = objSession.CreateUpdateSearcher()

            '*** LOESCHEN VON ALTEN KOLLEKTIONEN
            Produkte.Clear()

            If Computer.ToLower = My.Computer.Name.ToLower Then
                Try
                    objWMI_Byte = New WMIQuery
                    ' WMI returns OSArchitecture such as "64-bit", whose first two characters give
                    ' 64 or 32. If WMI fails, the fallback opens SOFTWARE\Wow6432Node, which
                    ' exists only on 64-bit Windows. A missing key makes OpenSubKey return
                    ' Nothing, SubKeyCount then throws, and 32 is used.
                    BSBitVersion = CByte(Left(objWMI_Byte.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2))
                Catch ex As Exception
                    Try

                        Dim Ergebnis_Registry_bsarch As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("software\Wow6432Node")
                        Dim Ergebnis_Registry_bsarch_Byte As Byte = CByte(Ergebnis_Registry_bsarch.SubKeyCount)
                        BSBitVersion = 64

                    Catch ex_Registry As Exception
                        BSBitVersion = 32
                    End Try
                End Try
            End If

            If OfflineScan = True Then
                ' Registers the catalog file as a scan package service; setting its ServiceID and
                ' ssOthers makes the searcher use that catalog instead of an update server.
                objService = CreateObject("Microsoft.Update.ServiceManager", "")
                Dim objNewUpdateService As Object = objService.AddScanPackageService("Offline Sync Service", wsusscn2)
                objWSUS.ServiceID = objNewUpdateService.ServiceID
                objWSUS.ServerSelection = WUApiLib.ServerSelection.ssOthers
            End If

            ' Online = True makes the search contact the server instead of using only cached data.
            If Updateserver = "WindowsUpdate" And OfflineScan = False Then
                objWSUS.ServerSelection = WUApiLib.ServerSelection.ssWindowsUpdate
                objWSUS.Online = True
            End If

            If Updateserver = "Default" And OfflineScan = False Then
                objWSUS.ServerSelection = WUApiLib.ServerSelection.ssDefault
                objWSUS.Online = True
            End If

            ' The criteria string limits the search to software updates, leaving out drivers.
            objUpdatesNeu = objWSUS.Search("Type='Software'")

            '*** Hilfsklasse zum Kopieren von Kollektionen
            updColl = New WUApiLib.UpdateCollection

            i = 0
            k = 0

            ' AnzEinträge is a shared field that receives the number of found updates.
            AnzEinträge = objUpdatesNeu.Updates.Count

            ' Accepts each update's EULA and downloads all found updates in one call, before the
            ' loop below copies their files from the cache.
            If CopyFromCache = True Then
                objDownloadsUpdate = objSession.CreateUpdateDownloader()
                'UpdateCollection_Downloads sammelt Updates für den Download
                Dim UpdateCollection_Downloads = CreateObject("Microsoft.Update.UpdateColl", "")

                For i = 0 To objUpdatesNeu.Updates.Count - 1
                    Dim objSUpdateNeu As WUApiLib.IUpdate = objUpdatesNeu.Updates.Item(i)
                    updColl = objSUpdateNeu.BundledUpdates
                    objSUpdateNeu.AcceptEula()
                    UpdateCollection_Downloads.add(objSUpdateNeu)
                Next
                objDownloadsUpdate.Updates = UpdateCollection_Downloads
                objDownloadsUpdate.Download()

                Try
                    Dim VerzeichnisLoeschen As New IO.DirectoryInfo(strVersion & "CopyFromCache")
                    VerzeichnisLoeschen.Delete(True)
                Catch ex As Exception
                End Try
            End If

            For i = 0 To objUpdatesNeu.Updates.Count - 1
                Dim objSUpdateNeu As WUApiLib.IUpdate = objUpdatesNeu.Updates.Item(i)
                ' The same update seen through IUpdate4, for the PerUser property.
                Dim objSUpdateNeu2 As WUApiLib.IUpdate4 = objUpdatesNeu.Updates.Item(i)

                Dim ObjCategories As WUApiLib.ICategoryCollection = objSUpdateNeu.Categories

                Try
                    ' An update without article ID gets the string "0", which then names its cache
                    ' copy folder.
                    Q_Nummer = objUpdatesNeu.Updates.Item(i).KBArticleIDs(0).ToString
                Catch ex As Exception
                    Q_Nummer = "0" '*** darf nicht 0 als Integer sein..
                End Try

                updColl = objSUpdateNeu.BundledUpdates

                ' Only the download contents of the first bundled update are written; an update
                ' with no bundled update throws here and ends the scan through the outer Catch.
                For k = 0 To updColl(0).DownloadContents.Count - 1

                    Dim objDownloadContent As WUApiLib.IUpdateDownloadContent
                    objDownloadContent = updColl(0).DownloadContents.Item(k)


                    '*** Nur EXE, MSU und CAP Dateien in die Updates.csv schreiben.
                    If Not Path.GetExtension(objDownloadContent.DownloadUrl) = ".psf" Then
                        ' Skips files whose name contains "express", compared case-insensitively.
                        If InStr(1, IO.Path.GetFileName(objDownloadContent.DownloadUrl), "express", CompareMethod.Text) <= 0 Then
                            'copy from cache
                            If CopyFromCache = True Then

                                'Downloadverzeichnis wird erstellt

                                Dim objFSOFolder As New IO.DirectoryInfo(strVersion & "CopyFromCache\" & Q_Nummer)
                                If Not objFSOFolder.Exists Then
                                    objFSOFolder.Create()
                                End If

                                Try
                                    updColl(0).CopyFromCache(objFSOFolder.ToString, False)
                                    '*** Verzeichnis auf Leere testen.
                                    Dim AnzahlDeleteDirectory As Long
                                    Dim FreierSpeicherplatz As New IO.DirectoryInfo(objFSOFolder.ToString)
                                    ' Sums the sizes of all files copied into the folder. A folder
                                    ' whose files total 0 bytes, or whose copy failed, is deleted,
                                    ' so only filled folders remain.
                                    AnzahlDeleteDirectory = CType(FreierSpeicherplatz.EnumerateFiles("*.*", IO.SearchOption.AllDirectories).Select(Function(file) file.Length()).Sum(), Long)

                                    If AnzahlDeleteDirectory = 0 Then
                                        objFSOFolder.Delete(True)
                                    End If

                                    objFSOFolder = Nothing

                                    AnzahlDeleteDirectory = 0

                                Catch ex As Exception
                                    objFSOFolder.Delete(True)
                                    objFSOFolder = Nothing

                                End Try
                            End If


                            Dim Qualifizierer As New System.Text.StringBuilder("", 0, 0, 0)
                            Dim SupersededUpdates As New System.Text.StringBuilder("", 0, 0, 0)
                            Dim Version_der_Datei As String

                            Try

                                ' Every field is appended in its own Try. A failing property
                                ' writes the text with ID 0 and a ";", so the field count before
                                ' the category list stays the same.
                                Qualifizierer.Append(objUpdatesNeu.Updates.Item(i).Identity.UpdateID.ToString)
                                Qualifizierer.Append(";")

                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")
                            End Try


                            Try


                                Qualifizierer.Append(objUpdatesNeu.Updates.Item(i).KBArticleIDs(0).ToString)

                                Qualifizierer.Append(";")

                            Catch ex As Exception
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try

                            Try
                                Qualifizierer.Append(objUpdatesNeu.Updates.Item(i).MoreInfoUrls(0).ToString)

                                Qualifizierer.Append(";")

                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try

                            Try

                                ' A ";" inside the title becomes ":" so it cannot split the field
                                ' when Infos.txt is parsed with ";" as delimiter.
                                Qualifizierer.Append(objUpdatesNeu.Updates.Item(i).Title.ToString.Replace(";", ":"))
                                Qualifizierer.Append(";")


                            Catch ex As Exception
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try

                            Try
                                ' Carriage returns and line feeds are removed and ";" becomes ":".
                                ' This keeps each record on one line, with the description in
                                ' field 4, which the completion handler copies into Updates.csv.
                                Version_der_Datei = objUpdatesNeu.Updates.Item(i).Description.ToString.Replace(vbCr, "").Replace(";", ":")


                                Qualifizierer.Append(Version_der_Datei.Replace(vbLf, ""))
                                Qualifizierer.Append(";")

                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try


                            Try

                                Qualifizierer.Append(objDownloadContent.DownloadUrl)
                                Qualifizierer.Append(";")


                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try

                            Try
                                If objSUpdateNeu.IsInstalled = True Then
                                    Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                                    Qualifizierer.Append(";")
                                End If

                                If objSUpdateNeu.IsInstalled = False Then
                                    Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                                    Qualifizierer.Append(";")
                                End If


                            Catch ex As Exception
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try

                            Try

                                Qualifizierer.Append(objSUpdateNeu.LastDeploymentChangeTime.ToShortDateString)
                                Qualifizierer.Append(";")


                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")


                            End Try

                            Try

                                ' Bytes are converted to megabytes and rounded to two places:
                                ' 1,572,864 bytes gives 1.5. The number is formatted with the
                                ' current culture, so a German system writes "1,5"; the comma is
                                ' harmless because fields are separated by ";".
                                Qualifizierer.Append(Math.Round(((objSUpdateNeu.MaxDownloadSize / 1024) / 1024), 2))
                                Qualifizierer.Append(";")

                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try


                            Try

                                ' The language of the installed Windows UI on this machine, even
                                ' when a remote computer is scanned.
                                Qualifizierer.Append(My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToString)
                                Qualifizierer.Append(";")


                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try

                            Try

                                Qualifizierer.Append(My.Computer.Info.InstalledUICulture.DisplayName.ToString)
                                Qualifizierer.Append(";")

                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")

                            End Try


                            Try

                                Qualifizierer.Append(objSUpdateNeu.MsrcSeverity.ToString)
                                Qualifizierer.Append(";")

                                ' An empty severity yields two fields, the empty value and the
                                ' placeholder, so every later field moves one position to the
                                ' right.
                                If objSUpdateNeu.MsrcSeverity = "" Then
                                    Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                    Qualifizierer.Append(";")
                                End If

                            Catch ex As Exception
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")
                            End Try



                            Try

                                Dim j As Integer

                                For j = 0 To ObjCategories.Count - 1
                                    ' Category names starting with "windows" get the bitness
                                    ' appended, for example "Windows 7 (64-Bit)".
                                    If Left(LCase(ObjCategories(j).Name), 7) = "windows" Then
                                        Qualifizierer.Append(ObjCategories(j).Name & " " & "(" & BSBitVersion & "-Bit" & ")")
                                        Qualifizierer.Append(";")
                                    End If

                                    If Not Left(LCase(ObjCategories(j).Name), 7) = "windows" Then
                                        Qualifizierer.Append(ObjCategories(j).Name)
                                        Qualifizierer.Append(";")
                                    End If

                                    ' Categories equal to the texts with IDs 750 to 756 are not
                                    ' added to Produkte; all others are, with the same bitness
                                    ' suffix for Windows categories. Produkte was cleared at the
                                    ' start of the scan, but a category shared by several updates
                                    ' is added once per update.
                                    If ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 750) Then
                                    ElseIf ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 751) Then
                                    ElseIf ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 752) Then
                                    ElseIf ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 753) Then
                                    ElseIf ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 754) Then
                                    ElseIf ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 755) Then
                                    ElseIf ObjCategories(j).Name = SpracheGUI.GetText(SpracheDiesesSystem, 756) Then
                                    Else
                                        '*** Prüfen ob Aktuell_Produkte
                                        If Left(LCase(ObjCategories(j).Name), 7) = "windows" Then
                                            Produkte.Add(ObjCategories(j).Name & " " & "(" & BSBitVersion & "-Bit" & ")")

                                        Else
                                            Produkte.Add(ObjCategories(j).Name)

                                        End If
                                    End If
                                Next

                            Catch ex As Exception
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")
                            End Try

                            Try
                                ' The handler ID field is written only when it is not empty, so it
                                ' may be absent from the record.
                                If Not objSUpdateNeu.BundledUpdates.Item(0).HandlerID = "" Then
                                    Qualifizierer.Append(objSUpdateNeu.BundledUpdates.Item(0).HandlerID)
                                    Qualifizierer.Append(";")
                                End If


                            Catch ex As Exception

                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))


                            End Try
                            ' The mandatory, hidden and per-user flags each write one of two
                            ' localized texts.
                            If objSUpdateNeu.IsMandatory = True Then
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 757))
                                Qualifizierer.Append(";")
                            End If

                            If objSUpdateNeu.IsMandatory = False Then
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 758))
                                Qualifizierer.Append(";")
                            End If

                            If objSUpdateNeu.IsHidden = True Then
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 759))
                                Qualifizierer.Append(";")
                            End If

                            If objSUpdateNeu.IsHidden = False Then
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 760))
                                Qualifizierer.Append(";")
                            End If

                            If objSUpdateNeu2.PerUser = True Then
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 771))
                                Qualifizierer.Append(";")
                            End If

                            If objSUpdateNeu2.PerUser = False Then
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 772))
                                Qualifizierer.Append(";")
                            End If

                            Try
                                Dim bytZaehlerSU As Byte
                                bytZaehlerSU = 1
                                Dim SupersededUpdate As String

                                ' The counter starts at 1, and a comma follows every ID except the
                                ' last: for three IDs a, b, c the counter runs 1, 2, 3, and the
                                ' test counter ≤ 2 gives "a,b,c".
                                For Each SupersededUpdate In objSUpdateNeu.SupersededUpdateIDs
                                    SupersededUpdates.Append(SupersededUpdate.ToString)
                                    If bytZaehlerSU <= objSUpdateNeu.SupersededUpdateIDs.Count - 1 Then
                                        SupersededUpdates.Append(",")
                                    End If
                                    bytZaehlerSU = bytZaehlerSU + 1
                                Next

                                '*** Sonderbehandlung
                                If SupersededUpdates.ToString = "" Then
                                    SupersededUpdates.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                End If

                                Qualifizierer.Append(SupersededUpdates.ToString)
                                Qualifizierer.Append(";")
                                SupersededUpdates = Nothing
                                bytZaehlerSU = 1
                            Catch ex As Exception
                                SupersededUpdates.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Qualifizierer.Append(";")
                            End Try

                            Qualifizierer.Append(Computer)
                            Qualifizierer.Append(";")

                            Qualifizierer.Append(Austausch_Modulübergreifend.KulturNachher)
                            Qualifizierer.Append(";")

                            ' The last "_"-separated part of the file name, without extension:
                            ' "name_part_xyz.exe" gives "xyz", and a name without "_" gives the
                            ' whole name without extension.
                            Dim Packprogramm() As String = Split(IO.Path.GetFileName(objDownloadContent.DownloadUrl), "_")
                            Qualifizierer.Append(IO.Path.GetFileNameWithoutExtension(Packprogramm(Packprogramm.Length - 1)))
                            Qualifizierer.Append(";")

                            Qualifizierer.Append(Zuständigkeit)
                            Qualifizierer.Append(";")

                            Qualifizierer.Append(Schweregrad)
                            Qualifizierer.Append(";")

                            Qualifizierer.Append(Betroffenes_Produkt)
                            Qualifizierer.Append(";")

                            ' Meldungen is never assigned, so the record ends with an empty last
                            ' field and no trailing ";".
                            Qualifizierer.Append(Meldungen)

                            writer_infostxt.WriteLine(Qualifizierer.ToString)

                            Qualifizierer = Nothing

                        End If
                    End If
                Next k
                AnzZielsysteme += 1
            Next i

        Catch ex As Exception
            '#### Dabei muss man beachten, dass neuere Updates nur auf entsprechend neuere Windows-Versionen angewendet werden können. Würden Sie ein
            '#### Windows Vista Update auf ein Windows XP SP2 System anwenden wollen, erhalten Sie dieseicht die Fehlermeldung
            '#### "Folgendes Update kann nicht installiert werden, da kein zugehöriges Produkt auf Ihrem Computer gefunden wurde."
            System.Diagnostics.Process.Start("http://technet.microsoft.com/en-us/library/cc720442.aspx")

            ' A documentation page is opened in the default browser before this message. Exit Sub
            ' still runs Finally, which closes Infos.txt so the completion handler can open it.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        Finally
            writer_infostxt.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Scan completion. After AufbereitungInfoDatei it reads Updates.csv and derives a match key
    ''' from the file name in each Infos.txt record. For every existing line containing that key, it
    ''' builds new lines from that line, the OS language and the record's description. These are
    ''' passed through DeleteDoublicates, sorted and appended to Updates.csv. The same worker then
    ''' gets the filter handlers and is restarted, which ends in bgw_UpdatedateiVerkleinern_Ende.
    ''' </summary>
    Private Sub bgw_ScanSoftwareSetup_Ende(ByVal sender_scan As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim Klasse_WUA As New WindowsApplication1.Klasse_WUA

        Dim Windowsverzeichnisse As List(Of String)

        Dim Klasse_temp As New Tools
        Dim i As Integer
        Dim Updates_neu As List(Of String)
        Dim myQuelldatei As New List(Of String)
        Dim Quelldatei As String = My.Application.Info.DirectoryPath & "\Updates.csv"

        Klasse_WUA.AufbereitungInfoDatei()

        Dim bgw_scan As System.ComponentModel.BackgroundWorker
        bgw_scan = CType(sender_scan, System.ComponentModel.BackgroundWorker)

        ' The scan handlers must be removed before the filter handlers are added below; otherwise
        ' the restarted worker would run the scan again.
        RemoveHandler bgw_scan.DoWork, AddressOf bgw_ScanSoftwareSetup
        RemoveHandler bgw_scan.RunWorkerCompleted, AddressOf bgw_ScanSoftwareSetup_Ende

        '*** Verarbeitung der existenten Updates
        Dim reader_updatetxt As New IO.StreamReader(Quelldatei, System.Text.Encoding.UTF8)

        '*** Alle einlesen
        Do While Not reader_updatetxt.EndOfStream
            myQuelldatei.Add(reader_updatetxt.ReadLine)
        Loop

        reader_updatetxt.Dispose()
        reader_updatetxt.Close()

        '*** Alle, die weggeschrieben werden müssen.
        Windowsverzeichnisse = New List(Of String)

        ' Append mode: existing lines keep their order, and only the new lines are sorted and
        ' added at the end.
        Dim writer_updatetxt As New IO.StreamWriter(IO.Path.Combine(My.Application.Info.DirectoryPath, "Updates.csv"), True, System.Text.Encoding.UTF8)

        Dim Elemente() As String

        '*** Umgekehrt: alle einlesen und bei jedem Vergleichen alle Bestandsdaten...

        Using reader_infotxt As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")

            reader_infotxt.TextFieldType = FileIO.FieldType.Delimited
            reader_infotxt.SetDelimiters(";")

            '*** Schritt 1 von n
            Dim Infos_txt() As String
            Dim davon_relevante_Infos() As String
            Dim Arbeitsdatei As String
            Dim Vorquelldatei() As String
            Dim Aktuell_Update As String



            While Not reader_infotxt.EndOfData

                Infos_txt = reader_infotxt.ReadFields()

                Try

                    ' The key comes from the download file name, split at "-" with the first two
                    ' parts joined. Example: "windows6.1-kb123456-x64_abc.msu" gives
                    ' "windows6.1-kb123456"; a name without "-" is used whole.
                    Vorquelldatei = Split(IO.Path.GetFileName(Infos_txt(5)), "-")

                Catch ex As Exception

                    Vorquelldatei = Split(IO.Path.GetFileName(Infos_txt(5)), "_")

                End Try


                If Vorquelldatei.Length > 1 Then
                    Arbeitsdatei = Vorquelldatei(0) & "-" & Vorquelldatei(1)
                End If

                If Vorquelldatei.Length = 1 Then
                    Arbeitsdatei = Vorquelldatei(0)
                End If

                For Each Aktuell_Update In myQuelldatei

                    ' InStr with text compare finds the key anywhere in the line, ignoring case.
                    If InStr(1, Aktuell_Update.ToString, Arbeitsdatei, CompareMethod.Text) > 0 Then

                        davon_relevante_Infos = Split(Aktuell_Update.ToString, ";")

                        ' New line layout: file name; fields 1 and 2 of the existing line;
                        ' language; field 4 of the existing line; description from Infos.txt.
                        ' Before Vista, a "DEU" system writes SpracheDiesesSystem as language, and
                        ' any other system writes SpracheBisXP.
                        If VistaUndHöher = False Then

                            If Austausch_Modulübergreifend_Setup.SpracheBisXP = "DEU" Then
                                Windowsverzeichnisse.Add(IO.Path.GetFileName(Infos_txt(5)) & ";" & davon_relevante_Infos(1) & ";" & davon_relevante_Infos(2) & ";" & SpracheDiesesSystem & ";" & davon_relevante_Infos(4) & ";" & Infos_txt(4))
                            End If

                            If Not Austausch_Modulübergreifend_Setup.SpracheBisXP = "DEU" Then
                                Windowsverzeichnisse.Add(IO.Path.GetFileName(Infos_txt(5)) & ";" & davon_relevante_Infos(1) & ";" & davon_relevante_Infos(2) & ";" & Austausch_Modulübergreifend_Setup.SpracheBisXP & ";" & davon_relevante_Infos(4) & ";" & Infos_txt(4))
                            End If
                        End If

                        If VistaUndHöher = True Then
                            Windowsverzeichnisse.Add(IO.Path.GetFileName(Infos_txt(5)) & ";" & davon_relevante_Infos(1) & ";" & davon_relevante_Infos(2) & ";" & Austausch_Modulübergreifend_Setup.SpracheAbVista & ";" & davon_relevante_Infos(4) & ";" & Infos_txt(4))
                            ' From Vista on, a second line carries Sonstiges in fields 1 and 2.
                            ' For a single selected group "X", the filter compares field 2 with
                            ' the groups and field 3 with the language, so it keeps that line.
                            Windowsverzeichnisse.Add(IO.Path.GetFileName(Infos_txt(5)) & ";" & Austausch_Modulübergreifend.Sonstiges & ";" & Austausch_Modulübergreifend.Sonstiges & ";" & Austausch_Modulübergreifend_Setup.SpracheAbVista & ";" & davon_relevante_Infos(4) & ";" & Infos_txt(4))

                        End If
                    End If


                Next


            End While

        End Using

        '*** Sortieren...
        Windowsverzeichnisse = Klasse_temp.DeleteDoublicates(Windowsverzeichnisse)
        ' Sort uses the default string comparison, so the new lines are ordered by file name
        ' first.
        Windowsverzeichnisse.Sort()

        For i = 0 To Windowsverzeichnisse.Count - 1
            writer_updatetxt.WriteLine(Windowsverzeichnisse(i).ToString)

        Next
        writer_updatetxt.Flush()
        writer_updatetxt.Dispose()
        writer_updatetxt.Close()


        Quelldatei = My.Application.Info.DirectoryPath & "\Updates.csv"
        Dim reader_quelldatei As New IO.StreamReader(Quelldatei)

        '*** Es sollte die Quelldatei schreibgeschützt eingelesen wird.
        Updates_neu = New List(Of String)
        ' Gesamtanzahl becomes the line count of the merged file, the span the filter's progress
        ' handler works with.
        Austausch_Modulübergreifend.Gesamtanzahl = 0

        Do While Not reader_quelldatei.EndOfStream
            Updates_neu.Add(reader_quelldatei.ReadLine)
            Austausch_Modulübergreifend.Gesamtanzahl += 1

        Loop

        reader_quelldatei.Close()

        '*** Dispose
        reader_quelldatei.Dispose()

        ' Restarting works because RunWorkerCompleted is raised after the worker is no longer
        ' busy, so RunWorkerAsync can be called on it again from this handler.
        AddHandler bgw_scan.DoWork, AddressOf bgw_UpdatedateiVerkleinern
        AddHandler bgw_scan.ProgressChanged, AddressOf bgw_UpdatedateiVerkleinern_Fortschritt
        AddHandler bgw_scan.RunWorkerCompleted, AddressOf bgw_UpdatedateiVerkleinern_Ende

        ' The scan ran without progress reports, but the filter reports progress, so reporting is
        ' switched on before the restart.
        bgw_scan.WorkerReportsProgress = True
        bgw_scan.WorkerSupportsCancellation = True

        frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Continuous
        frmStatusWUA.ProgressBar1.Minimum = 0
        frmStatusWUA.ProgressBar1.Minimum = Austausch_Modulübergreifend.Gesamtanzahl

        frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 95)
        frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 96)

        frmStatusWUA.Show()
        bgw_scan.RunWorkerAsync()

        TaskbarAnzeige("wua", "marquee", 0, 0)

    End Sub

    ''' <summary>
    ''' Copies the top-level files of Quelle into Ziel, overwriting existing ones; files in
    ''' subfolders of Quelle are not copied.
    ''' </summary>
    Sub VerzeichnisinhaltKopieren(ByVal Quelle As String, ByVal Ziel As String)
        Dim quelldatei As String
        Dim zieldatei As String
        quelldatei = Quelle
        zieldatei = Ziel

        Dim folder_quelldatei As IO.DirectoryInfo = New IO.DirectoryInfo(quelldatei.ToString)

        ' The query is deferred: the source folder is enumerated only when the copy loop runs.
        Dim files_quelldatei = From files In folder_quelldatei.EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly)

        Dim folder_zieldatei = New IO.DirectoryInfo(zieldatei.ToString)

        '*** Beim Kopieren von Dateien die Readonly Eigenschaft entfernen.
        For Each f As IO.FileInfo In folder_zieldatei.GetFiles("*.*", IO.SearchOption.AllDirectories)

            ' File.Copy with overwrite throws UnauthorizedAccessException when the existing target
            ' file is read-only, so the attribute is first removed from every file under Ziel,
            ' subfolders included.
            If ((f.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly) Then
                f.Attributes = f.Attributes Xor IO.FileAttributes.ReadOnly
            End If
        Next


        For Each Datei_quelldatei As IO.FileInfo In files_quelldatei
            ' Path.Combine adds the separator, so Ziel works with or without a trailing one.
            System.IO.File.Copy(Datei_quelldatei.FullName, System.IO.Path.Combine(zieldatei, Datei_quelldatei.Name), True)

        Next
    End Sub

End Class
