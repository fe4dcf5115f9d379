' These BackgroundWorker start and completion routines drive wizard steps of frmWillkommen2:
' copying a DVD, refreshing update information, listing WSUS files, reading a downloaded update
' list and mounting an image. Each start method attaches handlers to a new worker, switches the
' progress bar and taskbar display to marquee or continuous mode, and calls RunWorkerAsync. Each
' completion handler detaches those same handlers, reads the text file the background step left
' behind, fills list boxes and labels, and selects the next TabControl1 page. State is shared
' through the Austausch and GWC members, whose values (Aktion, file paths, counters) must be set
' before a worker starts, because the handlers read them again later on the UI thread.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "UpdateInfos_Auffrischen"

#End Region

#Region "Einstellungen_Allgemeines"

#End Region

#Region "DVD_kopieren"
    ''' <summary>
    ''' Completion handler for the DVD copy worker. It detaches its three handlers so the worker
    ''' instance holds no references to this object. It then re-enables the wizard buttons and
    ''' continues either with image actions for Windows integration or with copying Office updates
    ''' for Office integration.
    ''' </summary>
    Private Sub bgw_DVD_kopieren_Ende(sender_DVD As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim worker As BackgroundWorker
        worker = CType(sender_DVD, BackgroundWorker)
        RemoveHandler worker.DoWork, AddressOf bgw_DVD_kopieren
        RemoveHandler worker.ProgressChanged, AddressOf bgw_DVD_kopieren_Fortschritt
        RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_DVD_kopieren_Ende

        ' The product DVD option is disabled because the copy has just finished, so the "already
        ' copied" choice no longer applies in this pass.
        frmWillkommen2.Text = SpracheGuiArray(195)
        frmWillkommen2.btnWeiter.Enabled = True
        frmWillkommen2.btnEnde.Enabled = True
        frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = False

        ' Lösche alle Progressbars
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)

        ' Only the two Windows integration actions preselect the image. Aktion is switched to
        ' "image_aktionen" at the end of this block, so the Office check below cannot also match
        ' in the same call.
        If GWC.Aktion = "integration_windows_dvd" Or GWC.Aktion = "integration_windows_verzeichnis" Then

            ' The .wim check runs before the .esd check. If both files exist, the .esd block
            ' overwrites txtImage and resets the action to item 0, so .esd wins.
            If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then
                frmWillkommen2.txtImage.Text = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")
                ' On an OS with major version 10 or higher the second entry of cmbAktion is
                ' preselected for a .wim image, otherwise the first. For example, OSMajorVersion 6
                ' gives Items(0).
                If GWC.OSMajorVersion >= 10 Then
                    frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items.Item(1).ToString
                Else
                    frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items.Item(0).ToString
                End If
            End If

            If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")) Then
                frmWillkommen2.txtImage.Text = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")
                frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items.Item(0).ToString
            End If

            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
            ' Page 6 of TabControl1 is the image actions page that the new Aktion value
            ' "image_aktionen" refers to.
            frmWillkommen2.TabControl1.SelectTab(6)
            TaskbarAnzeige("dvd", "ende", 0, 0)

            GWC.Aktion = "image_aktionen"

        End If

        If GWC.Aktion = "integration_office" Or GWC.Aktion = "integration_office_verzeichnis" Then
            GWC.IsRunnningTask = True

            If GWC.Aktion = "integration_office" Then frmWillkommen2.optOfficeDVDbereitsvorhanden.Checked = True

            ' Bereinigen
            Dim BGW_Funktionen As New BGW_Funktionen
            ' A fresh BGW_Funktionen instance performs the copy rather than the current one.
            If Austausch_Modulübergreifend.OfficeVersion = "2007" Then
                BGW_Funktionen.IntegrationOfficeUpdatesKopieren(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\updates"))
            End If
            If Austausch_Modulübergreifend.OfficeVersion = "2010" Then
                If Austausch_Modulübergreifend.OfficeArchitektur = "32bit" Then
                    BGW_Funktionen.IntegrationOfficeUpdatesKopieren(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\x86\updates"))
                End If
                If Austausch_Modulübergreifend.OfficeArchitektur = "64bit" Then
                    BGW_Funktionen.IntegrationOfficeUpdatesKopieren(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\x64\updates"))
                End If
            End If

        End If
    End Sub
#End Region

#Region "Funktionen für ListView_Updates"
    ''' <summary>
    ''' Starts the update information scan for the given computer. The CopyFromCache and Offline
    ''' flags are written into Austausch before the worker starts, so bgw_ScanSoftware can read them
    ''' from there. The computer name is also passed as the worker argument.
    ''' </summary>
    Sub UpdateInfos_Auffrischen(Computer As String, CopyFromCache As Boolean, Offline As Boolean)
        Dim CompTemp As String = Computer
        Austausch.Computer = Computer
        ' Updateserver is copied into Austausch together with the computer name, so the scan and
        ' its completion handler work on the same pair.
        Austausch.Updateserver = Updateserver
        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False

        If Offline = False Then
            Austausch.OfflineScan = False
        End If

        If Offline = True Then
            Austausch.OfflineScan = True
        End If

        Dim bgw_Scan As New BackgroundWorker
        AddHandler bgw_Scan.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw_Scan.RunWorkerCompleted, AddressOf bgw_Scan_UpdateInfos_Auffrischen_Ende
        bgw_Scan.WorkerSupportsCancellation = True

        ' The window title depends on Aktion. "beschreibung" shows a description-specific text;
        ' every other action shows the generic scan text.
        If GWC.Aktion = "beschreibung" Then
            frmWillkommen2.Text = SpracheGuiArray(588)
        Else
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1076) ' Updates und Beschreibungen scannen.
        End If

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        TaskbarAnzeige("wua", "marquee", 0, 0)
        ' Only DoWork and RunWorkerCompleted are attached and WorkerReportsProgress is left off,
        ' so the marquee bar is the only feedback until the scan ends.
        bgw_Scan.RunWorkerAsync(CompTemp)
    End Sub

    ''' <summary>
    ''' Completion handler for the scan. It detaches its handlers, releases the start menu lock,
    ''' cleans Infos.txt through WUA.AufbereitungInfoDatei, and then rebuilds the KB combo box and
    ''' the hidden info list from that file.
    ''' </summary>
    Private Sub bgw_Scan_UpdateInfos_Auffrischen_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_ScanPro As BackgroundWorker
        bgw_ScanPro = CType(sender, BackgroundWorker)
        RemoveHandler bgw_ScanPro.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_ScanPro.RunWorkerCompleted, AddressOf bgw_Scan_UpdateInfos_Auffrischen_Ende

        Tool.SperreStartmenüAufheben()
        Tool.ProgressbarAuswählen("marquee", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)


        ' Bereinige die Datei Infos.txt, d.h. lösche alle doppelten Einträge und alle die nicht zu einem KB gehören. (wichig z.B. für KB 979900)
        Dim WUA As New WUA
        WUA.AufbereitungInfoDatei()


        ' Collects every KB field (column 1) as "KB;KB;..." so the combo box can be filled in a
        ' second pass in reverse file order.
        Dim KBGesamt As New System.Text.StringBuilder("", 0, 0, 0)
        Dim tmpArray() As String
        Dim info As FileInfo

        Try
            Using MyReader As New FileIO.TextFieldParser(GWC.InfosTXT)

                Dim currentRow As String()
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")

                While Not MyReader.EndOfData

                    'Daten auslesen
                    currentRow = MyReader.ReadFields()
                    KBGesamt.Append(currentRow(1))
                    KBGesamt.Append(";")
                    ' The hidden list stores KB and column 0 joined as "KB_col0". Column 0 and
                    ' column 1 must exist in every row, or ReadFields yields too few fields and
                    ' the index throws into the Catch below.
                    frmWillkommen2.lbVerstecktUpdateInfos.Items.Add(currentRow(1) & "_" & currentRow(0))
                End While

                If Right(KBGesamt.ToString, 1) = ";" Then Left(KBGesamt.ToString, Len(KBGesamt.ToString) - 1)

                ' The string always ends with ";", so Split returns one trailing empty element.
                ' For rows KB1 and KB2, "KB1;KB2;" splits to {"KB1","KB2",""}.
                tmpArray = Split(KBGesamt.ToString, ";")

                ' Walking backwards skips the empty element and adds the KBs in reverse order. In
                ' the example above cmbKB receives KB2, then KB1.
                For i = tmpArray.GetUpperBound(0) To 0 Step -1

                    If tmpArray(i).ToString = "" Then

                    Else
                        frmWillkommen2.cmbKB.Items.Add(tmpArray(i).ToString)
                    End If

                Next

                Status = False

                ' The first combo entry, which is the KB from the last row of the file, is
                ' preselected. If the file has no rows, Items.Item(0) throws, and the Catch shows
                ' the "could not be scanned" text instead.
                frmWillkommen2.cmbKB.Text = frmWillkommen2.cmbKB.Items.Item(0).ToString

                KBGesamt = Nothing
                tmpArray = Nothing

            End Using

        Catch ex As Exception
            ' On any read or parse failure, every info label shows the same error text, the KB
            ' list is emptied, and the message goes to the event log. Execution then continues to
            ' the subtitle update below.
            Dim strInfos As String = SpracheGUI.GetText(SpracheDiesesSystem, 1327) 'Infos konnten nicht gescannt werden?
            frmWillkommen2.lblTitelUpdateinformationen.Text = strInfos ' Titel 
            frmWillkommen2.rtbBeschreibungUpdateinformationen.Text = strInfos ' Beschreibung
            frmWillkommen2.lblSchweregrad.Text = strInfos ' Schweregrad
            frmWillkommen2.lblVeröffentlichtUpdateinformationen.Text = strInfos ' Veröeffentlicht
            frmWillkommen2.lblInstalliert.Text = strInfos
            frmWillkommen2.lblProdukt.Text = strInfos ' Produkt
            frmWillkommen2.lblKlasse.Text = strInfos
            frmWillkommen2.cmbKB.Items.Clear()
            Tool.EventLog(ex.Message.ToString)
            frmWillkommen2.lblUntertitel.Text = ""
            Status = False
        End Try

        ' The subtitle shows the last write time of Infos.txt, so the user can see how old the
        ' scan data is. This line runs on both the success and the failure path.
        info = New FileInfo(GWC.InfosTXT)
        frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGUI.GetText(SpracheDiesesSystem, 329) & " " & info.LastWriteTime.ToString
        frmWillkommen2.txtComputer.Text = Austausch.Computer.ToLower
        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        frmWillkommen2.pgrHauptContinous.Visible = False

        ' Aktion decides where the result is shown. "beschreibung" opens the update description
        ' directly, and every other action switches to page 18.
        If GWC.Aktion = "beschreibung" Then
            BeschreibungUpdateAnzeigen()
        Else
            frmWillkommen2.TabControl1.SelectTab(18)
        End If


    End Sub

#End Region

#Region "WSUSDateien_Kopieren"
    ''' <summary>
    ''' Starts the worker that queries the WSUS database. The listing file in %temp% is deleted
    ''' first, so the completion handler only finds a file that this run wrote and does not show
    ''' entries from an earlier run.
    ''' </summary>
    Sub WSUS_Vollzugriff()
        Dim bgw_WSUS_Vollzugriff As New BackgroundWorker
        AddHandler bgw_WSUS_Vollzugriff.DoWork, AddressOf Me.bgw_WSUS_Vollzugriff
        AddHandler bgw_WSUS_Vollzugriff.RunWorkerCompleted, AddressOf Me.bgw_WSUS_Vollzugriff_Ende

        bgw_WSUS_Vollzugriff.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)

        TaskbarAnzeige("wua", "marquee", 0, 0)

        ' Lösche alte Auflistung
        If File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
            File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
        End If

        bgw_WSUS_Vollzugriff.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. WSUSDatenbankAbfrage.VollzugriffWSUS is expected to write
    ''' %temp%\Auflistung_WSUS.txt, which bgw_WSUS_Vollzugriff_Ende reads.
    ''' </summary>
    Private Sub bgw_WSUS_Vollzugriff(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim WSUSDatenbankAbfrage As New WSUSDatenbankAbfrage
        WSUSDatenbankAbfrage.VollzugriffWSUS()
    End Sub

    ''' <summary>
    ''' Completion handler for the WSUS query. It shows any worker error in a message box but still
    ''' goes on. It loads the listing file if one exists, localises the labels of the copy page and
    ''' opens page 26.
    ''' </summary>
    Private Sub bgw_WSUS_Vollzugriff_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgwScanWSUS As BackgroundWorker
        bgwScanWSUS = CType(sender, BackgroundWorker)
        ' bgw_WSUS_Vollzugriff entfernen
        RemoveHandler bgwScanWSUS.DoWork, AddressOf Me.bgw_WSUS_Vollzugriff
        RemoveHandler bgwScanWSUS.RunWorkerCompleted, AddressOf Me.bgw_WSUS_Vollzugriff_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)

        ' Dateien filtern und der ListView hinzufügen
        If Not e.Error Is Nothing Then MsgBox(e.Error.Message.ToString)
        ' A missing file, for example after a failed query, leaves both lists unchanged instead of
        ' throwing.
        If File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
        Using MyReader As New FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
            Dim currentRow As String()
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()

                ' Each row needs at least two fields. Column 0 goes to the hidden copy list and
                ' column 1 to the visible found list, so both lists stay index-aligned row by row.
                frmWillkommen2.lbVerstecktKopierenWSUS.Items.Add(currentRow(0))
                frmWillkommen2.lbGefundenWSUS.Items.Add(currentRow(1))

            End While
        End Using
        End If

#Region "Wichtige Dinge vorbereiten und setzen"
        frmWillkommen2.Text = SpracheGuiArray(231) 'WSUS Dateien kopieren
        frmWillkommen2.Label145.Text = SpracheGuiArray(446) ' Ziel
        frmWillkommen2.Label144.Text = SpracheGuiArray(736) ' Quelle
        frmWillkommen2.GroupBox30.Text = SpracheGuiArray(133) ' Voreinstellung der Suchdialoge
        frmWillkommen2.GroupBox29.Text = SpracheGuiArray(133) ' Voreinstellung der Suchdialoge
        frmWillkommen2.Label143.Text = SpracheGuiArray(113) ' zurück
        frmWillkommen2.Label142.Text = SpracheGuiArray(114) 'gefundenWSUS
        frmWillkommen2.Label141.Text = SpracheGuiArray(115) ' aktualisierenwsus
        frmWillkommen2.Label140.Text = SpracheGuiArray(116)
        frmWillkommen2.Label138.Text = SpracheGuiArray(118) 'Anzahl
        frmWillkommen2.Label137.Text = SpracheGUI.GetText(SpracheDiesesSystem, 446) 'Quelle
        frmWillkommen2.Label136.Text = SpracheGUI.GetText(SpracheDiesesSystem, 714) 'Ziel
        frmWillkommen2.Label132.Text = SpracheGuiArray(122) 'Dateisuche
        frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245) 'Suchbegriff eingeben
        frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245) 'Suchbegriff eingeben
        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash ' Ziel
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer
#End Region

        ' Lösche alle Progressbars
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.TabControl1.SelectTab(26)
        ' Aktion is set to "wsus_dateien_kopieren" here, so later wizard steps know that page 26
        ' belongs to the WSUS copy task.
        GWC.Aktion = "wsus_dateien_kopieren"
        frmWillkommen2.TabControl1.SelectTab(26)
    End Sub
