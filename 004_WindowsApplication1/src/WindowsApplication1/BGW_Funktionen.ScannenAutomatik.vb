' Runs an unattended chain of update scan, download and follow-up stage, and fills the
' update-information view. Each stage of the chain is a fresh BackgroundWorker whose completion
' handler starts the next one. Scannen_Automatik starts the scan. bgw_Automatik_Ende prepares the
' info file and starts the download worker. bgw_Download_Ende prepares the file again and starts
' the express stage, whose completion handler updates the display. Stages pass data only through
' shared objects such as Austausch, Austausch_Modulübergreifend, GWC and the Downloads, Links,
' Titel, Beschreibungen and Veröffentlicht arrays. Helper functions look a file name up in
' semicolon-separated lists, and UpdateInformationen reads the info file into two temp files while
' a progress bar tracks the rows.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Net
Imports Microsoft.VisualBasic.FileIO

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

    'Definieren von Klassen

    ''' <summary>
    ''' Autorenteil
    ''' </summary>
    Public Sub Scannen_Automatik(Computer As String, CopyFromCache As Boolean, Offline As Boolean)
        'In Eventlog eintragen
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 507))

        'Übergabe des GWC_Objektes
        Austausch.Computer = Computer
        ' Copies the target computer and the update server onto Austausch before the worker
        ' starts, so code on the worker thread reads them from there.
        Austausch.Updateserver = Updateserver

        'Setzen/Nicht setzen von Scanmodi
        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True

        'Ausführung des Hintergrundprozesses
        Dim WorkerScannen As New BackgroundWorker
        ' RunWorkerCompleted is raised after DoWork returns, also when it throws, so the chain
        ' moves on to bgw_Automatik_Ende even after a failed scan.
        AddHandler WorkerScannen.DoWork, AddressOf bgw_ScanSoftware
        AddHandler WorkerScannen.RunWorkerCompleted, AddressOf bgw_Automatik_Ende
        WorkerScannen.WorkerSupportsCancellation = True

        'Vorbereitung der Informationsanzeige
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        ' The caption text differs per stage: index 1069 here, 1070 for the download stage and
        ' 1071 for the express stage.
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1069)
        TaskbarAnzeige("wua", "marquee", 0, 0)

        'Start des Hintergrundprozesses
        WorkerScannen.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Reportteil
    ''' </summary>
    Private Sub bgw_Automatik_Ende(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)

        'Rückmeldung des Callbacks an den Sender
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Each stage uses a fresh BackgroundWorker, and its handlers are detached once it has
        ' finished.
        RemoveHandler worker.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_Automatik_Ende

        ' Runs on the completing thread before the download worker is created, so the download
        ' stage reads GWC.InfosTXT only after this call has returned.
        Dim WUA_Instanz As New WUA
        WUA_Instanz.AufbereitungInfoDatei()

        'Ausführung des Hintergrundprozesses
        Dim WorkerScannen As New BackgroundWorker
        ' bgw_Download_Updates runs next and bgw_Download_Ende follows it, continuing the chain.
        AddHandler WorkerScannen.DoWork, AddressOf bgw_Download_Updates
        AddHandler WorkerScannen.RunWorkerCompleted, AddressOf bgw_Download_Ende
        WorkerScannen.WorkerSupportsCancellation = True

        'Vorbereitung der Informationsanzeige
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1070)

        'Start des Hintergrundprozesses
        WorkerScannen.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Works in two parts. It walks GWC.InfosTXT and hands matching rows to
    ''' Tool.DownloadFormatieren. It then downloads the entries held in
    ''' Austausch_Modulübergreifend.Downloadeintrag into the update directory and stamps each file
    ''' with its publication date.
    ''' </summary>
    Private Sub bgw_Download_Updates(sender_Download As Object, e As DoWorkEventArgs)

        ' Reset here and set again after the arrays are trimmed, so an exception before that point
        ' leaves 0 instead of the previous count.
        AnzEinträge = 0

        'Variablen - Bandatenstand überprüfen auf Vollständigkeit & Konsitenz
        Dim UpdateverzeichnisMitBackSlash = GWC.UpdateverzeichnisMitBackShlash
        ' CsvZeilen is the denominator shown in each log line, and anzDownloadsNeu is the running
        ' numerator.
        Dim CsvZeilen As Integer
        Dim anzDownloadsNeu As Integer

        ' First pass only counts rows whose file is not yet in the update directory.
        Using csvreader As New TextFieldParser(GWC.InfosTXT)
            csvreader.TextFieldType = FieldType.Delimited
            csvreader.SetDelimiters(";")
            Do While Not csvreader.EndOfData

                Dim currentRow As String()
                currentRow = csvreader.ReadFields()

                'Fehlende Datei über Download nachladen
                If Not File.Exists(UpdateverzeichnisMitBackSlash + Path.GetFileName(currentRow(5))) Then
                    CsvZeilen += 1
                End If
            Loop
        End Using

        ' Second pass re-reads the file from the start. The three checks below are independent, so
        ' a row that meets more than one of them is passed to DownloadFormatieren once per met
        ' check. Each match raises anzDownloadsNeu, which can take the numerator above CsvZeilen.
        Using csvreader As New TextFieldParser(GWC.InfosTXT)

            csvreader.TextFieldType = FieldType.Delimited
            csvreader.SetDelimiters(";")
            Do While Not csvreader.EndOfData

                Dim currentRow As String()
                currentRow = csvreader.ReadFields()

                ' Column 13 is compared exactly, case included, with the localized text at index
                ' 547, so the data must carry that text in the active language.
                If currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                    anzDownloadsNeu += 1

                    ' The directory is passed without its trailing backslash: Left with Len minus
                    ' one turns "C:\Upd\" into "C:\Upd". The other arguments are columns 2, 3, 4,
                    ' 7, 13 and 12, in that order.
                    Tool.DownloadFormatieren(currentRow(5).ToString,
                                             Left(UpdateverzeichnisMitBackSlash, Len(UpdateverzeichnisMitBackSlash) - 1),
                                             currentRow(2), currentRow(3), currentRow(4), currentRow(7),
                                             currentRow(13), currentRow(12))

                    ' The log line is built as text 548, file name, text 549, "n / total" and text
                    ' 550. For the third of 10 missing files the middle reads "3 / 10".
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 548) + Path.GetFileName(currentRow(5).ToString) + SpracheGUI.GetText(SpracheDiesesSystem, 549) + CStr(anzDownloadsNeu) + " / " + CStr(CsvZeilen) + SpracheGUI.GetText(SpracheDiesesSystem, 550))
                End If

                ' Same test on column 12, with the same arguments as the branch above.
                If currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then

                    anzDownloadsNeu += 1

                    Tool.DownloadFormatieren(currentRow(5).ToString,
                                             Left(UpdateverzeichnisMitBackSlash, Len(UpdateverzeichnisMitBackSlash) - 1),
                                             currentRow(2), currentRow(3), currentRow(4), currentRow(7),
                                             currentRow(13), currentRow(12))

                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 548) + Path.GetFileName(currentRow(5).ToString) + SpracheGUI.GetText(SpracheDiesesSystem, 549) + CStr(anzDownloadsNeu) + " / " + CStr(CsvZeilen) + SpracheGUI.GetText(SpracheDiesesSystem, 550))
                End If

                ' Same test as the first pass, so every row counted in CsvZeilen is handled here.
                If Not File.Exists(UpdateverzeichnisMitBackSlash + Path.GetFileName(currentRow(5))) Then

                    anzDownloadsNeu += 1

                    Tool.DownloadFormatieren(currentRow(5).ToString,
                                             Left(UpdateverzeichnisMitBackSlash, Len(UpdateverzeichnisMitBackSlash) - 1),
                                             currentRow(2), currentRow(3), currentRow(4), currentRow(7),
                                             currentRow(13), currentRow(12))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 548) + Path.GetFileName(currentRow(5).ToString) + SpracheGUI.GetText(SpracheDiesesSystem, 549) + CStr(anzDownloadsNeu) + " / " + CStr(CsvZeilen) + SpracheGUI.GetText(SpracheDiesesSystem, 550))
                End If
            Loop
        End Using

        'Download der verfügbaren Dateien
        Dim ScanErgebnis As String()
        Dim Zeile As String()
        Dim i As Integer = 0
        Dim Gelesen As Integer = 0
        Dim j As Integer = 0
        Dim Zeilen As Integer


        ' Downloadeintrag holds one entry per carriage-return-separated line. If it is Nothing,
        ' ToString throws, Zeilen becomes 0 and the fill loop is skipped.
        Try
            'Inhalt ersstmal auftrennen mit dem Trennzeichen ""
            Zeile = Split(Austausch_Modulübergreifend.Downloadeintrag.ToString, vbCr)
            'Feststellen, wieviel Komponenten vorhanden sind
            Zeilen = Zeile.Length()
        Catch ex As Exception
            Zeilen = 0
        End Try

        ' An empty string still splits into one empty line. That line fails on index 2 below and
        ' so yields one placeholder entry.
        If Zeilen > 0 Then

            For j = 0 To Zeile.GetUpperBound(0)
                ' Fields are taken by position. For "u;x;l;t;b;d", Downloads gets u, Links l,
                ' Titel t, Beschreibungen b and Veröffentlicht d; field 1 is not read.
                ScanErgebnis = Split(Zeile(j).ToString, ";")

                ' A line with fewer than six fields throws at the first missing index. The catch
                ' then fills all five arrays with the localized text at index 0, so every line
                ' still takes one slot. The arrays must already have a slot at index i; they are
                ' cut to size below.
                Try
                    'Wenn die Komponenten in die entsprechende Datei exportiert werden konnten
                    'dann weiter machen, ansonsten Fehlermeldung ausgeben
                    Downloads(i) = ScanErgebnis(0)
                    Links(i) = ScanErgebnis(2)
                    Titel(i) = ScanErgebnis(3)
                    Beschreibungen(i) = ScanErgebnis(4)
                    Veröffentlicht(i) = ScanErgebnis(5)
                Catch sw As Exception
                    Downloads(i) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    Links(i) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    Titel(i) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    Beschreibungen(i) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    Veröffentlicht(i) = SpracheGUI.GetText(SpracheDiesesSystem, 0)

                End Try

                ' i is the array slot and Gelesen counts the processed lines. Both rise once per line.
                i = i + 1
                Gelesen = Gelesen + 1

            Next j

        End If

        Try
            'Keys um den Leerstand vorhandener Einträge anpassen
            Array.Resize(Downloads, i)
            Array.Resize(Links, i)
            Array.Resize(Titel, i)
            Array.Resize(Beschreibungen, i)
            Array.Resize(Veröffentlicht, i)
            Array.Resize(ID, i)
        Catch sw As Exception

        End Try

        ' GetUpperBound(0) + 1 is the array length: 3 slots give 2 + 1 = 3, and an array cut to 0
        ' slots has upper bound -1, giving 0.
        AnzEinträge = Downloads.GetUpperBound(0) + 1

        ' Gelesen rises together with i, so this is false only when no line was processed.
        If Gelesen <> 0 Then

            i = 0
            For i = 0 To Downloads.GetUpperBound(0)


                ' GetDirectoryName drops the trailing backslash, turning "C:\Upd\" into "C:\Upd".
                ' The "\" is added back when the target path is built.
                UpdateverzeichnisMitBackSlash = Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash)

                Try

                    'Diese Fehlermeldung wird angezeigt, wenn der Download nicht geklappt hat
                    If Verfahren = "WUA" Then
                        ' Files are fetched only when Verfahren is "WUA". The local file takes the
                        ' last segment of the download address as its name.
                        ClientWUA_Automatisch.DownloadFile(New Uri(Downloads(i)), UpdateverzeichnisMitBackSlash + "\" + Path.GetFileName(Downloads(i)))

                        Dim DateiUebernehmen As New FileInfo(UpdateverzeichnisMitBackSlash + "\" + Path.GetFileName(Downloads(i)))
                        ' Write, creation and access times are all set to the publication date.
                        ' CDate parses with the current culture, so a date text it cannot read
                        ' throws and lands in the catch.
                        DateiUebernehmen.LastWriteTime = CDate(Veröffentlicht(i))
                        DateiUebernehmen.CreationTime = CDate(Veröffentlicht(i))
                        DateiUebernehmen.LastAccessTime = CDate(Veröffentlicht(i))

                    End If

                Catch ex As Exception
                    ' The message box is shown from the worker thread and waits to be closed. The
                    ' loop pauses on each failed entry until then and then goes on with the next
                    ' one.
                    MsgBox(ex.Message.ToString, vbInformation + vbSystemModal, "Information")
                End Try

            Next i

        End If

    End Sub

    ''' <summary>
    ''' Third link of the chain: prepares the info file again after the downloads and starts the
    ''' express stage.
    ''' </summary>
    Private Sub bgw_Download_Ende(sender_Download As Object, e As RunWorkerCompletedEventArgs)

        'Rückmeldung des Callbacks an den Sender
        Dim worker As BackgroundWorker = CType(sender_Download, BackgroundWorker)
        RemoveHandler worker.DoWork, AddressOf bgw_Download_Updates
        RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_Download_Ende

        Dim WUA_Instanz As New WUA
        WUA_Instanz.AufbereitungInfoDatei()

        ' The taskbar is put into its finished state for the download stage before the next stage
        ' starts.
        TaskbarAnzeige("wua", "ende", 0, 0)

        'Ausführung des Hintergrundprozesses
        Dim WorkerScannen As New BackgroundWorker
        AddHandler WorkerScannen.DoWork, AddressOf bgw_Express_Modus
        AddHandler WorkerScannen.RunWorkerCompleted, AddressOf bgw_Express_Modus_Ende
        ' Of the three chain workers, only this one is set to report progress, matching the
        ' continuous bar sized by Austausch.GesamtAnzahl.
        WorkerScannen.WorkerReportsProgress = True
        WorkerScannen.WorkerSupportsCancellation = True

        'Vorbereitung der Informationsanzeige
        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1071)

        'Start des Hintergrundprozesses
        WorkerScannen.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Autorenteil
    ''' </summary>
    Private Sub bgw_Express_Modus(sender_Image As Object, e As DoWorkEventArgs)
    End Sub

    ''' <summary>
    ''' Reportteil
    ''' </summary>
    Private Sub bgw_Express_Modus_Ende(ByVal sender_Image As Object, ByVal e As RunWorkerCompletedEventArgs)

        'Rückmeldung des Callbacks an den Sender
        Dim worker As BackgroundWorker = CType(sender_Image, BackgroundWorker)
        AddHandler worker.DoWork, AddressOf bgw_Express_Modus
        AddHandler worker.RunWorkerCompleted, AddressOf bgw_Express_Modus_Ende


        'Vorbereitung der Informationsanzeige
        If GWC.AktionVorher <> "express_modus" Then
            Dim WUA_Instanz As New WUA
            WUA_Instanz.AufbereitungInfoDatei()

            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            TaskbarAnzeige("wua", "ende", 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the name without extension equals, ignoring case, the first column of a
    ''' row in Updates.csv in the update directory; "KB1.msu" matches a row "kb1.cab". Unreadable
    ''' rows are skipped. A missing Updates.csv makes the TextFieldParser constructor throw out of
    ''' this function.
    ''' </summary>
    Private Function ErfassteDateien(Datei As String) As Boolean
        'Pfad zu den Updates
        Dim Verzeichnis As String = GWC.UpdateverzeichnisMitBackShlash
        Dim UpdateCsv As String = "Updates.csv"
        Dim UpdateDatei As String = Datei

        ErfassteDateien = False

        Using csvreader As New TextFieldParser(Verzeichnis + UpdateCsv)
            csvreader.TextFieldType = FieldType.Delimited
            csvreader.SetDelimiters(";")

            While Not csvreader.EndOfData
                Try
                    Dim currentRow As String()
                    currentRow = csvreader.ReadFields()
                    If LCase(Path.GetFileNameWithoutExtension(UpdateDatei)) = LCase(Path.GetFileNameWithoutExtension(currentRow(0))) Then
                        ErfassteDateien = True
                        Exit While
                    End If

                Catch ex As Exception

                End Try

            End While
            csvreader.Close()
        End Using

    End Function

    ''' <summary>
    ''' Unlike ErfassteDateien, this compares the whole given text, extension included, with the
    ''' first column of GWC.ExcludeTXT, ignoring only case. "KB1.msu" does not match "KB1.cab". The
    ''' search stops at the first match.
    ''' </summary>
    Public Function NichtAnzuzeigendeDateien(Datei As String) As Boolean
        'Pfad zu den Updates
        Dim UpdateDatei As String = Datei

        NichtAnzuzeigendeDateien = False

        Using csvreader As New TextFieldParser(GWC.ExcludeTXT)
            csvreader.TextFieldType = FieldType.Delimited
            csvreader.SetDelimiters(";")

            While Not csvreader.EndOfData
                Try
                    Dim currentRow As String()
                    currentRow = csvreader.ReadFields()
                    If LCase(UpdateDatei) = LCase(currentRow(0)) Then
                        NichtAnzuzeigendeDateien = True
                        Exit While
                    End If

                Catch ex As Exception

                End Try

            End While
            csvreader.Close()
        End Using

    End Function

    ''' <summary>
    ''' Compares base names only: both sides drop their extension and get ".cab" appended. So
    ''' "KB1.msp" matches a column 5 value ending in "kb1.exe".
    ''' </summary>
    Private Function DateienOffice(Datei As String) As Boolean
        Dim UpdateDatei As String = Path.GetFileNameWithoutExtension(Datei) + ".cab"

        DateienOffice = False

        Using csvreader As New TextFieldParser(GWC.InfosTXT)
            csvreader.TextFieldType = FieldType.Delimited
            csvreader.SetDelimiters(";")

            While Not csvreader.EndOfData
                Try
                    Dim currentRow As String()
                    currentRow = csvreader.ReadFields()

                    If LCase(UpdateDatei) = LCase(Path.GetFileNameWithoutExtension(currentRow(5)) + ".cab") Then
                        DateienOffice = True
                        Exit While
                    End If

                Catch ex As Exception

                End Try

            End While
            csvreader.Close()
        End Using

    End Function

    ''' <summary>
    ''' Resets the update-information panel and localizes its labels. It then starts the reader that
    ''' fits GWC.Verfahren: a WSUS worker, or for "WUA" one that reads GWC.InfosTXT. Any other value
    ''' starts nothing.
    ''' </summary>
    Public Sub UpdateInformationen()
        'Laufende Aktion mitschreiben
        GWC.Aktion = "updateinformationen"

        'Alle Felder reinigen
        Dim PlatzInformation As String = ""
        ' Every detail field gets the same localized placeholder text.
        PlatzInformation = SpracheGUI.GetText(SpracheDiesesSystem, 1327)

        frmWillkommen2.lblTitelUpdateinformationen.Text = PlatzInformation
        frmWillkommen2.rtbBeschreibungUpdateinformationen.Text = PlatzInformation
        frmWillkommen2.lblSchweregrad.Text = PlatzInformation
        frmWillkommen2.lblVeröffentlichtUpdateinformationen.Text = PlatzInformation
        frmWillkommen2.lblInstalliert.Text = PlatzInformation
        frmWillkommen2.lblProdukt.Text = PlatzInformation
        frmWillkommen2.lblKlasse.Text = PlatzInformation

        'Labels für die Meldungen befüllen
        frmWillkommen2.Label109.Text = SpracheGuiArray(736)
        frmWillkommen2.Label110.Text = SpracheGuiArray(737)

        frmWillkommen2.GroupBox24.Text = SpracheGUI.GetText(SpracheDiesesSystem, 96)
        frmWillkommen2.Label107.Text = SpracheGuiArray(342)
        frmWillkommen2.LinkLabel6.Text = SpracheGuiArray(343)
        frmWillkommen2.Label90.Text = SpracheGuiArray(344)
        frmWillkommen2.Label266.Text = SpracheGuiArray(866) + ":"
        frmWillkommen2.LinkLabel3.Text = SpracheGuiArray(347)
        frmWillkommen2.Label88.Text = SpracheGuiArray(345)
        frmWillkommen2.GroupBox23.Text = SpracheGUI.GetText(SpracheDiesesSystem, 142)
        frmWillkommen2.Label102.Text = SpracheGuiArray(349)
        frmWillkommen2.Label96.Text = SpracheGuiArray(350)
        frmWillkommen2.Label93.Text = SpracheGuiArray(351)
        frmWillkommen2.Label104.Text = SpracheGuiArray(352)
        frmWillkommen2.Label97.Text = SpracheGuiArray(353)
        frmWillkommen2.Label92.Text = SpracheGuiArray(354)
        frmWillkommen2.Label91.Text = SpracheGuiArray(355)
        ' The captions of language, ID, file and the two links, as frmUpdateInfos' export names them.
        frmWillkommen2.Label99.Text = SpracheGUI.GetText(SpracheDiesesSystem, 499)
        frmWillkommen2.Label105.Text = SpracheGUI.GetText(SpracheDiesesSystem, 496)
        frmWillkommen2.Label106.Text = SpracheGUI.GetText(SpracheDiesesSystem, 495)
        frmWillkommen2.Label94.Text = SpracheGUI.GetText(SpracheDiesesSystem, 502)
        frmWillkommen2.Label95.Text = SpracheGUI.GetText(SpracheDiesesSystem, 501)

        ' The KB list is emptied so that entries from an earlier run do not remain.
        frmWillkommen2.cmbKB.Text = ""
        frmWillkommen2.cmbKB.Items.Clear()

        If GWC.Verfahren = "WSUS" Then
            Dim WorkerUpdateinformationen As New BackgroundWorker
            AddHandler WorkerUpdateinformationen.DoWork, AddressOf bgw_Updateinfos_WSUS
            AddHandler WorkerUpdateinformationen.ProgressChanged, AddressOf bgw_UpdateInfos_WSUS_Fortschritt
            AddHandler WorkerUpdateinformationen.RunWorkerCompleted, AddressOf bgw_WSUS_Ende
            WorkerUpdateinformationen.WorkerReportsProgress = True
            WorkerUpdateinformationen.WorkerSupportsCancellation = True

            Tool.ProgressbarAuswählen("continuous", True, 0, 0)
            ' The taskbar shows whatever Anzahl and GesamtAnzahl hold at this point, since this
            ' branch resets neither.
            TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.GesamtAnzahl)
            frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)

            'Start des Hintergrundprozesses
            WorkerUpdateinformationen.RunWorkerAsync()
        End If

        If GWC.Verfahren = "WUA" Then
            Austausch.GesamtAnzahl = 0
            Dim WorkerWUAEinlesen As New BackgroundWorker
            AddHandler WorkerWUAEinlesen.DoWork, AddressOf bgw_UpdateInfos_Einlesen
            AddHandler WorkerWUAEinlesen.ProgressChanged, AddressOf bgw_UpdateInfos_Einlesen_Fortschritt
            AddHandler WorkerWUAEinlesen.RunWorkerCompleted, AddressOf bgw_UpdateInfos_Einlesen_Ende
            WorkerWUAEinlesen.WorkerReportsProgress = True
            WorkerWUAEinlesen.WorkerSupportsCancellation = True

            ' Rows are counted on the UI thread before the worker starts, so the bar's maximum is
            ' known; each record of GWC.InfosTXT adds one.
            Austausch_Modulübergreifend.GesamtAnzahl = 0
            Try
                Using csvreader As New TextFieldParser(GWC.InfosTXT)
                    csvreader.TextFieldType = FieldType.Delimited
                    csvreader.SetDelimiters(";")
                    While Not csvreader.EndOfData
                        Dim currentRow As String()
                        currentRow = csvreader.ReadFields()
                        Austausch_Modulübergreifend.GesamtAnzahl += 1
                    End While
                End Using
            Catch ex As Exception
                ' If the info file cannot be read, for example because it does not exist, the bar
                ' switches to marquee. The update table for this computer is then rebuilt, in
                ' hybrid or normal form depending on GWC.HybridModus, and the reader worker is
                ' never started.
                Tool.ProgressbarAuswählen("marquee", True, 0, 0)

                'Updatetabelle auffrischen
                Dim BGW As New BGW_Funktionen
                If GWC.HybridModus Then
                    BGW.UpdateInfos_AuffrischenHybrid(My.Computer.Name.ToString, False, False)
                Else
                    BGW.UpdateInfos_Auffrischen(My.Computer.Name.ToString, False, False)
                End If
                Exit Sub
            End Try

            ' The bar runs from 0 to the counted rows; the progress handler below redefines its
            ' range on each report.
            Tool.ProgressbarAuswählen("continuous", True, Austausch_Modulübergreifend.GesamtAnzahl, 0)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1095)
            'Start des Hintergrundprozesses
            WorkerWUAEinlesen.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Autorenteil
    ''' </summary>
    Private Sub bgw_UpdateInfos_Einlesen(sender_UpdateInfos_einlesen As Object, e As DoWorkEventArgs)

        'Autor
        Dim worker As BackgroundWorker = CType(sender_UpdateInfos_einlesen, BackgroundWorker)

        'Prüfung if GWC-Schlüsseldatei vorhanden
        If File.Exists(Environment.GetEnvironmentVariable("temp").ToString + "\Updateinfos_Schlüssel.txt") = True Then File.Delete(Environment.GetEnvironmentVariable("temp").ToString + "\Updateinfos_Schlüssel.txt")
        ' Both temp files are deleted first because the writers below open them in append mode;
        ' without this, each run would add to the old content. If the temp variable is unset,
        ' GetEnvironmentVariable returns Nothing and ToString throws before the Try.
        If File.Exists(Environment.GetEnvironmentVariable("temp").ToString + "\Updateinfos_KBs.txt") = True Then File.Delete(Environment.GetEnvironmentVariable("temp").ToString + "\Updateinfos_KBs.txt")

        'Arbeitszähler
        Austausch_Modulübergreifend.Anzahl = 0

        ' Everything below is in one Try with an empty catch. Any read or write failure ends the
        ' worker quietly, and the completion handler still runs.
        Try

            'Text einlesen und Schleife
            Dim UpdateKey As New Text.StringBuilder("", 0, 0, 0)
            ' KeysFile receives one line per row: column 1, "_", then column 0. A row "A;KB5"
            ' gives "KB5_A".
            Dim KeysFile As New IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString + "\Updateinfos_Schlüssel.txt", True, System.Text.Encoding.UTF8)
            Dim UpdatesFile As New IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString + "\Updateinfos_KBs.txt", True, System.Text.Encoding.UTF8)

            Dim Updates As String()
            Using csvreader As New TextFieldParser(GWC.InfosTXT)
                csvreader.TextFieldType = FieldType.Delimited
                csvreader.SetDelimiters(";")

                While Not csvreader.EndOfData
                    Dim currentRow As String()
                    currentRow = csvreader.ReadFields()

                    ' UpdateKey collects column 1 of every row joined by ";". No separator follows
                    ' the last row because EndOfData is checked after each read.
                    UpdateKey.Append(currentRow(1))
                    If csvreader.EndOfData = False Then
                        UpdateKey.Append(";")
                    End If
                    Austausch_Modulübergreifend.Anzahl += 1
                    ' Each row pauses 20 ms, so 500 rows add about 10 seconds. ReportProgress
                    ' needs WorkerReportsProgress, which UpdateInformationen sets, and it raises
                    ' the progress handler on the UI thread.
                    Thread.Sleep(20)
                    worker.ReportProgress(Austausch_Modulübergreifend.Anzahl)

                    KeysFile.WriteLine(currentRow(1) + "_" + currentRow(0))

                End While

                If Right(UpdateKey.ToString, 1) = ";" Then
                    Left(UpdateKey.ToString, Len(UpdateKey.ToString) - 1)
                End If

                'Erst separieren der Daten
                Updates = Split(UpdateKey.ToString, ";")

                ' Writes the keys in reverse order and skips empty ones: "KB1;;KB2" gives the
                ' lines KB2 then KB1.
                For i = Updates.GetUpperBound(0) To 0 Step -1
                    If Updates(i).ToString = "" Then
                    Else
                        UpdatesFile.WriteLine(Updates(i).ToString)
                    End If
                Next

                UpdateKey = Nothing
                Updates = Nothing

            End Using
            KeysFile.Dispose()
            KeysFile.Close()
            UpdatesFile.Dispose()
            UpdatesFile.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the shared counters rather than e.ProgressPercentage. The range is set so that the
    ''' fill equals Anzahl / GesamtAnzahl while Value stays at GesamtAnzahl. With 100 rows and 25
    ''' read, Maximum is 175, Minimum 75 and Value 100, giving (100 - 75) / (175 - 75) = 25 %. At
    ''' 100 read the range is 0 to 100 and the bar is full.
    ''' </summary>
    Private Sub bgw_UpdateInfos_Einlesen_Fortschritt(sender_UpdateInfos_einlesen As Object, e As ProgressChangedEventArgs)

        ' Maximum is set before Minimum so that the new minimum never lies above the current
        ' maximum.
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch_Modulübergreifend.GesamtAnzahl + (Austausch_Modulübergreifend.GesamtAnzahl - Austausch_Modulübergreifend.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch_Modulübergreifend.GesamtAnzahl - Austausch_Modulübergreifend.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch_Modulübergreifend.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.GesamtAnzahl)

    End Sub

End Class
End Namespace
