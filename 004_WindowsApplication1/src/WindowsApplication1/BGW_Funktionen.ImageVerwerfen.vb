' Runs three long jobs on a BackgroundWorker so the form stays responsive: discarding a mounted
' Windows image, recovering from a failed mount, and building a bootable ISO. It also starts a
' copy job with progress reporting. Each public starter creates a fresh worker, attaches its
' DoWork and RunWorkerCompleted handlers, sets the progress bar, taskbar and captions, and then
' starts it. The DoWork handlers choose a DISM or oscdimg path and arguments from
' Austausch_Modulübergreifend.WAIKVersion, write them into batch files in %TEMP%, and run those
' files through Tool.ProgrammAusführen. The completion handlers detach their handlers and restore
' the UI; discard and problem recovery write the same WIM.bat and WIM_Problem.bat names, so each
' run replaces what the other last wrote.
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "Image verwerfen"
    ''' <summary>
    ''' Must be called from the UI thread, because it changes form controls before the worker
    ''' starts. It returns at once; the unmount runs in bgw_Discard, and bgw_Discard_Ende puts the
    ''' UI back afterwards.
    ''' </summary>
    Public Sub Image_Verwerfen()

        ' A new worker is created on every call, and bgw_Discard_Ende removes both handlers again,
        ' so handlers never pile up on a reused object.
        Dim Discard_Init As New BackgroundWorker
        AddHandler Discard_Init.DoWork, AddressOf Me.bgw_Discard
        AddHandler Discard_Init.RunWorkerCompleted, AddressOf Me.bgw_Discard_Ende
        ' Marquee mode is used because the DISM run gives this code no count to show progress
        ' against.
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        ' Status text 604 is shared with Image_Probleme; only the caption (entry 584 here) tells
        ' the two operations apart.
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 604)
        frmWillkommen2.Text = SpracheGuiArray(584)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        Discard_Init.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so it only writes files and starts programs and never touches
    ''' form controls. It writes three one-command scripts: WIM.bat unmounts with /discard, which
    ''' throws away changes made in the mounted image, and WIM_Problem.bat and WIM_Cleanup.bat hold
    ''' the cleanup commands used afterwards or on failure.
    ''' </summary>
    Private Sub bgw_Discard(ByVal sender_discard As Object, ByVal e As DoWorkEventArgs)
        ' The False argument overwrites any script left from an earlier run instead of appending
        ' to it.
        Dim Datei_WIM As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", False, System.Text.Encoding.UTF8)
        Dim Datei_WIM_Problem As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", False, System.Text.Encoding.UTF8)
        Dim Datei_WIM_Cleanup As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Cleanup.bat", False, System.Text.Encoding.UTF8)
        ' An empty start value with capacity 0; the builder grows as the exe path and arguments
        ' are appended.
        Dim ZeileWimBefehl As New StringBuilder("", 0, 0, 0)
        Dim ZeileWimProblem As New StringBuilder("", 0, 0, 0)
        Dim ZeileWimCleanup As New StringBuilder("", 0, 0, 0)
        ' The quoted form goes on the DISM command line, where a mount path with spaces would
        ' otherwise split into several arguments. The unquoted form below is for DirectoryInfo,
        ' which needs the plain path.
        Dim PfadWimMountVerzeichnis As String = """" & GWC.PfadMountVerzeichnis.ToString & """"
        Dim PfadWimMountVerzeichnis2 As String = GWC.PfadMountVerzeichnis.ToString
        Dim WaikExe As String
        Dim Befehl1 As String
        Dim Befehl2 As String
        Dim Befehl3 As String
        ' Matches the localized entry 819, which selects the dism.exe under %windir%\system32
        ' instead of an installed kit. Befehl3 is set only in this branch, and WIM_Cleanup.bat is
        ' run only in this same case.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            WaikExe = Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-Wim"
            Befehl3 = "/cleanup-Wim"
        End If
        ' The kit versions for Windows 8 through 11 use the x86 Dism.exe under PfadWaik's
        ' Deployment Tools folder and /cleanup-mountpoints. For example, PfadWaik "C:\Kits" gives
        ' "C:\Kits\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe".
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        ' The Windows 7 and Vista kits keep Dism.exe under Tools\Servicing, and they use
        ' /cleanup-Wim as the cleanup command.
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-Wim"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis & " /discard"
            Befehl2 = "/cleanup-Wim"
        End If
        ' Each script is @echo off, cls, and one line holding the quoted exe followed by its
        ' arguments. For example, with the system DISM and mount path C:\Mount the line is
        ' "C:\Windows\system32\dism.exe" /Unmount-Wim /MountDir:"C:\Mount" /discard.
        Datei_WIM.WriteLine("@echo off")
        Datei_WIM.WriteLine("cls")
        ZeileWimBefehl.Append("""" & WaikExe & """")
        ZeileWimBefehl.Append(" " & Befehl1)
        Datei_WIM.WriteLine(ZeileWimBefehl.ToString)
        ' The script is flushed and closed here, before the Try block runs it, so its full content
        ' is on disk and the file is no longer held open by this writer.
        Datei_WIM.Flush()
        Datei_WIM.Dispose()
        Datei_WIM.Close()

        ' Same layout, with the cleanup command from Befehl2. This script is run only from the
        ' Catch branch below.
        Datei_WIM_Problem.WriteLine("@echo off")
        Datei_WIM_Problem.WriteLine("cls")
        ZeileWimProblem.Append("""" & WaikExe & """")
        ZeileWimProblem.Append(" " & Befehl2)
        Datei_WIM_Problem.WriteLine(ZeileWimProblem.ToString)
        Datei_WIM_Problem.Flush()
        Datei_WIM.Dispose()
        Datei_WIM_Problem.Close()

        ' Holds Befehl3 and is run only for the system-DISM case on a 10.0 OS.
        Datei_WIM_Cleanup.WriteLine("@echo off")
        Datei_WIM_Cleanup.WriteLine("cls")
        ZeileWimCleanup.Append("""" & WaikExe & """")
        ZeileWimCleanup.Append(" " & Befehl3)
        Datei_WIM_Cleanup.WriteLine(ZeileWimCleanup.ToString)
        Datei_WIM_Cleanup.Flush()
        Datei_WIM_Cleanup.Dispose()
        Datei_WIM_Cleanup.Close()
        ' The normal path unmounts first, runs the extra cleanup only in the case tested below,
        ' and finally removes the emptied mount folder.
        Try
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", "")
            If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                ' Compares only the first four characters of the WMI version string. "10.0.19045"
                ' gives "10.0" and runs the cleanup, while "6.3.9600" gives "6.3." and skips it.
                If Left(BSVersionWMI, 4) = "10.0" Then
                    Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Cleanup.bat", "")
                End If
            End If
            ' Delete(True) removes the folder recursively. The Exists check avoids
            ' DirectoryNotFoundException when the folder is already gone.
            Dim MountDirectory As DirectoryInfo = New DirectoryInfo(PfadWimMountVerzeichnis2)
            If MountDirectory.Exists Then
                MountDirectory.Delete(True)
                MountDirectory = Nothing
            End If
        Catch ex As Exception
            ' Reached when running a script or deleting the folder throws, for example an
            ' IOException from files still in use in the mount folder. It runs the cleanup,
            ' retries the unmount and deletes again. This second attempt is outside any Try, so an
            ' exception here ends DoWork and BackgroundWorker passes it to RunWorkerCompleted in
            ' e.Error.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", "")
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", "")
            Dim MountDirectory As DirectoryInfo = New DirectoryInfo(PfadWimMountVerzeichnis2)
            If MountDirectory.Exists Then
                MountDirectory.Delete(True)
                MountDirectory = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Raised after bgw_Discard ends, on the thread that started the worker, which is the UI thread
    ''' when started from the form. It detaches both handlers from the sending worker before
    ''' resetting the UI.
    ''' </summary>
    Private Sub bgw_Discard_Ende(ByVal sender_discard As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim worker_discard As BackgroundWorker = CType(sender_discard, BackgroundWorker)
        RemoveHandler worker_discard.DoWork, AddressOf Me.bgw_Discard
        RemoveHandler worker_discard.RunWorkerCompleted, AddressOf Me.bgw_Discard_Ende
        ' The two If blocks test opposite conditions, so exactly one runs. Both reset the progress
        ' bar and caption, show message 605, lift the start-menu lock and end the taskbar state;
        ' only the "Image_offen" case also re-enables Back and Next.
        If Austausch_Modulübergreifend.Sonstiges = "Image_offen" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 605), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.SperreStartmenüAufheben()
            TaskbarAnzeige("wua", "ende", 0, 0)
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
        End If
        If Austausch_Modulübergreifend.Sonstiges <> "Image_offen" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 605), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.SperreStartmenüAufheben()
            TaskbarAnzeige("wua", "ende", 0, 0)
        End If
        ' When the discard was started by going back, the wizard's source options are reset,
        ' GWC.Aktion is set to "integration_windows", and the zero-based tab index 7 is shown.
        If GWC.ZusatzinformationZurückButton = "zurück_und_verwerfen" Then
            frmWillkommen2.optProduktDVDkopieren.Enabled = True
            frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
            frmWillkommen2.optVerzeichnis.Enabled = True
            frmWillkommen2.optVerzeichnis.Checked = False
            frmWillkommen2.txtProduktDVD.Enabled = False
            frmWillkommen2.Button11.Enabled = False
            frmWillkommen2.txtVolumeBezeichnung.Enabled = False
            frmWillkommen2.TreeView1.Enabled = True
            GWC.Aktion = "integration_windows"
            frmWillkommen2.TabControl1.SelectTab(7)
        End If
    End Sub
