' Runs the wizard's longer jobs on BackgroundWorker threads: unpacking driver cab archives,
' copying a chosen folder into the update directory, rebuilding the update directory from a fixed
' file list, and starting a software scan. Each entry method creates a worker, attaches its
' DoWork, ProgressChanged and RunWorkerCompleted handlers, prepares frmWillkommen2 and starts it.
' Each completion handler detaches those handlers and resets the form and taskbar. The threads
' share state through Austausch: the worker raises Anzahl as items finish, and the UI-thread
' progress handlers read Anzahl against GesamtAnzahl, ignoring the value passed to ReportProgress.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Management
Imports System.Threading
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.Win32
Imports WindowsApplication1.BGW_Funktionen

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

#Region "Treiber Entpacken"

    ''' <summary>
    ''' Completion handler for a scan worker. It reads Austausch.Computer, Updateserver and
    ''' CFC_verwenden, which ScanSoftware stored before the scan started. It detaches the unpack
    ''' handlers from the sender; RemoveHandler on a handler that was never attached does nothing.
    ''' </summary>
    Private Sub bgw_Treiber_Scannen_Ende(ByVal sender_treiber As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim bgw_treiber As BackgroundWorker = CType(sender_treiber, BackgroundWorker)

        RemoveHandler bgw_treiber.DoWork, AddressOf Me.bgw_TreiberEntpacken
        RemoveHandler bgw_treiber.ProgressChanged, AddressOf Me.bgw_TreiberEntpacken_Fortschritt
        RemoveHandler bgw_treiber.RunWorkerCompleted, AddressOf Me.bgw_TreiberEntpacken_Ende


        ' The remote branch runs only when the target is not this machine; the names are compared
        ' without regard to case. psexec starts the remote registry service first, because
        ' OpenRemoteBaseKey needs it, and waits for the start to finish. Any failure is
        ' only logged, and the rest of the handler still runs.
        If LCase(Austausch.Computer) <> LCase(My.Computer.Name) Then
            Try
                ' The remote registry change is made only for the Default or WindowsUpdate update
                ' server; any other server leaves the remote machine untouched.
                If Austausch.Updateserver = "Default" Or Austausch.Updateserver = "WindowsUpdate" Then
                    Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s \\" & Austausch.Computer & " net.exe start remoteregistry")
                    Using regInstance As RegistryKey = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, "\\" & Austausch.Computer)
                        Using regInstance2 As RegistryKey = regInstance.CreateSubKey("SOFTWARE\Microsoft\WindowsUpdate\UX\Settings\")
                            regInstance2.SetValue("DeferFeatureUpdatesPeriodInDays", "0", RegistryValueKind.DWord)
                        End Using
                    End Using
                End If
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try
        End If

        TaskbarAnzeige("wua", "ende", 0, 0)

        If Austausch.CFC_verwenden = True Then
        End If

        ' Without copy-from-cache, the driver count becomes the total for the next step. Tab 3 is
        ' shown and a separate BGW_Funktionen instance starts the download, so this flow shares
        ' state with it only through the Austausch fields.
        If Austausch.CFC_verwenden = False Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)

            Austausch.GesamtAnzahl = Austausch_Modulübergreifend.AnzahlTreiber
            frmWillkommen2.TabControl1.SelectTab(3)
            Dim Funktion = New BGW_Funktionen

            Call Funktion.DownloadStarten()


        End If

    End Sub

    ''' <summary>
    ''' Prepares the form for unpacking: the current-file bar is shown full (1 of 1), the overall
    ''' bar starts at 0, and the text box is cleared and disabled. The worker is then started.
    ''' GesamtAnzahl is not set here, so the progress display uses whatever total is already stored
    ''' in Austausch.
    ''' </summary>
    Overloads Sub TreiberEntpacken()

        Dim bgw_treiber As BackgroundWorker = New BackgroundWorker

        AddHandler bgw_treiber.DoWork, AddressOf Me.bgw_TreiberEntpacken
        AddHandler bgw_treiber.ProgressChanged, AddressOf Me.bgw_TreiberEntpacken_Fortschritt
        AddHandler bgw_treiber.RunWorkerCompleted, AddressOf Me.bgw_TreiberEntpacken_Ende


        bgw_treiber.WorkerReportsProgress = True
        bgw_treiber.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.pgrAktulleDatei.Maximum = 1
        frmWillkommen2.pgrAktulleDatei.Value = 1
        frmWillkommen2.pgrAlleDateien.Minimum = 0
        frmWillkommen2.pgrAlleDateien.Value = 0
        frmWillkommen2.rtbText.Text = ""
        frmWillkommen2.rtbText.Enabled = False
        frmWillkommen2.lblTitel2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1097)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1098)

        bgw_treiber.RunWorkerAsync()

        ' This runs right after the worker starts, so it can still show the previous Anzahl; the
        ' worker resets it to 0 on its own thread.
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Worker body: unpacks every .cab found at any depth under the Treiber folder of the update
    ''' directory. Each archive is unpacked into a subfolder next to it, named by localized text
    ''' 829. A missing folder or the first failing archive sends control to the catch block, which
    ''' ends the loop; later archives stay packed, and Anzahl keeps the count reached so far.
    ''' </summary>
    Private Sub bgw_TreiberEntpacken(ByVal sender_treiberentpacken As Object, ByVal e As DoWorkEventArgs)

        Dim bgw_treiberentpacken As BackgroundWorker = CType(sender_treiberentpacken, BackgroundWorker)


        Dim directoryInfo As IO.DirectoryInfo = New IO.DirectoryInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Treiber))
        Dim alleCabs As IO.FileInfo()

        Try

            alleCabs = directoryInfo.GetFiles("*.cab", SearchOption.AllDirectories)

            Austausch.Anzahl = 0

            For Each currentFile In alleCabs
                Dim Archiv = New CabInfo(currentFile.DirectoryName.ToString & "\" & currentFile.Name)
                Archiv.Unpack(currentFile.DirectoryName.ToString & "\" & SpracheGUI.GetText(SpracheDiesesSystem, 829))
                ' Pauses three seconds per archive, so each finished archive shows up as a visible
                ' progress step.
                Threading.Thread.Sleep(3000)
                Austausch.Anzahl += 1
                ' The argument 1 is not read; the progress handler works out the bar position from
                ' Austausch.Anzahl and GesamtAnzahl.
                bgw_treiberentpacken.ReportProgress(1)
            Next

            directoryInfo = Nothing
            alleCabs = Nothing


        Catch ex As Exception
            directoryInfo = Nothing
            alleCabs = Nothing
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, "Information")
            Tool.EventLog(ex.Message.ToString)
        End Try


    End Sub

    Private Sub bgw_TreiberEntpacken_Fortschritt(ByVal sender_treiberentpacken As Object, ByVal e As ProgressChangedEventArgs)
        Try
            ' Shifts the range instead of moving Value: Minimum = G - A, Maximum = 2G - A, Value =
            ' G, which fills A of G. Example: G = 10, A = 4 gives range 6..16 with Value 10, so 4
            ' of 10 is filled. If A exceeds G, Value falls outside the range and the property
            ' setter throws; the empty catch leaves the bar where it was.
            frmWillkommen2.pgrAlleDateien.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrAlleDateien.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
            frmWillkommen2.pgrAlleDateien.Value = Austausch.GesamtAnzahl
        Catch ex As Exception

        End Try

        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

    End Sub

    ''' <summary>
    ''' Completion handler for unpacking: it fills the overall bar, restores the title and
    ''' start-screen action, clears the total, switches to tab 46 and lifts the start-menu lock.
    ''' Finally it opens the driver folder in the shell. A failure to open that folder is ignored.
    ''' </summary>
    Private Sub bgw_TreiberEntpacken_Ende(ByVal sender_treiberentpacken As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim bgw_treiberentpacken As BackgroundWorker = CType(sender_treiberentpacken, BackgroundWorker)

        RemoveHandler bgw_treiberentpacken.DoWork, AddressOf Me.bgw_TreiberEntpacken
        RemoveHandler bgw_treiberentpacken.ProgressChanged, AddressOf Me.bgw_TreiberEntpacken_Fortschritt
        RemoveHandler bgw_treiberentpacken.RunWorkerCompleted, AddressOf Me.bgw_TreiberEntpacken_Ende

        frmWillkommen2.pgrAlleDateien.Maximum = Austausch.GesamtAnzahl
        frmWillkommen2.pgrAlleDateien.Value = Austausch.GesamtAnzahl
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        GWC.Aktion = GWC.AktionEinstiegsbild
        Austausch.GesamtAnzahl = 0
        frmWillkommen2.TabControl1.SelectTab(46)
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        Try
            Process.Start(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Treiber))
        Catch ex As Exception

        End Try


    End Sub

