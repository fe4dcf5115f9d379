' Runs several long tasks on BackgroundWorker threads and mirrors their state in the main window
' and the Windows taskbar. The WIM info task writes a batch file to the temp folder, deletes the
' old text report, runs the batch, and opens the report once the worker completes. The event-log
' listing counts matching entries and then exports them to a semicolon-separated temp file,
' driving the progress bar through the shared Austausch fields, and loads that file into a list
' view on completion. Cleanup removes a mount folder and temp paths recorded in the registry, and
' TaskbarAnzeige's "ende" mode ends a task by clearing GWC.IsRunnningTask and re-enabling the
' navigation buttons.
Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "WimInfo"
    '=======================================================================================================================
    'WimInfo
    '=======================================================================================================================
    Private Sub bgw_WimInfo(ByVal sender_WimInfo As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' e.Argument holds the path of the executable the batch calls; its directory becomes the
        ' batch's working directory through pushd, and the full path is quoted as the command.
        Dim WimInfoEXE As String = e.Argument.ToString
        ' Append is False, so the batch is truncated and recreated on every run, even when neither
        ' status branch below writes any lines.
        Dim WimInfoBAT As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.bat", False, System.Text.Encoding.UTF8)

        ' Status 1 scans drive letters D to Z in order and uses only the first drive that has
        ' \sources\Install.wim. If E and G both have it, only E is written. If no drive has it,
        ' the batch stays empty.
        If Austausch.Status = 1 Then
            Try
                For Each DVD In ({"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"})
                    If IO.File.Exists(DVD.ToString & ":\sources\Install.wim") Then
                        Dim LaufwerkMitDoppelpunkt As String

                        LaufwerkMitDoppelpunkt = DVD.ToString & ":"
                        WimInfoBAT.WriteLine("@echo off")
                        WimInfoBAT.WriteLine("cls")
                        WimInfoBAT.WriteLine("pushd " & System.IO.Path.GetDirectoryName(WimInfoEXE))
                        ' The command appends (>>) to WimInfo.txt, so the report must be deleted
                        ' before each run or output from earlier runs would pile up in it.
                        WimInfoBAT.WriteLine(Chr(34) & e.Argument.ToString & Chr(34) & " /get-wiminfo /wimfile:" & DVD.ToString & ":\sources\Install.wim" & ">>" & Chr(34) & Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt" & Chr(34))
                        WimInfoBAT.Close()
                        WimInfoBAT = Nothing
                        Exit For
                    End If
                Next
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If

        ' Status 0 uses the image path from Austausch.Image, wrapped in quotes so paths with
        ' spaces stay one argument. Any status other than 0 or 1 leaves the batch empty.
        If Austausch.Status = 0 Then
            Try
                WimInfoBAT.WriteLine("@echo off")
                WimInfoBAT.WriteLine("cls")
                WimInfoBAT.WriteLine("pushd " & System.IO.Path.GetDirectoryName(WimInfoEXE))
                WimInfoBAT.WriteLine(Chr(34) & e.Argument.ToString & Chr(34) & " /get-wiminfo /wimfile:" & Chr(34) & Austausch.Image & Chr(34) & ">>" & Chr(34) & Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt" & Chr(34))
                WimInfoBAT.Close()
                WimInfoBAT = Nothing
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If

        Try
            ' This catches the cases where no branch closed the writer, such as Status 1 with no
            ' matching drive. The batch file is released here before it is executed.
            If WimInfoBAT IsNot Nothing Then
                WimInfoBAT.Close()
                WimInfoBAT = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

        'Statutdatei prüfen
        Try
            ' The old report has to go because the batch appends to it rather than overwriting it.
            If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt") Then
                IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt")
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

        Try
            ' Runs the generated batch with an empty argument string. The one-second pause
            ' afterwards comes before the worker completes and the completion handler opens the
            ' report.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.bat", "")
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
        System.Threading.Thread.Sleep(1000)
    End Sub
    ''' <summary>
    ''' Runs when the WIM worker finishes. It detaches both handlers from this worker, resets the
    ''' taskbar and the progress bar, and opens WimInfo.txt with the shell's default program for
    ''' text files.
    ''' </summary>
    Private Sub bgw_WimInfo_Ende(ByVal sender_WimInfo As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim WimInfo As System.ComponentModel.BackgroundWorker = CType(sender_WimInfo, ComponentModel.BackgroundWorker)

        RemoveHandler WimInfo.DoWork, AddressOf bgw_WimInfo
        RemoveHandler WimInfo.RunWorkerCompleted, AddressOf bgw_WimInfo_Ende

        ' Besides clearing taskbar progress, "ende" clears the running flag and re-enables the
        ' back and next buttons.
        TaskbarAnzeige("wua", "ende", 0, 0)
        Tool.ProgressbarAuswählen("continuous", 0, 0, 0)
        Try
            Process.Start(Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt")
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub
#End Region

#Region "Ereignisprotokoll auflisten"
    '=======================================================================================================================
    'Ereignisprotokoll auflisten
    '=======================================================================================================================
    Public Sub EreignisprotokollAuflisten()
        ' The wait texts are set on the UI thread before the worker starts. After that, the UI is
        ' updated only from the progress and completion handlers.
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)  'Bitte warten ...
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1099) 'Ereignisprotokoll wird aufbereitet ...

        Tool.ProgressbarAuswählen("continuous", 1, 0, 0)

        ' A new worker is created on each call. Its three handlers are removed again in
        ' bgw_EreignisprotokollAuflisten_Ende.
        Dim bgwEreignisprotokoll As New System.ComponentModel.BackgroundWorker

        AddHandler bgwEreignisprotokoll.DoWork, AddressOf bgw_EreignisprotokollAuflisten
        AddHandler bgwEreignisprotokoll.ProgressChanged, AddressOf bgw_EreignisprotokollAuflisten_Fortschritt
        AddHandler bgwEreignisprotokoll.RunWorkerCompleted, AddressOf bgw_EreignisprotokollAuflisten_Ende

        bgwEreignisprotokoll.WorkerReportsProgress = True  ' Für Fortschrittsmeldung 
        bgwEreignisprotokoll.WorkerSupportsCancellation = True

        bgwEreignisprotokoll.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Makes two passes over the log. The first counts matching entries into
    ''' Austausch.GesamtAnzahl. The second writes each entry as "time;message" to Protokoll.txt and
    ''' updates Austausch.Anzahl. Austausch.Sonstiges tells the progress handler which pass is
    ''' running.
    ''' </summary>
    Private Sub bgw_EreignisprotokollAuflisten(ByVal sender_Protokoll As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Ergebniss1 As New EventLog
        Dim GefundendeEinträge As Integer = 0

        Dim EreignisprotokollDatei As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Protokoll.txt", False, System.Text.Encoding.UTF8)

        Dim bgwEreignisprotokoll As System.ComponentModel.BackgroundWorker = CType(sender_Protokoll, System.ComponentModel.BackgroundWorker)

        'Zählen
        Austausch.Sonstiges = "zählen"
        ' This is the only report during counting. Because the total is not known yet, the handler
        ' shows a marquee.
        bgwEreignisprotokoll.ReportProgress(1)
        Austausch.GesamtAnzahl = 0
        Try
            Ergebniss1.Source = "Get WSUS Content .NET"
            ' Walks the entries from the highest index down to 0, and each entry is still checked
            ' by its own Source. An exception ends the pass silently and keeps whatever count was
            ' reached.
            For iZaehler1 As Integer = (Ergebniss1.Entries.Count - 1) To 0 Step -1
                If Ergebniss1.Entries.Item(iZaehler1).Source = "Get WSUS Content .NET" Then
                    Austausch.GesamtAnzahl += 1
                End If
            Next
        Catch ex As Exception

        End Try

        'Ausführen
        Austausch.Sonstiges = "auflisten"
        Austausch.Anzahl = 0
        Try
            Ergebniss1.Source = "Get WSUS Content .NET"
            For iZaehler1 As Integer = (Ergebniss1.Entries.Count - 1) To 0 Step -1
                If Ergebniss1.Entries.Item(iZaehler1).Source = "Get WSUS Content .NET" Then
                    GefundendeEinträge += 1
                    ' Anzahl always equals the number of entries written so far. The progress
                    ' handler reads it, not the reported value.
                    Austausch.Anzahl = GefundendeEinträge
                    Threading.Thread.Sleep(2)
                    ' The value passed is the entry index, not a percentage, and the handler
                    ' ignores it. The 2 ms sleep per entry throttles updates: 500 matches add at
                    ' least about one second.
                    bgwEreignisprotokoll.ReportProgress(iZaehler1)

                    ' Line breaks in the message become spaces so each entry fits on one line. A
                    ' semicolon inside a message still splits it into extra fields when the file
                    ' is read back. TimeGenerated is formatted with the current culture.
                    EreignisprotokollDatei.WriteLine(Ergebniss1.Entries.Item(iZaehler1).TimeGenerated & ";" & Ergebniss1.Entries.Item(iZaehler1).Message.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "))
                End If
            Next
        Catch ex As Exception

        End Try
        ' Dispose already flushes and closes the writer, so the Close that follows changes
        ' nothing.
        EreignisprotokollDatei.Dispose()
        EreignisprotokollDatei.Close()
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. The two phase strings must match the values the worker assigns to
    ''' Austausch.Sonstiges exactly.
    ''' </summary>
    Private Sub bgw_EreignisprotokollAuflisten_Fortschritt(ByVal sender_Protokoll As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        If Austausch.Sonstiges = "zählen" Then
            Tool.ProgressbarAuswählen("marquee", 1, 0, 0)
            TaskbarAnzeige("wua", "marquee", 0, 0)
        End If

        If Austausch.Sonstiges = "auflisten" Then
            Try
                frmWillkommen2.pgrHauptContinous.Visible = True
                frmWillkommen2.pgrHauptMarquee.Visible = False
                'Balken Continous
                frmWillkommen2.pgrHauptContinous.Style = ProgressBarStyle.Continuous
                ' The range is chosen so the filled fraction equals Anzahl/GesamtAnzahl. With
                ' total 100 and count 30: Minimum 70, Maximum 170, Value 100, so 30 of 100 units
                ' are filled. Any failure is swallowed.
                frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
                frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

                TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Completion handler: detaches the worker, restores the UI state, then rebuilds the list view
    ''' from Protokoll.txt.
    ''' </summary>
    Private Sub bgw_EreignisprotokollAuflisten_Ende(ByVal sender_Protokoll As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgwEreignisprotokoll As System.ComponentModel.BackgroundWorker = CType(sender_Protokoll, System.ComponentModel.BackgroundWorker)

        RemoveHandler bgwEreignisprotokoll.DoWork, AddressOf bgw_EreignisprotokollAuflisten
        RemoveHandler bgwEreignisprotokoll.ProgressChanged, AddressOf bgw_EreignisprotokollAuflisten_Fortschritt
        RemoveHandler bgwEreignisprotokoll.RunWorkerCompleted, AddressOf bgw_EreignisprotokollAuflisten_Ende

        Tool.ProgressbarAuswählen("continuous", 0, 0, 0)
        ' Replaces the "being prepared" title set when the listing started with the fixed
        ' application title.
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        frmWillkommen2.Label219.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1038) 'Ereignisprotokoll
        frmWillkommen2.Label218.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1000) 'Aktionen

        '-------------------------------------------------------------------------------------------------------------------

        'listview löschen
        frmWillkommen2.lvEreignisprotokoll.Clear()


        ' Clear() also removed the columns, so both are added again on every listing. Their
        ' headers come from SpracheGuiArray entries 573 and 574.
        frmWillkommen2.lvEreignisprotokoll.Columns.Add(SpracheGuiArray(573), 125)    'Datum und Uhrzeit
        frmWillkommen2.lvEreignisprotokoll.Columns.Add(SpracheGuiArray(574), 600)    'Nachricht

        '-------------------------------------------------------------------------------------------------------------------
        'Auslesung der Datei
        Dim Zaehler As Integer

        ' Reads back the file the worker wrote, splitting on semicolons. A line that ReadFields
        ' cannot parse raises an exception and is skipped through Continue Do.
        Using EreignisprotokollDatei As New Global.Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Protokoll.txt")
            Dim AktuelleZeile As String()
            Zaehler = 0

            'Anweisungen: Mit den Setting Commands können wir die Struktur spezifizieren
            'in unserem Fall mit Delimiter V, da Trennung mittels Semikolon erfolgt.

            EreignisprotokollDatei.TextFieldType = FileIO.FieldType.Delimited
            EreignisprotokollDatei.SetDelimiters(";")
            Do While Not EreignisprotokollDatei.EndOfData
                Try
                    'hier ist der eigentliche Command, der Zeile für Zeile
                    'die Datei einliest. Diese Zeile kann dann als Array angesprochen werden
                    'Wir lesen also Feld für Feld aus.
                    AktuelleZeile = EreignisprotokollDatei.ReadFields()

                Catch ex As Exception
                    Continue Do
                End Try
                'Verarbeitung der einzelnen Zeile.
                Zaehler = Zaehler + 1

                Dim lvwitem As ListViewItem

                Try

                    ' Field 0, the timestamp, becomes the item text and field 1 the message
                    ' column. A message containing a semicolon shows only the text before it. A
                    ' line with a single field adds an item without a message, because the
                    ' SubItems failure is swallowed.
                    lvwitem = frmWillkommen2.lvEreignisprotokoll.Items.Add(AktuelleZeile(0))

                    lvwitem.SubItems.Add(AktuelleZeile(1))

                Catch ex As Exception

                End Try

            Loop

        End Using

        'Zur Übersicht springen
        frmWillkommen2.TabControl1.SelectTab(43)

    End Sub
#End Region

#Region "Installation aufräumen"
    '=======================================================================================================================
    'Installation aufräumen
    '=======================================================================================================================
    Public Sub InstallationAufräumen()
        ' Only DoWork and completion are attached, so this cleanup shows no progress and leaves
        ' the UI untouched.
        Dim bgwInstAufräumen As New System.ComponentModel.BackgroundWorker

        AddHandler bgwInstAufräumen.DoWork, AddressOf bgw_InstAufräumen
        AddHandler bgwInstAufräumen.RunWorkerCompleted, AddressOf bgw_InstAufräumen_Ende

        bgwInstAufräumen.RunWorkerAsync()
    End Sub
    Private Sub bgw_InstAufräumen(ByVal sender_InstAufräumen As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Deletes the Mount folder under the update directory recursively. Failures such as a
        ' missing folder are ignored.
        Dim TempMountDir As New System.IO.DirectoryInfo(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Mount"))    'Zutreffend kann downloadverseichnis sein

        Try
            TempMountDir.Delete(True)
        Catch
        End Try

        ' Only for a local installation. The registry value "Temp" holds a directory, "TempFile"
        ' holds a file, and "Keine Angabe" marks that nothing is recorded.
        If GWC.IsRemoteInstallation = False Then
            If Tool.RegLesen("Software\Solvaren\GWC.NET", "Temp") <> "Keine Angabe" Then
                Dim TempDir As New System.IO.DirectoryInfo(Tool.RegLesen("Software\Solvaren\GWC.NET", "Temp"))
                Try
                    ' The file is deleted before the directory. Both registry values are reset
                    ' whether the deletion succeeds or fails, so a failed cleanup is not attempted
                    ' again on later runs.
                    System.IO.File.Delete(Tool.RegLesen("Software\Solvaren\GWC.NET", "TempFile"))
                    TempDir.Delete(True)
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                Catch ex As Exception
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only detaches the worker's handlers, since the cleanup has nothing to show.
    ''' </summary>
    Private Sub bgw_InstAufräumen_Ende(ByVal sender_InstAufräumen As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgwInstAufräumen As System.ComponentModel.BackgroundWorker = CType(sender_InstAufräumen, System.ComponentModel.BackgroundWorker)

        RemoveHandler bgwInstAufräumen.DoWork, AddressOf bgw_InstAufräumen
        RemoveHandler bgwInstAufräumen.RunWorkerCompleted, AddressOf bgw_InstAufräumen_Ende
    End Sub
#End Region

#Region "Taskbar"
    '=======================================================================================================================
    'Taskbar
    '=======================================================================================================================
    Public Sub TaskbarAnzeige(ByVal Verfahren As String, ByVal Anzeigeart As String, ByVal Wert As Integer, ByVal Maximum As Integer)
        'geht erst ab Windows 7
        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 1) Then
            ' The taskbar manager is used late-bound through CObj. Modes are compared through
            ' LCase, so case does not matter. The three purposes "wua", "download" and "dvd"
            ' behave identically, and an unknown purpose or mode does nothing.
            With CObj(Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance)
                Dim Anzeiggeart As String = Anzeigeart 'marquee; continuous; ende
                Dim Zweck As String = Verfahren    'wua; download; dvd
                Dim WertAnzeige As Integer = Wert
                Dim Grenzwert As Integer = Maximum

                Try
                    If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 1) Then
                        If LCase(Zweck) = "wua" Then 'Verfahren
                            If LCase(Anzeiggeart) = "marquee" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Indeterminate)    'marquee
                            End If
                            If LCase(Anzeiggeart) = "fortschritt" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Normal)   'fortschritt
                                ' Sets the taskbar bar to Wert out of Maximum; the event-log
                                ' listing passes Anzahl and GesamtAnzahl.
                                .SetProgressValue(WertAnzeige, Grenzwert)
                            End If
                            ' "ende" is how every task is finished: it removes taskbar progress,
                            ' clears GWC.IsRunnningTask and re-enables both navigation buttons.
                            If LCase(Anzeiggeart) = "ende" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress)   'ende
                                'Aufräumungsmaßnahmen
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                            End If
                        End If

                        If LCase(Zweck) = "download" Then 'Verfahren
                            If LCase(Anzeiggeart) = "marquee" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Indeterminate)    'marquee
                            End If
                            If LCase(Anzeiggeart) = "fortschritt" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Normal)   'fortschritt
                                .SetProgressValue(WertAnzeige, Grenzwert)
                            End If
                            If LCase(Anzeiggeart) = "ende" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress)   'ende
                                'Aufräumungsmaßnahmen
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                            End If
                        End If

                        If LCase(Zweck) = "dvd" Then 'Verfahren
                            If LCase(Anzeiggeart) = "marquee" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Indeterminate)    'marquee
                            End If
                            If LCase(Anzeiggeart) = "fortschritt" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Normal)   'fortschritt
                                .SetProgressValue(WertAnzeige, Grenzwert)
                            End If
                            If LCase(Anzeiggeart) = "ende" Then
                                .SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress)   'ende
                                'Aufräumungsmaßnahmen
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                            End If
                        End If

                    End If
                Catch ex As Exception
                    ' When a taskbar call throws, the failure is written to the event log as two
                    ' entries, and "ende" still runs its cleanup so the buttons do not stay
                    ' disabled.
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1355))
                    Tool.EventLog(ex.Message.ToString)
                    If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 1) Then
                        If LCase(Zweck) = "wua" Then 'Verfahren
                            If LCase(Anzeiggeart) = "marquee" Then
                                'nicht verfügbar
                            End If
                            If LCase(Anzeiggeart) = "fortschritt" Then
                                'nicht verfügbar
                            End If
                            If LCase(Anzeiggeart) = "ende" Then
                                'nicht verfügbar
                                'Aufräumungsmaßnahmen
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                            End If
                        End If

                        If LCase(Zweck) = "download" Then 'Verfahren
                            If LCase(Anzeiggeart) = "marquee" Then
                                'nicht verfügbar
                            End If
                            If LCase(Anzeiggeart) = "fortschritt" Then
                                'nicht verfügbar
                            End If
                            If LCase(Anzeiggeart) = "ende" Then
                                'nicht verfügbar
                                'Aufräumungsmaßnahmen
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                            End If
                        End If

                        If LCase(Zweck) = "dvd" Then 'Verfahren
                            If LCase(Anzeiggeart) = "marquee" Then
                                'nicht verfügbar
                            End If
                            If LCase(Anzeiggeart) = "fortschritt" Then
                                'nicht verfügbar
                            End If
                            If LCase(Anzeiggeart) = "ende" Then
                                'nicht verfügbar
                                'Aufräumungsmaßnahmen
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                            End If
                        End If

                    End If
                End Try

            End With
        End If

        ' Below version 6.1 the taskbar is never touched, and this cleanup runs for every mode,
        ' not only "ende". A "marquee" call therefore also re-enables the buttons and clears the
        ' running flag on such systems.
        If New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 1) Then
            'Aufräumungsmaßnahmen
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True

        End If
    End Sub
