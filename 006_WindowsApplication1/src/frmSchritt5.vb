' Carries out the last file-and-registration step of a setup wizard when the forward button is
' pressed. In portable mode it moves the staged files from a shared temp folder next to the
' running executable and may place a shortcut one folder up. Otherwise it moves the staged files
' into the target folder typed on an earlier form, copies the program folder's files there, and
' creates Start menu, desktop and Control Panel entries according to checkboxes on earlier step
' forms. It then records the install path in the registry and opens a follow-up form. Settings are
' read from shared modules and other wizard forms, so those forms must still hold their values
' when this handler runs.
Imports Lang
Public Class frmSchritt5

    ''' <summary>
    ''' Translation object that returns localized shortcut names and tooltips for the system
    ''' language, looked up by numeric text id.
    ''' </summary>
    Dim SpracheGUI As New Lang.Translation

    ''' <summary>
    ''' Closing the welcome form comes first, then End stops the whole process at once.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        frmWillkommen.Close()
        End
    End Sub

    ''' <summary>
    ''' Each branch is chosen by comparing the shared usage mode with the exact lowercase text
    ''' "portable", so any other value, including one that differs only in case, runs the install
    ''' branch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Tools As New Tools

        If Austausch_Modulübergreifend.Verwendungsart = "portable" Then
            ' The form closes before any file work; if anything in this block throws, the handler
            ' shows the message, shows this step form again and leaves, so the next form is never
            ' opened.
            Try
                ' Temporäre Dateien verschieben
                Me.Close()
                ' The target is the folder of the running executable, so portable mode unpacks in
                ' place rather than into a user-chosen folder.
                Dim Installationsverzeichnis As New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath)
                Dim TempDir As New System.IO.DirectoryInfo(Austausch_Modulübergreifend.TempVerzeichnis.ToString)
                ' GetFiles returns only top-level files, so subfolders of the temp folder are not
                ' moved.
                Dim Temporärefiles() As System.IO.FileInfo = TempDir.GetFiles
                Dim Temporärefile As System.IO.FileInfo

                ' Any failing move ends the loop. The remaining files stay in the temp folder and
                ' the error goes to the outer handler.
                For Each Temporärefile In Temporärefiles
                    ' Temporäre Dateien in das Verzeichnis des exes kopieren und danach löschen
                    My.Computer.FileSystem.MoveFile(Temporärefile.FullName.ToString, Installationsverzeichnis.FullName.ToString & "\" & Temporärefile.Name.ToString, True)
                Next Temporärefile

                ' Clears the read-only flag on files still left anywhere under the temp folder,
                ' subfolders included; any error is swallowed so this cleanup can never stop the
                ' step.
                Try

                    ' Declared as Object, so the GetFiles call below is resolved at run time.
                    Dim DirInfo1 As Object = New IO.DirectoryInfo(TempDir.ToString)

                    For Each Datei As System.IO.FileInfo In DirInfo1.GetFiles("*.*", System.IO.SearchOption.AllDirectories)
                        If (Datei.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                            ' Xor clears the flag here only because the If has already confirmed
                            ' it is set; on a file without the flag it would set it instead.
                            Datei.Attributes = Datei.Attributes Xor System.IO.FileAttributes.ReadOnly
                        End If
                    Next
                Catch ex As Exception

                End Try

                ' Only when the registry flag reads exactly "1" is a shortcut placed in the parent
                ' of the program folder.
                If Tools.RegLesen("Software\Solvaren\GWC.NET", "Portable") = "1" Then
                    ' Worked example: for "C:\Tools\GWC" the split gives three parts, upper bound
                    ' 2, the last part "GWC" has length 3, and Left keeps 12 - 3 = 9 characters,
                    ' "C:\Tools\", ending in a backslash so the link name can be appended
                    ' directly. Languagecode holds that last-segment length, and both counts are
                    ' Byte values.
                    Dim Manifestpfad() As String = Split(My.Application.Info.DirectoryPath.ToString, "\")
                    Dim Gesamtpfadlänge As Byte = Val(Manifestpfad.GetUpperBound(0))
                    Dim Languagecode As Byte = Len(Manifestpfad(Gesamtpfadlänge))
                    Dim Zielverzeichnis As String = Strings.Left(My.Application.Info.DirectoryPath, (Len(My.Application.Info.DirectoryPath) - Languagecode))
                    Manifestpfad = Nothing

                    ' The shortcut points at GWC.exe in the program folder and uses that folder as
                    ' its working folder.
                    Tools.CreateShortcut(Zielverzeichnis & "Get WSUS Content .NET Portable.lnk", My.Application.Info.DirectoryPath & "\GWC.exe", "", "", My.Application.Info.DirectoryPath)
                End If

                ' Reached only when every step above succeeded.
                frmSchritt6.Show()
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                My.Forms.frmSchritt5.Show()
                Exit Sub
            End Try

        End If

        ' Install branch; the Start menu folder below is created before any file is moved, and
        ' DirectoryInfo.Create leaves an existing folder untouched.
        If Austausch_Modulübergreifend.Verwendungsart <> "portable" Then

            ' Temporäre Dateien verschieben
            Dim Installationsverzeichnis As New System.IO.DirectoryInfo(frmSchritt1.txtZiel.Text)
            Dim Verzeichnisstartmenü As New System.IO.DirectoryInfo(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET")
            Verzeichnisstartmenü.Create()
            Dim TempDir As New System.IO.DirectoryInfo(Austausch_Modulübergreifend.TempVerzeichnis.ToString)
            Dim Desktoperstellen As Boolean
            Dim Cplerstellen As Boolean

            ' The checkbox states of the second step decide later whether desktop and Control
            ' Panel entries are made.
            If frmSchritt2.chkDesktop.Checked = True Then
                Desktoperstellen = True
            End If
            If frmSchritt2.chkSystemsteuerung.Checked = True Then
                Cplerstellen = True
            End If
            Me.Close()

            Dim ZielVerzeichnisexistiert As Boolean
            ' Existence is read once here; the folder is then created only if it was missing at
            ' this point.
            ZielVerzeichnisexistiert = Installationsverzeichnis.Exists

            ' The folder is created only when the portable option is off. Otherwise a missing
            ' folder makes the first move fail, and the installation stops with its message.
            If frmWillkommen.optPortable.Checked = False Then
                If ZielVerzeichnisexistiert = False Then
                    Installationsverzeichnis.Create()
                End If
            End If

            ' Again only top-level files of the temp folder are listed.
            Dim Temporärefiles() As System.IO.FileInfo = TempDir.GetFiles
            Dim Temporärefile As System.IO.FileInfo

            ' A failing move shows its message, shows this step form again and leaves; files moved
            ' before the failure stay in the target folder.
            Try
                For Each Temporärefile In Temporärefiles
                    ' Temporäre Dateien in das Verzeichnis des exes kopieren und danach löschen
                    My.Computer.FileSystem.MoveFile(Temporärefile.FullName.ToString, Installationsverzeichnis.FullName.ToString & "\" & Temporärefile.Name.ToString, True)
                Next
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                My.Forms.frmSchritt5.Show()
                Exit Sub
            End Try

            ' Same read-only cleanup as in portable mode, with errors ignored.
            Try

                Dim DirInfo1 As Object = New IO.DirectoryInfo(TempDir.ToString)

                For Each Datei As System.IO.FileInfo In DirInfo1.GetFiles("*.*", System.IO.SearchOption.AllDirectories)
                    If (Datei.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                        Datei.Attributes = Datei.Attributes Xor System.IO.FileAttributes.ReadOnly
                    End If
                Next
            Catch ex As Exception

            End Try


            ' Copies every top-level file of the program folder into the install folder,
            ' overwriting. Three of them are also copied into %windir%. A failure shows a message
            ' and stops the installation.
            Try
                ' Source is the folder of the running executable; the late-bound file list is
                ' walked as FileInfo items.
                Dim sourcedir As New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath)
                Dim filex As Object = sourcedir.GetFiles
                Dim file As System.IO.FileInfo
                For Each file In filex
                    My.Computer.FileSystem.CopyFile(file.FullName.ToString, Installationsverzeichnis.FullName.ToString & "\" & file.Name.ToString, True)
                    ' The full path is lowercased before the name is taken, so these matches
                    ' ignore case.
                    If System.IO.Path.GetFileName(LCase(file.FullName)) = "deinstaller.exe" Then
                        My.Computer.FileSystem.CopyFile(file.FullName.ToString, System.Environment.GetEnvironmentVariable("windir") & "\GWC_Deinstaller.exe", True)
                    End If

                    If System.IO.Path.GetFileName(LCase(file.FullName)) = "microsoft.windowsapicodepack.shell.dll" Then
                        My.Computer.FileSystem.CopyFile(file.FullName.ToString, System.Environment.GetEnvironmentVariable("windir") & "\Microsoft.WindowsAPICodePack.Shell.dll", True)
                    End If

                    If System.IO.Path.GetFileName(LCase(file.FullName)) = "microsoft.windowsapicodepack.dll" Then
                        My.Computer.FileSystem.CopyFile(file.FullName.ToString, System.Environment.GetEnvironmentVariable("windir") & "\Microsoft.WindowsAPICodePack.dll", True)
                    End If

                Next
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                My.Forms.frmSchritt5.Show()
                Exit Sub
            End Try

            ' Both texts are always assigned, because one If tests equality with "DEU" and the
            ' other the opposite.
            Dim Facebook As String
            Dim Handbuch As String

            ' German systems get an extra manual shortcut. Shortcuts here are built from the
            ' shared ZielOrdner value while files went to the folder typed on the first step, so
            ' both must name the same folder for the links to resolve.
            If SpracheDiesesSystem = "DEU" Then
                Facebook = "https://www.facebook.com/GWC.NET"
                Handbuch = ZielOrdner & "\1031.pdf"
                Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & "Handbuch.lnk", ZielOrdner & "\Handbuch.pdf", "", "Ausführliches Handbuch", ZielOrdner)
            End If

            If SpracheDiesesSystem <> "DEU" Then
                Facebook = "https://www.facebook.com/GWC.NET.Int"
                Handbuch = ZielOrdner & "\1033.pdf"
            End If

            ' When the shared setup flag is set, the program folder and ZielOrdner go to
            ' Klasse_BGW.VerzeichnisinhaltKopieren, and AlteZielsysteme is then stored as "1" in
            ' the program's registry key.
            If Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = True Then
                Dim BackgroundWork As New Klasse_BGW
                BackgroundWork.VerzeichnisinhaltKopieren(My.Application.Info.DirectoryPath, ZielOrdner)
                Tools.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "1")
            End If

            ' Each Start menu link path is the all-users Programs folder read from the registry,
            ' plus the program's subfolder and a link name; several names and descriptions come
            ' from the translation object by text id, and some targets are web addresses rather
            ' than files.
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & SpracheGUI.GetText(SpracheDiesesSystem, 722) & ".lnk", Facebook, "", SpracheGUI.GetText(SpracheDiesesSystem, 838), ZielOrdner)
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & "Get WSUS Content .NET.lnk", ZielOrdner & "\GWC.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 837), ZielOrdner)
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & "Readme.lnk", Handbuch, "", SpracheGUI.GetText(SpracheDiesesSystem, 839), ZielOrdner)
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & "Changelog.lnk", ZielOrdner & "\Changelog.txt", "", "Changelog", ZielOrdner)
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & "Credits.lnk", ZielOrdner & "\Credits.txt", "", "Credits", ZielOrdner)
            ' Targets the uninstaller copy placed in the Windows folder by the copy loop above,
            ' which exists only if deinstaller.exe was found in the program folder.
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & SpracheGUI.GetText(SpracheDiesesSystem, 840) & ".lnk", System.Environment.GetEnvironmentVariable("windir") & "\GWC_Deinstaller.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 841), System.Environment.GetEnvironmentVariable("windir"))
            Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\" & "Get WSUS Content .NET\" & SpracheGUI.GetText(SpracheDiesesSystem, 842) & " .lnk", "http://technet.microsoft.com/en-us/library/cc720442%28WS.10%29.aspx", "", SpracheGUI.GetText(SpracheDiesesSystem, 843), ZielOrdner)

            If Desktoperstellen = True Then
                ' The desktop link uses the folder typed on the first step, not ZielOrdner.
                Tools.CreateShortcut(Tools.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Desktop") & "\" & "Get WSUS Content .NET.lnk", frmSchritt1.txtZiel.Text & "\GWC.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 837), frmSchritt1.txtZiel.Text)
            End If

            ' Control Panel entry: the task template is read line by line into memory before any
            ' file is replaced.
            If Cplerstellen = True Then
                Dim Linkliste As New List(Of String)
                Dim reader As New System.IO.StreamReader(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"))
                Do While reader.EndOfStream = False
                    Linkliste.Add(reader.ReadLine)
                Loop
                reader.Close()
                reader.Dispose()
                ' Leftover files from an earlier run are deleted first, because the renames below
                ' do not overwrite and would throw if their targets still existed.
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks_old.xml")) Then
                    System.IO.File.Delete(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks_old.xml"))
                End If
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml")) Then
                    System.IO.File.Delete(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml"))
                End If
                Dim writer As System.IO.StreamWriter
                writer = New System.IO.StreamWriter(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml"), False, System.Text.Encoding.UTF8)
                ' Worked example: a line holding "yy" is written with the localized program text,
                ' a line holding "xx" with the path of GWC.exe, and a line holding neither
                ' unchanged; a line holding both is written twice. InStr with compare mode 1
                ' matches case-insensitively.
                For Each line As String In Linkliste
                    ' Replace text in each line. 
                    If InStr(1, line, "yy", 1) > 0 Then
                        writer.WriteLine(Replace(line, "yy", SpracheGUI.GetText(SpracheDiesesSystem, 837)))
                    End If
                    If InStr(1, line, "xx", 1) > 0 Then
                        writer.WriteLine(Replace(line, "xx", ZielOrdner & "\GWC.exe"))
                    End If
                    If Not InStr(1, line, "xx", 1) > 0 AndAlso Not InStr(1, line, "yy", 1) > 0 Then
                        writer.WriteLine(line)
                    End If
                Next
                writer.Flush()
                writer.Dispose()
                writer.Close()
                ' Swaps the files: the template becomes the _old copy and the filled-in file takes
                ' its name, so afterwards the program folder's copy no longer holds the
                ' placeholders; that filled-in file is then copied into ZielOrdner, overwriting.
                My.Computer.FileSystem.MoveFile(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"), System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks_old.xml"))
                My.Computer.FileSystem.MoveFile(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml"), System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"))
                My.Computer.FileSystem.CopyFile(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"), System.IO.Path.Combine(ZielOrdner, "GWC.CplAppletTasks.xml"), True)

                ' Each .reg path is wrapped in quotes so spaces in the folder survive on the
                ' command line; regedit's /s switch imports without prompting, and the three files
                ' are imported in this order.
                Dim Sb As New System.Text.StringBuilder("", 0, 0, 0)
                Sb.Append("""")
                Sb.Append(My.Application.Info.DirectoryPath.ToString())
                Sb.Append("\HKLM_CLSID.reg")
                Sb.Append("""")
                Tools.ProgrammAusführen("regedit.exe", "/s " & Sb.ToString)
                Sb = Nothing
                Dim Sb2 As New System.Text.StringBuilder("", 0, 0, 0)
                Sb2.Append("""")
                Sb2.Append(My.Application.Info.DirectoryPath.ToString())
                Sb2.Append("\HKCR_CLSID.reg")
                Sb2.Append("""")
                Tools.ProgrammAusführen("regedit.exe", "/s " & Sb2.ToString)
                Sb2 = Nothing
                Dim Sb3 As New System.Text.StringBuilder("", 0, 0, 0)
                Sb3.Append("""")
                Sb3.Append(My.Application.Info.DirectoryPath.ToString())
                Sb3.Append("\HKLM_Namespace.reg")
                Sb3.Append("""")
                Tools.ProgrammAusführen("regedit.exe", "/s " & Sb3.ToString)
                Sb3 = Nothing
                ' The same keys are written under HKEY_CLASSES_ROOT and under
                ' HKLM\SOFTWARE\Classes; CreateSubKey opens a key that already exists, and each
                ' key is closed before the variable is reused.
                Dim Registrypath As String = "CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}"
                Dim Registrykey As Microsoft.Win32.RegistryKey = My.Computer.Registry.ClassesRoot.CreateSubKey(Registrypath)
                ' The task file value points at the XML copied into ZielOrdner above.
                Registrykey.SetValue("System.Software.TasksFileUrl", ZielOrdner & "\GWC.CplAppletTasks.xml")
                Registrykey.SetValue("InfoTip", SpracheGUI.GetText(SpracheDiesesSystem, 837))
                Registrykey.Close()
                Registrypath = "CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\DefaultIcon"
                Registrykey = My.Computer.Registry.ClassesRoot.CreateSubKey(Registrypath)
                Registrykey.SetValue("", ZielOrdner & "\GWC.exe")
                Registrykey.Close()
                Registrypath = "CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\Shell\Open\Command"
                Registrykey = My.Computer.Registry.ClassesRoot.CreateSubKey(Registrypath)
                Registrykey.SetValue("", ZielOrdner & "\GWC.exe")
                Registrykey.Close()
                Registrypath = "SOFTWARE\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}"
                Registrykey = My.Computer.Registry.LocalMachine.CreateSubKey(Registrypath)
                Registrykey.SetValue("System.Software.TasksFileUrl", ZielOrdner & "\GWC.CplAppletTasks.xml")
                Registrykey.SetValue("InfoTip", SpracheGUI.GetText(SpracheDiesesSystem, 837))
                Registrykey.Close()
                Registrypath = "SOFTWARE\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\DefaultIcon"
                Registrykey = My.Computer.Registry.LocalMachine.CreateSubKey(Registrypath)
                Registrykey.SetValue("", ZielOrdner & "\GWC.exe")
                Registrykey.Close()
                Registrypath = "SOFTWARE\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\Shell\Open\Command"
                Registrykey = My.Computer.Registry.LocalMachine.CreateSubKey(Registrypath)
                Registrykey.SetValue("", ZielOrdner & "\GWC.exe")
                Registrykey.Close()
                ' The NameSpace key, with the display name as its default value, is what lists the
                ' class under the Control Panel.
                Registrypath = "SOFTWARE\Microsoft\Windows\CurrentVersion\explorer\ControlPanel\NameSpace\{13cbb86c-1f3c-478f-9898-c378e011d954}"
                Registrykey = My.Computer.Registry.LocalMachine.CreateSubKey(Registrypath)
                Registrykey.SetValue("", "Get WSUS Content .NET")
                Registrykey.Close()
            End If

            ' The install path is stored with a trailing backslash added to the text of the first
            ' step.
            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Installationspfad", frmSchritt1.txtZiel.Text & "\")

            ' With the portable option off, the WSUS option selects the eighth step, otherwise the
            ' sixth; with it on, this branch opens no further form.
            If frmWillkommen.optPortable.Checked = False Then
                If frmWillkommen.optWSUS.Checked = True Then
                    frmSchritt8.Show()
                Else
                    frmSchritt6.Show()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Captions come from consecutive entries of the shared language array, so that array must be
    ''' filled before this form loads.
    ''' </summary>
    Private Sub frmSchritt5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(51)
        Me.Label1.Text = SpracheGuiArray(52)
        Me.Label2.Text = SpracheGuiArray(53)
        Me.Button1.Text = SpracheGuiArray(54)
        Me.Button2.Text = SpracheGuiArray(55)


    End Sub
End Class