#End Region 'Punkt 9 auf der GUI

#Region "Download_WUA"
    ''' <summary>
    ''' Reads a semicolon-separated update list. The rows are counted here on the UI thread so the
    ''' continuous progress bar can be sized before the worker starts. The path is stored in
    ''' Austausch.Sonstiges, because bgw_Einlesen_Ende re-opens the file from there.
    ''' </summary>
    Sub UpdatesEinlesen(Datei As String)

        Dim UpdatesList As String = Datei

        Austausch.Sonstiges = UpdatesList

        ' Bestimme die Gesamtzahl an Updates
        Dim bgw_Einlesen As New BackgroundWorker
        AddHandler bgw_Einlesen.DoWork, AddressOf Me.bgw_Einlesen
        AddHandler bgw_Einlesen.ProgressChanged, AddressOf Me.bgw_Einlesen_ProzessFortschritt
        AddHandler bgw_Einlesen.RunWorkerCompleted, AddressOf Me.bgw_Einlesen_Ende

        bgw_Einlesen.WorkerReportsProgress = True ' Funktion für den ComponentProgress
        bgw_Einlesen.WorkerSupportsCancellation = True

        Austausch.GesamtAnzahl = 0 ' Muss zurückgesetzt werden, da es sonst eine zu große Zahl anzeigt (keine Ahnung warum).

        Using MyReader As New FileIO.TextFieldParser(Datei)

            Dim currentRow As String()

            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")

            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                ' Every record counts, whatever its field count, so GesamtAnzahl equals the number
                ' of records TextFieldParser returns.
                Austausch.GesamtAnzahl += 1
            End While

        End Using

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        bgw_Einlesen.RunWorkerAsync(UpdatesList)

    End Sub

    ''' <summary>
    ''' Worker pass over the list. It only counts records and reports progress; the real processing
    ''' happens later in bgw_Einlesen_Ende on the UI thread. The Catch swallows every exception, so
    ''' a read failure here ends the worker without setting e.Error.
    ''' </summary>
    Private Sub bgw_Einlesen(sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try
            Dim argument As String = e.Argument.ToString() ' UpdatesList
            Dim tmpzaehler As Integer = 0
            Dim worker As BackgroundWorker
            worker = CType(sender, BackgroundWorker)

            Using MyReader As New FileIO.TextFieldParser(argument)

                Dim currentRow As String()
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")

                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    tmpzaehler += 1
                End While

            End Using

            ' The second pass reports one progress step per record. Thread.Sleep(25) paces the
            ' reports, so a list of 400 records takes at least 10 seconds in this loop.
            Using MyReader As New FileIO.TextFieldParser(argument)

                Dim currentRow As String()
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim i As Integer = 0

                While Not MyReader.EndOfData

                    currentRow = MyReader.ReadFields()
                    i += 1
                    Thread.Sleep(25)
                    worker.ReportProgress(i)
                    ' Austausch.Anzahl is the shared counter that bgw_Einlesen_ProzessFortschritt
                    ' reads. The value passed to ReportProgress itself is not used there.
                    Austausch.Anzahl = i
                End While

            End Using

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Positions the bar without changing Value. With G = GesamtAnzahl and A = Anzahl, the range
    ''' becomes [G−A, 2G−A] while Value stays G, so the filled share is A/G. For example, G=10 and
    ''' A=3 give range 7–17 with Value 10, which is 30%. A must not exceed G, or Value falls outside
    ''' the range.
    ''' </summary>
    Private Sub bgw_Einlesen_ProzessFortschritt(sender As Object, e As ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Completion handler that turns the list into entries in GWC.UpdatesCSV. Handlers are detached
    ''' and the wizard advances only when e.Error is Nothing; otherwise only the error message is
    ''' shown.
    ''' </summary>
    Private Sub bgw_Einlesen_Ende(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        If e.Error Is Nothing Then

            Dim worker As BackgroundWorker
            worker = CType(sender, BackgroundWorker)
            RemoveHandler worker.DoWork, AddressOf bgw_Einlesen
            RemoveHandler worker.ProgressChanged, AddressOf bgw_Einlesen_ProzessFortschritt
            RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_Einlesen_Ende

            Using MyReader As New FileIO.TextFieldParser(Austausch.Sonstiges)

                Dim currentRow As String()
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim i As Integer = 0

                ' Each record needs at least 27 fields, because columns 3, 4, 5, 9, 12, 13, 14 and
                ' 26 are read. Column 5 holds the file path or name, 3 the title, 4 the KB, 9 the
                ' date, 12 and 13 the texts checked for "office", 14 the input for the install
                ' parameter, and 26 the product.
                While Not MyReader.EndOfData

                    i += 1
                    currentRow = MyReader.ReadFields()


                    ' Files already present in the update directory are skipped completely. Only
                    ' missing files are listed as found and considered for UpdatesCSV.
                    If Not File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileName(currentRow(5)))) Then

                        frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))
                        frmWillkommen2.lbUpdatesGefundenTitel.Items.Add(currentRow(3))

                        Dim OsErkennung As New OS_Erkennung
                        Dim WUA As New WUA
                        Dim Produkt As String
                        Dim UpdateDateiName As String = Path.GetFileName(currentRow(5))
                        Dim IsOfficeFile As Boolean = False

                        ' TempVariablen
                        Dim Schwestersystem As String
                        Dim TempInstParameter As String
                        Dim TempDatum_Updt As String
                        Dim TempKB As String
                        Dim NichtAnzuzeigendeDateien As Boolean
                        Dim ErfassteDateien As Boolean
                        Dim passt As Boolean

                        ' A record counts as Office when "office" appears in column 12 or 13. Such
                        ' records get the fixed product and install parameter "office"; all others
                        ' take column 26 and a parameter derived from column 14 and the file name.
                        If InStr(LCase(currentRow(12)), "office", CompareMethod.Text) > 0 Or InStr(LCase(currentRow(13)), "office", CompareMethod.Text) > 0 Then
                            IsOfficeFile = True
                            Produkt = "office"
                            TempInstParameter = "office"
                        Else
                            Produkt = currentRow(26)
                            TempInstParameter = OsErkennung.InstParameterBestimmen(currentRow(14), UpdateDateiName) ' sonst wird z.B. Vista auch als Office erkannt       
                        End If

                        TempDatum_Updt = currentRow(9)
                        TempKB = currentRow(4) ' KB

                        NichtAnzuzeigendeDateien = False
                        ErfassteDateien = True
                        passt = False

                        ' These two WUA lookups decide the branches below. A file that is already
                        ' recorded (ErfassteDateien) writes nothing, and a file on the
                        ' not-to-display list writes nothing either. In both cases it still stays
                        ' in the found lists.
                        NichtAnzuzeigendeDateien = WUA.NichtAnzuzeigendeDateien(UpdateDateiName)
                        ErfassteDateien = WUA.ErfassteDateien(UpdateDateiName)
                        Schwestersystem = OsErkennung.SchwesterSystem(Produkt)

                        If ErfassteDateien = True Then 'Wenn die Datei bereits erfasst wurde kennen wir auch schon den Instparameter
                        Else ' Wenn wir wissen das es eine zu ignorierende Datei ist dann nicht mehr

                            If NichtAnzuzeigendeDateien = False Then
                                ' Original Update erfassen ist keine Office Datei
                                If InStr(LCase(currentRow(12)), "office", CompareMethod.Text) = 0 And InStr(LCase(currentRow(13)), "office", CompareMethod.Text) = 0 Then ' 0 = Office nicht gefunden

                                    ' Originalupdates erfassen
                                    Dim FeldWerteOriginalUpdates As New System.Text.StringBuilder("", 0, 0, 0)
                                    ' File names starting with "windows", in any case, are
                                    ' recorded with the product in both the second and third
                                    ' field. Every other non-Office file uses TempInstParameter in
                                    ' the second field. Each row has six fields:
                                    ' name;parameter;product;date;update;KB.
                                    If Left(UpdateDateiName, 7).ToLower = "windows" Then ' Spezialdominante Statusdateien
                                        FeldWerteOriginalUpdates.Append(UpdateDateiName)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(Produkt)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(Produkt)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(TempDatum_Updt)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append("update")
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(TempKB)
                                        passt = True
                                    End If
                                    ' Not applies to the whole comparison, so this branch is the
                                    ' exact complement of the "windows" branch above. For example,
                                    ' "windows6.1-kb1-x64.msu" takes the first branch and
                                    ' "ie8-kb1.exe" takes this one.
                                    If Not Left(UpdateDateiName, 7).ToLower = "windows" And IsOfficeFile = False Then ' Original Dateien

                                        FeldWerteOriginalUpdates.Append(UpdateDateiName)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(TempInstParameter)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(Produkt)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(TempDatum_Updt)
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append("update")
                                        FeldWerteOriginalUpdates.Append(";")
                                        FeldWerteOriginalUpdates.Append(TempKB)
                                        passt = True
                                    End If

                                    ' passt is True only when one of the two branches built a
                                    ' line, so no empty line is appended to UpdatesCSV.
                                    If passt = True Then
                                        Using sw As StreamWriter = File.AppendText(GWC.UpdatesCSV)
                                            sw.WriteLine(FeldWerteOriginalUpdates.ToString)
                                            sw.Close()
                                        End Using
                                    End If

                                    FeldWerteOriginalUpdates = Nothing
                                End If

                                ' Weitere Datensätze erfassen
                                ' Jetzt werden noch mehr Datensätze erstellt

                                ' z.B. SP1 für XP = 5.1, jetzt noch für 5.2, 5.1.3
                                ' Windows_NT_5.1.2600_IA-64_SP2
                                ' Windows_NT_5.1.3790_AMD64_SP1
                                ' Windows_NT_5.1.2600_IA-64_SP1
                                ' Also SP2 auf win xp 5.1.2600, win_nt_5.1.3790 und win_nt_5.2.3790
                                ' SP1 auf windows_nt_5.1.3790, windows_nt_5.2.3790 und win_nt_5.1.2600_ia-64_sp1

                                If TempInstParameter = Produkt And Not IsOfficeFile = True Then

                                    ' When the derived install parameter equals the product, an
                                    ' extra row is written for the sister system that
                                    ' OS_Erkennung.SchwesterSystem returned. That system fills
                                    ' both the parameter and the product field, so one download is
                                    ' also offered to the related system.
                                    Dim FeldWerteHilfssystem As New System.Text.StringBuilder("", 0, 0, 0)
                                    FeldWerteHilfssystem.Append(UpdateDateiName)
                                    FeldWerteHilfssystem.Append(";")
                                    FeldWerteHilfssystem.Append(Schwestersystem)
                                    FeldWerteHilfssystem.Append(";")
                                    FeldWerteHilfssystem.Append(Schwestersystem)
                                    FeldWerteHilfssystem.Append(";")
                                    FeldWerteHilfssystem.Append(TempDatum_Updt)
                                    FeldWerteHilfssystem.Append(";")
                                    FeldWerteHilfssystem.Append("update")
                                    FeldWerteHilfssystem.Append(";")
                                    FeldWerteHilfssystem.Append(TempKB)

                                    ' kopiere Daten aus Variable in Datei
                                    Using sw As StreamWriter = File.AppendText(GWC.UpdatesCSV)
                                        sw.WriteLine(FeldWerteHilfssystem.ToString)
                                        sw.Close()
                                    End Using

                                    FeldWerteHilfssystem = Nothing
                                End If

                                ' Office updates (hier nur 32 bit. 64 bit sollte auch kein Problem sein. Hoffe ich)
                                If IsOfficeFile = True Then

                                    ' Office - Erst msp (Patch Datei)
                                    Dim FeldWerteAufbereitungMsp As New System.Text.StringBuilder("", 0, 0, 0)
                                    ' An Office file produces two rows with the same base name,
                                    ' one with .msp and one with .msi. Both use "office" as
                                    ' parameter and product. For example, "abc.exe" gives
                                    ' "abc.msp" and "abc.msi".
                                    FeldWerteAufbereitungMsp.Append(Path.GetFileNameWithoutExtension(UpdateDateiName) & ".msp")
                                    FeldWerteAufbereitungMsp.Append(";")
                                    FeldWerteAufbereitungMsp.Append("office")
                                    FeldWerteAufbereitungMsp.Append(";")
                                    FeldWerteAufbereitungMsp.Append("office")
                                    FeldWerteAufbereitungMsp.Append(";")
                                    FeldWerteAufbereitungMsp.Append(TempDatum_Updt)
                                    FeldWerteAufbereitungMsp.Append(";")
                                    FeldWerteAufbereitungMsp.Append("update")
                                    FeldWerteAufbereitungMsp.Append(";")
                                    FeldWerteAufbereitungMsp.Append(TempKB)

                                    ' kopiere Daten aus Variable in Datei
                                    Using sw As StreamWriter = File.AppendText(GWC.UpdatesCSV)
                                        sw.WriteLine(FeldWerteAufbereitungMsp.ToString)
                                        sw.Close()
                                    End Using

                                    FeldWerteAufbereitungMsp = Nothing

                                    ' Office - Als nächstes msi (Installationsparameter)
                                    Dim FeldWerteAufbereitungOffice As New System.Text.StringBuilder("", 0, 0, 0)
                                    FeldWerteAufbereitungOffice.Append(Path.GetFileNameWithoutExtension(UpdateDateiName) & ".msi")
                                    FeldWerteAufbereitungOffice.Append(";")
                                    FeldWerteAufbereitungOffice.Append("office")
                                    FeldWerteAufbereitungOffice.Append(";")
                                    FeldWerteAufbereitungOffice.Append("office")
                                    FeldWerteAufbereitungOffice.Append(";")
                                    FeldWerteAufbereitungOffice.Append(TempDatum_Updt)
                                    FeldWerteAufbereitungOffice.Append(";")
                                    FeldWerteAufbereitungOffice.Append("update")
                                    FeldWerteAufbereitungOffice.Append(";")
                                    FeldWerteAufbereitungOffice.Append(TempKB)

                                    ' kopiere Daten aus Variable in Datei
                                    Using sw As StreamWriter = File.AppendText(GWC.UpdatesCSV)
                                        sw.WriteLine(FeldWerteAufbereitungOffice.ToString)
                                        sw.Close()
                                    End Using

                                    FeldWerteAufbereitungOffice = Nothing
                                End If

                            End If

                        End If

                    End If

                End While

            End Using

            ' After all records are processed, the progress display is reset. Aktion becomes
            ' "download_wua" and page 1 shows the update directory as the download target.
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            TaskbarAnzeige("wua", "ende", 0, 0)
            GWC.Aktion = "download_wua"
            frmWillkommen2.lblZiel.Text = GWC.UpdateverzeichnisOhneBackshlash
            frmWillkommen2.TabControl1.SelectTab(1)

        End If

        If Not e.Error Is Nothing Then
            ' handle error
            MsgBox(e.Error.Message.ToString)
        End If

    End Sub

#End Region 'Punkt 6 auf der GUI

#Region "Image_Mounten"
    ''' <summary>
    ''' Starts the mount worker. The progress bar, taskbar and subtitle switch to the mount display
    ''' before RunWorkerAsync, and the subtitle already names GWC.PfadMountVerzeichnis as the mount
    ''' folder. Only DoWork and RunWorkerCompleted are attached, so the marquee stays until
    ''' bgw_Mount_Ende runs.
    ''' </summary>
    Sub Image_Mounten()

        Dim bgw_MountWorker As New BackgroundWorker

        AddHandler bgw_MountWorker.DoWork, AddressOf bgw_Mount
        AddHandler bgw_MountWorker.RunWorkerCompleted, AddressOf bgw_Mount_Ende

        bgw_MountWorker.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        frmWillkommen2.Text = SpracheGuiArray(578) ' Image mounten
        frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(631) & " " & GWC.PfadMountVerzeichnis ' Mount_mounted
        TaskbarAnzeige("wua", "marquee", 0, 0)

        bgw_MountWorker.RunWorkerAsync()

    End Sub

#End Region 'Punkt 7 auf der GUI

End Class
End Namespace
