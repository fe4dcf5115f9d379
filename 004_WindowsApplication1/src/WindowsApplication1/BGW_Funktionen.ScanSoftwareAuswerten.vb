' Finishes an update scan and runs two background jobs: refreshing a tool suite from a downloaded
' ZIP, and trimming the update CSV down to chosen categories. The scan completion handler reads
' the KB exclusion file and the semicolon-separated info file, fills the form's list boxes, then
' sets up the next wizard page according to GWC.Aktion. Both jobs follow the same pattern: a
' public starter wires the DoWork, ProgressChanged and RunWorkerCompleted handlers to a new
' BackgroundWorker and starts it. The worker publishes its counters through the shared Austausch
' fields, and the progress handler reads those fields on the UI thread instead of the reported
' percentage.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Threading

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

#Region "Scanen"
    ''' <summary>
    ''' Runs when the scan worker completes. WUA.AufbereitungInfoDatei and Tool.InstallierteProdukte
    ''' are called before GWC.InfosTXT is parsed, so the info file is read only after both have run.
    ''' </summary>
    Private Sub bgw_ScanSoftware_Ende(sender_scan As Object, e As RunWorkerCompletedEventArgs)
        Dim WUA As New WUA
        WUA.AufbereitungInfoDatei()
        Tool.InstallierteProdukte()
        Dim SammelVon As String
        Dim UpdateVorhanden As Boolean
        Dim AnzuzeigendeDatei As Boolean

        'Hintergrundarbeiter löschen
        Dim bgw As BackgroundWorker = CType(sender_scan, BackgroundWorker)
        ' Detaching both handlers means that if this worker object is started again, neither the
        ' scan nor this completion step is attached to it a second time.
        RemoveHandler bgw.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_ScanSoftware_Ende
        TaskbarAnzeige("wua", "ende", 0, 0)
        AnzEinträge = 0

        'Pfad für die Suche der bereits vorhandenen Dateien
        SammelVon = GWC.UpdateverzeichnisMitBackShlash & "\"

        'listbox füllen mit gesperrten Updates KBs
        Using CsvAusschluss As New FileIO.TextFieldParser(GWC.ExcludeKBTXT)
            With CsvAusschluss
                Dim AusschlusskB() As String
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not .EndOfData
                    AusschlusskB = .ReadFields()
                    frmWillkommen2.lbAusschluss.Items.Add(AusschlusskB(0))
                End While
            End With
        End Using

        ' Columns used from each info row: 1 is compared with the excluded KBs, 3 is the title, 5
        ' is a path whose file name is used, 7 is a date, 12 and 13 are compared with text 547,
        ' and 16 is compared with texts 759 and 760. Every row needs at least 14 fields, and 17
        ' where field 16 is read, or indexing throws.
        Using CsvInfos As New FileIO.TextFieldParser(GWC.InfosTXT)
            Dim InfosArray() As String
            CsvInfos.TextFieldType = FileIO.FieldType.Delimited
            CsvInfos.SetDelimiters(";")
            While Not CsvInfos.EndOfData
                InfosArray = CsvInfos.ReadFields()

                ' If either field 12 or field 13 matches localized text 547, the row is decided
                ' here. DefUpdateNeuHerunterladen gets the file name and field 7 parsed by CDate,
                ' which uses the current culture and throws on an unparseable date.
                If InfosArray(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or InfosArray(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                    UpdateVorhanden = WUA.DefUpdateNeuHerunterladen(IO.Path.GetFileName(InfosArray(5)), CDate(InfosArray(7)))
                    ' When the call returns True and the file isn't yet in the update directory,
                    ' both the file name and the title are listed. Either result then moves to the
                    ' next row, so these rows never reach the exclusion, hide or unhide logic.
                    If UpdateVorhanden = True Then
                        If Not File.Exists(SammelVon & IO.Path.GetFileName(InfosArray(5))) Then
                            frmWillkommen2.lbGefunden.Items.Add(IO.Path.GetFileName(InfosArray(5)))
                            frmWillkommen2.lbUpdatesGefundenTitel.Items.Add(InfosArray(3))
                        End If
                        Continue While
                    ElseIf UpdateVorhanden = False Then
                        Continue While
                    End If
                End If

                ' The branch above always continues, so any row that reaches this point has
                ' neither field 12 nor field 13 equal to text 547, and this test passes for every
                ' remaining row.
                If InfosArray(12) <> SpracheGUI.GetText(SpracheDiesesSystem, 547) Or InfosArray(13) <> SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                    If GWC.Aktion = "updates_ausschließen" Then
                        Dim z As Integer
                        Dim UpdateGesperrt As Boolean = False
                        ' Every exclusion entry equal to field 1 marks the row as blocked. If
                        ' NichtAnzuzeigendeDateien returns False, the file name is appended to
                        ' ExcludeTXT once per matching entry. For example, "KB1" listed twice
                        ' writes the name twice, and the title is left out.
                        For z = 0 To frmWillkommen2.lbAusschluss.Items.Count - 1
                            If frmWillkommen2.lbAusschluss.Items(z).ToString = InfosArray(1) Then
                                UpdateGesperrt = True
                                AnzuzeigendeDatei = NichtAnzuzeigendeDateien(IO.Path.GetFileName(InfosArray(5)))
                                If AnzuzeigendeDatei = False Then
                                    'exclude.txt hier erstellen.
                                    Using w = IO.File.AppendText(GWC.ExcludeTXT)
                                        w.WriteLine(IO.Path.GetFileName(InfosArray(5)))
                                        w.Close()
                                    End Using
                                End If
                            End If
                        Next
                        If UpdateGesperrt = False Then frmWillkommen2.lbUpdatesGefundenTitel.Items.Add(InfosArray(3))
                    End If

                    If GWC.Aktion = "updates_ausblenden" Then
                        ' The hide flow lists titles whose field 16 equals text 760. The unhide
                        ' flow below uses text 759 for the opposite state.
                        If InfosArray(16) = SpracheGUI.GetText(SpracheDiesesSystem, 760) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(InfosArray(3))
                        End If
                    End If

                    If GWC.Aktion = "updates_einblenden" Then
                        If InfosArray(16) = SpracheGUI.GetText(SpracheDiesesSystem, 759) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(InfosArray(3))
                        End If
                    End If

                    ' This check runs whatever the value of Aktion. A file missing from the update
                    ' directory is listed unless NichtAnzuzeigendeDateien returns True for it, and
                    ' admin mode overrides that filter so every missing file is shown.
                    If Not File.Exists(SammelVon & IO.Path.GetFileName(InfosArray(5))) Then
                        Dim AnzuzeigendeDatei2 As Boolean
                        AnzuzeigendeDatei2 = NichtAnzuzeigendeDateien(IO.Path.GetFileName(InfosArray(5)))
                        If GWC.Admin = True Then AnzuzeigendeDatei2 = False
                        If AnzuzeigendeDatei2 = False Then
                            frmWillkommen2.lbGefunden.Items.Add(IO.Path.GetFileName(InfosArray(5)))
                        End If
                    End If
                End If
            End While
        End Using

        'Infos für GUI anzeigen
        If GWC.Aktion = "updates_ausschließen" Then
            ' The page chosen here depends on GWC.Aktion as it was while the rows above were
            ' filtered. Exclusion mode relabels the controls from the language array and opens tab
            ' 37.
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            Tool.SperreStartmenüAufheben()
            TaskbarAnzeige("wua", "ende", 0, 0)
            frmWillkommen2.Label200.Text = SpracheGuiArray(663)
            frmWillkommen2.Label201.Text = SpracheGuiArray(664)
            frmWillkommen2.GroupBox46.Text = SpracheGuiArray(665)
            frmWillkommen2.lblGefundeneUpdatesfürAusschluss.Text = SpracheGuiArray(666)
            frmWillkommen2.lblKBAusschluss.Text = SpracheGuiArray(667)
            frmWillkommen2.Label4.Text = SpracheGuiArray(668)
            frmWillkommen2.TabControl1.SelectTab(37)

        ElseIf GWC.Aktion = "updates_ausblenden" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            TaskbarAnzeige("wua", "ende", 0, 0)
            ' Aktion moves on to its collecting state, so a later run of this handler no longer
            ' takes this branch.
            GWC.Aktion = "updates_ausblenden_sammeln"
            frmWillkommen2.TreeView1.Enabled = True
            frmWillkommen2.Label139.Text = SpracheGuiArray(171)
            frmWillkommen2.TabControl1.SelectTab(39)

        ElseIf GWC.Aktion = "updates_einblenden" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            TaskbarAnzeige("wua", "ende", 0, 0)
            GWC.Aktion = "updates_einblenden_sammeln"
            Tool.SperreStartmenüAufheben()
            frmWillkommen2.Label139.Text = SpracheGuiArray(171)
            frmWillkommen2.TabControl1.SelectTab(39)

        ElseIf GWC.HideAndUnhideUpdates = True Then
            ' The flag is cleared straight away, so this branch runs only once per request. If
            ' both HideUpdates and UnhideUpdates are True, both blocks run, and the list ends up
            ' holding only the titles for text 759.
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            GWC.HideAndUnhideUpdates = False
            TaskbarAnzeige("wua", "ende", 0, 0)
            If GWC.HideUpdates = True Then
                frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Clear()
                ' The info file is read a second time after the list is cleared, so the list shows
                ' only rows whose field 16 currently matches text 760.
                Using CsvInfos As New FileIO.TextFieldParser(GWC.InfosTXT)
                    Dim InfosArray() As String
                    CsvInfos.TextFieldType = FileIO.FieldType.Delimited
                    CsvInfos.SetDelimiters(";")

                    While Not CsvInfos.EndOfData
                        InfosArray = CsvInfos.ReadFields()
                        If InfosArray(16) = SpracheGUI.GetText(SpracheDiesesSystem, 760) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(InfosArray(3))
                        End If
                    End While
                End Using

                Tool.SperreStartmenüAufheben()
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1025) _
               , MsgBoxStyle.Information, "Information")
            End If

            If GWC.UnhideUpdates = True Then
                frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Clear()
                Using CsvInfos As New FileIO.TextFieldParser(GWC.InfosTXT)
                    Dim InfosArray() As String
                    CsvInfos.TextFieldType = FileIO.FieldType.Delimited
                    CsvInfos.SetDelimiters(";")
                    While Not CsvInfos.EndOfData
                        InfosArray = CsvInfos.ReadFields()
                        If InfosArray(16) = SpracheGUI.GetText(SpracheDiesesSystem, 759) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(InfosArray(3))
                        End If
                    End While
                End Using
                Tool.SperreStartmenüAufheben()
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1029), MsgBoxStyle.Information, "Information")
            End If

        Else
            ' Default path for a normal download. Label13 gets the count of found files appended,
            ' for example text 92 followed by " (5)". The wizard then opens tab 1 and Aktion is
            ' set to "download_wua".
            frmWillkommen2.Text = SpracheGuiArray(91)
            frmWillkommen2.GroupBox1.Text = SpracheGuiArray(94)
            frmWillkommen2.lblUrsprünglich.Text = SpracheGuiArray(96)
            frmWillkommen2.lblErstellt.Text = SpracheGuiArray(97)
            frmWillkommen2.Label11.Text = SpracheGuiArray(352)
            frmWillkommen2.Label3.Text = SpracheGuiArray(99)
            frmWillkommen2.Label5.Text = SpracheGuiArray(100)
            frmWillkommen2.Label81.Text = SpracheGuiArray(102)
            frmWillkommen2.Label9.Text = SpracheGuiArray(104)
            frmWillkommen2.Label10.Text = SpracheGuiArray(105)
            frmWillkommen2.Label13.Text = SpracheGuiArray(92) & " (" & CStr(frmWillkommen2.lbGefunden.Items.Count) & ")"
            frmWillkommen2.Label12.Text = SpracheGuiArray(93)
            frmWillkommen2.txtSuchKopieren.Text = SpracheGuiArray(245)
            frmWillkommen2.txtSuchGefunden.Text = SpracheGuiArray(245)
            frmWillkommen2.lblZiel.Text = GWC.UpdateverzeichnisOhneBackshlash
            frmWillkommen2.lblComputer.Text = Austausch.Computer
            frmWillkommen2.TabControl1.SelectTab(1)
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"

            GWC.Aktion = "download_wua"
            frmWillkommen2.TreeView1.Enabled = True
        End If
    End Sub
