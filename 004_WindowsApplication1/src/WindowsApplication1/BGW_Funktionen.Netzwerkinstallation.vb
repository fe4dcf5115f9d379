' Prepares and starts an unattended update run on a remote computer, and also provides background
' directory deletion and hashing of the update folder. bgw_NetzwerkInstallation works out the
' remote OS, gathers matching update names from SP.csv, Prereq.csv and Install.csv, and writes
' GWC_Neustart.cmd and a randomly named GWC_Start_*.bat. It then launches that batch on the target
' through psexec. Its ProgressChanged and RunWorkerCompleted handlers update the welcome form and
' detach themselves. Settings and progress state pass between these methods through the shared
' Austausch_Modulübergreifend and Austausch fields, not through worker arguments.
Imports System.ComponentModel
Imports System.IO

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "bgw_NetzwerkInstallation"

    ''' <summary>
    ''' DoWork handler; the worker must report progress, and the progress and completed handlers
    ''' below are expected to be attached alongside it. Any exception not caught by an inner Try
    ''' ends the whole run at the message box below, leaving whatever files were written so far.
    ''' </summary>
    Private Sub bgw_NetzwerkInstallation(ByVal sender_NetzwerkInstallation As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim BackgroundWorker1 As BackgroundWorker = CType(sender_NetzwerkInstallation, BackgroundWorker)
        Try
            Dim osErkennung As New OS_Erkennung
            Dim OS, OSBuild, OSSPVersion, OS_Architecture As String
            Dim Updates(9999) As String
            Dim Updates_build As New Text.StringBuilder("", 0, 0, 0)
            Dim os_bs(2) As String
            Dim i, z As Int32
            Dim Computer, BenutzerFürFreigabe, PasswortFürFreigabe, BenutzerFürVerbindung, PasswortFürVerbindung As String
            Dim UpdatesInstallierenOrdner, GWCOrdner, DateinameFürdieVerbindungsdaten As String
            Dim AuthentifizierungAnPSEXEC As String

            ' Target and credentials must be stored in the shared fields before RunWorkerAsync;
            ' the worker takes no argument.
            Computer = Austausch_Modulübergreifend.Computer
            BenutzerFürFreigabe = Austausch_Modulübergreifend.BenutzerFürFreigabe
            PasswortFürFreigabe = Austausch_Modulübergreifend.PasswortFürFreigabe
            BenutzerFürVerbindung = Austausch_Modulübergreifend.BenutzerFürVerbindung
            PasswortFürVerbindung = Austausch_Modulübergreifend.PasswortFürVerbindung

            ' Each value is wrapped in double quotes so that names or passwords containing spaces
            ' stay a single psexec argument.
            AuthentifizierungAnPSEXEC = "-u " + Chr(34) + BenutzerFürVerbindung + Chr(34) + " -p " + Chr(34) + PasswortFürVerbindung + Chr(34)

            OS = osErkennung.OSRemoteBestimmen(Computer)
            ' OSRemoteBestimmen is expected to return three ';'-separated parts (build label,
            ' service pack, version string); fewer parts throw here and end the run in the outer
            ' Catch.
            os_bs = Split(OS, ";")
            OSBuild = os_bs(0)
            OSSPVersion = os_bs(1)
            ' Only the first three characters are kept, e.g. "6.1.7601" gives "6.1" and
            ' "10.0.22631" gives "10.", which Val later reads as 6.1 and 10.
            OS_Architecture = Left$((os_bs(2)), 3)
            ' Characters 6–7 of the version pick the label, e.g. "10.0.26100" gives "26" and
            ' "win1164", while "10.0.22631" fails this test but matches the next one, giving
            ' "win11" plus BSBitVersion.
            If Left(os_bs(2), 5) = "10.0." AndAlso Right(Left(os_bs(2), 7), 2) >= 26 Then
                OSBuild = "win1164"
            End If
            If Left(os_bs(2), 7) = "10.0.22" Then
                OSBuild = "win11" & BSBitVersion
            End If
            If Left(os_bs(2), 7) = "10.0.20" Then
                OSBuild = "win11s"
            End If
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 812))
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 207) & " " & Computer)
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 813) & " " & OSBuild)
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 318) & " " & OSSPVersion)
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 159) & " " & OS_Architecture)

            ' Spaces in the localized folder name become underscores, so the folder path must
            ' exist in that form on disk.
            UpdatesInstallierenOrdner = Replace(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786)), " ", "_")
            GWCOrdner = "GWC"
            DateinameFürdieVerbindungsdaten = SpracheGUI.GetText(SpracheDiesesSystem, 787)
            Austausch_Modulübergreifend.Sonstiges = ""
            ' The progress handler reads this text, not the percentage, to choose the label.
            Austausch_Modulübergreifend.Sonstiges = "dateien"
            BackgroundWorker1.ReportProgress(1)

            'Updates zusammensuchen
            Try
                ' Collects update file names: column 0 is the file name, column 2 the service
                ' pack, column 3 the build label. A missing file or a short row is swallowed by
                ' the Catch, keeping the rows already read.
                Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser _
    (Path.Combine(UpdatesInstallierenOrdner, "SP.csv"))
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    Dim currentRow As String()
                    ' Loop through contents of file.
                    While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        ' Names that WindowsVistaUpdateundHöher accepts are taken as they are and
                        ' skip all other tests for the row.
                        If osErkennung.WindowsVistaUpdateundHöher(currentRow(0)) Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                            GoTo hier_gehts_weiter2
                        End If
                        ' The tests below are independent, so a row that passes several, e.g. a
                        ' pre-6 build/SP match that also matches column 3, is appended once per
                        ' test; i counts every append.
                        If Val(OS_Architecture) < 6 Then
                            If currentRow(3) = OSBuild And currentRow(2) = OSSPVersion Then
                                Updates_build.Append(currentRow(0) & vbCr)
                                i = i + 1
                            End If
                        End If
                        If LCase(Path.GetExtension(currentRow(0))) = ".seq" Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                        End If
                        If currentRow(3) = OSBuild Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                        End If
hier_gehts_weiter2:
                    End While
                End Using
            Catch ex As Exception
            End Try

            ' Same selection rules as for SP.csv, applied to Prereq.csv and appended to the same
            ' list.
            Try
                Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser _
        (Path.Combine(UpdatesInstallierenOrdner, "Prereq.csv"))
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    Dim currentRow As String()
                    ' Loop through contents of file.
                    While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        If osErkennung.WindowsVistaUpdateundHöher(currentRow(0)) Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                            GoTo hier_gehts_weiter3
                        End If
                        If Val(OS_Architecture) < 6 Then
                            If currentRow(3) = OSBuild And currentRow(2) = OSSPVersion Then
                                Updates_build.Append(currentRow(0) & vbCr)
                                i = i + 1
                            End If
                        End If
                        If LCase(Path.GetExtension(currentRow(0))) = ".seq" Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                        End If
                        If currentRow(3) = OSBuild Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                        End If
hier_gehts_weiter3:
                    End While
                End Using
            Catch ex As Exception
            End Try

            ' Same selection rules again for Install.csv.
            Try
                Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser _
        (Path.Combine(UpdatesInstallierenOrdner, "Install.csv"))
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    Dim currentRow As String()
                    ' Loop through contents of file.
                    While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        If osErkennung.WindowsVistaUpdateundHöher(currentRow(0)) Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                            GoTo hier_gehts_weiter4
                        End If
                        If Val(OS_Architecture) < 6 Then
                            If currentRow(3) = OSBuild And currentRow(2) = OSSPVersion Then
                                Updates_build.Append(currentRow(0) & vbCr)
                                i = i + 1
                            End If
                        End If
                        If LCase(Path.GetExtension(currentRow(0))) = ".seq" Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                        End If
                        If currentRow(3) = OSBuild Then
                            Updates_build.Append(currentRow(0) & vbCr)
                            i = i + 1
                        End If
hier_gehts_weiter4:
                    End While
                End Using
            Catch ex As Exception
            End Try
            ' Every entry ends with vbCr, so the split leaves one trailing empty element; with i =
            ' 3 the split gives four elements and ReDim to 2 drops the empty one. With i = 0 the
            ' array becomes empty and the copy loop below does not run.
            Updates = Split(Updates_build.ToString, vbCr)
            ReDim Preserve Updates(i - 1)
            ' Earlier start batches are deleted so only the one written in this run is left in the
            ' folder.
            Dim UpdateStartFile = (From file In New IO.DirectoryInfo(UpdatesInstallierenOrdner) _
                        .EnumerateFiles("GWC_Start_*.bat", SearchOption.TopDirectoryOnly)
                        Select file)

            For Each file As FileInfo In UpdateStartFile
                IO.File.Delete(file.FullName)
            Next

            'Dateien kopieren
            Austausch_Modulübergreifend.Sonstiges = ""
            Austausch_Modulübergreifend.Sonstiges = "start"
            BackgroundWorker1.ReportProgress(1)
            ' A single-line ASCII command that restarts the installer: Starter.exe below version
            ' 6, Installer2.exe otherwise. It is also in the copy list below, so it travels to the
            ' target.
            Dim sw_NeustartCmdStart As New StreamWriter(UpdatesInstallierenOrdner + "\GWC_Neustart.cmd", False, System.Text.Encoding.ASCII)
            If Val(OS_Architecture) < 6 Then
                sw_NeustartCmdStart.WriteLine("c:\GWC\Starter.exe")
            End If
            If Val(OS_Architecture) >= 6 Then
                sw_NeustartCmdStart.WriteLine("c:\GWC\Installer2.exe")
            End If
            sw_NeustartCmdStart.Flush()
            sw_NeustartCmdStart.Dispose()
            sw_NeustartCmdStart.Close()
            ' The random part gives each run its own batch name, e.g. GWC_Start_<8.3 random
            ' name>.bat; the same name is reused by both append writers and the psexec call.
            Dim GWC_Start As String = Path.GetRandomFileName()
            ' On the target the batch renames an existing c:\gwc to c:\gwc_, creates a fresh GWC
            ' folder, drops all mapped drives and maps the configured drive letter to this
            ' machine's GWC share.
            Dim writern5 As New StreamWriter(UpdatesInstallierenOrdner + "\GWC_Start_" & GWC_Start + ".bat", False, System.Text.Encoding.UTF8)
            writern5.WriteLine("@echo off")
            writern5.WriteLine("cls")
            writern5.WriteLine("c:")
            writern5.WriteLine("cd\")
            writern5.WriteLine("move c:\gwc c:\gwc_")
            writern5.WriteLine("md GWC")
            writern5.WriteLine("net use * /d /yes")
            ' The share password is not written into the script: psexec hands it over as the
            ' script's first argument (%1, quoted) when it starts the script below.
            writern5.WriteLine("net use " & Austausch_Modulübergreifend.LaufwerkFürFreigabe + ":" + " \\" + My.Computer.Name.ToString + "\" & GWCOrdner & " /user:" & BenutzerFürFreigabe & " %1")
            writern5.WriteLine("")
            writern5.Flush()
            writern5.Dispose()
            writern5.Close()

            ' Fixed set of tool and data files the target needs; each gets a copy line only if it
            ' exists locally.
            Dim GWCFiles() As String = {"Autologon.exe", "Autorun.inf", "BRANDING.CAB", "CRLUPD.CAB",
                                     "dotnet_x86.exe", "GWC.bat", "ie6setup.exe",
                                     "IEEXINST.CAB", "IEW2K_1.CAB", "IEW2K_2.CAB", "IEW2K_3.CAB", "IEW2K_4.CAB",
                                     "Install.csv", "Prereq.csv", "SP.csv",
                                     "Installer.exe", "Installer.exe.manifest", "Installer2.exe",
                                     "Interop.WUApiLib.dll", "Lang.dll", "LangInstaller.dll",
                                     "langpack_x86.exe", "MAILNEWS.CAB", "MPLAY2U.CAB",
                                     "OEEXCEP.CAB", "PsExec.exe", "qchain.exe",
                                     "README.CAB", "Remote.txt",
                                     "SCRIPTDE.CAB", "SCRIPTEN.CAB",
                                     "Starter.exe", "Starter.exe.manifest", "TaskbarLib.dll", "Updates.csv",
                                     "WAB.CAB", "WinInstaller31.exe", "GWC_Neustart.cmd", "1031.txt", "1033.txt", "GUI.txt", "LangUpdate.txt"}
            ' Opened in append mode so the copy lines follow the header already written.
            Dim writerGWCFiles As New StreamWriter(UpdatesInstallierenOrdner + "\GWC_Start_" & GWC_Start + ".bat", True, System.Text.Encoding.UTF8)

            For Each CSV_Datei As String In GWCFiles
                ' Existence is checked in UpdatesInstallierenOrdner, while the generated copy
                ' reads the file from the root of the mapped drive.
                If System.IO.File.Exists(Path.Combine(UpdatesInstallierenOrdner, CSV_Datei.ToString())) = True Then
                    writerGWCFiles.WriteLine("copy " & Austausch_Modulübergreifend.LaufwerkFürFreigabe + ":" + "\" & CSV_Datei.ToString() & " c:\GWC")
                End If
            Next

            writerGWCFiles.WriteLine()
            writerGWCFiles.Flush()
            writerGWCFiles.Dispose()
            writerGWCFiles.Close()
            ' Third append pass adds copy lines for each selected update and its related files.
            Dim writerUpdate5 As New StreamWriter(UpdatesInstallierenOrdner + "\GWC_Start_" & GWC_Start + ".bat", True, System.Text.Encoding.UTF8)

            For z = 0 To Updates.GetUpperBound(0)
                ' A .seq entry names a further CSV in UpdatesInstallierenOrdner; its rows for the
                ' current build label pull in more files.
                If LCase(Path.GetExtension(Updates(z).ToString())) = ".seq" Then
                    Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser _
            (Path.Combine(UpdatesInstallierenOrdner, Path.GetFileName(Updates(z).ToString)))
                        parser.TextFieldType = FileIO.FieldType.Delimited
                        parser.SetDelimiters(";")
                        Dim currentRows As String()
                        ' Loop through contents of file.
                        While Not parser.EndOfData
                            'Read Next Line
                            currentRows = parser.ReadFields()
                            If currentRows(3) = OSBuild Then
                                Try
                                    ' The second '-'-separated part of the row's name becomes a
                                    ' search pattern, e.g. "windows6.1-kb123456-x64.msu" searches
                                    ' for "*kb123456*.*" in the update directory. A name without
                                    ' '-' throws and the row is skipped.
                                    Dim os_sbs() As String = Split(currentRows(0), "-")
                                    Dim RevisionFiles = (From file In New IO.DirectoryInfo(GWC.UpdateverzeichnisOhneBackshlash) _
                                    .EnumerateFiles("*" & os_sbs(1) & "*.*", SearchOption.TopDirectoryOnly)
                                    Select file)
                                    For Each file As FileInfo In RevisionFiles
                                        writerUpdate5.WriteLine("copy " & Austausch_Modulübergreifend.LaufwerkFürFreigabe + ":" + "\" + file.Name & " c:\GWC")
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                        End While
                    End Using
                End If
                Try
                    ' Every update name, .seq or not, is matched the same way, so all files in the
                    ' update directory that contain its second '-' part are copied.
                    Dim st_Split() As String = Split(Updates(z).ToString(), "-")
                    Dim RevisionFiles = (From file In New IO.DirectoryInfo(GWC.UpdateverzeichnisOhneBackshlash) _
                    .EnumerateFiles("*" & st_Split(1) & "*.*", SearchOption.TopDirectoryOnly)
                    Select file)
                    For Each file As FileInfo In RevisionFiles
                        writerUpdate5.WriteLine("copy " & Austausch_Modulübergreifend.LaufwerkFürFreigabe + ":" + "\" + file.Name & " c:\GWC")
                    Next
                Catch ex As Exception
                    ' Reached when the name has no '-' part (or the search fails); a .seq file is
                    ' then copied by its own name, while other names get no copy line.
                    If LCase(Path.GetExtension(Updates(z).ToString())) = ".seq" Then
                        writerUpdate5.WriteLine("copy " & Austausch_Modulübergreifend.LaufwerkFürFreigabe + ":" + "\" & Updates(z).ToString() & " c:\GWC")
                    End If
                End Try
            Next
            ' Tail of the batch: unmap drives, remove the c:\GWC_ backup and start the installer
            ' that fits the version.
            writerUpdate5.WriteLine("")
            writerUpdate5.WriteLine("net use * /d /yes")
            writerUpdate5.WriteLine("rd /s /q c:\GWC_")
            If Val(OS_Architecture) < 6 Then
                writerUpdate5.WriteLine("c:\GWC\Starter.exe")
            End If
            ' As text, "10." sorts below "6.0", so the next test misses it and this line covers
            ' version 10 separately.
            If OS_Architecture = "10." Then
                writerUpdate5.WriteLine("c:\GWC\Installer2.exe")
            End If
            ' Text comparison: "6.0" and "6.1" pass, "5.1" and "10." do not.
            If OS_Architecture >= "6.0" Then
                writerUpdate5.WriteLine("c:\GWC\Installer2.exe")
            End If
            writerUpdate5.Flush()
            writerUpdate5.Dispose()
            writerUpdate5.Close()

            Dim PsExecEULA As Boolean
            Dim PsExecEULAWert As String

            Try
                ' The PsExecEULA registry value decides whether psexec is run visibly: "0" or
                ' missing means visible, "1" means normal.
                PsExecEULAWert = Tool.RegLesen("Software\Solvaren\GWC.NET", "PsExecEULA")
                If PsExecEULAWert = "0" Then
                    PsExecEULA = False
                End If
                If PsExecEULAWert = "1" Then
                    PsExecEULA = True
                End If
                If PsExecEULAWert = Nothing Then
                    PsExecEULA = False
                End If
            Catch ex As Exception
                ' A failed read stores "1" for later runs, while this run still takes the visible
                ' path.
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "PsExecEULA", "1")
                PsExecEULA = False
            End Try

            If PsExecEULA = False Then
                ' -i runs the batch interactively on the remote desktop, -d returns without
                ' waiting, and -c copies the local batch to the target first. The quoted share
                ' password after it becomes the batch's %1. Afterwards the value is set to "1" so
                ' later runs use ProgrammAusführen.
                Tool.ProgrammAusführenSichtbar(Path.Combine(UpdatesInstallierenOrdner, "psexec.exe"), AuthentifizierungAnPSEXEC & " -i -d \\" & Computer & " -c " & Path.Combine(UpdatesInstallierenOrdner, "GWC_Start_" & GWC_Start + ".bat") & " " & Chr(34) & PasswortFürFreigabe & Chr(34))
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "PsExecEULA", "1")
            End If

            If PsExecEULA = True Then
                Tool.ProgrammAusführen(Path.Combine(UpdatesInstallierenOrdner, "psexec.exe"), AuthentifizierungAnPSEXEC & " -i -d \\" & Computer & " -c " & Path.Combine(UpdatesInstallierenOrdner, "GWC_Start_" & GWC_Start + ".bat") & " " & Chr(34) & PasswortFürFreigabe & Chr(34))
            End If

        Catch ex As Exception

            ' Any failure outside the inner Try blocks ends the run here with a system-modal
            ' message, raised from the worker thread.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread; the label text is chosen by the shared Sonstiges value ("dateien" or
    ''' "start"), and any other value leaves the label unchanged.
    ''' </summary>
    Private Sub bgw_NetzwerkInstallation_Fortschritt(ByVal bgw_NetzwerkInstallation As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        If Austausch_Modulübergreifend.Sonstiges = "dateien" Then
            My.Forms.frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 792) & Austausch_Modulübergreifend.Computer
        End If
        If Austausch_Modulübergreifend.Sonstiges = "start" Then
            My.Forms.frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 791) & Austausch_Modulübergreifend.Computer
        End If
    End Sub

    ''' <summary>
    ''' Detaches all three handlers so the same worker instance does not run them twice if it is
    ''' wired up again. It then resets the progress bar, start menu lock and taskbar display.
    ''' </summary>
    Private Sub bgw_NetzwerkInstallation_Ende(ByVal sender_NetzwerkInstallation As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim BackgroundWorker1 As BackgroundWorker = CType(sender_NetzwerkInstallation, BackgroundWorker)
        RemoveHandler BackgroundWorker1.DoWork, AddressOf bgw_NetzwerkInstallation
        RemoveHandler BackgroundWorker1.ProgressChanged, AddressOf bgw_NetzwerkInstallation_Fortschritt
        RemoveHandler BackgroundWorker1.RunWorkerCompleted, AddressOf bgw_NetzwerkInstallation_Ende
        Tool.ProgressbarAuswählen("marquee", False, 0, 0)
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub


#End Region

#Region "Verzeichnis löschen"
    ''' <summary>
    ''' Hands path and flag to the worker through shared Austausch fields and starts a fresh worker,
    ''' returning at once; a second call before the worker reads the fields overwrites them.
    ''' </summary>
    Public Sub VerzeichnisLöschen(ByVal Pfad As String, ByVal TopDirectoryOnly As Boolean)

        Austausch.PfadVerzeichnisZuLöschen = Pfad
        Austausch.TopDirectoryOnly = TopDirectoryOnly
        Dim BackgroundWorker1 As New BackgroundWorker
        AddHandler BackgroundWorker1.DoWork, AddressOf bgw_VerzeichnisLöschen
        AddHandler BackgroundWorker1.RunWorkerCompleted, AddressOf bgw_VerzeichnisLöschen_Ende
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub bgw_VerzeichnisLöschen(ByVal sender_verzlöschen As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim di As New DirectoryInfo(Austausch.PfadVerzeichnisZuLöschen)
        Try
            ' The flag is passed as Delete's recursive argument: True removes the folder with all
            ' contents, False only removes an empty folder and otherwise throws. Any failure is
            ' logged to the event log, not raised.
            di.Delete(Austausch.TopDirectoryOnly)
        Catch ex As Exception
            Tool.EventLog(ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Removes both handlers from the finished worker so it holds no references back to this class.
    ''' </summary>
    Private Sub bgw_VerzeichnisLöschen_Ende(ByVal sender_verzlöschen As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim BackgroundWorker1 As BackgroundWorker = CType(sender_verzlöschen, BackgroundWorker)
        RemoveHandler BackgroundWorker1.DoWork, AddressOf bgw_VerzeichnisLöschen
        RemoveHandler BackgroundWorker1.RunWorkerCompleted, AddressOf bgw_VerzeichnisLöschen_Ende
    End Sub

#End Region

#Region "SHA1"


    ''' <summary>
    ''' Writes one "name;SHA1" line per file at the top level of the update directory into Hash.txt
    ''' in that directory, overwriting any earlier list.
    ''' </summary>
    Private Sub bgw_SHA1(ByVal sender_SHA1 As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim BackgroundWorker1 As BackgroundWorker = CType(sender_SHA1, BackgroundWorker)
        Dim SHA1 As String
        Dim qGWCUpdates = From file In New IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash) _
                    .EnumerateFiles("*.*", SearchOption.TopDirectoryOnly)
                    Select file
        ' The file is created before the lazy enumeration starts in the loop, so Hash.txt may
        ' itself appear in the list.
        Dim sw_NeustartCmdStart As New StreamWriter(GWC.UpdateverzeichnisMitBackShlash + "\Hash.txt", False, System.Text.Encoding.UTF8)
        Dim Anzahl As Integer = 0

        For Each file As FileInfo In qGWCUpdates
            Anzahl = Anzahl + 1
            SHA1 = Tool.SHA1(file.FullName)
            ' Format is file name, ';' and the hash returned by Tool.SHA1, one line per file.
            sw_NeustartCmdStart.WriteLine(file.Name + ";" + SHA1)
        Next

        sw_NeustartCmdStart.Flush()
        sw_NeustartCmdStart.Dispose()
        sw_NeustartCmdStart.Close()


    End Sub

#End Region


End Class
End Namespace