#End Region

#Region "Image Probleme"
    ''' <summary>
    ''' Follows the same steps as Image_Verwerfen but uses caption 585 and the bgw_Probleme
    ''' handlers.
    ''' </summary>
    Public Sub Image_Probleme()
        ' The variable carries the same name as in Image_Verwerfen, but it drives bgw_Probleme.
        Dim Discard_Init As New BackgroundWorker
        AddHandler Discard_Init.DoWork, AddressOf Me.bgw_Probleme
        AddHandler Discard_Init.RunWorkerCompleted, AddressOf Me.bgw_Probleme_Ende
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 604)
        frmWillkommen2.Text = SpracheGuiArray(585)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        Discard_Init.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Recovery variant for a mount in a bad state. Unlike bgw_Discard, it writes only two scripts
    ''' and runs the cleanup in the normal path right after the unmount, not only on failure.
    ''' </summary>
    Private Sub bgw_Probleme(ByVal sender_Probleme As Object, ByVal e As DoWorkEventArgs)
        Dim Datei_WIM As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", False, System.Text.Encoding.UTF8)
        Dim Datei_WIM_Problem As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", False, System.Text.Encoding.UTF8)
        Dim ZeileWimBefehl As New StringBuilder("", 0, 0, 0)
        Dim ZeileWimProblem As New StringBuilder("", 0, 0, 0)
        ' The names are swapped compared with bgw_Discard: here the unsuffixed variable is the raw
        ' path for DirectoryInfo, and the one ending in 1 is the quoted form for DISM.
        Dim PfadWimMountVerzeichnis As String = GWC.PfadMountVerzeichnis.ToString
        Dim PfadWimMountVerzeichnis1 As String = """" & GWC.PfadMountVerzeichnis.ToString & """"
        Dim WaikExe As String
        Dim Befehl1 As String
        Dim Befehl2 As String
        ' Uses the same version table as bgw_Discard, minus the third command.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            WaikExe = Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-Wim"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-mountpoints"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-Wim"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            WaikExe = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            Befehl1 = "/Unmount-Wim /MountDir:" & PfadWimMountVerzeichnis1 & " /discard"
            Befehl2 = "/cleanup-Wim"
        End If
        ' Written exactly like the scripts in bgw_Discard, so both operations produce the same
        ' WIM.bat for a given version and mount path.
        Datei_WIM.WriteLine("@echo off")
        Datei_WIM.WriteLine("cls")
        ZeileWimBefehl.Append("""" & WaikExe & """")
        ZeileWimBefehl.Append(" " & Befehl1)
        Datei_WIM.WriteLine(ZeileWimBefehl.ToString)
        Datei_WIM.Flush()
        Datei_WIM.Dispose()
        Datei_WIM.Close()

        Datei_WIM_Problem.WriteLine("@echo off")
        Datei_WIM_Problem.WriteLine("cls")
        ZeileWimProblem.Append("""" & WaikExe & """")
        ZeileWimProblem.Append(" " & Befehl2)
        Datei_WIM_Problem.WriteLine(ZeileWimProblem.ToString)
        Datei_WIM_Problem.Flush()
        Datei_WIM.Dispose()
        Datei_WIM_Problem.Close()
        Try
            ' Runs in this order: unmount with discard, then cleanup, then delete the mount
            ' folder.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", "")
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", "")
            Dim MountDirectory As DirectoryInfo = New DirectoryInfo(PfadWimMountVerzeichnis)
            If MountDirectory.Exists Then
                MountDirectory.Delete(True)
                MountDirectory = Nothing
            End If
        Catch ex As Exception
            ' If any of those steps throws, only the cleanup script is run again, and the mount
            ' folder is left as it is.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets lblStatus to "0" and restores the progress bar, caption and taskbar. Unlike the
    ''' discard completion handler, it does not change the Back and Next buttons.
    ''' </summary>
    Private Sub bgw_Probleme_Ende(ByVal sender_Probleme As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim worker_Probleme As BackgroundWorker = CType(sender_Probleme, BackgroundWorker)
        RemoveHandler worker_Probleme.DoWork, AddressOf Me.bgw_Probleme
        RemoveHandler worker_Probleme.RunWorkerCompleted, AddressOf Me.bgw_Probleme_Ende
        frmWillkommen2.lblStatus.Text = "0"
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 605), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub
#End Region

#Region "ISO Datei erstellen"
    ''' <summary>
    ''' Disables Back and Next so the wizard cannot move on while the ISO is built; bgw_ISO_Ende
    ''' enables them again.
    ''' </summary>
    Public Sub ISO_Erstellen()
        Dim ISO_Init As New BackgroundWorker
        AddHandler ISO_Init.DoWork, AddressOf Me.bgw_ISO
        AddHandler ISO_Init.RunWorkerCompleted, AddressOf Me.bgw_ISO_Ende
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 606)
        frmWillkommen2.Text = SpracheGuiArray(586)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        frmWillkommen2.btnZurück.Enabled = False
        frmWillkommen2.btnWeiter.Enabled = False
        ISO_Init.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' The whole body is inside Try, so any exception is only written to the event log, and the
    ''' completion handler still shows its finished message.
    ''' </summary>
    Private Sub bgw_ISO(ByVal sender_ISO As Object, ByVal e As DoWorkEventArgs)
        Try
            Dim Datei_ISO As StreamWriter = New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\DVD-ISO.bat", False, System.Text.Encoding.UTF8)
            Dim strISOBefehl As New StringBuilder("", 0, 0, 0)
            ' Builds "<kit>\...\oscdimg.exe" /b"<kit>\...\etfsboot.com" /h /l<label> /u2 /o
            ' "<source>" "<Ziel>DVD.iso": boot sector file, hidden files, volume label, UDF file
            ' system, duplicate optimisation. With WAIK "C:\ADK", label "WIN10", source "D:\DVD"
            ' and Ziel "E:\Out\" the output is "E:\Out\DVD.iso". Ziel is joined directly to
            ' "DVD.iso", so it must end with a backslash.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\oscdimg.exe""")
                strISOBefehl.Append(" /b")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\etfsboot.com""")
                strISOBefehl.Append(" /h /l")
                strISOBefehl.Append(Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label"))
                strISOBefehl.Append(" /u2 /o ")
                strISOBefehl.Append("""" & GWC.PfadQuelleWindowsDVD & """")
                strISOBefehl.Append(" ")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso""")
            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\oscdimg.exe""")
                strISOBefehl.Append(" /b")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\etfsboot.com""")
                strISOBefehl.Append(" /h /l")
                strISOBefehl.Append(Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label"))
                strISOBefehl.Append(" /u2 /o ")
                strISOBefehl.Append("""" & GWC.PfadQuelleWindowsDVD & """")
                strISOBefehl.Append(" ")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso""")
            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\oscdimg.exe""")
                strISOBefehl.Append(" /b")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\etfsboot.com""")
                strISOBefehl.Append(" /h /l")
                strISOBefehl.Append(Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label"))
                strISOBefehl.Append(" /u2 /o ")
                strISOBefehl.Append("""" & GWC.PfadQuelleWindowsDVD & """")
                strISOBefehl.Append(" ")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso""")
            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\oscdimg.exe""")
                strISOBefehl.Append(" /b")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\etfsboot.com""")
                strISOBefehl.Append(" /h /l")
                strISOBefehl.Append(Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label"))
                strISOBefehl.Append(" /u2 /o ")
                strISOBefehl.Append("""" & GWC.PfadQuelleWindowsDVD & """")
                strISOBefehl.Append(" ")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso""")
            End If
            ' The older kits place oscdimg under Tools\x86 and etfsboot.com under
            ' Tools\PETools\x86\boot. The option string is otherwise the same as for the newer
            ' kits.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Tools\x86\oscdimg.exe""")
                strISOBefehl.Append(" /b")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Tools\PETools\x86\boot\etfsboot.com""")
                strISOBefehl.Append(" /h /l")
                strISOBefehl.Append(Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label"))
                strISOBefehl.Append(" /u2 /o ")
                strISOBefehl.Append("""" & GWC.PfadQuelleWindowsDVD & """")
                strISOBefehl.Append(" ")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso""")
            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Tools\x86\oscdimg.exe""")
                strISOBefehl.Append(" /b")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK"))
                strISOBefehl.Append("\Tools\PETools\x86\boot\etfsboot.com""")
                strISOBefehl.Append(" /h /l")
                strISOBefehl.Append(Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label"))
                strISOBefehl.Append(" /u2 /o ")
                strISOBefehl.Append("""" & GWC.PfadQuelleWindowsDVD & """")
                strISOBefehl.Append(" ")
                strISOBefehl.Append("""" & Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso""")
            End If
            ' The script is one @echo off, a cls and the single oscdimg line. It is closed before
            ' it is run below.
            Datei_ISO.WriteLine("@echo off")
            Datei_ISO.WriteLine("cls")
            Datei_ISO.WriteLine(strISOBefehl.ToString)
            Datei_ISO.Dispose()
            Datei_ISO.Close()

            Datei_ISO = Nothing
            strISOBefehl = Nothing
            ' Any earlier DVD.iso at the same target path is deleted first, so the new image is
            ' not mixed up with an old file at that path.
            If File.Exists(Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso") Then
                File.Delete(Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "DVD.iso")
            End If
            ' Runs the script with an empty argument string.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\DVD-ISO.bat", "")
        Catch ex As Exception
            ' Only the exception message is logged; no error value is passed on to the completion
            ' handler.
            Tool.EventLog(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the handlers, re-enables navigation and reports the ISO path. That path is built
    ''' from GWC.UpdateverzeichnisMitBackShlash, not from the registry "Ziel" used in bgw_ISO. For
    ''' example, "E:\Updates\" gives GetDirectoryName "E:\Updates" and the text
    ''' "E:\Updates\DVD.iso".
    ''' </summary>
    Private Sub bgw_ISO_Ende(ByVal sender_ISO As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim Worker_ISO As BackgroundWorker = CType(sender_ISO, BackgroundWorker)
        RemoveHandler Worker_ISO.DoWork, AddressOf Me.bgw_ISO
        RemoveHandler Worker_ISO.RunWorkerCompleted, AddressOf Me.bgw_ISO_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        Tool.SperreStartmenüAufheben()
        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 607) & Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & "\DVD.iso " & SpracheGUI.GetText(SpracheDiesesSystem, 851), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 607) & Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & "\DVD.iso " & SpracheGUI.GetText(SpracheDiesesSystem, 851))
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub
#End Region

    ''' <summary>
    ''' Starts the copy worker with three handlers: work, progress and completion. Before starting,
    ''' it copies the total item count from Austausch_Modulübergreifend.GesamtAnzahl into
    ''' Austausch.GesamtAnzahl and passes that total to both the progress bar and the taskbar.
    ''' </summary>
    Public Sub WSUS_Kopieren()
        Dim worker As New BackgroundWorker
        AddHandler worker.DoWork, AddressOf Me.bgw_Kopieren_WSUS
        AddHandler worker.ProgressChanged, AddressOf Me.bgw_Kopieren_WSUS_Fortschritt
        AddHandler worker.RunWorkerCompleted, AddressOf Me.bgw_Kopieren_WSUS_Ende
        ' Both flags must be set before RunWorkerAsync: without WorkerReportsProgress,
        ' ReportProgress throws InvalidOperationException, and without WorkerSupportsCancellation,
        ' CancelAsync throws it.
        worker.WorkerReportsProgress = True
        worker.WorkerSupportsCancellation = True
        Austausch.GesamtAnzahl = 0
        Austausch.GesamtAnzahl = Austausch_Modulübergreifend.GesamtAnzahl
        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        TaskbarAnzeige("wua", "fortschritt", 0, Austausch.GesamtAnzahl)
        worker.RunWorkerAsync()
    End Sub

End Class
End Namespace