#End Region

#Region "Sysinternals aktualisieren"
    ''' <summary>
    ''' Shows a marquee progress bar and a localized window title, then starts the worker. The
    ''' taskbar display is switched to marquee after the worker has started.
    ''' </summary>
    Public Sub SysinternalsSuiteAktualisieren()
        'Hintergrundarbeiter einrichten
        Dim bw = New BackgroundWorker() With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        AddHandler bw.DoWork, New DoWorkEventHandler(AddressOf bgw_SysinternalsSuiteAktualisieren)
        AddHandler bw.ProgressChanged, New ProgressChangedEventHandler(AddressOf bgw_SysinternalsSuiteAktualisieren_Fortschritt)
        AddHandler bw.RunWorkerCompleted, New RunWorkerCompletedEventHandler(AddressOf bgw_SysinternalsSuiteAktualisieren_Ende)
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1100)
        bw.RunWorkerAsync()
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub

    Private Sub bgw_SysinternalsSuiteAktualisieren(sender_sysinternals As Object, e As DoWorkEventArgs)
        Dim worker As BackgroundWorker = CType(sender_sysinternals, BackgroundWorker)
        ' The files go into a newly named folder under %TEMP%, so downloads and extractions from
        ' separate runs don't collide.
        Dim TempVerzeichnis As String = Environment.GetEnvironmentVariable("temp").ToString & "\" & IO.Path.GetRandomFileName 'Temp-Verzeichnis
        Austausch.Sonstiges = "download"

        'Temp Verzeichnis erstellen (z.B. C:\Users\...\AppData\Local\Temp\xsczyrmj.os3)
        'IO.Path.GetRandomFileName erstellt automatisch einen zufälligen Namen (8 Zeichen).
        Dim DIR_INFO As New DirectoryInfo(TempVerzeichnis)
        If Not DIR_INFO.Exists Then
            DIR_INFO.Create()
        End If
        'Sysinternals Suite downloaden
        Try
            ' If the download fails, the message box is shown from the worker thread, the error is
            ' logged, and DoWork returns. RunWorkerCompleted still fires, so the UI is reset
            ' anyway.
            ClientWUA.DownloadFile(New Uri("https://download.sysinternals.com/files/SysinternalsSuite.zip"), IO.Path.Combine(DIR_INFO.ToString, "SysinternalsSuite.zip"))
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.EventLog(ex.Message.ToString)
            Exit Sub
        End Try

        'entpackt die ZIP Datei in Temp-Verzeichnis
        ZipFile.ExtractToDirectory(System.IO.Path.Combine(DIR_INFO.ToString, "SysinternalsSuite.zip"), DIR_INFO.ToString)

        'Dateien in Temp-Verzeichnis werden gezählt.
        Austausch.Anzahl = 0
        ' Counters start at zero before the copy phase. The progress handler derives the bar from
        ' these values.
        Austausch.GesamtAnzahl = 0
        ' Both queries list only the top level of the temp folder. That includes the downloaded
        ' ZIP itself, so it is counted and copied too, while any subfolders from the archive are
        ' not copied. ListOfFiles is lazy and is enumerated again in the loop.
        Dim ListOfFiles = (From file In New DirectoryInfo(DIR_INFO.ToString).EnumerateFiles("*.*", SearchOption.TopDirectoryOnly) Select file)
        Austausch.GesamtAnzahl = (From d In New DirectoryInfo(DIR_INFO.ToString).EnumerateFiles("*.*", SearchOption.TopDirectoryOnly) Select d).Count
        Austausch.Sonstiges = "kopieren"
        ' This first report has Anzahl still at 0 and Sonstiges set to "kopieren". The progress
        ' handler therefore switches the bar to continuous mode before any file is copied.
        worker.ReportProgress(1)

        'Dateien an den gewünschten Ort kopieren.
        For Each item In ListOfFiles
            Austausch.Anzahl += 1
            ' Copies each file into the application's own directory and overwrites existing files.
            ' The 50 ms pause per file means 150 files take at least 7.5 seconds.
            System.IO.File.Copy(item.FullName.ToString, System.IO.Path.Combine(My.Application.Info.DirectoryPath, item.Name.ToString), True)
            System.Threading.Thread.Sleep(50)
            worker.ReportProgress(Austausch.Anzahl)
        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and ignores e.ProgressPercentage. It reads Austausch.Anzahl and
    ''' Austausch.GesamtAnzahl as set by the worker.
    ''' </summary>
    Private Sub bgw_SysinternalsSuiteAktualisieren_Fortschritt(ByVal sender_sysinternals As Object, ByVal e As ProgressChangedEventArgs)
        If Austausch.Sonstiges = "kopieren" Then
            frmWillkommen2.pgrHauptContinous.Style = ProgressBarStyle.Continuous
            frmWillkommen2.pgrHauptContinous.Minimum = 0
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl
        End If
        'pgrHauptContinous(Zeigt kopierte Dateien)
        'Zeigt den aktuellen Stand der zu kopierenden Datei.
        frmWillkommen2.pgrHauptContinous.Maximum = (Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl))
        ' With the Maximum set just before, the fill fraction equals Anzahl/GesamtAnzahl. For
        ' GesamtAnzahl 10 and Anzahl 3, Minimum is 7, Maximum is 17 and Value is 10, so the bar
        ' shows (10-7)/(17-7) = 30%. Anzahl 0 gives 0% and Anzahl 10 gives 100%.
        frmWillkommen2.pgrHauptContinous.Minimum = (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        TaskbarAnzeige("wua", "marquee", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Detaches all three handlers and zeroes the shared counters, so the next job that uses
    ''' Austausch starts from a clean count.
    ''' </summary>
    Private Sub bgw_SysinternalsSuiteAktualisieren_Ende(sender_sysinternals As Object, e As RunWorkerCompletedEventArgs)

        'Hintergrundarbeiter löschen
        Dim bgw As BackgroundWorker = CType(sender_sysinternals, BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf bgw_SysinternalsSuiteAktualisieren
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_SysinternalsSuiteAktualisieren_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_SysinternalsSuiteAktualisieren_Ende
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Austausch.GesamtAnzahl = 0
        Austausch.Anzahl = 0
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

#End Region

#Region "Trimmen (Updatedatei verkleinern)"
    ''' <summary>
    ''' The CSV is read here only to count its lines, which sets the progress maximum. AuswahlKürzel
    ''' is passed to the worker through Austausch.Sonstiges.
    ''' </summary>
    Public Sub UpdatedateiVerkleinern(ByVal AuswahlKürzel As String)
        Dim reader As StreamReader = New StreamReader(GWC.UpdatesCSV)
        Dim lines As List(Of String) = New List(Of String)()
        Austausch.Sonstiges = ""
        Austausch.Sonstiges = AuswahlKürzel
        Austausch.GesamtAnzahl = 0

        'Zählt die Gesamtzahl
        Do While reader.EndOfStream = False
            lines.Add(reader.ReadLine())
            Austausch.GesamtAnzahl += 1
        Loop
        reader.Close()
        reader.Dispose()

        'Hintergrundarbeiter einrichten
        Dim bw = New BackgroundWorker() With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        AddHandler bw.DoWork, New DoWorkEventHandler(AddressOf bgw_UpdatedateiVerkleinern)
        AddHandler bw.ProgressChanged, New ProgressChangedEventHandler(AddressOf bgw_UpdatedateiVerkleinern_Fortschritt)
        AddHandler bw.RunWorkerCompleted, New RunWorkerCompletedEventHandler(AddressOf bgw_UpdatedateiVerkleinern_Ende)
        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 413)
        ' The navigation buttons are disabled while the worker rewrites the file, so the wizard
        ' can't move on in the middle of the run.
        frmWillkommen2.btnWeiter.Enabled = False
        frmWillkommen2.btnZurück.Enabled = False
        frmWillkommen2.btnEnde.Enabled = False
        bw.RunWorkerAsync()
    End Sub

    Private Sub bgw_UpdatedateiVerkleinern(sender_updatedatei As Object, e As DoWorkEventArgs)
        Dim worker As BackgroundWorker = CType(sender_updatedatei, BackgroundWorker)
        Dim LinesUpdates As List(Of String) = New List(Of String)()
        ' The input is decoded with the system's default code page, but the output is written as
        ' UTF-8. Special characters are therefore re-encoded in Updates_neu.csv.
        Dim R As StreamReader = New StreamReader((GWC.UpdatesCSV), System.Text.Encoding.Default) 'Mit 'System.Text.utf8.getstring' findet die Suche kein 'ü'
        Dim w As StreamWriter = New StreamWriter((Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Updates_neu.csv")), False, System.Text.Encoding.UTF8)
        ' The selection is split on semicolons, so "A;B" gives {"A","B"}. A row is kept when its
        ' field 2 equals any of these entries.
        Dim Kürzel As String() = Split(Austausch.Sonstiges, ";")
        Dim i As Integer

        'Kopiert 'Updates.csv' in 'Updates_neu.csv' und überspringt Zeilen ohne zutreffende KB-Nummer
        Try
            Austausch.Anzahl = 0
            Do While R.EndOfStream = False
                LinesUpdates.Add(R.ReadLine())
            Loop
            R.Close()
            R.Dispose()

            For Each Zeile As String In LinesUpdates
                Austausch.Anzahl += 1
                Dim Teile As String() = Split(Zeile, ";")
                ' Rows with an empty first field are skipped but still counted for progress. A row
                ' with fewer than three fields throws, and the Catch then closes the writer,
                ' leaving Updates_neu.csv only partly written.
                If Teile(0) = "" Then Continue For

                For i = 0 To Kürzel.GetUpperBound(0)
                    ' A matching row is written if the file named in field 0 exists in the update
                    ' directory, or, during setup, whether it exists or not. Duplicate selection
                    ' entries write the row once per match: with "X;X" and field 2 equal to "X",
                    ' the row is written twice.
                    If Teile(2) = Kürzel(i) Then
                        If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Teile(0))) Then
                            w.WriteLine(Zeile)
                            Debug.WriteLine(Zeile)
                        ElseIf GWC.IsSetupPhase = True Then
                            w.WriteLine(Zeile)
                        End If
                    End If
                Next
                ' Reports the row counter after every row and then pauses for 12 ms, so a
                ' 1000-line file takes at least 12 seconds.
                worker.ReportProgress(Austausch.Anzahl)
                Thread.Sleep(12)
            Next
            w.Flush()
            w.Dispose()
            w.Close()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.EventLog(ex.Message.ToString)
            w.Flush()
            w.Dispose()
            w.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same Minimum/Maximum/Value arrangement as the suite progress handler, so the bar
    ''' shows Anzahl/GesamtAnzahl. The taskbar gets the raw counts in "fortschritt" mode.
    ''' </summary>
    Private Sub bgw_UpdatedateiVerkleinern_Fortschritt(ByVal sender_updatedatei As Object, ByVal e As ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = (Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl))
        frmWillkommen2.pgrHauptContinous.Minimum = (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

#End Region

End Class
End Namespace
