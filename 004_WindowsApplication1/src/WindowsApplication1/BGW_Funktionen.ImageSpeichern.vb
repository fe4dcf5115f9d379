' Runs DISM against a mounted Windows image from background threads, in three jobs: adding extra
' .cab or .msu packages, unmounting the image with commit, and listing the packages installed in
' it. Each public entry method creates a new BackgroundWorker, attaches its handlers, sets up the
' form's progress bar and title, and starts the worker. The worker picks the DISM executable from
' Austausch_Modulübergreifend.WAIKVersion, writes batch files into the TEMP folder and runs them
' or DISM through Tool.ProgrammAusführen. Each completion handler detaches the handlers, resets
' the progress bar and title, and calls Tool.SperreStartmenüAufheben and TaskbarAnzeige with
' "ende". Progress travels through the shared fields Austausch.Anzahl and Austausch.GesamtAnzahl,
' not through the ReportProgress value.
Imports WindowsApplication1
Imports System.Management
Imports System.Text
Imports System.IO
Imports System.ComponentModel

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

#Region "Windows Update Dateien integrieren"

#Region " Update einbinden "

    ''' <summary>
    ''' Maps the shared counters onto the progress bar. With GesamtAnzahl 10 and Anzahl 3 the
    ''' difference is 7, so Minimum becomes 7, Maximum 17 and Value 10. With GesamtAnzahl 5 and
    ''' Anzahl 8 the difference is -3, so Minimum becomes 0 and Maximum and Value both become 2.
    ''' When the counters are equal, neither branch runs and the bar keeps its old settings.
    ''' </summary>
    Private Sub bgw_Integration_Fortschritt(ByVal sender_Integration As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        Try
            If Austausch.GesamtAnzahl - Austausch.Anzahl < 0 Then
                frmWillkommen2.pgrHauptContinous.Minimum = 0
                frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            End If

            If Austausch.GesamtAnzahl - Austausch.Anzahl > 0 Then
                frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
                frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
            End If

            ' The catch swallows any exception from the bar assignments or the taskbar call, so a
            ' value combination the bar rejects does not stop the run.
            TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

        Catch ex As Exception
            'nichts tun
        End Try
    End Sub

    ''' <summary>
    ''' Completion handler for the integration worker. It detaches the three handlers that were
    ''' attached when the worker was wired, so the worker no longer calls into this class.
    ''' </summary>
    Private Sub bgw_Integration_Ende(ByVal sender_Integration As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = CType(sender_Integration, BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf bgw_Integration
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_Integration_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_Integration_Ende

        ' Switches the bar back to continuous mode. The False argument is the counterpart of the
        ' True passed when a run starts.
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

#End Region

#Region " Weitere Dateien einbinden "

    ''' <summary>
    ''' Runs on the UI thread. It counts the package files to size the progress bar, then hands the
    ''' folder path to the worker, which scans it again.
    ''' </summary>
    Public Sub WeitereDateienIntegrieren()

        Dim myBackgroundTask_WeitereDateien As New BackgroundWorker
        AddHandler myBackgroundTask_WeitereDateien.DoWork, AddressOf bgw_WeitereDateien
        AddHandler myBackgroundTask_WeitereDateien.ProgressChanged, AddressOf bgw_WeitereDateien_Fortschritt
        AddHandler myBackgroundTask_WeitereDateien.RunWorkerCompleted, AddressOf bgw_WeitereDateien_Ende
        myBackgroundTask_WeitereDateien.WorkerReportsProgress = True

        Dim di As New IO.DirectoryInfo(Austausch_Modulübergreifend.WAIKWeitereDateien)
        Dim filter As String = "*.cab"

        ' .cab files take priority. The folder is searched for .msu only when it holds no .cab, so
        ' a folder with both kinds processes only the .cab files.
        Dim aryFis As IO.FileInfo() = di.GetFiles(filter)

        If aryFis.Length = 0 Then
            aryFis = di.GetFiles("*.msu")
        End If

        ' The upper bound plus one equals the file count, so 4 files give a range of 4 and an
        ' empty folder gives 0.
        Tool.ProgressbarAuswählen("continuous", True, aryFis.GetUpperBound(0) + 1, 0)
        frmWillkommen2.pgrHauptContinous.Minimum = 1

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 599)
        frmWillkommen2.Text = SpracheGuiArray(581)

        di = Nothing
        aryFis = Nothing

        ' The folder path is passed as e.Argument. bgw_WeitereDateien reads it back with CStr and
        ' repeats the same .cab-then-.msu scan.
        myBackgroundTask_WeitereDateien.RunWorkerAsync(Austausch_Modulübergreifend.WAIKWeitereDateien)
    End Sub

#Region " BackgroundWorker - Weitere Dateien einbinden "

    ''' <summary>
    ''' Worker body. It adds every matching package to the mounted image with DISM /add-package,
    ''' logs each file, and then runs a batch file that writes the image's package table to a text
    ''' file and opens it.
    ''' </summary>
    Private Sub bgw_WeitereDateien(ByVal sender_WeitereDateien As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim bgw As BackgroundWorker = CType(sender_WeitereDateien, BackgroundWorker)

        Dim PathDism As String

        ' The mount folder comes from the registry value "Ziel" with "Mount" appended. The commit
        ' and listing workers use GWC.PfadMountVerzeichnis instead. The quotes added next keep
        ' paths with spaces intact on the DISM command line.
        Dim VerzeichnisMount As String = Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") + "Mount"
        VerzeichnisMount = """" + VerzeichnisMount + """"

        Dim DismOption As String

        ' These are exact string comparisons, each tested on its own. A match on GUI text 819 uses
        ' the dism.exe in the Windows system32 folder. The Windows 8 to 11 entries use the x86
        ' DISM under PfadWaik's Deployment Tools. The Windows 7 and Vista entries use
        ' Tools\Servicing. Every branch builds the same option string; only the executable path
        ' differs.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            PathDism = IO.Path.Combine(System.Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismOption = "/image:" + VerzeichnisMount + " /add-package /packagepath:"
        End If

        ' Repeats the scan in WeitereDateienIntegrieren. Both places must keep the same extension
        ' rule, or the bar size and the processed files will not match.
        Dim di As New IO.DirectoryInfo(CStr(e.Argument))
        Dim filter As String = "*.cab"

        Dim aryFis As IO.FileInfo() = di.GetFiles(filter)

        If aryFis.Length = 0 Then
            aryFis = di.GetFiles("*.msu")
        End If

        Austausch.GesamtAnzahl = 0

        ' GesamtAnzahl is the upper bound, one less than the count: 4 files give 3. An empty
        ' folder gives -1, and the loop below does not run at all.
        Austausch.GesamtAnzahl = aryFis.GetUpperBound(0)

        Dim sw As System.IO.StreamWriter

        Dim KBausgeschlossen As Boolean
        For i As Integer = 0 To aryFis.GetUpperBound(0)

            ' Anzahl is set before ReportProgress because the progress handler reads the shared
            ' fields, not the reported value. The handler runs later on the UI thread and sees
            ' whatever the fields hold at that moment.
            Austausch.Anzahl = i
            '---
            bgw.ReportProgress(i)

            ' The check uses the lowercased full path. Excluded files are only logged, under GUI
            ' text 1142, and are never passed to DISM.
            KBausgeschlossen = Tool.KBAusgeschlossen(aryFis(i).FullName.ToLower)

            If KBausgeschlossen = False Then
                Tool.ProgrammAusführen(PathDism, DismOption + """" + aryFis(i).FullName.ToString + """")
                Tool.EventLog(aryFis(i).FullName.ToString + SpracheGUI.GetText(SpracheDiesesSystem, 598))
            Else
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) + " " & aryFis(i).FullName.ToString)
            End If
        Next

        ' Old files from an earlier run are removed first. The listing command appends to
        ' Integration.txt with >>, so without the delete an old listing would stay at the top of
        ' the file.
        If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat") = True Then
            System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat")
        End If

        If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt") = True Then
            System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt")
        End If

        sw = New System.IO.StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat", False, System.Text.Encoding.UTF8)

        sw.WriteLine("@echo off")
        sw.WriteLine("cls")

        ' pushd changes into the DISM folder, so the bare "dism.exe" on the next line is found
        ' there before the PATH copy.
        sw.WriteLine("pushd " + System.IO.Path.GetDirectoryName(PathDism))
        sw.WriteLine("dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """")
        ' With start, the first quoted argument is the window title. The empty "" keeps the quoted
        ' file path from being taken as the title, and the text file opens with its associated
        ' program.
        sw.WriteLine("start """" """ + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """")

        sw.Close()
        sw = Nothing

        Tool.ProgrammAusführen(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat", "")
    End Sub

    ''' <summary>
    ''' Same mapping as the positive branch of bgw_Integration_Fortschritt, but without guard or
    ''' try. On the last of 4 files (GesamtAnzahl 3, Anzahl 3) it sets Maximum 3, Minimum 0 and
    ''' Value 3.
    ''' </summary>
    Private Sub bgw_WeitereDateien_Fortschritt(ByVal sender_WeitereDateien As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        frmWillkommen2.pgrHauptContinous.Maximum = (Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl))
        frmWillkommen2.pgrHauptContinous.Minimum = (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Completion handler. It detaches the handlers attached in WeitereDateienIntegrieren and
    ''' restores the title, start menu lock and taskbar state.
    ''' </summary>
    Private Sub bgw_WeitereDateien_Ende(ByVal sender_WeitereDateien As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = CType(sender_WeitereDateien, BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf bgw_WeitereDateien
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_WeitereDateien_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_WeitereDateien_Ende

        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

#End Region

#End Region

#End Region

#Region "Image Speichern"

    ''' <summary>
    ''' Starts the unmount-with-commit worker. It reports no progress, so the bar and the taskbar
    ''' are set to marquee.
    ''' </summary>
    Public Sub Image_Speichern()

        Dim bw_commit As New BackgroundWorker
        AddHandler bw_commit.DoWork, AddressOf bgw_Commit
        AddHandler bw_commit.RunWorkerCompleted, AddressOf bgw_Commit_Ende
        bw_commit.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 779)
        frmWillkommen2.Text = SpracheGuiArray(583)
        TaskbarAnzeige("wua", "marquee", 0, 0)

        bw_commit.RunWorkerAsync()
    End Sub

#Region " BackgroundWorker - Commit "

    ''' <summary>
    ''' Worker body. It writes three batch files to TEMP (commit, problem, cleanup) and runs the
    ''' commit file. The problem file runs only when the try block below throws.
    ''' </summary>
    Private Sub bgw_Commit(ByVal sender_commit As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim PathDism As String

        Dim DismOptionWim As String
        Dim DismOptionCleanup As String

        Dim DismOptionWim_Problem As String

        ' All three writers open at once with append False, so each run replaces the previous
        ' batch files.
        Dim sw_Bat_Wim As New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat", False, System.Text.Encoding.UTF8)
        Dim sw_Bat_Wim_Problem As New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\WIM_Problem.bat", False, System.Text.Encoding.UTF8)
        Dim sw_Bat_Wim_Cleanup As New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\WIM_Cleanup.bat", False, System.Text.Encoding.UTF8)

        Dim sb_Wim As StringBuilder = New StringBuilder("", 0, 0, 0)
        Dim sb_Wim_Problem As StringBuilder = New StringBuilder("", 0, 0, 0)
        Dim sb_Wim_Cleanup As StringBuilder = New StringBuilder("", 0, 0, 0)

        ' The quoted copy goes into the DISM command line. The unquoted copy in
        ' VerzeichnisMountCleanup is for DirectoryInfo, where quotes would be part of the path.
        Dim VerzeichnisMount As String = GWC.PfadMountVerzeichnis.ToString
        VerzeichnisMount = """" + VerzeichnisMount + """"
        Dim VerzeichnisMountCleanup = GWC.PfadMountVerzeichnis.ToString

        ' Only this branch sets DismOptionCleanup, and here the problem file runs /cleanup-Wim.
        ' The other branches use /discard for the problem file and leave the cleanup option unset.
        ' WIM_Cleanup.bat is run only under this same condition.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            PathDism = IO.Path.Combine(System.Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/cleanup-Wim"
            DismOptionCleanup = "/cleanup-Wim"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /discard"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismOptionWim = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /commit"
            DismOptionWim_Problem = "/Unmount-Wim /MountDir:" + VerzeichnisMount + " /discard"
        End If

        sw_Bat_Wim.WriteLine("@echo off")
        sw_Bat_Wim.WriteLine("cls")

        ' Each batch holds one command line: the quoted executable, a space, then the option, for
        ' example "<Dism.exe>" /Unmount-Wim /MountDir:"<mount>" /commit.
        sb_Wim.Append("""" + PathDism + """")
        sb_Wim.Append(" " + DismOptionWim)
        sw_Bat_Wim.WriteLine(sb_Wim.ToString)
        sw_Bat_Wim.Flush()
        sw_Bat_Wim.Dispose()
        sw_Bat_Wim.Close()

        sw_Bat_Wim_Problem.WriteLine("@echo off")
        sw_Bat_Wim_Problem.WriteLine("cls")

        sb_Wim_Problem.Append("""" + PathDism + """")
        sb_Wim_Problem.Append(" " + DismOptionWim_Problem)
        sw_Bat_Wim_Problem.WriteLine(sb_Wim_Problem.ToString)
        sw_Bat_Wim_Problem.Flush()
        sw_Bat_Wim_Problem.Dispose()
        sw_Bat_Wim_Problem.Close()

        sw_Bat_Wim_Cleanup.WriteLine("@echo off")
        sw_Bat_Wim_Cleanup.WriteLine("cls")

        sb_Wim_Cleanup.Append("""" + PathDism + """")
        sb_Wim_Cleanup.Append(" " + DismOptionCleanup)
        sw_Bat_Wim_Cleanup.WriteLine(sb_Wim_Cleanup.ToString)
        sw_Bat_Wim_Cleanup.Flush()
        sw_Bat_Wim_Cleanup.Dispose()
        sw_Bat_Wim_Cleanup.Close()

        ' Only exceptions raised inside this block send control to WIM_Problem.bat. That includes
        ' a failure while deleting the mount folder after the commit has already run.
        Try
            Tool.ProgrammAusführen(System.Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat", "")

            If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                ' Cleanup runs only with the system's own DISM and when BSVersionWMI starts with
                ' "10.0".
                If Left(BSVersionWMI, 4) = "10.0" Then
                    Tool.ProgrammAusführen(System.Environment.GetEnvironmentVariable("temp").ToString + "\WIM_Cleanup.bat", "")
                End If
            End If

            Dim diVerzeichnisMountDism As DirectoryInfo = New DirectoryInfo(VerzeichnisMountCleanup)

            ' The mount folder and everything under it are deleted once the unmount step has
            ' returned.
            If diVerzeichnisMountDism.Exists = True Then
                diVerzeichnisMountDism.Delete(True)
                diVerzeichnisMountDism = Nothing
            End If

        Catch ex As Exception
            Tool.ProgrammAusführen(System.Environment.GetEnvironmentVariable("temp").ToString + "\WIM_Problem.bat", "")
        End Try
    End Sub

    ''' <summary>
    ''' Completion handler. The first two If blocks exclude each other, based on Sonstiges. The
    ''' third check on ZusatzinformationZurückButton is independent and can run after either of
    ''' them, overriding the enabled states and calling the start menu and taskbar routines a second
    ''' time.
    ''' </summary>
    Private Sub bgw_Commit_Ende(ByVal sender_commit As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bw_commit As BackgroundWorker
        bw_commit = CType(sender_commit, BackgroundWorker)
        RemoveHandler bw_commit.DoWork, AddressOf bgw_Commit
        RemoveHandler bw_commit.RunWorkerCompleted, AddressOf bgw_Commit_Ende

        ' For "Image_offen" the source and selection controls are enabled again. btnZurück and
        ' btnWeiter are enabled only after the modal MsgBox is closed.
        If Austausch_Modulübergreifend.Sonstiges = "Image_offen" Then

            Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

            frmWillkommen2.Text = "Get WSUS Content .NET"

            frmWillkommen2.optProduktDVDkopieren.Enabled = True
            frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
            frmWillkommen2.optVerzeichnis.Enabled = True

            frmWillkommen2.txtProduktDVD.Enabled = True
            frmWillkommen2.Button11.Enabled = True
            frmWillkommen2.txtVolumeBezeichnung.Enabled = True
            frmWillkommen2.TreeView1.Enabled = True

            TaskbarAnzeige("wua", "ende", 0, 0)

            Tool.SperreStartmenüAufheben()
            ' Adding the two MsgBoxStyle values gives an integer, so CType turns it back into
            ' MsgBoxStyle to get a system-modal information box.
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 600), CType(MsgBoxStyle.SystemModal + MsgBoxStyle.Information, MsgBoxStyle), "Information")

            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
        End If

        If Austausch_Modulübergreifend.Sonstiges <> "Image_offen" Then

            Tool.ProgressbarAuswählen("continuous", False, 0, 0)

            frmWillkommen2.Text = "Get WSUS Content .NET"
            Tool.SperreStartmenüAufheben()
            TaskbarAnzeige("wua", "ende", 0, 0)
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 600), CType(MsgBoxStyle.SystemModal + MsgBoxStyle.Information, MsgBoxStyle), "Information")
        End If

        ' Unlike the "Image_offen" path, this disables txtProduktDVD, Button11 and
        ' txtVolumeBezeichnung and clears optVerzeichnis.
        If GWC.ZusatzinformationZurückButton = "zurück_und_speichern" Then

            Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

            frmWillkommen2.Text = "Get WSUS Content .NET"

            frmWillkommen2.optProduktDVDkopieren.Enabled = True
            frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
            frmWillkommen2.optVerzeichnis.Enabled = True
            frmWillkommen2.optVerzeichnis.Checked = False

            frmWillkommen2.txtProduktDVD.Enabled = False
            frmWillkommen2.Button11.Enabled = False
            frmWillkommen2.txtVolumeBezeichnung.Enabled = False
            frmWillkommen2.TreeView1.Enabled = True

            TaskbarAnzeige("wua", "ende", 0, 0)

            Tool.SperreStartmenüAufheben()
            ' SelectTab takes a zero-based index, so 7 selects the eighth tab page.
            frmWillkommen2.TabControl1.SelectTab(7)
        End If
    End Sub

#End Region

#End Region

#Region "Installierte Pakete ermitteln"

    ''' <summary>
    ''' Starts the package listing worker with a marquee bar, since that worker reports no progress.
    ''' </summary>
    Public Sub InstalliertePaketeErmitteln()

        Dim bw_paket As New BackgroundWorker
        AddHandler bw_paket.DoWork, AddressOf bgw_Pakete
        AddHandler bw_paket.RunWorkerCompleted, AddressOf bgw_Pakete_Ende
        bw_paket.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 601)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 602)
        TaskbarAnzeige("wua", "marquee", 0, 0)

        bw_paket.RunWorkerAsync()
    End Sub

#Region " BackgroundWorker - Pakete"

    ''' <summary>
    ''' Worker body. Unlike bgw_WeitereDateien, DismOption here holds the full batch line, including
    ''' "dism.exe" and the &gt;&gt; redirection into Integration.txt. It is written into the batch
    ''' file, not passed to DISM as arguments. Every branch builds the same line; only PathDism
    ''' differs.
    ''' </summary>
    Private Sub bgw_Pakete(ByVal sender_paket As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim PathDism As String

        Dim VerzeichnisMount As String = GWC.PfadMountVerzeichnis.ToString
        VerzeichnisMount = """" + VerzeichnisMount + """"

        Dim DismOption As String

        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            PathDism = IO.Path.Combine(System.Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            PathDism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismOption = "dism.exe /image:" + VerzeichnisMount + " /get-packages /format:table" + " " + ">>" + """" + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """"
        End If

        ' Integration.bat and Integration.txt are shared with bgw_WeitereDateien. Deleting the
        ' text file keeps the >> append from stacking a new listing onto an old one.
        If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat") = True Then
            System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat")
        End If

        If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt") = True Then
            System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt")
        End If

        Dim sw = New System.IO.StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat", False, System.Text.Encoding.UTF8)

        sw.WriteLine("@echo off")
        sw.WriteLine("cls")
        sw.WriteLine("@echo off")
        sw.WriteLine("cls")

        ' pushd into the chosen DISM folder makes the bare "dism.exe" in DismOption resolve to
        ' that executable.
        sw.WriteLine("pushd " + System.IO.Path.GetDirectoryName(PathDism))
        sw.WriteLine(DismOption)
        sw.WriteLine("start """" """ + System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.txt" + """")

        sw.Close()
        sw = Nothing

        ' The batch writes the listing and then opens Integration.txt with its associated program
        ' through start.
        Tool.ProgrammAusführen(System.Environment.GetEnvironmentVariable("temp").ToString + "\Integration.bat", "")
    End Sub

    ''' <summary>
    ''' Completion handler. It detaches the handlers attached in InstalliertePaketeErmitteln and
    ''' restores the continuous bar, title, start menu lock and taskbar state.
    ''' </summary>
    Private Sub bgw_Pakete_Ende(ByVal sender_paket As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bw_paket As BackgroundWorker
        bw_paket = CType(sender_paket, BackgroundWorker)
        RemoveHandler bw_paket.DoWork, AddressOf bgw_Pakete
        RemoveHandler bw_paket.RunWorkerCompleted, AddressOf bgw_Pakete_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

#End Region

#End Region

End Class
End Namespace
