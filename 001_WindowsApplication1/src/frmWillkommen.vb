' Runs a guarded uninstall from a welcome window. On load it settles the UI language from the
' registry or LangUpdate.txt, translates the controls and shows the paths it will remove. The
' uninstall button hides the form, shows frmStatusWUA and starts a BackgroundWorker that clears
' read-only flags, deletes folders, registry keys, temp files and shortcuts, and schedules the
' uninstaller's own deletion. The worker and the progress handler share step counts through the
' Austausch object. The completion handler detaches the worker's handlers, closes the status
' window and offers a forced reboot.
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Welcome and uninstall form. It reads the installation paths from HKLM\Software\Solvaren\GWC.NET,
''' lets the user choose whether the update folder is deleted too, and runs the removal on a
''' BackgroundWorker in five reported steps.
''' </summary>
Public Class frmWillkommen

    ''' <summary>
    ''' Carries state between the UI thread and the worker: the delete-updates flag, the total step
    ''' count and the current step.
    ''' </summary>
    Private Austausch As New BGW_Austausch()
    Private Tool As New Tools()
    Private SpracheGUI As New Lang.Translation

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim AktuellerBenutzer As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Solvaren\GWC.NET\")
        Dim saGUI() As String
        Dim obGUI As Sprache_GUI

        Try

            Try
                ' The GUI value is expected as at least two ';'-separated parts, and the first
                ' part is the language code.
                saGUI = Split(Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI"), ";")
                SpracheDiesesSystem = saGUI(0)

                ' With fewer than two parts, LangUpdate.txt is read instead. Each line's first
                ' comma field is split on ';', and the last line read wins.
                If saGUI.Length < 2 Then
                    Using csvParser As FileIO.TextFieldParser = New FileIO.TextFieldParser(My.Application.Info.DirectoryPath.ToString + "\LangUpdate.txt")
                        csvParser.TextFieldType = FileIO.FieldType.Delimited
                        csvParser.SetDelimiters(New String() {","})

                        Dim saFields As String()
                        Do Until csvParser.EndOfData
                            ' Read next line.
                            saFields = csvParser.ReadFields()
                            saGUI = Split(saFields(0), ";")
                            SpracheDiesesSystem = saGUI(0)
                        Loop
                    End Using
                End If
            Catch ex As Exception

            End Try

            Try
                ' If saGUI has only one element, saGUI(1) throws. The catch below then keeps
                ' whatever language was already set.
                If saGUI(0) = "" Or saGUI(0) = Nothing Or saGUI(1) = "" Or saGUI(1) = Nothing Then
                    Using csvParser As FileIO.TextFieldParser = New FileIO.TextFieldParser(My.Application.Info.DirectoryPath.ToString + "\LangUpdate.txt")
                        csvParser.TextFieldType = FileIO.FieldType.Delimited
                        csvParser.SetDelimiters(New String() {","})

                        Dim saFields As String()
                        Do Until csvParser.EndOfData
                            ' Read next line.
                            saFields = csvParser.ReadFields()
                            saGUI = Split(saFields(0), ";")
                            SpracheDiesesSystem = saGUI(0)
                        Loop
                    End Using
                End If
            Catch ex As Exception
                ' In VB a Nothing string compares equal to "", so this falls back to ENU for an
                ' empty code too.
                If SpracheDiesesSystem = Nothing Then SpracheDiesesSystem = "ENU"
            End Try
        Catch ex As Exception
            ' Any other failure while choosing the language falls back to ENU.
            SpracheDiesesSystem = "ENU"

        End Try

        Try
            ' SpracheGuiArray slots 0 to 8 map in order to the window title, labels, checkbox and
            ' buttons. If loading fails, the designer texts stay.
            obGUI = New Sprache_GUI()
            obGUI.SpracheGUIinArrayEinlesen()
            Me.Text = SpracheGuiArray(0)
            Label1.Text = SpracheGuiArray(1)
            Label2.Text = SpracheGuiArray(2)
            lblProgrammVerz.Text = SpracheGuiArray(3)
            lblReg.Text = SpracheGuiArray(4)
            lblUpdateverzeichnis.Text = SpracheGuiArray(5)
            chkUpdate.Text = SpracheGuiArray(6)
            Button1.Text = SpracheGuiArray(7)
            Button2.Text = SpracheGuiArray(8)
        Catch ex As Exception

        End Try


        Try
            ' Shows only the directory part of each stored path. If the key could not be opened,
            ' AktuellerBenutzer is Nothing, GetValue throws, and the form switches to a no-install
            ' state.
            lblProgrammVerz.Text = lblProgrammVerz.Text + "(" + Path.GetDirectoryName(AktuellerBenutzer.GetValue("Installationspfad")) + ")"
            lblReg.Text = lblReg.Text + "(HKLM\Software\Solvaren\GWC.NET)"
            lblUpdateverzeichnis.Text = lblUpdateverzeichnis.Text + " (" + Path.GetDirectoryName(AktuellerBenutzer.GetValue("Ziel")) + ")"
        Catch ex As Exception

            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 743), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            ' With no installation found, only the close button stays usable.
            Button1.Enabled = False
            Button2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 8)
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()
        End

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The form stays hidden while the worker runs and is shown again only if the user declines
        ' the reboot.
        Me.Hide()

        If chkUpdate.Checked = True Then
            ' The worker checks this flag during step 2 to decide whether the update folder is
            ' removed.
            Austausch.Sonstiges = "löschen"
        End If

        Dim bgw_DeInst As New System.ComponentModel.BackgroundWorker


        ' Handlers are attached on every click and detached again in bgw_DeInst_Ende, so a worker
        ' never keeps references to this form.
        AddHandler bgw_DeInst.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf Me.bgw_DeInst)
        AddHandler bgw_DeInst.ProgressChanged, New System.ComponentModel.ProgressChangedEventHandler(AddressOf Me.bgw_DeInst_Fortschritt)
        AddHandler bgw_DeInst.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf Me.bgw_DeInst_Ende)

        ' Tell bgw it can send progress reports
        bgw_DeInst.WorkerReportsProgress = True
        ' ReportProgress throws unless WorkerReportsProgress is True, so the setting above must
        ' come before RunWorkerAsync.
        bgw_DeInst.WorkerSupportsCancellation = True

        ' Five matches the five ReportProgress calls in bgw_DeInst.
        Austausch.Gesamtanzahl = 5

        frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Continuous
        frmStatusWUA.ProgressBar1.Minimum = 0
        frmStatusWUA.ProgressBar1.Maximum = Austausch.Gesamtanzahl
        frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 744)
        frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 745)
        frmStatusWUA.Show()

        ' bgw_DeInst runs on a thread-pool thread. ProgressChanged and RunWorkerCompleted are
        ' raised back on the UI thread.
        bgw_DeInst.RunWorkerAsync()


    End Sub

    Private Sub bgw_DeInst(ByVal senderDeInst As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim bgw As System.ComponentModel.BackgroundWorker
        bgw = senderDeInst

        ' Each step stores its number in Austausch.Anzahl before reporting, because the progress
        ' handler reads that field rather than the reported percentage. The one-second pause makes
        ' each step visible.
        Austausch.Anzahl = 1
        bgw.ReportProgress(Austausch.Anzahl)
        System.Threading.Thread.Sleep(1000)


        ' Both paths are read from this key before step 4 deletes it.
        Dim AktuellerBenutzer As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Solvaren\GWC.NET\")
        Dim dirInfo As New System.IO.DirectoryInfo(CStr(AktuellerBenutzer.GetValue("Installationspfad")))

        Try

            Try
                ' Get the directory and all child directories.
                Dim di As Object = New DirectoryInfo(dirInfo.ToString)
                For Each fi As FileInfo In di.GetFiles("*.*", SearchOption.AllDirectories)
                    ' DirectoryInfo.Delete(True) fails on read-only files, so the read-only bit is
                    ' cleared first. Xor removes it only because the bit was just found set.
                    If (fi.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                        fi.Attributes = fi.Attributes Xor FileAttributes.ReadOnly
                    End If
                Next fi

            Catch xp As Exception

            End Try


            Austausch.Anzahl = 2
            bgw.ReportProgress(Austausch.Anzahl)
            System.Threading.Thread.Sleep(1000)

            Try
                ' The update folder is removed only when the checkbox was ticked. Any failure here
                ' is ignored and the uninstall goes on.
                If Austausch.Sonstiges = "löschen" Then

                    Dim dirInfoDel As Object = New System.IO.DirectoryInfo(CStr(AktuellerBenutzer.GetValue("Ziel")))
                    Dim dirInfoDel2 As New System.IO.DirectoryInfo(CStr(AktuellerBenutzer.GetValue("Ziel")))

                    ' Get the directory and all child directories.
                    For Each fi As FileInfo In dirInfoDel.GetFiles("*.*", SearchOption.AllDirectories)
                        If (fi.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                            fi.Attributes = fi.Attributes Xor FileAttributes.ReadOnly
                        End If
                    Next fi

                    dirInfoDel2.Delete(True)

                End If
            Catch ex As Exception

            End Try

            Austausch.Anzahl = 3
            bgw.ReportProgress(Austausch.Anzahl)
            System.Threading.Thread.Sleep(1000)

            ' This delete has no inner Try. If it fails, control jumps to the outer catch, which
            ' shows the error and skips the registry, temp-file, shortcut and RunOnce cleanup.
            dirInfo.Delete(True)

            Austausch.Anzahl = 4
            bgw.ReportProgress(Austausch.Anzahl)
            System.Threading.Thread.Sleep(1000)

            Try
                ' All four deletions share one Try, so a failure in the key deletion skips the
                ' temp-file deletions.
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\GWC.NET\")
                If File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Infos.txt") Then
                    File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Infos.txt")
                End If
                If File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Output.csv") Then
                    File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Output.csv")
                End If
                If File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Bericht_Export.csv") Then
                    File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Bericht_Export.csv")
                End If
            Catch ex As Exception

            End Try

            Try
                ' These three deletions share one Try, so the first missing key leaves the rest in
                ' place.
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}")
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\explorer\ControlPanel\NameSpace\{13cbb86c-1f3c-478f-9898-c378e011d954}")
                My.Computer.Registry.ClassesRoot.DeleteSubKeyTree("CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}")
            Catch ex As Exception

            End Try

            Austausch.Anzahl = 5
            bgw.ReportProgress(Austausch.Anzahl)
            System.Threading.Thread.Sleep(1000)

            Try
                ' The Start-menu folder and desktop paths come from the Shell Folders values
                ' through Tool.RegLesen. If the folder delete throws, the shortcut deletions that
                ' follow are skipped.
                Dim dirInfokomplett As New System.IO.DirectoryInfo(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") + "\Get WSUS Content .NET")
                dirInfokomplett.Delete(True)
                If File.Exists(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Desktop") + "\Get WSUS Content .NET.lnk") Then
                    File.Delete(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Desktop") + "\Get WSUS Content .NET.lnk")
                End If
                If File.Exists(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Desktop") + "\GWC.lnk") Then
                    File.Delete(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Desktop") + "\GWC.lnk")
                End If

                ' Quick Launch shortcuts are looked up under the roaming ApplicationData of the
                ' user running the uninstall.
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString + "\Microsoft\Internet Explorer\Quick Launch\Get WSUS Content .NET.lnk") = True Then
                    File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString + "\Microsoft\Internet Explorer\Quick Launch\Get WSUS Content .NET.lnk")
                End If

                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString + "\Microsoft\Internet Explorer\Quick Launch\GWC.lnk") = True Then
                    File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString + "\Microsoft\Internet Explorer\Quick Launch\GWC.lnk")
                End If

            Catch ex As Exception

            End Try
            Try

                ' The running uninstaller can't delete its own executable. A one-line batch file
                ' is written to %temp% instead and registered under RunOnce, so Windows runs it
                ' once at the next logon.
                Dim FileWriter As StreamWriter = New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\GWC_Cleanup.bat", False, System.Text.Encoding.ASCII)

                FileWriter.WriteLine("del %windir%\GWC_Deinstaller.exe")

                FileWriter.Flush()
                FileWriter.Dispose()
                FileWriter.Close()

                Dim AktuellerBenutzerRunOnce As RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce\")

                AktuellerBenutzerRunOnce.SetValue("GWC", System.Environment.GetEnvironmentVariable("temp").ToString + "\GWC_Cleanup.bat")
            Catch ex As Exception

            End Try

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

    End Sub

    Private Sub bgw_DeInst_Fortschritt(ByVal senderDeInst As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        ' The value stays at Gesamtanzahl while the range shifts, so the fill is
        ' Anzahl/Gesamtanzahl. For Anzahl 2: Maximum 5+3=8, Minimum 3, Value 5, which fills
        ' (5-3)/(8-3) = 2/5. For Anzahl 5: range 0 to 5, which fills completely.
        frmStatusWUA.ProgressBar1.Maximum = Austausch.Gesamtanzahl + (Austausch.Gesamtanzahl - Austausch.Anzahl)
        frmStatusWUA.ProgressBar1.Minimum = Austausch.Gesamtanzahl - Austausch.Anzahl
        frmStatusWUA.ProgressBar1.Value = Austausch.Gesamtanzahl

        ' Mirrors the same step count in the taskbar button.
        Tool.TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.Gesamtanzahl)

    End Sub

    Private Sub bgw_DeInst_Ende(senderDeInst As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw As System.ComponentModel.BackgroundWorker

        bgw = senderDeInst

        ' VB removes a handler when the delegate's target and method match, so new delegates here
        ' detach the ones added in Button1_Click.
        RemoveHandler bgw.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf Me.bgw_DeInst)
        RemoveHandler bgw.ProgressChanged, New System.ComponentModel.ProgressChangedEventHandler(AddressOf Me.bgw_DeInst_Fortschritt)
        RemoveHandler bgw.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf Me.bgw_DeInst_Ende)


        frmStatusWUA.Dispose()
        frmStatusWUA.Close()

        Tool.TaskbarAnzeige("wua", "ende", 0, 0)

        ' Locks the form into a finished state so the uninstall can't be started a second time.
        Button1.Enabled = False
        Button2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 8)
        lblReg.Visible = True
        chkUpdate.Enabled = False

        Dim Reboot As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 746), MsgBoxStyle.Information + MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo, "Information")
        Dim ret As Single

        If Reboot = vbYes Then
            ' Windows neu starten, 6 = erzwungener Neustart
            Dim objWMIservice As Object
            Dim objItem As Object

            ' Win32Shutdown needs the Shutdown privilege, which this WMI moniker enables for the
            ' connection.
            objWMIservice = GetObject("Winmgmts:{impersonationLevel=impersonate,(Debug,Shutdown)}")
            For Each objItem In objWMIservice.InstancesOf("Win32_OperatingSystem")
                Try
                    ' End stops the application right after the reboot call, so the loop never
                    ' reaches another instance. If the call throws, the message is shown and the
                    ' loop goes on.
                    ret = objItem.Win32Shutdown(6, 0)
                    End
                Catch ex As Exception
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                End Try
            Next
        End If

        If Reboot = vbNo Then
            ' Declining the reboot brings back the form in its finished state. Closing it then
            ' goes through Button2.
            Me.Show()
        End If


    End Sub

End Class
