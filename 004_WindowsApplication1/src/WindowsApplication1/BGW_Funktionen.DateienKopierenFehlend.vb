' Copies selected missing update files, together with the installer's helper files, into a working
' folder and writes per-kind CSV lists for them; it also deletes obsolete updates listed in
' Kill.txt. Each job runs on a BackgroundWorker. A public entry method resets the shared counters
' Austausch.Anzahl and Austausch.GesamtAnzahl, attaches the DoWork, ProgressChanged and
' RunWorkerCompleted handlers and starts the worker. DoWork advances Austausch.Anzahl before each
' ReportProgress call, and the progress handlers read those shared counters rather than the
' event's percentage. Completion handlers detach all three handlers and then move the wizard in
' frmWillkommen2 to its next tab and action.
Imports System.Text
Imports System.IO
Imports System.Management
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Net.Dns
Imports Microsoft.Win32
Imports Microsoft.UpdateServices.Administration

Namespace WindowsApplication1
Partial Class BGW_Funktionen

    ''' <summary>
    ''' Completion handler paired with bgw_Kopieren and bgw_Kopieren_Fortschritt. It detaches all
    ''' three handlers so the worker no longer calls back into this class. The next wizard state is
    ''' then chosen from GWC.AktionVorher, GWC.IsRemoteInstallation, NurUpdatesKopieren and the
    ''' "KeineCD" registry value. Several of the blocks below can run in one call, and the last
    ''' SelectTab call decides the visible tab.
    ''' </summary>
    Private Sub bgw_Kopieren_Ende(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim tmpbackgroundWorker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        RemoveHandler tmpbackgroundWorker.DoWork, AddressOf bgw_Kopieren
        RemoveHandler tmpbackgroundWorker.ProgressChanged, AddressOf bgw_Kopieren_Fortschritt
        RemoveHandler tmpbackgroundWorker.RunWorkerCompleted, AddressOf bgw_Kopieren_Ende
        ' Puts the main progress bar back to continuous style with GesamtAnzahl as its maximum and
        ' 0 as its value.
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
        frmWillkommen2.Text = "Get WSUS Content .NET"
        TaskbarAnzeige("wua", "ende", 0, 0)
        ' When the previous action was choosing missing updates, that action is restored. The
        ' offline checkbox text then shows the last write time of the GWC.InfosTXT file between
        ' two localized texts.
        If GWC.AktionVorher = "fehlende_updates_auswählen" Then
            frmWillkommen2.chkOffline.Checked = False 'Damit das Häckchen komplett verschwindet
            GWC.Aktion = GWC.AktionVorher
            Dim datei As New IO.FileInfo(GWC.InfosTXT)
            frmWillkommen2.chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 447) & datei.LastWriteTime & SpracheGUI.GetText(SpracheDiesesSystem, 448)
            frmWillkommen2.TabControl1.SelectTab(17)
        End If
        ' Handles local runs that did not come from the missing-updates choice. A normal run
        ' clears the selection lists and goes to the install selection with action
        ' "updates_auswählen_alle". A copy-only run opens the temp folder instead.
        If Not GWC.IsRemoteInstallation And GWC.AktionVorher <> "fehlende_updates_auswählen" Then
            If Not Austausch_Modulübergreifend.NurUpdatesKopieren Then
                frmWillkommen2.lbVorhandenNeu.Items.Clear()
                frmWillkommen2.lbAuswahl.Items.Clear()
                Tool.InstallationsAuswahl()
                frmWillkommen2.TabControl1.SelectTab(10)
                GWC.Aktion = "updates_auswählen_alle"
            End If
            If Austausch_Modulübergreifend.NurUpdatesKopieren Then
                Try
                    ' Passing a folder path to Process.Start opens it in the shell. A failure is
                    ' only shown as a message box, so the rest of this handler still runs.
                    Process.Start(TempVerzProzedurübergreifend)
                    frmWillkommen2.lbKopierenNeu.Items.Clear()
                Catch ex As Exception
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                End Try
            End If
        End If
        ' For remote installations, a copy-only run opens the folder and ignores any error.
        ' Otherwise the network installation page gets its localized labels and becomes the
        ' current tab with action "netzwerkinstallation_starten".
        If GWC.IsRemoteInstallation Then
            If Austausch_Modulübergreifend.NurUpdatesKopieren Then
                Try
                    Process.Start(TempVerzProzedurübergreifend)
                Catch ex As Exception
                    Exit Try
                End Try
            End If
            If Not Austausch_Modulübergreifend.NurUpdatesKopieren Then
                frmWillkommen2.Label220.Text = SpracheGuiArray(270)
                frmWillkommen2.Label221.Text = SpracheGuiArray(764)
                frmWillkommen2.GroupBox51.Text = SpracheGuiArray(765)
                frmWillkommen2.Label227.Text = SpracheGuiArray(273)
                frmWillkommen2.Label222.Text = SpracheGuiArray(277)
                frmWillkommen2.Label223.Text = SpracheGuiArray(274)
                frmWillkommen2.Label224.Text = SpracheGuiArray(276)
                frmWillkommen2.Label226.Text = SpracheGuiArray(274)
                frmWillkommen2.Label225.Text = SpracheGuiArray(275)
                frmWillkommen2.Label265.Text = SpracheGuiArray(866)
                GWC.Aktion = "netzwerkinstallation_starten"
                frmWillkommen2.TabControl1.SelectTab(44)
            End If
        End If
        ' A local run also lands on the network installation page when the registry value
        ' "KeineCD" is "2". Because this check runs after the block above, it overrides the tab
        ' chosen there.
        If Not GWC.IsRemoteInstallation And Tool.RegLesen("Software\Solvaren\GWC.NET", "KeineCD") = "2" Then
            frmWillkommen2.Label220.Text = SpracheGuiArray(270)
            frmWillkommen2.Label221.Text = SpracheGuiArray(764)
            frmWillkommen2.GroupBox51.Text = SpracheGuiArray(765)
            frmWillkommen2.Label227.Text = SpracheGuiArray(273)
            frmWillkommen2.Label222.Text = SpracheGuiArray(277)
            frmWillkommen2.Label223.Text = SpracheGuiArray(274)
            frmWillkommen2.Label224.Text = SpracheGuiArray(276)
            frmWillkommen2.Label226.Text = SpracheGuiArray(274)
            frmWillkommen2.Label225.Text = SpracheGuiArray(275)
            frmWillkommen2.Label265.Text = SpracheGuiArray(866)
            GWC.Aktion = "netzwerkinstallation_starten"
            frmWillkommen2.TabControl1.SelectTab(44)
        End If
        ' Unless only copying, the found and copy lists, their search boxes and the detail fields
        ' are cleared, so the next selection starts empty.
        If Not Austausch_Modulübergreifend.NurUpdatesKopieren Then
            frmWillkommen2.lbGefundenNeu.Items.Clear()
            frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245)
            frmWillkommen2.lblQuelle.Text = ""
            frmWillkommen2.lblGrößeNeu.Text = ""
            frmWillkommen2.lblErstelltNeu.Text = ""
            frmWillkommen2.rtbBeschreibung.Text = ""
            frmWillkommen2.lbKopierenNeu.Items.Clear()
            frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245)
            frmWillkommen2.Label62.Text = "0"
            frmWillkommen2.Label61.Text = ""
        End If
        ' The counter is reset so the next job's progress starts from zero.
        Austausch.Anzahl = 0
        Tool.SperreStartmenüAufheben()
    End Sub
    ''' <summary>
    ''' Starts the missing-updates copy job. The progress total is the caller's file count plus a
    ''' fixed number of steps: 25 when runasspc.exe sits next to the application, otherwise 23. For
    ''' example, 40 files give a total of 65 or 63. The worker starts asynchronously, so this method
    ''' returns at once and the UI follows progress through bgw_Kopieren_Fehlend_Fortschritt.
    ''' </summary>
    Public Sub Dateien_Kopieren_Fehlend(ByVal GesamtAnzahl As Integer)
        Dim OS_Win As New OS_Erkennung
        Dim Anzahl As Integer
        Anzahl = GesamtAnzahl
        Austausch.GesamtAnzahl = 0
        Austausch.Anzahl = 0
        ' Exactly one of these two checks matches, so the offset is added once.
        If File.Exists(My.Application.Info.DirectoryPath.ToString & "\" & "runasspc.exe") Then Anzahl = Anzahl + 25
        If Not File.Exists(My.Application.Info.DirectoryPath.ToString & "\" & "runasspc.exe") Then Anzahl = Anzahl + 23
        Austausch.GesamtAnzahl = Anzahl
        Dim Kopierteil As New BackgroundWorker()
        AddHandler Kopierteil.DoWork, AddressOf bgw_Kopieren_Fehlend
        AddHandler Kopierteil.ProgressChanged, AddressOf bgw_Kopieren_Fehlend_Fortschritt
        AddHandler Kopierteil.RunWorkerCompleted, AddressOf bgw_Kopieren_Fehlend_Ende
        Kopierteil.WorkerReportsProgress = True
        Kopierteil.WorkerSupportsCancellation = True
        Kopierteil.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It creates the target folder, writes GUI.txt and copies the
    ''' language files. For each listed update it copies the file and appends that update's rows
    ''' from Updates.csv to SP.csv, Prereq.csv or Install.csv. Finally it copies the installer files
    ''' and, depending on GWC.Installationsart, records the folder in the registry and creates a
    ''' desktop shortcut, or moves the folder to a USB stick.
    ''' </summary>
    Private Sub bgw_Kopieren_Fehlend(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim UpdateLines As String
        Dim Source As String
        Dim Pfad As String
        Dim SP_lines As String
        Dim Prereq_lines As String
        Dim Update_lines As String
        Dim MsgReturn As String
        Dim iAnzahlShortcuts As Integer
        Dim DestPfad As String
        ' Updates.csv is read from the update directory; the other three names are lists written
        ' into the target folder.
        UpdateLines = "Updates.csv"
        SP_lines = "SP.csv"
        Prereq_lines = "Prereq.csv"
        Update_lines = "Install.csv"
        Source = GWC.UpdateverzeichnisMitBackShlash
        Dim worker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        ' The random name gives each local run its own new folder under %TEMP%.
        Dim strZufall As String = Path.GetRandomFileName()
        ' A remote installation copies into a folder under the update directory, named by
        ' localized text 786, and shares it on the network under the name "GWC".
        If GWC.IsRemoteInstallation Then
            Pfad = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786))
            Dim Pfad_freigeben As String = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786))
            Dim Freigabebezeichnung As String = "GWC"
            Dim Beschreibung As String = SpracheGUI.GetText(SpracheDiesesSystem, 787)
            ' Spaces are replaced in the path that gets shared. Pfad, which is used for
            ' copying, takes the same name.
            If InStr(1, Pfad_freigeben, " ", CompareMethod.Text) > 0 Then Pfad_freigeben = Replace(Pfad_freigeben, " ", "_", 1, -1, CompareMethod.Binary)
            Pfad = Pfad_freigeben
            ' Kopierquelle als Netzfreigabe teilen für den Client
            Try
                Dim MeinOrdner As New DirectoryInfo(Pfad_freigeben)
                ' The share is created only together with a new folder. A folder that already
                ' exists is reused without any share call.
                If MeinOrdner.Exists = False Then
                    MeinOrdner.Create()
                    ' The WMI Win32_Share.Create method is called with Type 0, a disk drive share.
                    ' A ReturnValue of 0 means the share was created; any other value is only
                    ' written to the event log.
                    Dim oMC As New ManagementClass("Win32_Share")
                    Dim oInParams As ManagementBaseObject = oMC.GetMethodParameters("Create")
                    oInParams("Description") = Beschreibung
                    oInParams("Name") = Freigabebezeichnung
                    oInParams("Path") = Pfad_freigeben
                    oInParams("Type") = 0
                    ' Call the share method and return the value
                    Dim outParams As ManagementBaseObject = oMC.InvokeMethod("Create", oInParams, Nothing)
                    If System.Convert.ToUInt32(outParams.Properties("ReturnValue").Value) = 0 Then
                        Austausch_Modulübergreifend.Freigabe = ""
                        ' Clients reach the copy folder through the UNC path \\<computer name>\GWC
                        ' stored here.
                        Austausch_Modulübergreifend.Freigabe = "\\" & My.Computer.Name & "\" & Freigabebezeichnung
                        Austausch_Modulübergreifend.StatusHinweisZugriffsberechtigung = True
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 789))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 788))
                    End If
                End If
                ' Old content of the shared folder is removed file by file across all
                ' subdirectories; the directories themselves remain. A file that cannot be deleted
                ' is written to debug output and skipped, so the cleanup goes on.
                If MeinOrdner.Exists Then
                    'Kopierverzeichnis leeren
                    Dim Datenträger = From file In New IO.DirectoryInfo(Pfad_freigeben).EnumerateFiles("*.*", System.IO.SearchOption.AllDirectories) Select file ' Dieses Verzeichnis
                    For Each Thisfile As IO.FileInfo In Datenträger
                        Try
                            IO.File.Delete(Thisfile.FullName.ToString)
                        Catch ex As Exception
                            Debug.WriteLine(ex.Message.ToString)
                        End Try
                    Next Thisfile
                End If
            Catch ex As Exception
                ' A failure in share setup or cleanup is only shown, and copying continues into
                ' Pfad.
                MessageBox.Show(ex.Message)
                Exit Try
            End Try
        End If
        ' A local installation uses %TEMP%\<random name>.
        If Not GWC.IsRemoteInstallation Then Pfad = System.Environment.GetEnvironmentVariable("temp").ToString() & "\" & strZufall
        Dim MeinOrdnerPfad6 As New DirectoryInfo(Pfad)
        Try
            ' Progress jumps through fixed steps to 23, and iAnzahlShortcuts keeps 23 as the base
            ' for per-file progress. If the folder cannot be created, the worker ends before
            ' copying anything.
            If MeinOrdnerPfad6.Exists = False Then MeinOrdnerPfad6.Create()
            Austausch.Anzahl = 18
            worker.ReportProgress(18)
            Austausch.Anzahl = 21
            worker.ReportProgress(21)
            Austausch.Anzahl = 22
            worker.ReportProgress(22)
            Austausch.Anzahl = 23
            worker.ReportProgress(23)
            iAnzahlShortcuts = 23
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End Try
        Try
            Dim zaehler As Integer = 0
            ' GUI.txt is written in ASCII and overwritten on each run. It holds the registry value
            ' "GUI", or the default "ENU;1033" when that value is empty or cannot be read.
            Dim GUI_File As New StreamWriter(Path.Combine(MeinOrdnerPfad6.ToString, "GUI.txt"), False, System.Text.Encoding.ASCII)
            Try
                Dim strTemp As String
                strTemp = Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI")
                ' In VB, = and <> treat a Nothing string as empty, so both tests on each of these
                ' lines agree and exactly one WriteLine runs.
                If strTemp <> "" Or strTemp <> Nothing Then GUI_File.WriteLine(strTemp)
                If strTemp = "" Or strTemp = Nothing Then GUI_File.WriteLine("ENU;1033")
            Catch ex As Exception
                GUI_File.WriteLine("ENU;1033")
            End Try
            GUI_File.Flush()
            GUI_File.Dispose()
            GUI_File.Close()
            ' Both language files are copied with overwrite. If either is missing, the exception
            ' ends the whole run through the outer Catch.
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "1031.txt"), MeinOrdnerPfad6.ToString & "\1031.txt", True)
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "1033.txt"), MeinOrdnerPfad6.ToString & "\1033.txt", True)
            Dim Lines As String()
            ' Einlesen is split at carriage returns. Each entry is a path relative to Source and
            ' is copied to the same relative path in the target folder.
            Lines = Split(Austausch_Modulübergreifend.Einlesen.ToString, vbCr) ' "/Kopierverz/Updates/KB22000.exe
            For Each i As String In Lines
                zaehler = zaehler + 1
                ' Progress for each file is its position plus 23, so the third file reports 26.
                Austausch.Anzahl = zaehler + iAnzahlShortcuts
                worker.ReportProgress(zaehler + iAnzahlShortcuts)
                DestPfad = i.ToString
                My.Computer.FileSystem.CopyFile(Source + DestPfad, MeinOrdnerPfad6.ToString & "\" + DestPfad, True)
                ' Updates.csv is read again for every copied file. A row matches when the
                ' file-name part of column 0 equals the entry. Column 4 chooses the list: "sp",
                ' "prereq" or "update"; any other kind is ignored. The row is written as columns
                ' 0, 1, 3 and 2, so columns 2 and 3 swap places. Each write opens the list in
                ' append mode and closes it again, so the lists grow across files.
                Using reader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Source + UpdateLines)
                    reader.TextFieldType = FileIO.FieldType.Delimited
                    reader.SetDelimiters(";")
                    Dim currentRow As String()
                    While Not reader.EndOfData
                        currentRow = reader.ReadFields() 'Hole Werte aus Kopierquellverzeichnis
                        If Path.GetFileName(currentRow(0)) = i.ToString Then
                            If currentRow(4) = "sp" Then
                                Dim SP_Datei As New StreamWriter(MeinOrdnerPfad6.ToString & "\" & SP_lines, True)
                                SP_Datei.WriteLine(currentRow(0) & ";" & currentRow(1) & ";" & currentRow(3) & ";" & currentRow(2))
                                SP_Datei.Close()
                            End If
                            If currentRow(4) = "prereq" Then
                                Dim SP_Prereq As New StreamWriter(MeinOrdnerPfad6.ToString & "\" & Prereq_lines, True)
                                SP_Prereq.WriteLine(currentRow(0) & ";" & currentRow(1) & ";" & currentRow(3) & ";" & currentRow(2))
                                SP_Prereq.Close()
                            End If
                            If currentRow(4) = "update" Then
                                Dim Update_Datei As New StreamWriter(MeinOrdnerPfad6.ToString & "\" & Update_lines, True)
                                Update_Datei.WriteLine(currentRow(0) & ";" & currentRow(1) & ";" & currentRow(3) & ";" & currentRow(2))
                                Update_Datei.Close()
                            End If
                        End If
                    End While
                End Using
            Next

            'Kopieren von Skripten und Schreiben der Verknüpfungen
            Dim Datei As String
            Datei = My.Application.Info.DirectoryPath + "\Autorun.inf"
            ' A missing Autorun.inf, Starter.exe or Installer.exe only triggers a notice; the copy
            ' still goes on.
            If File.Exists(Datei) = False Then
                MsgReturn = MsgBox(Path.GetFileName(Datei) + SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End If
            Datei = My.Application.Info.DirectoryPath + "\Starter.exe"
            If File.Exists(Datei) = False Then
                MsgReturn = MsgBox(Path.GetFileName(Datei) + SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End If
            Datei = My.Application.Info.DirectoryPath + "\Installer.exe"
            If File.Exists(Datei) = False Then
                MsgReturn = MsgBox(Path.GetFileName(Datei) + SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End If
            ' Copies the installation helper files from the application folder into the target
            ' folder.
            Tool.DateienFürInstallationKopieren(My.Application.Info.DirectoryPath, MeinOrdnerPfad6.ToString)
            ' A missing Autologon.exe is reported both in a message box and in the event log.
            If File.Exists(My.Application.Info.DirectoryPath + "\Autologon.exe") = False Then
                MsgReturn = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 584), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 584))
            End If
            ' With Installationsart "1", the target folder is stored as registry value "Temp". A
            ' local run also stores the desktop shortcut path as "TempFile" and creates the
            ' shortcut. The shortcut points to Installer.exe when the OS version string starts
            ' with "6", for example "6.1.7601", and to Starter.exe otherwise, for example
            ' "10.0.19045".
            If GWC.Installationsart = "1" Then
                Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "Temp", MeinOrdnerPfad6.ToString)
                If Not GWC.IsRemoteInstallation Then
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "TempFile", System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString() & "\" & LnkDesktop)
                    If Left(My.Computer.Info.OSVersion.ToString(), 1) = "6" Then MsgReturn = CreateShortcut(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString() & "\" & LnkDesktop, MeinOrdnerPfad6.ToString & "\Installer.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 585), MeinOrdnerPfad6.ToString)
                    If Not Left(My.Computer.Info.OSVersion.ToString(), 1) = "6" Then MsgReturn = CreateShortcut(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString() & "\" & LnkDesktop, MeinOrdnerPfad6.ToString & "\Starter.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 585), MeinOrdnerPfad6.ToString)
                End If
            End If
            ' With Installationsart "0", the same registry values are stored and then free space
            ' on the USB stick is checked. When AusreichendSpeicherplatz returns True, the folder
            ' is moved to <stick>\GWC\Installation\<random name> and the move is logged. Otherwise
            ' only a log entry is written and the folder stays where it is.
            If GWC.Installationsart = "0" Then
                Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "Temp", MeinOrdnerPfad6.ToString)
                If Not GWC.IsRemoteInstallation Then Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "TempFile", System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString() & "\" & LnkDesktop)
                Dim UsbStick As String = Tool.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")
                Dim bGrenzwertNichtErreicht As Boolean
                bGrenzwertNichtErreicht = Tool.AusreichendSpeicherplatz(MeinOrdnerPfad6.ToString, UsbStick) 'Speicherplatzprüfung
                If bGrenzwertNichtErreicht Then
                    My.Computer.FileSystem.MoveDirectory(MeinOrdnerPfad6.ToString, UsbStick & "\GWC\Installation\" & Path.GetRandomFileName, True)
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 586))
                End If
                If Not bGrenzwertNichtErreicht Then
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 587))
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Any copy failure is shown and ends the worker; the completion handler still runs
            ' afterwards.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Ignores the event's percentage and passes the shared counters to the taskbar display, so it
    ''' always shows the value last stored in Austausch.Anzahl.
    ''' </summary>
    Private Sub bgw_Kopieren_Fehlend_Fortschritt(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub
    ''' <summary>
    ''' Detaches the three handlers and ends the taskbar progress. A remote installation then moves
    ''' straight to the network installation tab.
    ''' </summary>
    Private Sub bgw_Kopieren_Fehlend_Ende(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim tmpbackgroundWorker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        RemoveHandler tmpbackgroundWorker.DoWork, AddressOf bgw_Kopieren_Fehlend
        RemoveHandler tmpbackgroundWorker.ProgressChanged, AddressOf bgw_Kopieren_Fehlend_Fortschritt
        RemoveHandler tmpbackgroundWorker.RunWorkerCompleted, AddressOf bgw_Kopieren_Fehlend_Ende

        TaskbarAnzeige("wsus", "ende", 0, 0)
        If GWC.IsRemoteInstallation Then
            GWC.Aktion = "netzwerkinstallation_starten"
            frmWillkommen2.TabControl1.SelectTab(44)
        End If
    End Sub
    ''' <summary>
    ''' Counts the rows of %TEMP%\Kill.txt whose first column names a file that exists in the update
    ''' directory. With none found, a message is shown, the running-task flag is cleared, both
    ''' navigation buttons are re-enabled and the worker is never started. Otherwise that count
    ''' becomes the progress total before the delete worker starts.
    ''' </summary>
    Public Sub VeralteteUpdatesLöschen()
        Dim MsgReturn As String
        Dim zaehler As Integer = 0
        Dim worker As New BackgroundWorker()
        AddHandler worker.DoWork, AddressOf bgw_Löschen
        AddHandler worker.ProgressChanged, AddressOf bgw_Löschen_Fortschritt
        AddHandler worker.RunWorkerCompleted, AddressOf bgw_Löschen_Ende
        worker.WorkerReportsProgress = True
        worker.WorkerSupportsCancellation = True
        Using reader As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString() & "\Kill.txt")
            reader.TextFieldType = FileIO.FieldType.Delimited
            reader.SetDelimiters(";")
            Dim currentRow As String()
            While Not reader.EndOfData
                currentRow = reader.ReadFields() 'Hole Werte
                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, currentRow(0))) Then
                    zaehler = zaehler + 1
                End If
            End While
        End Using
        If zaehler = 0 Then
            MsgReturn = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 588), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub
        Else
            Austausch.GesamtAnzahl = 0
            Austausch.GesamtAnzahl = zaehler
            Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
            worker.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' Reads Kill.txt again and deletes each listed file. The counter rises for every row,
    ''' including rows whose file no longer exists, so it can exceed the earlier total.
    ''' bgw_Löschen_Fortschritt limits it to that total with Math.Min. A failed delete is skipped.
    ''' The 100 ms pause per row spreads the progress updates out over time.
    ''' </summary>
    Private Sub bgw_Löschen(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim worker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Austausch.Anzahl = 0
        Using reader As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString() & "\Kill.txt")
            reader.TextFieldType = FileIO.FieldType.Delimited
            reader.SetDelimiters(";")
            Dim currentRow As String()
            While Not reader.EndOfData
                currentRow = reader.ReadFields() 'Hole Werte
                Try
                    File.Delete(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, currentRow(0)))
                Catch ex As Exception
                    Exit Try
                End Try
                Austausch.Anzahl += 1 'Fortschrittsbalken hochzählen
                worker.ReportProgress(Austausch.Anzahl)
                System.Threading.Thread.Sleep(100)
            End While
        End Using
    End Sub
    ''' <summary>
    ''' Value stays fixed at the total and the range is moved around it, so every step changes the
    ''' bar's range. With total 10 and count 4, the minimum is 6 and the maximum 16, so value 10
    ''' fills 40%. A count of 0 gives 10 to 20, which is empty, and a count of 10 gives 0 to 10,
    ''' which is full. Maximum is set before Minimum, and Value last, so the value always lies
    ''' inside the new range.
    ''' </summary>
    Private Sub bgw_Löschen_Fortschritt(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Dim iAnzahl As Integer = Math.Min(CInt(Austausch.Anzahl), CInt(Austausch.GesamtAnzahl))
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - iAnzahl) 'Damit immer eine Veränderung stattfindet, wird er Text auch angepasst.
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - iAnzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
    End Sub
End Class
End Namespace