#End Region

#Region "Computer ermitteln"
    '=======================================================================================================================
    'Computer ermitteln
    '=======================================================================================================================
    Public Sub Computer_ermitteln()
        ' No ProgressChanged handler is attached here, so progress reported by this worker updates
        ' nothing.
        Dim bgwComputerErmitteln As New System.ComponentModel.BackgroundWorker

        AddHandler bgwComputerErmitteln.DoWork, AddressOf bgw_ComputerErmitteln
        AddHandler bgwComputerErmitteln.RunWorkerCompleted, AddressOf bgw_ComputerErmitteln_Ende

        bgwComputerErmitteln.WorkerReportsProgress = True  ' Damit wir später den Fortschritt ausgeben können.
        bgwComputerErmitteln.WorkerSupportsCancellation = True  ' Nur wenn wir das Flag auf True setzen, können wir die Arbeit auch unterbrechen.

        ' The list is emptied before the search starts, so entries from a previous search are
        ' gone.
        frmWillkommen2.cmdComputer.Items.Clear()

        Tool.ProgressbarAuswählen("marquee", 1, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)  'Bitte warten ...

        bgwComputerErmitteln.RunWorkerAsync()
        ' The taskbar is switched to marquee after the worker has started. On systems below 6.1
        ' this same call already clears the running flag and re-enables the buttons.
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub
#End Region

End Class
End Namespace
