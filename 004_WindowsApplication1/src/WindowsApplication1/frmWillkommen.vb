' Drives the start window. On load it restores the interface language, prepares a portable run
' from a saved registry export, labels the options and checks the update agent. The start button
' then opens the form or scan that the selected option names, and the exit button saves state and
' ends the process. The GUI registry value travels through LangUpdate.txt: the exit path and the
' user-switch path write it there, and the load path reads it back when the registry value lacks
' two ';'-separated parts. In portable mode, exit exports the application's registry key to a .reg
' file beside the executable and deletes the key; the next load imports that file silently and
' then overwrites several values.
Imports Microsoft.Deployment.Compression.Cab
Imports WindowsApplication1.Lang
Imports WindowsApplication1.BGW_Funktionen
Imports System.IO

Namespace WindowsApplication1
Public Class frmWillkommen

    ''' <summary>
    ''' Exit path: records the GUI language, removes the temporary setup key, saves portable state,
    ''' resets the remote flag and ends the process with End. If any step throws, the error path
    ''' removes the icon, resets the flag, shows the message and also ends the process.
    ''' </summary>
    Friend Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim Tools As New Tools

        Try

            Balloon.DeleteIcon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)

            ' Overwrites LangUpdate.txt (append is False) with the current GUI registry value. The
            ' next load can then restore it if the registry value is gone, as it is after the
            ' portable key is deleted below.
            Dim oWrite As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
            oWrite.WriteLine(Tools.RegLesen("Software\Solvaren\GWC.NET\", "GUI"))
            oWrite.Flush()
            oWrite.Dispose()
            oWrite.Close()
            ' The temporary setup key may not exist, and the exception from DeleteSubKeyTree is
            ' then ignored. The load path reads AlteZielsysteme from this key before it is deleted
            ' here.
            Try
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\tmpSetup\")
            Catch ex As Exception
            End Try

            ' Portable runs save their per-machine files and settings beside the executable before
            ' the registry is cleaned.
            If IsPortable Then
                ' The backup is skipped when there is no info file. Any failure while copying is
                ' ignored, so shutdown continues.
                If IO.File.Exists(InfosTXT) Then
                    Try
                        Dim Rechnername As String
                        Dim Backupverzeichnis1 As New IO.DirectoryInfo(Backupverzeichnis)
                        If Backupverzeichnis1.Exists = False Then
                            Backupverzeichnis1.Create()
                        End If
                        Try
                            ' A row sets Rechnername from fields 19, 13 and 9 when its field 13
                            ' starts with "Windows" and does not contain "Defender"
                            ' (case-insensitive). Later matches overwrite earlier ones, so the
                            ' last match wins. A row too short for field 13, or a matching row too
                            ' short for field 19, throws, and the Catch falls back to the computer
                            ' name.
                            Using parser As New FileIO.TextFieldParser(InfosTXT)
                                parser.TextFieldType = FileIO.FieldType.Delimited
                                parser.SetDelimiters(";")

                                Dim currentRow As String()

                                Do While Not parser.EndOfData
                                    currentRow = parser.ReadFields()
                                    If Microsoft.VisualBasic.Strings.Left(currentRow(13), 7) = "Windows" And InStr(currentRow(13), "Defender", vbTextCompare) = 0 Then
                                        Rechnername = currentRow(19).ToUpper & "_" & currentRow(13) & "_" & currentRow(9)
                                    End If
                                Loop
                            End Using
                            ' Makes the name fit a file name: spaces become underscores and
                            ' parentheses are dropped. Example: fields 19 "pc1", 13 "Windows 10
                            ' (x64)" and 9 "a b" give "PC1_Windows 10 (x64)_a b", which becomes
                            ' "PC1_Windows_10_x64_a_b".
                            Rechnername = Replace(Rechnername, " ", "_")
                            Rechnername = Replace(Rechnername, "(", "")
                            Rechnername = Replace(Rechnername, ")", "")

                            ' When no row matched, Rechnername is still unset, so the upper-case
                            ' computer name is used instead.
                            If Rechnername = vbNullString Or Rechnername = "" Then
                                Rechnername = My.Computer.Name.ToUpper
                            End If
                        Catch ex As Exception
                            Rechnername = My.Computer.Name.ToUpper
                        End Try
                        ' Copies overwrite any backup with the same name, so each machine name
                        ' keeps one set of Infos, Updates and Exclude files. If one copy fails,
                        ' the remaining copies are skipped by the outer Catch.
                        My.Computer.FileSystem.CopyFile(InfosTXT, System.IO.Path.Combine(Backupverzeichnis, "Infos_" & Rechnername & ".txt"), True)
                        My.Computer.FileSystem.CopyFile(GWC.UpdatesCSV, System.IO.Path.Combine(Backupverzeichnis, "Updates_" & Rechnername & ".csv"), True)
                        My.Computer.FileSystem.CopyFile(GWC.ExcludeTXT, System.IO.Path.Combine(Backupverzeichnis, "Exclude_" & Rechnername & ".txt"), True)
                    Catch ex As Exception
                    End Try
                End If
                ' Settings are exported and the key removed only when the stored Portable flag is
                ' "1". The portable branch of the load handler writes that flag.
                If Tools.RegLesen("Software\Solvaren\GWC.NET\", "Portable") = "1" Then
                    'GWC-Einstellungen sichern
                    Dim oWriteStartauswahl As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\Portable_Startauswahl.txt", False, System.Text.Encoding.UTF8)
                    ' Saves Startauswahl to Portable_Startauswahl.txt. Only Automatik and Manuell
                    ' are written; any other value leaves the file empty.
                    If Startauswahl = "Automatik" Then
                        oWriteStartauswahl.WriteLine("Automatik")
                    End If
                    If Startauswahl = "Manuell" Then
                        oWriteStartauswahl.WriteLine("Manuell")
                    End If
                    oWriteStartauswahl.Flush()
                    oWriteStartauswahl.Dispose()
                    oWriteStartauswahl.Close()
                    Dim rInfo As New ProcessStartInfo
                    ' reg.exe is taken from the system32 folder under the windir environment
                    ' variable.
                    rInfo.FileName = Environ("windir") & "\system32\reg.exe"
                    ' Any earlier export file is deleted first, so the file found on the next
                    ' portable start comes from this export.
                    If IO.File.Exists(My.Application.Info.DirectoryPath.ToString & "\GWC.reg") = True Then
                        IO.File.Delete(My.Application.Info.DirectoryPath.ToString & "\GWC.reg")
                    End If
                    ' Exports the whole application key. The target path is quoted so that a
                    ' program directory containing spaces stays one argument.
                    rInfo.Arguments = "export HKEY_LOCAL_MACHINE\Software\Solvaren\GWC.NET """ & My.Application.Info.DirectoryPath.ToString & "\GWC.reg" & """"
                    rInfo.CreateNoWindow = True
                    rInfo.UseShellExecute = True
                    rInfo.WindowStyle = ProcessWindowStyle.Hidden
                    ' WaitForExit makes the export finish before the key is deleted. Without it,
                    ' the deletion could run while reg.exe is still reading, and values could be
                    ' missing from the file.
                    Dim suchProc As Process = Process.Start(rInfo)
                    suchProc.WaitForExit()
                    ' Deleting the key leaves no settings on the host machine. The next portable
                    ' load restores them with regedit /s.
                    My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\GWC.NET\")
                End If
            End If

            ' Only an administrator resets RemoteVerbindung to "0"; the user-switch path sets it
            ' to "1" for non-admin sessions.
            If Tools.IsAdmin = True Then
                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "0")
            End If

            ' Cleanup runs after all files above have been written, and the process then ends with
            ' End.
            Tools.NichtNotwendigeDateienAufräumen()

            Me.Close()
            End

        Catch ex As Exception
            ' Repeats the icon removal and flag reset of the normal path before showing the error,
            ' then disposes the form and ends the process.
            Balloon.DeleteIcon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
            If Tools.IsAdmin = True Then
                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "0")
            End If
            MsgBox(ex.Message.ToString.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Me.Dispose()
            End
        End Try
    End Sub

    ''' <summary>
    ''' Start button: if no update directory is set, it sends the user to settings and stops.
    ''' Otherwise each checked option runs its own block, opening a form or starting a scan.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Antwort As String
        Dim Tools As New Tools

        Select Case Updateverzeichnis
            Case "\" ' Falls noch kein Update-Verzeichnis festgelegt wurde
                ' The message is shown, the settings form opened and an event logged before
                ' returning, so none of the option blocks run.
                Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 522), vbInformation, "Information")
                Me.Hide()
                frmEinstellung.Show()
                Tools.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 523))
                Exit Sub
            Case Else
                ' weiter
        End Select

        ' Update information is fetched without hiding this form.
        If optUpdateInfos.Checked = True Then
            Dim BGW_Funktionen As New BGW_Funktionen
            BGW_Funktionen.UpdateInformationen()
        End If

        If optOptionen.Checked = True Then
            Dim nTime As Integer = 3000
            ' The balloon stays up while the language choices are filled and the settings form
            ' opens. The empty balloon with time 1 that follows replaces it.
            Balloon.NotifyBalloon(NotifyIcon1, SpracheGUI.GetText(SpracheDiesesSystem, 524), SpracheGUI.GetText(SpracheDiesesSystem, 525), Balloon.BalloonMessageType.Info, nTime)
            Dim Sprache_GUI As New Sprache_GUI
            ' Runs before frmEinstellung is shown; the tray menu path opens settings without this
            ' call.
            Sprache_GUI.SpracheGUIAuswahlEintragen()
            frmEinstellung.Show()
            Balloon.NotifyBalloon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
            Me.Hide()
        End If

        If optVerwaltung.Checked = True Then
            Me.Hide()
            frmArchiv_Übersicht.Show()
        End If

        ' WSUS mode always opens the WSUS overview and returns. In other modes, Startauswahl
        ' chooses between an automatic scan of this computer and the manual overview.
        If optUpdates.Checked = True Then
            Me.Hide()
            Dim BGW_Funktionen As New BGW_Funktionen
            If Verfahren = "WSUS" Then
                Me.Hide()
                frmUpdates_WSUS_Übersicht.Show()
                Exit Sub
            End If
            Me.Hide()
            If Startauswahl = "Automatik" Then
                BGW_Funktionen.Scannen_Automatik(My.Computer.Name.ToString, False, False)
                Tools.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 507))
            End If

            If Startauswahl = "Manuell" Then
                ' Any ErsterStart value other than "1" opens the overview directly. For "1", Yes
                ' sets the shared ÜbernahmeDeutscheUpdates flag and opens frmNetzwerkcomputer,
                ' leaving ErsterStart unchanged so the question comes again next time. No writes
                ' "0" and opens the overview.
                If Tools.RegLesen("Software\Solvaren\GWC.NET", "ErsterStart") <> "1" Then
                    frmUpdates_WUA_Übersicht.Show()
                End If
                If Tools.RegLesen("Software\Solvaren\GWC.NET", "ErsterStart") = "1" Then
                    Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 834), vbYesNo + vbInformation + vbSystemModal, "Information")
                    If Antwort = vbYes Then
                        Me.Hide()
                        Austausch_Modulübergreifend.ÜbernahmeDeutscheUpdates = True
                        frmNetzwerkcomputer.Show()
                    End If
                    If Antwort = vbNo Then
                        Tools.RegSchreiben("Software\Solvaren\GWC.NET", "ErsterStart", "0")
                        frmUpdates_WUA_Übersicht.Show()
                    End If
                End If
            End If

        End If

        ' User switch: saves the GUI value to LangUpdate.txt first, because a newly started
        ' instance falls back to that file when the registry value is incomplete.
        If optBenutzer.Checked = True Then
            Dim oWrite As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
            oWrite.WriteLine(Tools.RegLesen("Software\Solvaren\GWC.NET\", "GUI"))
            oWrite.Flush()
            oWrite.Dispose()
            oWrite.Close()

            ' Non-admin sessions mark RemoteVerbindung as "1"; the exit path resets it only for
            ' admins.
            If Not Tools.IsAdmin Then
                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "1")
            End If

            ' An empty Benutzerkennung opens the form that asks for it, and "0" restarts this
            ' program through ShellRunas.exe. Any other value does nothing here.
            If Tools.RegLesen("Software\Solvaren\GWC.NET", "Benutzerkennung") = vbNullString Then
                Me.Hide()
                frmBenutzerkennung.Show()
            End If
            If Tools.RegLesen("Software\Solvaren\GWC.NET", "Benutzerkennung") = "0" Then
                ' Builds the command and its argument. Example: directory C:\Tool and assembly
                ' name App give C:\Tool\ShellRunas.exe with /netonly "C:\Tool\App.exe". The quotes
                ' keep a path with spaces as one argument.
                Dim Benutzerkennung As New Text.StringBuilder("", 0, 0, 0)
                Dim Kommando As New Text.StringBuilder("", 0, 0, 0)
                Try
                    Kommando.Append(My.Application.Info.DirectoryPath)
                    Kommando.Append("\")
                    Kommando.Append("ShellRunas.exe")
                    Benutzerkennung.Append("/netonly ")
                    Benutzerkennung.Append(Chr(34))
                    Benutzerkennung.Append(My.Application.Info.DirectoryPath)
                    Benutzerkennung.Append("\")
                    Benutzerkennung.Append(My.Application.Info.AssemblyName.ToString)
                    Benutzerkennung.Append(".exe")
                    Benutzerkennung.Append(Chr(34))
                    ' On success the icon is removed and End stops this instance, leaving only the
                    ' relaunched one. On failure the error is shown and this form is shown again.
                    Process.Start(Kommando.ToString, Benutzerkennung.ToString)
                    Balloon.DeleteIcon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
                    End
                Catch ex As Exception
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Me.Show()
                    Benutzerkennung = Nothing
                    Kommando = Nothing
                End Try
                Benutzerkennung = Nothing
                Kommando = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores the GUI language and fills the texts. It then either prepares a portable run and
    ''' returns, or performs the normal start checks, backup and cleanup. A non-admin user is told
    ''' so, and the process ends.
    ''' </summary>
    Friend Sub frmWillkommen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim cJumpToGuiLanguage As String
        Dim oSprache As Sprache_GUI
        Dim sTitle As String
        Dim Antwort As String
        Dim Tools As New Tools

        Try
            ' GUI normally holds two ';'-separated parts such as "ENU;1033". cJumpToGuiLanguage
            ' keeps the whole value for the portable branch.
            Dim GUISprache() As String = Split(Tools.RegLesen("Software\Solvaren\GWC.NET\", "GUI"), ";")
            cJumpToGuiLanguage = Tools.RegLesen("Software\Solvaren\GWC.NET\", "GUI")

            ' Fewer than two parts means the value is missing or incomplete, so the value saved in
            ' LangUpdate.txt is written back. Only the first ','-separated field of a line is used
            ' and split on ';', and each line overwrites the last. A missing file or a line
            ' without ';' throws, and the empty Catch lets loading continue.
            If GUISprache.Length < 2 Then
                Using parser As New FileIO.TextFieldParser(My.Application.Info.DirectoryPath.ToString & "\LangUpdate.txt")
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(",")

                    Dim currentRow As String()

                    Do While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        GUISprache = Split(currentRow(0), ";")
                        Tools.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", GUISprache(0) & ";" & GUISprache(1))
                        cJumpToGuiLanguage = GUISprache(0) & ";" & GUISprache(1)
                    Loop
                End Using
            End If

            ' Also repairs two-part values with an empty part; for example ";1033" splits into ""
            ' and "1033" and is read again from the same file.
            If GUISprache(0) = "" Or GUISprache(0) = vbNullString Or GUISprache(1) = "" Or GUISprache(1) = vbNullString Then
                Using parser As New FileIO.TextFieldParser(My.Application.Info.DirectoryPath.ToString & "\LangUpdate.txt")
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(",")

                    Dim currentRow As String()

                    Do While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        GUISprache = Split(currentRow(0), ";")
                        Tools.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", GUISprache(0) & ";" & GUISprache(1))
                        cJumpToGuiLanguage = GUISprache(0) & ";" & GUISprache(1)
                    Loop
                End Using
            End If
        Catch ex As Exception
        End Try

        oSprache = New Sprache_GUI
        Tools.VariablenEinlesen()

        ' The language array is read after VariablenEinlesen, and the fixed indexes 65 to 73 fill
        ' the labels, options and buttons.
        oSprache.SpracheGUIinArrayEinlesen()

        Label1.Text = SpracheGuiArray(65)
        Label2.Text = SpracheGuiArray(66)
        optUpdates.Text = SpracheGuiArray(67)
        optUpdateInfos.Text = SpracheGuiArray(68)
        optVerwaltung.Text = SpracheGuiArray(69)
        optBenutzer.Text = SpracheGuiArray(70)
        optOptionen.Text = SpracheGuiArray(71)
        Button1.Text = SpracheGuiArray(72)
        Button2.Text = SpracheGuiArray(73)

        Dim WindowsUpdate As New WUA
        'Titel
        sTitle = "Get WSUS Content .NET v" & My.Application.Info.Version.ToString & " © 2007-" & Date.Now.Year & " Max Mustermann"
        With Me
            Try
                ' The tray context menu is attached only when BetaFeatures is True and removed
                ' otherwise.
                If BetaFeatures = True Then
                    NotifyIcon1.ContextMenuStrip = KontextMenü
                End If
                If BetaFeatures = False Then
                    NotifyIcon1.ContextMenuStrip = Nothing
                End If
            Catch ex As Exception
            End Try
            With Me
                With Me
                    With Me
                        With Me
                            With Me
                                Try
                                    ' A non-admin user gets a message, the tray icon is removed
                                    ' and End stops the process before any later check runs.
                                    If Not Tools.IsAdmin Then
                                        Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 526), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                        Balloon.DeleteIcon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
                                        End
                                    End If
                                    '------------------------
                                    If Verfahren = "WUA" Then
                                        ' In WUA mode the updates option text depends on
                                        ' Startauswahl; WSUS mode uses a single text.
                                        If Startauswahl = "Automatik" Then
                                            optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 527)
                                        End If
                                        If Startauswahl = "Manuell" Then
                                            optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 528)
                                        End If

                                    End If
                                    '------------------------------------
                                    If Verfahren = "WSUS" Then
                                        optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 529)


                                    End If
                                    ' Portable start: imports the saved export, writes paths and
                                    ' flags for the current directory, restores the GUI value and
                                    ' returns early. If a step throws, the message is shown and
                                    ' the normal start below runs instead.
                                    If IsPortable = True Then
                                        Try
                                            Me.Text = sTitle & SpracheGUI.GetText(SpracheDiesesSystem, 530)
                                            Dim pInfo As New System.Text.StringBuilder("", 0, 0, 0)
                                            pInfo.Append(Chr(34))
                                            pInfo.Append(My.Application.Info.DirectoryPath.ToString)
                                            pInfo.Append("\GWC.reg")
                                            pInfo.Append(Chr(34))
                                            ' regedit /s imports the export from the last portable
                                            ' exit without prompting. The values written next
                                            ' replace the imported paths with ones built from the
                                            ' current directory.
                                            Tools.ProgrammAusführen("regedit.exe", "/s " & pInfo.ToString)
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", PortableVerfahren)
                                            ' Ziel becomes an Updates folder under the program
                                            ' directory; for example, D:\Tool gives
                                            ' D:\Tool\Updates\.
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", System.IO.Path.GetFullPath(My.Application.Info.DirectoryPath.ToString) & "\Updates\")
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Portable", "1")
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "LetzterScan", "Keine Angabe")
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Installationspfad", My.Application.Info.DirectoryPath.ToString() & "\")
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                                            ' With no GUI value found, "ENU;1033" is used, and the
                                            ' same value is saved to LangUpdate.txt below.
                                            If cJumpToGuiLanguage = "" Then
                                                cJumpToGuiLanguage = "ENU;1033"
                                            End If
                                            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", cJumpToGuiLanguage)
                                            ' AlteZielsysteme is copied from the temporary setup
                                            ' key, which the exit path deletes. A failed read is
                                            ' ignored.
                                            Try
                                                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", (Tools.RegLesen("Software\Solvaren\tmpSetup", "AlteZielsysteme")))
                                            Catch ex As Exception
                                            End Try

                                            Dim oWrite As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
                                            oWrite.WriteLine(cJumpToGuiLanguage)
                                            oWrite.Flush()
                                            oWrite.Dispose()
                                            oWrite.Close()

                                            ' PortablePaket sets Verfahren. WSUS also disables
                                            ' optVerwaltung, which opens the archive overview, and
                                            ' sets WSUSVersion to "3".
                                            If PortablePaket = "WUA" Then
                                                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Verfahren", "WUA")
                                            End If
                                            If PortablePaket = "WSUS" Then
                                                optVerwaltung.Enabled = False
                                                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Verfahren", "WSUS")
                                                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "WSUSVersion", "3")
                                            End If

                                            ' If WUVersion throws, installing the update agent is
                                            ' offered. The check compares the major version of
                                            ' the OS as a number.
                                            Try
                                                WindowsUpdate.WUVersion()
                                            Catch ex As Exception
                                                If Environment.OSVersion.Version.Major < 6 Then
                                                    Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 531), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                                    If Antwort = vbYes Then
                                                        NotifyIcon1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 532)
                                                        Balloon.NotifyBalloon(NotifyIcon1, "Information", SpracheGUI.GetText(SpracheDiesesSystem, 532), Balloon.BalloonMessageType.Info, 3000)
                                                        Try
                                                            If Environment.OSVersion.Version.Major < 6 Then
                                                                ' IntPtr.Size is 4 in a 32-bit process and 8 in a
                                                                ' 64-bit one, so it picks the matching agent
                                                                ' installer from the installation path.
                                                                If IntPtr.Size = 4 Then
                                                                    Tools.ProgrammAusführen(Tools.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad") & "WindowsUpdateAgent30-x86.exe", "/quiet")
                                                                End If
                                                                If IntPtr.Size = 8 Then
                                                                    Tools.ProgrammAusführen(Tools.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad") & "windowsupdateagent30-x64.exe", "/quiet")
                                                                End If
                                                            End If
                                                        Catch ex4 As Exception
                                                            MsgBox(ex4.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                                            Balloon.NotifyBalloon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
                                                        End Try
                                                    End If
                                                End If

                                            End Try

                                            Try
                                                ' A jump list error is shown but does not stop the
                                                ' portable start.
                                                Tools.Jumplists()
                                            Catch ex As Exception
                                                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                            End Try

                                            ' VariablenEinlesen runs again after the registry
                                            ' values have been rewritten, before the language
                                            ' array is reloaded.
                                            Tools.VariablenEinlesen()

                                            ' Temp was written as "Keine Angabe" above, so this
                                            ' check passes unless a call in between has changed
                                            ' it.
                                            If Tools.RegLesen("Software\Solvaren\GWC.NET", "Temp") = "Keine Angabe" Or Tools.RegLesen("Software\Solvaren\GWC.NET", "Temp") = vbNullString Then
                                                Try
                                                    Dim shell As Object
                                                    Dim link As Object
                                                    ' CreateShortcut on an existing .lnk path loads that
                                                    ' shortcut, and the object keeps TargetPath after
                                                    ' the file is deleted. Unless the installation is
                                                    ' remote, the target's folder is then deleted
                                                    ' recursively. Any error, such as a missing
                                                    ' shortcut, is ignored.
                                                    shell = CreateObject("WScript.Shell")
                                                    link = shell.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop)
                                                    If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop) Then
                                                        IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop)
                                                    End If
                                                    If Not IsRemoteInstallation Then
                                                        Dim dir2del As New IO.DirectoryInfo(IO.Path.GetDirectoryName(link.targetpath))
                                                        dir2del.Delete(True)
                                                        dir2del = Nothing
                                                    End If
                                                    shell = Nothing
                                                    link = Nothing

                                                Catch ex As Exception

                                                End Try
                                            End If

                                            ' Texts are filled again because the GUI value and the
                                            ' variables may have changed during the portable
                                            ' setup.
                                            oSprache.SpracheGUIinArrayEinlesen()

                                            Label1.Text = SpracheGuiArray(65)
                                            Label2.Text = SpracheGuiArray(66)
                                            optUpdates.Text = SpracheGuiArray(67)
                                            optUpdateInfos.Text = SpracheGuiArray(68)
                                            optVerwaltung.Text = SpracheGuiArray(69)
                                            optBenutzer.Text = SpracheGuiArray(70)
                                            optOptionen.Text = SpracheGuiArray(71)
                                            Button1.Text = SpracheGuiArray(72)
                                            Button2.Text = SpracheGuiArray(73)
                                            ' Exit Sub skips the normal start steps, including the
                                            ' info file backup and frmWillkommen_Aufräumen.
                                            Exit Sub
                                        Catch ex As Exception
                                            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                        End Try

                                    End If

                                    ' Normal start: the title gets no portable suffix.
                                    Me.Text = sTitle
                                    Try
                                        Tools.Jumplists()
                                    Catch ex As Exception
                                        MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                    End Try
                                    ' Same shortcut and folder removal as the portable branch, but
                                    ' without the Temp check.
                                    Try
                                        Dim shell As Object
                                        Dim link As Object
                                        shell = CreateObject("WScript.Shell")
                                        link = shell.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop)
                                        If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop) Then
                                            IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop)
                                        End If
                                        If Not IsRemoteInstallation Then
                                            Dim dir2del As New IO.DirectoryInfo(IO.Path.GetDirectoryName(link.targetpath))
                                            dir2del.Delete(True)
                                            dir2del = Nothing
                                        End If
                                        shell = Nothing
                                        link = Nothing

                                    Catch ex As Exception

                                    End Try

                                    ' In WUA mode the updates option is preselected. The info
                                    ' files are backed up unless Portable.txt sits beside the
                                    ' executable, and Rechnername is built exactly as on exit.
                                    If Verfahren = "WUA" Then
                                        optUpdates.Checked = True
                                        If IO.File.Exists(InfosTXT) Then
                                            Try
                                                If Not IO.File.Exists(My.Application.Info.DirectoryPath.ToString & "\Portable.txt") Then
                                                    Dim Rechnername As String
                                                    Dim Backupverzeichnis1 As New IO.DirectoryInfo(Backupverzeichnis)
                                                    If Backupverzeichnis1.Exists = False Then
                                                        Backupverzeichnis1.Create()
                                                    End If
                                                    ' Infos.txt
                                                    Try
                                                        Using parser As New FileIO.TextFieldParser(InfosTXT)
                                                            parser.TextFieldType = FileIO.FieldType.Delimited
                                                            parser.SetDelimiters(";")

                                                            Dim currentRow As String()

                                                            Do While Not parser.EndOfData
                                                                currentRow = parser.ReadFields()
                                                                If Microsoft.VisualBasic.Strings.Left(currentRow(13), 7) = "Windows" And InStr(currentRow(13), "Defender", vbTextCompare) = 0 Then
                                                                    Rechnername = currentRow(19).ToUpper & "_" & currentRow(13) & "_" & currentRow(9)
                                                                End If
                                                            Loop
                                                        End Using
                                                        Rechnername = Replace(Rechnername, " ", "_")
                                                        Rechnername = Replace(Rechnername, "(", "")
                                                        Rechnername = Replace(Rechnername, ")", "")

                                                        If Rechnername = vbNullString Or Rechnername = "" Then
                                                            Rechnername = My.Computer.Name.ToUpper
                                                        End If
                                                    Catch ex As Exception
                                                        Rechnername = My.Computer.Name.ToUpper
                                                    End Try
                                                    My.Computer.FileSystem.CopyFile(InfosTXT, System.IO.Path.Combine(Backupverzeichnis, "Infos_" & Rechnername & ".txt"), True)
                                                    My.Computer.FileSystem.CopyFile(GWC.UpdatesCSV, System.IO.Path.Combine(Backupverzeichnis, "Updates_" & Rechnername & ".csv"), True)
                                                    My.Computer.FileSystem.CopyFile(GWC.ExcludeTXT, System.IO.Path.Combine(Backupverzeichnis, "Exclude_" & Rechnername & ".txt"), True)

                                                End If
                                            Catch ex As Exception
                                            End Try

                                        End If
                                    End If

                                    ' WSUS mode disables optVerwaltung.
                                    If Verfahren = "WSUS" Then
                                        optVerwaltung.Enabled = False
                                    End If

                                    Try
                                        ' Unlike the portable branch, only the x86 agent installer
                                        ' is started here, whatever the process bitness.
                                        WindowsUpdate.WUVersion()
                                    Catch ex As Exception
                                        If Environment.OSVersion.Version.Major < 6 Then
                                            Dim Antwort2 As String
                                            Antwort2 = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 531), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                            If Antwort2 = vbYes Then
                                                NotifyIcon1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 532)
                                                Balloon.NotifyBalloon(NotifyIcon1, "Information", SpracheGUI.GetText(SpracheDiesesSystem, 532), Balloon.BalloonMessageType.Info, 3000)
                                                Try
                                                    Tools.ProgrammAusführen((Tools.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad")) & "WindowsUpdateAgent30-x86.exe", "/quiet")
                                                Catch ex2 As Exception
                                                    MsgBox(ex2.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                                End Try

                                            End If
                                        End If

                                    End Try

                                    ' frmWillkommen_Aufräumen runs only on the normal start. An
                                    ' exception that reaches the outer Catch shows its message and
                                    ' disables Button1, so the start button cannot be used.
                                    Dim AusgelagerteFunktionen As New AusgelagerteFunktionen
                                    AusgelagerteFunktionen.frmWillkommen_Aufräumen()

                                Catch ex As Exception
                                    MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                    Button1.Enabled = False
                                End Try
                            End With
                        End With
                    End With
                End With
            End With
        End With
    End Sub

    Private Sub frmWillkommen_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Opens the German or the English page depending on SpracheDiesesSystem; any other language
    ''' code opens nothing. Errors from the launch are shown.
    ''' </summary>
    Friend Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Try
            If SpracheDiesesSystem = "DEU" Then
                Process.Start("https://www.facebook.com/GWC.NET")
            End If
            If SpracheDiesesSystem = "ENU" Then
                Process.Start("https://www.facebook.com/GWC.NET.Int")
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' Tray shortcut for the updates option: the same WSUS and Startauswahl dispatch, but the
    ''' manual path opens the overview without the ErsterStart question.
    ''' </summary>
    Private Sub Item1_Click(sender As Object, e As EventArgs) Handles Item1.Click
        Me.Hide()
        Dim BGW_Funktionen As New BGW_Funktionen

        Dim Tools As New Tools


        If Verfahren = "WSUS" Then
            frmUpdates_WSUS_Übersicht.Show()
            Exit Sub
        End If
        Me.Hide()
        If Startauswahl = "Automatik" Then
            BGW_Funktionen.Scannen_Automatik(My.Computer.Name.ToString, False, False)
            Tools.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 507))
        End If

        If Startauswahl = "Manuell" Then
            frmUpdates_WUA_Übersicht.Show()
        End If
    End Sub

    ''' <summary>
    ''' Errors while fetching update information are ignored.
    ''' </summary>
    Private Sub Item2_Click(sender As Object, e As EventArgs) Handles Item2.Click
        Try
            Dim BGW_Funktionen As New BGW_Funktionen
            BGW_Funktionen.UpdateInformationen()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Always opens the German page, unlike the picture link, which follows the language.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Try
            Process.Start("https://www.facebook.com/GWC.NET")
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub


    ''' <summary>
    ''' Opens settings like the settings option, but without refreshing the GUI language choices
    ''' first.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click

        Dim nTime As Integer = 3000
        Balloon.NotifyBalloon(NotifyIcon1, SpracheGUI.GetText(SpracheDiesesSystem, 524), SpracheGUI.GetText(SpracheDiesesSystem, 525), Balloon.BalloonMessageType.Info, nTime)
        frmEinstellung.Show()
        Balloon.NotifyBalloon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' For each row of the info file, download.exe is run with field 5 and a fixed output folder.
    ''' Example: field 5 "X" gives the arguments X /output:"C:\Updates".
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Dim Tools As New Tools
        Dim UpTemp

        UpTemp = "C:\Updates"


        Try
        Using parser As New FileIO.TextFieldParser(InfosTXT)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(";")

            Dim currentRow As String()

            Do While Not parser.EndOfData
                currentRow = parser.ReadFields()

                ' A row with fewer than six fields throws here, and the error is shown.
                Tools.ProgrammAusführen(Chr(34) & My.Application.Info.DirectoryPath & "\download.exe" & Chr(34), currentRow(5) & " /output:" & Chr(34) & UpTemp & Chr(34))
            Loop
        End Using
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' Software scan for this computer with the flags False, True; the next menu item passes True,
    ''' False.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim BGW_Funktionen As New BGW_Funktionen
        BGW_Funktionen.ScanSoftware(My.Computer.Name.ToString, False, True)
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim BGW_Funktionen As New BGW_Funktionen
        BGW_Funktionen.ScanSoftware(My.Computer.Name.ToString, True, False)
    End Sub

    ''' <summary>
    ''' Driver scan for this computer, with the same flag order as the software scan above it.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Dim BGW_Funktionen As New BGW_Funktionen
        BGW_Funktionen.ScanTreiber(My.Computer.Name.ToString, True, False)
    End Sub

    ''' <summary>
    ''' Shows the operating system version string in a plain message box.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        MsgBox(My.Computer.Info.OSVersion.ToString)
    End Sub
End Class
End Namespace
