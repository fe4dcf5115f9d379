' Builds and runs a DISM batch file that mounts one index of a WIM image into the configured mount
' folder, as the DoWork handler of a BackgroundWorker. bgw_Mount picks the DISM executable and the
' mount and unmount syntax from the selected deployment-kit version. It writes WIM.bat (mount) and
' WIM_Problem.bat (unmount with discard) into the temp folder, then runs the first and falls back
' to the second on an exception. bgw_Mount_Ende runs on completion, detaches both handlers and
' restores the progress bar, window title, start menu and taskbar state.
Imports System.IO
Imports System.ComponentModel
Imports WindowsApplication1.Tools
Imports WindowsApplication1.WSUS_Offline
Imports Microsoft.Win32
Imports System.Management
Imports System.Text
Namespace WindowsApplication1
Partial Class BGW_Funktionen
#Region "WIM Funktionen"

    Private Sub bgw_Mount(ByVal sender_mount As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'Methode Wim über Programm einbinden
        Dim dismdateiname, cmdzeile_mount, cmdzeile_unmount As String
        ' Both batch files are overwritten on each run, since append is False, and are written as
        ' UTF-8.
        Dim BatchDatei As New IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", False, System.Text.Encoding.UTF8)
        Dim BatchDatei_Problem As New IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", False, System.Text.Encoding.UTF8)
        Dim sb_mount, sb_unmount As New System.Text.StringBuilder("", 0, 0, 0)
        Dim index = Austausch_Modulübergreifend.Imageindex
        Dim MountPfad As String = GWC.PfadMountVerzeichnis.ToString
        Dim wimunmountverzeichnis As String = """" & GWC.PfadMountVerzeichnis.ToString & """"
        ' Wraps the shared image path in quotes so that a path with spaces stays one DISM
        ' argument; the shared field keeps the quoted form after this method.
        Austausch_Modulübergreifend.Image = """" & Austausch_Modulübergreifend.Image & """"
        ' When the version matches the localized GUI text with id 819, the system's own dism.exe
        ' under windir\system32 is used with the older /Mount-wim syntax instead of a
        ' deployment-kit copy.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            dismdateiname = Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            cmdzeile_mount = "/Mount-wim " & "/wimFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-wim /MountDir:" & wimunmountverzeichnis & " /discard"
        End If
        ' The Windows 8 through 11 kits use the x86 DISM inside the Assessment and Deployment Kit
        ' with the /Mount-image and /imageFile switches; these four branches differ only in the
        ' matched version text.
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            dismdateiname = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            cmdzeile_mount = "/Mount-image " & "/imageFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-image /MountDir:" & wimunmountverzeichnis & " /discard"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            dismdateiname = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            cmdzeile_mount = "/Mount-image " & "/imageFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-image /MountDir:" & wimunmountverzeichnis & " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            dismdateiname = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            cmdzeile_mount = "/Mount-image " & "/imageFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-image /MountDir:" & wimunmountverzeichnis & " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            dismdateiname = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            cmdzeile_mount = "/Mount-image " & "/imageFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-image /MountDir:" & wimunmountverzeichnis & " /discard"
        End If

        ' The Vista and Windows 7 kits keep Dism.exe under Tools\Servicing and take /Mount-Wim
        ' with /WimFile.
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            dismdateiname = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            cmdzeile_mount = "/Mount-Wim " & "/WimFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-Wim /MountDir:" & wimunmountverzeichnis & " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            dismdateiname = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            cmdzeile_mount = "/Mount-Wim " & "/WimFile:" & Austausch_Modulübergreifend.Image & " /index:" & index & " /MountDir:" & wimunmountverzeichnis
            cmdzeile_unmount = "/Unmount-Wim /MountDir:" & wimunmountverzeichnis & " /discard"
        End If

        BatchDatei.WriteLine("@echo off")
        BatchDatei.WriteLine("cls")
        ' The executable path is quoted and followed by the mount switches, so with index 2 the
        ' line reads "<kit>\Dism.exe" /Mount-image /imageFile:"<image>" /index:2 /MountDir:"<mount
        ' folder>".
        sb_mount.Append("""" & dismdateiname & """")
        sb_mount.Append(" " & cmdzeile_mount)
        BatchDatei.WriteLine(sb_mount.ToString)
        BatchDatei.Flush()
        BatchDatei.Dispose()
        BatchDatei.Close()
        BatchDatei_Problem.WriteLine("@echo off")
        BatchDatei_Problem.WriteLine("cls")
        ' The fallback file holds the unmount command, where /discard drops any changes made
        ' inside the mounted image.
        sb_unmount.Append("""" & dismdateiname & """")
        sb_unmount.Append(" " & cmdzeile_unmount)
        BatchDatei_Problem.WriteLine(sb_unmount.ToString)
        BatchDatei_Problem.Flush()
        BatchDatei.Dispose()
        BatchDatei_Problem.Close()
        'Batchdateien fertig
        Try
            ' DISM needs an existing mount directory, so it is created first if it is absent.
            Dim pathtomount As New System.IO.DirectoryInfo(MountPfad) 'MountPfad für das Wim
            If pathtomount.Exists = False Then
                pathtomount.Create()
                pathtomount = Nothing
            End If
            ' Runs the mount batch; Exit Try then leaves the block without entering the handler.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", "")
            Exit Try
        Catch ex As Exception
            ' Runs only if creating the folder or starting WIM.bat threw an exception, and
            ' unmounts whatever is at the mount folder, discarding changes.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", "")
        End Try
    End Sub

    Private Sub bgw_Mount_Ende(ByVal sender_mount As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim worker_mount As System.ComponentModel.BackgroundWorker
        worker_mount = CType(sender_mount, System.ComponentModel.BackgroundWorker)
        ' Removing both handlers keeps a reused worker from running the mount or this completion
        ' code twice on its next start.
        RemoveHandler worker_mount.DoWork, AddressOf bgw_Mount
        RemoveHandler worker_mount.RunWorkerCompleted, AddressOf bgw_Mount_Ende
        ' Resets the progress bar to continuous style with zeroed values, then restores the window
        ' title, unlocks the start menu and clears the taskbar progress.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

#End Region
End Class
End Namespace
