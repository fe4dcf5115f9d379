' Runs as a BackgroundWorker job that integrates update packages into a mounted offline Windows
' image, calling DISM /add-package once for each file that matches the search pattern passed as
' the worker argument. It first picks the DISM executable from the selected deployment-kit
' version. It then takes one of two paths: a kit branch keyed on that version string, or a
' local-DISM branch keyed on the WMI operating-system version. Both paths share one loop body:
' count the file, report progress, check the exclusion list, then integrate the file or log it as
' skipped. Finally it writes and runs a temporary batch file that lists the image's packages into
' a text file and opens it, and it clears the search-term flag.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices.Marshal
Imports System.Text
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.WindowsAPICodePack.Dialogs
Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen


#Region "BGW Integration ä"


    ''' <summary>
    ''' DoWork handler. e.Argument is used as the EnumerateFiles pattern, and ReportProgress
    ''' receives the running file count rather than a percentage, so the ProgressChanged side must
    ''' read it as a count.
    ''' </summary>
    Private Sub bgw_Integration(sender_Integration As Object, e As DoWorkEventArgs)
        Dim bw As BackgroundWorker = CType(sender_Integration, BackgroundWorker)
        Dim kleineDatei As FileInfo
        Dim ZielMount As String
        Dim VerzeichnisMountSearch As String
        Dim Dism As String
        Dim DISMsw As StreamWriter
        ' The mount folder is the registry value "Ziel" with "Mount" appended and no separator
        ' inserted, so a stored value of D:\GWC\ yields D:\GWC\Mount; the next line wraps it in
        ' quotes so paths with spaces stay one DISM argument.
        ZielMount = Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "Mount"
        ZielMount = Chr(34) + ZielMount + Chr(34)

        ' Exactly one of these comparisons can match. The localized text 819 selects the dism.exe
        ' in the running system's system32, kits 8 and later use the x86 Deployment Tools folder,
        ' and 7/Vista kits use Tools\Servicing. If nothing matches, Dism stays unset. The
        ' local-DISM branch below does not reassign Dism, so it also runs whatever this block
        ' picked.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then Dism = IO.Path.Combine(System.Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then Dism = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then Dism = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then Dism = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then Dism = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then Dism = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then Dism = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"

        ' The shared counter is reset so each run's progress starts again from 1.
        Austausch.Anzahl = 0
        Dim Sprache As String
        Try
            ' Converting BitVersion to a string can throw, for example when it is Nothing, so the
            ' exception is logged instead of ending the worker before any integration happens.
            Tool.EventLog(Austausch_Modulübergreifend.BitVersion.ToString)
        Catch ex As Exception
            Tool.EventLog(ex.ToString)
        End Try


        ' The updates folder is the default source. Search-term mode swaps in the filtered folder,
        ' and the flag is cleared at the end, so every run must set it again.
        Dim UpdatesVerzeichnis As String = Austausch_Modulübergreifend.Updates
        If GWC.IsSuchbegriffVerwenden = True Then
            UpdatesVerzeichnis = Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff
        End If


        ' Kit branch. The six version blocks below have identical loop bodies and differ only in
        ' the WAIKVersion string that enables them; an unrecognized version string integrates
        ' nothing.
        If GWC.IsLokalesDISM = False Then

            If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then

                ' Only the top level of the folder is searched. The LINQ Select is a pass-through,
                ' so files are visited in the order EnumerateFiles yields them.
                For Each kleineDatei In (From file In (New DirectoryInfo(UpdatesVerzeichnis)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    ' The count is raised before the exclusion check, so skipped files still
                    ' advance the progress figure.
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    ' The exclusion list is checked against the lowercased full path; True means
                    ' the file is logged and not integrated.
                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        ' The success line is the path, the architecture label and localized text
                        ' 598.
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        ' Skipped files are logged with localized text 1142 in front of the path.
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If
                Next

            End If


            ' Same loop as the Vista block, enabled for the Windows 7 kit.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then

                For Each kleineDatei In (From file In (New DirectoryInfo(UpdatesVerzeichnis)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If
                Next

            End If

            ' Same loop, enabled for the Windows 8 kit.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then

                For Each kleineDatei In (From file In (New DirectoryInfo(UpdatesVerzeichnis)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If
                Next
            End If


            ' Same loop, enabled for the Windows 8.1 kit.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then

                For Each kleineDatei In (From file In (New DirectoryInfo(UpdatesVerzeichnis)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next

            End If

            ' Same loop, enabled for the Windows 10 kit.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then

                For Each kleineDatei In (From file In (New DirectoryInfo(UpdatesVerzeichnis)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next

            End If

            ' Same loop, enabled for the Windows 11 kit.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then

                For Each kleineDatei In (From file In (New DirectoryInfo(UpdatesVerzeichnis)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If
                Next
            End If
        End If ' IsLokalesDism = false

        ' Local-DISM branch. It always reads the search-term folder, whatever
        ' IsSuchbegriffVerwenden says, and it picks its block from the prefix of BSVersionWMI
        ' instead of the kit string.
        If GWC.IsLokalesDISM = True Then

            ' The folder is read once here, and all five version blocks below enumerate it with
            ' the same pattern.
            VerzeichnisMountSearch = Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff

            ' The first three characters select the block, so "6.1.7601" matches here. A version
            ' string that matches no prefix, such as one starting with "6.0", integrates nothing.
            If Left(BSVersionWMI, 3) = "6.1" Then
                For Each kleineDatei In (From file In (New DirectoryInfo(VerzeichnisMountSearch)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next
            End If
            ' Same loop for a version string beginning "6.2".
            If Left(BSVersionWMI, 3) = "6.2" Then
                For Each kleineDatei In (From file In (New DirectoryInfo(VerzeichnisMountSearch)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next
            End If
            ' Same loop for a version string beginning "6.3".
            If Left(BSVersionWMI, 3) = "6.3" Then
                For Each kleineDatei In (From file In (New DirectoryInfo(VerzeichnisMountSearch)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next
            End If
            ' The "10.0" range is split on the sixth character. "10.0.19045" gives Left 4 = "10.0"
            ' and Left 6 = "10.0.1", so it runs here; "10.0.22631" gives "10.0.2", so it skips
            ' this block and runs the next one. The bodies are identical, so the split only
            ' decides which block handles the files.
            If Left(BSVersionWMI, 4) = ("10.0") And Left(BSVersionWMI, 6) <> "10.0.2" Then
                For Each kleineDatei In (From file In (New DirectoryInfo(VerzeichnisMountSearch)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next
            End If
            ' The other half of the "10.0" split: build strings whose first six characters are
            ' "10.0.2".
            If Left(BSVersionWMI, 6) = "10.0.2" Then

                For Each kleineDatei In (From file In (New DirectoryInfo(VerzeichnisMountSearch)).EnumerateFiles(e.Argument, SearchOption.TopDirectoryOnly) Select file)
                    Austausch.Anzahl = Austausch.Anzahl + 1
                    bw.ReportProgress(Austausch.Anzahl)
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x86", CompareMethod.Text) > 0 Then Sprache = "(x86)"
                    If InStr(1, LCase(kleineDatei.FullName.ToString), "-x64", CompareMethod.Text) > 0 Then Sprache = "(x64)"

                    Dim IstKBAusgeschlossen As Boolean = Tool.KBAusgeschlossen(kleineDatei.FullName.ToLower)
                    If IstKBAusgeschlossen = False Then
                        Tool.ProgrammAusführen(Dism, "/image:" & ZielMount & " /add-package /packagepath:" & Chr(34) & kleineDatei.FullName.ToString & Chr(34))
                        Tool.EventLog(kleineDatei.FullName.ToString & " " & Sprache & SpracheGUI.GetText(SpracheDiesesSystem, 598))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1142) & " " & kleineDatei.FullName.ToString)
                    End If

                Next
            End If
        End If

        ' The old batch and listing files are removed first because the listing command below
        ' appends with >>; without this, the previous run's package table would stay above the new
        ' one.
        If File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.bat") Then
            File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.bat")
        End If
        If File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.txt") Then
            File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.txt")
        End If

        ' False means overwrite, so the batch file is always freshly written in the temp folder.
        DISMsw = New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.bat", False, System.Text.Encoding.UTF8)
        DISMsw.WriteLine("@echo off")
        DISMsw.WriteLine("cls")
        ' pushd changes into the chosen DISM's folder, so the bare "dism.exe" on the next line
        ' resolves to that copy from the current directory.
        DISMsw.WriteLine("pushd " & Path.GetDirectoryName(Dism))
        ' Lists every package now in the mounted image as a table and appends it to
        ' Integration.txt. This gives a readable record of what the add-package calls left in the
        ' image.
        DISMsw.WriteLine("dism.exe /image:" & ZielMount & " /get-packages /format:table >>" & Chr(34) & System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.txt" & Chr(34))
        ' start treats its first quoted argument as the window title, so the empty "" keeps the
        ' quoted file path from being taken as the title; the text file then opens with its
        ' associated program.
        DISMsw.WriteLine("start " & Chr(34) & Chr(34) & " " & Chr(34) & System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.txt" & Chr(34))
        ' The writer is closed before the batch runs, so its content is flushed and the file is
        ' released for cmd.
        DISMsw.Close()
        DISMsw = Nothing
        ' Runs the generated batch with no arguments, which produces and shows the package
        ' listing.
        Tool.ProgrammAusführen(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.bat", "")
        ' The search-term flag is cleared so a later run falls back to the updates folder unless
        ' the flag is set again.
        GWC.IsSuchbegriffVerwenden = False
    End Sub
#End Region

End Class
End Namespace