#End Region

#Region "Datenbestand übernehmen"

    ''' <summary>
    ''' Lets the user pick a folder and copies its files into the update directory. The folder is
    ''' accepted only if it contains exclude.txt at the top level, with no eula.txt there.
    ''' </summary>
    Sub DatenbestandÜbernehmen()
        Dim fbdialog As FolderBrowserDialog = New FolderBrowserDialog

        fbdialog.Description = SpracheGUI.GetText(SpracheDiesesSystem, 830)
        fbdialog.ShowDialog()

        ' SelectedPath stays empty when the dialog is cancelled without a choice, so nothing
        ' happens in that case.
        If fbdialog.SelectedPath.ToString <> "" Then

            Dim filesToCheck = New System.IO.DirectoryInfo(fbdialog.SelectedPath.ToString).
                                                        EnumerateFiles("*.*", System.IO.SearchOption.TopDirectoryOnly).
                                                        Select(Function(file) file)

            ' Counts the same top-level files the worker will copy; this becomes GesamtAnzahl.
            ' Subfolders are neither counted nor copied.
            Dim files = New System.IO.DirectoryInfo(fbdialog.SelectedPath.ToString).
                                                         EnumerateFiles("*.*", System.IO.SearchOption.TopDirectoryOnly).
                                                         Select(Function(d) d).Count

            Dim exclude = False
            ' Names are compared in lower case. Finding eula.txt resets the flag and stops the
            ' scan, whatever the order. If exclude.txt is listed first, eula.txt still clears the
            ' flag afterwards. If eula.txt comes first, the loop ends before exclude.txt is seen.
            For Each foundfile As System.IO.FileInfo In filesToCheck
                If LCase(Path.GetFileName(foundfile.FullName.ToString)) = "exclude.txt" Then
                    exclude = True
                End If

                If LCase(Path.GetFileName(foundfile.FullName.ToString)) = "eula.txt" Then
                    exclude = False
                    Exit For
                End If
            Next

            If exclude = False Then
                Dim antwort1 As String
                ' The folder is rejected with message 668 and no worker starts.
                antwort1 = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 668), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                filesToCheck = Nothing
                Exit Sub
            End If

            Austausch.GesamtAnzahl = 0
            Austausch.GesamtAnzahl = files

            Dim bgw_datenübernehmen As BackgroundWorker = New BackgroundWorker
            AddHandler bgw_datenübernehmen.DoWork, AddressOf Me.bgw_Daten_übernehmen
            AddHandler bgw_datenübernehmen.ProgressChanged, AddressOf Me.bgw_Daten_übernehmen_Fortschritt
            AddHandler bgw_datenübernehmen.RunWorkerCompleted, AddressOf Me.bgw_Daten_übernehmen_Ende
            bgw_datenübernehmen.WorkerReportsProgress = True
            bgw_datenübernehmen.WorkerSupportsCancellation = True

            Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)


            frmWillkommen2.Text = SpracheGuiArray(592)

            ' Next and Back stay disabled while copying and are re-enabled by
            ' bgw_Daten_übernehmen_Ende.
            frmWillkommen2.btnWeiter.Enabled = False
            frmWillkommen2.btnZurück.Enabled = False

            ' Only the path is passed; the worker enumerates the folder again on its own thread.
            bgw_datenübernehmen.RunWorkerAsync(fbdialog.SelectedPath.ToString)
            TaskbarAnzeige("wua", "marquee", 0, 0)
        End If

        If fbdialog.SelectedPath.ToString = "" Then
        End If

    End Sub

    ''' <summary>
    ''' Copies each top-level file of the chosen folder into the root of the update directory by
    ''' file name, overwriting existing files. The first failing copy ends the loop, and files
    ''' already copied stay in place.
    ''' </summary>
    Private Sub bgw_Daten_übernehmen(ByVal sender_datenübernehmen As Object, ByVal e As DoWorkEventArgs)
        Dim bgw_übernehmen As BackgroundWorker = CType(sender_datenübernehmen, BackgroundWorker)


        Dim filesToCheck = New System.IO.DirectoryInfo(e.Argument.ToString).
                                                       EnumerateFiles("*.*", System.IO.SearchOption.TopDirectoryOnly).
                                                       Select(Function(file) file)

        Austausch.Anzahl = 0


        Try
            For Each foundfile As System.IO.FileInfo In filesToCheck

                My.Computer.FileSystem.CopyFile(foundfile.FullName.ToString, IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, foundfile.Name.ToString), True)
                Austausch.Anzahl += 1
                bgw_übernehmen.ReportProgress(1)

                ' A half-second pause per file, so the progress bar moves in visible steps.
                Thread.Sleep(500)

            Next

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, "Information")
            Tool.EventLog(ex.Message.ToString)
        End Try



        filesToCheck = Nothing


    End Sub

    ''' <summary>
    ''' Uses the same shifted-range formula as bgw_TreiberEntpacken_Fortschritt, but without a try
    ''' block. An Anzahl above GesamtAnzahl would therefore throw here on the UI thread.
    ''' </summary>
    Private Sub bgw_Daten_übernehmen_Fortschritt(ByVal sender_datenübernehmen As Object, ByVal e As ProgressChangedEventArgs)

        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Detaches the copy handlers, resets the progress bar and title, and re-enables Next and Back.
    ''' </summary>
    Private Sub bgw_Daten_übernehmen_Ende(ByVal sender_datenübernehmen As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim bgw_datenübernehmen As BackgroundWorker = CType(sender_datenübernehmen, BackgroundWorker)

        RemoveHandler bgw_datenübernehmen.DoWork, AddressOf Me.bgw_Daten_übernehmen
        RemoveHandler bgw_datenübernehmen.ProgressChanged, AddressOf Me.bgw_Daten_übernehmen_Fortschritt
        RemoveHandler bgw_datenübernehmen.RunWorkerCompleted, AddressOf Me.bgw_Daten_übernehmen_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.btnWeiter.Enabled = True
        frmWillkommen2.btnZurück.Enabled = True

        TaskbarAnzeige("wua", "ende", 0, 0)

    End Sub
#End Region

#Region "Updateverzeichnis neu anlegen"

    ''' <summary>
    ''' Starts the rebuild of the update directory. The total is cleared here; the worker sets it to
    ''' the length of the file list it chooses.
    ''' </summary>
    Sub UpdateverzeichnisNeuAnlegen()

        Dim bgw_updateverzeichnisneuanlegen As BackgroundWorker = New BackgroundWorker

        AddHandler bgw_updateverzeichnisneuanlegen.DoWork, AddressOf Me.bgw_UpdateverzeichnisNeuAnlegen
        AddHandler bgw_updateverzeichnisneuanlegen.ProgressChanged, AddressOf Me.bgw_UpdateverzeichnisNeuAnlegen_Fortschritt
        AddHandler bgw_updateverzeichnisneuanlegen.RunWorkerCompleted, AddressOf Me.bgw_UpdateverzeichnisNeuAnlegen_Ende
        bgw_updateverzeichnisneuanlegen.WorkerReportsProgress = True
        bgw_updateverzeichnisneuanlegen.WorkerSupportsCancellation = True

        Austausch.GesamtAnzahl = 0

        ' In portable mode, IEW2K_2.cab next to the program sets AlteZielsysteme to "1". The
        ' worker then uses the long file list.
        If IsPortable = True Then
            If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "IEW2K_2.cab")) = True Then
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "1")
            End If
        End If

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = SpracheGuiArray(590)

        bgw_updateverzeichnisneuanlegen.RunWorkerAsync()
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub

    ''' <summary>
    ''' Worker body: picks a file list from the registry value AlteZielsysteme. "1" gives 27 names,
    ''' and "0" or an empty value gives 6. It then copies each listed file that exists in the
    ''' program folder into the target update directory.
    ''' </summary>
    Private Sub bgw_UpdateverzeichnisNeuAnlegen(ByVal sender_updateverzeichnisneuanlegen As Object, ByVal e As DoWorkEventArgs)

        Dim bgw_übernehmen As BackgroundWorker = CType(sender_updateverzeichnisneuanlegen, BackgroundWorker)


        Dim Exclude As String()


        Dim Verzeichnis As String
        Dim DefaultUpdateverzeichnis As String
        Dim NUpdateverzeichnisMitBackShlash As DirectoryInfo

        Try

            If Tool.RegLesen("Software\Solvaren\GWC.NET\", "AlteZielsysteme") = "1" Then 'Win 2000 und XP
                ' Some names appear twice (IEEXINST.CAB, IEW2K_2.CAB, msvcp60.dll). Each copy is
                ' made again and counted in GesamtAnzahl.
                Exclude = New String(26) {"BRANDING.CAB", "CRLUPD.CAB", "dotnet_x86.exe", "Exclude.txt", "ie6setup.exe", "IEEXINST.CAB", "IEEXINST.CAB", "IEW2K_1.CAB", "IEW2K_2.CAB", "IEW2K_2.CAB", "IEW2K_3.CAB", "IEW2K_4.CAB", "langpack_x86.exe", "MAILNEWS.CAB", "MPLAY2U.CAB", "msvcp60.dll", "OEEXCEP.CAB", "README.CAB", "SCRIPTDE.CAB", "SCRIPTEN.CAB", "Updates.csv", "WAB.CAB", "windowsupdateagent30-x64.exe", "WindowsUpdateAgent30-x86.exe", "WinInstaller31.exe", "msvcp60.dll", "Exclude_KB.txt"}
                Austausch.GesamtAnzahl = Exclude.Length
            End If

            If Tool.RegLesen("Software\Solvaren\GWC.NET\", "AlteZielsysteme") = "0" Then 'Win 7
                Exclude = New String(5) {"Exclude.txt", "msvcp60.dll", "Updates.csv", "Exclude_KB.txt", "Windows_7_Update_Agent_x64.seq", "Windows_7_Update_Agent_x86.seq"}

                Austausch.GesamtAnzahl = Exclude.Length
            End If

            If Tool.RegLesen("Software\Solvaren\GWC.NET\", "AlteZielsysteme") = "" Then 'Win 7
                Exclude = New String(5) {"Exclude.txt", "msvcp60.dll", "Updates.csv", "Exclude_KB.txt", "Windows_7_Update_Agent_x64.seq", "Windows_7_Update_Agent_x86.seq"}
                Austausch.GesamtAnzahl = Exclude.Length

            End If
        Catch ex As Exception

        End Try

        ' Anzahl starts at 1 and is reported before each file is copied. With 6 names the reports
        ' show 1 through 6 of 6, and Anzahl ends at 7.
        Austausch.Anzahl = 1
        Verzeichnis = My.Application.Info.DirectoryPath & "\"
        ' Portable.txt next to the program sends the target to its Updates subfolder; otherwise
        ' the configured update directory is used.
        If (Not IO.File.Exists(My.Application.Info.DirectoryPath.ToString & "\Portable.txt")) Then DefaultUpdateverzeichnis = GWC.UpdateverzeichnisMitBackShlash
        If IO.File.Exists(My.Application.Info.DirectoryPath.ToString & "\Portable.txt") Then DefaultUpdateverzeichnis = My.Application.Info.DirectoryPath.ToString & "\Updates\"
        NUpdateverzeichnisMitBackShlash = New DirectoryInfo(DefaultUpdateverzeichnis)
        ' Makes sure the target exists before copying; an existing directory is left as it is.
        NUpdateverzeichnisMitBackShlash.Create()

        Try
            For Each strAusname In Exclude

                bgw_übernehmen.ReportProgress(Austausch.Anzahl)
                Thread.Sleep(250)
                ' A listed file missing from the program folder is skipped but still counted, so
                ' progress always reaches the list length.
                If File.Exists(IO.Path.Combine(Verzeichnis, strAusname.ToString)) Then
                    FileSystem.FileCopy(Path.Combine(Verzeichnis, strAusname.ToString), Path.Combine(DefaultUpdateverzeichnis, strAusname.ToString))

                End If
                Austausch.Anzahl += 1

            Next
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, "Information")
            Tool.EventLog(ex.Message.ToString)
        End Try


        NUpdateverzeichnisMitBackShlash = Nothing

    End Sub


    ''' <summary>
    ''' Same shifted-range progress formula as the other handlers. Because Anzahl is at most the
    ''' list length whenever it is reported, Value stays inside the range.
    ''' </summary>
    Private Sub bgw_UpdateverzeichnisNeuAnlegen_Fortschritt(ByVal sender_updateverzeichnisneuanlegen As Object, ByVal e As ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl

        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

    End Sub

    ''' <summary>
    ''' Completion handler for the rebuild: it resets the progress bar, title and taskbar state and
    ''' lifts the start-menu lock.
    ''' </summary>
    Private Sub bgw_UpdateverzeichnisNeuAnlegen_Ende(ByVal sender_updateverzeichnisneuanlegen As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim bgw_datenübernehmen As BackgroundWorker = CType(sender_updateverzeichnisneuanlegen, BackgroundWorker)

        RemoveHandler bgw_datenübernehmen.DoWork, AddressOf Me.bgw_Daten_übernehmen
        RemoveHandler bgw_datenübernehmen.ProgressChanged, AddressOf Me.bgw_Daten_übernehmen_Fortschritt
        RemoveHandler bgw_datenübernehmen.RunWorkerCompleted, AddressOf Me.bgw_Daten_übernehmen_Ende

        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)
        If Austausch_Modulübergreifend.Sonstiges = "einstellung" Then

        End If

    End Sub

#End Region

#Region "Software scannen"

    ''' <summary>
    ''' Stores the target computer, update server, copy-from-cache flag and offline flag in
    ''' Austausch, where bgw_Treiber_Scannen_Ende later reads them. It then starts the scan worker
    ''' behind a marquee bar.
    ''' </summary>
    Sub ScanSoftware(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)

        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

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


        ' No ProgressChanged handler is attached and progress reporting is not enabled, so only
        ' the marquee bar shows activity.
        Dim bgw_ScanSoftwareButtonKlick As BackgroundWorker = New BackgroundWorker
        bgw_ScanSoftwareButtonKlick.WorkerSupportsCancellation = True

        AddHandler bgw_ScanSoftwareButtonKlick.DoWork, AddressOf Me.bgw_ScanSoftware
        AddHandler bgw_ScanSoftwareButtonKlick.RunWorkerCompleted, AddressOf Me.bgw_ScanSoftware_Ende

        ' The window title follows the current action. Both einblenden actions share text 1078,
        ' and any other action leaves the title unchanged.
        Select Case GWC.Aktion
            Case "updates_ausschließen"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1075)
            Case "wua_scan"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1076)
            Case "updates_ausblenden"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1077)
            Case "updates_einblenden"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1078)
            Case "updates_einblenden_sammeln"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1078)
        End Select


        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        bgw_ScanSoftwareButtonKlick.RunWorkerAsync()
        TaskbarAnzeige("wua", "marquee", 0, 0)

    End Sub

#End Region

End Class
End Namespace
