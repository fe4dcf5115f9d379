' Picks a file search pattern and a source folder, counts the matching files, and starts a
' BackgroundWorker with that pattern as its argument; bgw_Integration does the work,
' bgw_Integration_Fortschritt gets the progress reports and bgw_Integration_Ende handles
' completion. Three blocks run in order, each able to overwrite the pattern, folder and count set
' by an earlier one. The first uses the WMI version string, and only when WAIKVersion equals
' localized text 819. The second applies to the search-term action and wins over the others. The
' third maps WAIKVersion's named release. The results leave through Austausch.GesamtAnzahl and
' Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff, and the method returns as soon as the
' worker has started.
Imports System.ComponentModel
Imports System.IO

Namespace WindowsApplication1
Partial Class BGW_Funktionen
    '========================================================================================
    '========================================================================================
    '=== Updates integrieren
    '========================================================================================
    '========================================================================================
    Sub Updates_Integrieren()
        ' Stays Nothing until a branch assigns it; the check before the worker starts falls back
        ' to all files if no branch did.
        Dim suchbegriff As String
        ' Each call builds a fresh worker, so the three handlers below are attached once per run
        ' and never pile up on a shared instance.
        Dim Backgroundworker As New BackgroundWorker
        AddHandler Backgroundworker.DoWork, AddressOf bgw_Integration
        AddHandler Backgroundworker.ProgressChanged, AddressOf bgw_Integration_Fortschritt
        AddHandler Backgroundworker.RunWorkerCompleted, AddressOf bgw_Integration_Ende
        ' Needed because calling ReportProgress on a worker with WorkerReportsProgress left False
        ' throws InvalidOperationException, so the progress handler would never run.
        Backgroundworker.WorkerReportsProgress = True
        frmWillkommen2.Text = SpracheGuiArray(579)
        Dim IF_abbruch As Boolean
        ' When WAIKVersion equals localized text 819, the pattern follows the running system's
        ' version string in BSVersionWMI rather than a named release.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then


            ' Example: "10.0.19045" gives "10.0" and "10.0.1", so this branch runs. "10.0.22621"
            ' gives "10.0.2" and goes to the next branch instead, so the two branches never both
            ' run.
            If Left(BSVersionWMI, 4) = "10.0" And Left(BSVersionWMI, 6) <> "10.0.2" Then
                suchbegriff = "*windows10.0*.cab"

                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
                Austausch.GesamtAnzahl = 0

                ' Counts by name prefix, not by suchbegriff: "windows10.0-a.cab" and "ie-b.cab"
                ' are counted, "windows8.1-c.cab" is not. No Directory.Exists check guards this
                ' folder, and EnumerateFiles throws DirectoryNotFoundException if it is missing.
                Dim count = Aggregate file In New IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 11) = "windows10.0" Or Left(file.Name, 2) = "ie"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If

            ' Version strings from "10.0.2" on take every top-level .cab file, both in the count
            ' and in the pattern.
            If Left(BSVersionWMI, 6) = "10.0.2" Then
                suchbegriff = "*.cab"

                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
                Austausch.GesamtAnzahl = 0

                Dim count = Aggregate file In New IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                            Select file
                            Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If

            If Left(BSVersionWMI, 3) = "6.3" Then
                suchbegriff = "*windows8.1*.cab"

                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
                Austausch.GesamtAnzahl = 0

                Dim count = Aggregate file In New IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 10) = "windows8.1" Or Left(file.Name, 2) = "ie"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If

            ' The prefix "windows8" also matches 8.1 names: Left("windows8.1-x.cab", 8) is
            ' "windows8", so those files are counted here too.
            If Left(BSVersionWMI, 3) = "6.2" Then
                suchbegriff = "*windows8*.cab"

                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
                Austausch.GesamtAnzahl = 0

                Dim count = Aggregate file In New IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 8) = "windows8" Or Left(file.Name, 10) = "windows6.2" Or Left(file.Name, 2) = "ie"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If

            ' Here the count uses suchbegriff directly, so the number counted and the pattern
            ' passed to the worker describe the same file set.
            If Left(BSVersionWMI, 3) = "6.1" Then
                suchbegriff = "*windows6.1*.cab"

                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
                Austausch.GesamtAnzahl = 0

                Dim count = Aggregate d In New DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash).EnumerateFiles(suchbegriff, SearchOption.TopDirectoryOnly)
                        Select d
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If

            If Left(BSVersionWMI, 3) = "6.0" Then
                suchbegriff = "*windows6.0*.cab"

                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
                Austausch.GesamtAnzahl = 0

                Dim count = Aggregate d In New DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash).EnumerateFiles(suchbegriff, SearchOption.TopDirectoryOnly)
                        Select d
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If


            ' The search-term action wraps the user's text in wildcards. For example, "KB500"
            ' becomes "*KB500*". An empty text box gives "**", which matches every file.
            If frmWillkommen2.cmbAktion.Text = SpracheGuiArray(502) Then 'Suchbegriff
                suchbegriff = "*" & frmWillkommen2.txtSuchbegriff.Text & "*"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = frmWillkommen2.txtSuchbegriffVerzeichnis.Text


                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1042) & " " & suchbegriff)
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1043) & " " & Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff)
                frmWillkommen2.Text = SpracheGuiArray(579) & suchbegriff

                Austausch.GesamtAnzahl = 0


                ' An empty or nonexistent folder is skipped, which leaves GesamtAnzahl at 0
                ' instead of letting EnumerateFiles throw.
                If Directory.Exists(Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff) Then
                Dim count = Aggregate d In New DirectoryInfo(Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff).EnumerateFiles(suchbegriff, SearchOption.TopDirectoryOnly)
                Select d
                Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
                End If


            End If

        End If
        '========================================================================================
        '========================================================================================
        '=== ENDE Updates integrieren
        '========================================================================================
        '========================================================================================

        '========================================================================================
        '========================================================================================
        '=== Updates integrieren
        '========================================================================================
        '========================================================================================
        IF_abbruch = False
        ' Runs whether or not the WAIK check above matched. In search-term mode it sets the
        ' pattern, folder, title and count again, and these are the values that reach the progress
        ' bar and the worker.
        If frmWillkommen2.cmbAktion.Text = SpracheGuiArray(502) Then 'Suchbegriff
            suchbegriff = "*" & frmWillkommen2.txtSuchbegriff.Text & "*"
            Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = frmWillkommen2.txtSuchbegriffVerzeichnis.Text


            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1042) & " " & suchbegriff)
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1043) & " " & Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff)
            frmWillkommen2.Text = SpracheGuiArray(579) & " " & suchbegriff

            Austausch.GesamtAnzahl = 0

            ' An empty path or a folder that does not exist is not counted, so GesamtAnzahl stays
            ' 0. TopDirectoryOnly leaves files in subfolders out of the count.
            If Directory.Exists(Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff) Then
            Dim count = Aggregate d In New DirectoryInfo(Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff).EnumerateFiles(suchbegriff, SearchOption.TopDirectoryOnly)
            Select d
            Into Anzahl = Count()
            Austausch.GesamtAnzahl = count
            End If
            ' Marks the search term as chosen, so the release-based block below cannot overwrite
            ' the user's pattern and folder.
            IF_abbruch = True
        End If
        '========================================================================================
        '========================================================================================
        '=== ENDE Updates integrieren
        '========================================================================================
        '========================================================================================
        If Not IF_abbruch Then

            ' The named releases are separate Ifs on distinct strings, so at most one matches. If
            ' none matches, a pattern left by the WMI-version block above is kept.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
                suchbegriff = "*windows11*.cab"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If

            If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
                suchbegriff = "*windows10*.cab"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If

            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
                suchbegriff = "*windows8.1*.cab"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If

            ' "*windows8*.cab" also matches windows8.1 file names, so 8.1 packages are included
            ' for this release.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
                suchbegriff = "*windows8*.cab"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If

            If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
                suchbegriff = "*windows6.1*.cab"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If

            If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
                suchbegriff = "*windows6.0*.cab"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If

            ' A string never assigned is Nothing, and VB's = treats Nothing as equal to "". The
            ' fallback "*.*" therefore applies only when no branch above set a pattern.
            If suchbegriff = "" Then
                suchbegriff = "*.*"
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash
            End If


            ' These counts enumerate Austausch_Modulübergreifend.Updates, while
            ' VerzeichnisFürSuchbegriff is set to the GWC update folder. If WAIKVersion matches
            ' none of these strings, GesamtAnzahl keeps whatever value it already had.
            If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then

                Austausch.GesamtAnzahl = 0
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash

                Dim count = Aggregate d In New DirectoryInfo(Austausch_Modulübergreifend.Updates).EnumerateFiles(suchbegriff, SearchOption.TopDirectoryOnly)
                            Select d
                            Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then

                Austausch.GesamtAnzahl = 0
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash

                Dim count = Aggregate d In New DirectoryInfo(Austausch_Modulübergreifend.Updates).EnumerateFiles(suchbegriff, SearchOption.TopDirectoryOnly)
                            Select d
                            Into Anzahl = Count()
                Austausch.GesamtAnzahl = count
            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then

                Austausch.GesamtAnzahl = 0
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash

                ' Same prefix filter as the version-6.2 branch above: windows8, windows6.2 and ie
                ' files among the top-level .cab files.
                Dim count = Aggregate file In New IO.DirectoryInfo(Austausch_Modulübergreifend.Updates).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 8) = "windows8" Or Left(file.Name, 10) = "windows6.2" Or Left(file.Name, 2) = "ie"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count

            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then

                Austausch.GesamtAnzahl = 0
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash

                Dim count = Aggregate file In New IO.DirectoryInfo(Austausch_Modulübergreifend.Updates).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 10) = "windows8.1" Or Left(file.Name, 2) = "ie"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count

            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then

                Austausch.GesamtAnzahl = 0
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash

                ' The prefix "windows10" also covers "windows10.0" names. Unlike the 8 and 8.1
                ' branches, ie-prefixed files are not counted here.
                Dim count = Aggregate file In New IO.DirectoryInfo(Austausch_Modulübergreifend.Updates).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 9) = "windows10"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count

            End If
            If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then

                Austausch.GesamtAnzahl = 0
                Austausch_Modulübergreifend.VerzeichnisFürSuchbegriff = GWC.UpdateverzeichnisMitBackShlash

                Dim count = Aggregate file In New IO.DirectoryInfo(Austausch_Modulübergreifend.Updates).EnumerateFiles("*.cab", SearchOption.TopDirectoryOnly)
                        Where Left(file.Name, 9) = "windows11"
                        Into Anzahl = Count()
                Austausch.GesamtAnzahl = count

            End If
        End If

        ' Hands the final count to Tool.ProgressbarAuswählen before the worker starts, so the
        ' progress bar is set up from the same total whichever block produced it.
        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 597)
        ' Returns immediately, and the worker receives suchbegriff as e.Argument in
        ' bgw_Integration. Because the worker was started from this method's thread,
        ' ProgressChanged and RunWorkerCompleted are raised through that thread's
        ' SynchronizationContext, which is the UI thread when called from the form.
        Backgroundworker.RunWorkerAsync(suchbegriff)

        '========================================================================================
        '========================================================================================
        '=== ENDE Integriere Updates
        '========================================================================================
        '========================================================================================

    End Sub
End Class
End Namespace
