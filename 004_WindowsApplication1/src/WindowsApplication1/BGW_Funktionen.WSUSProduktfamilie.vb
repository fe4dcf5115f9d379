' Sets up wizard pages and runs WSUS queries and software scans on BackgroundWorker threads. Each
' worker flow follows the same order: a public Sub attaches the handlers, sets the progress bar to
' marquee, updates the taskbar and starts the worker. The DoWork handler queries the WSUS server
' or runs the scan. The completion handler then detaches the handlers, fills the form, resets the
' progress bar, clears GWC.IsRunnningTask, sets GWC.Aktion and selects the next tab. Data passes
' between these steps through the shared Austausch, Austausch_Modulübergreifend and GWC fields and
' through a temp file.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Threading
Imports Microsoft.UpdateServices.Administration

Namespace WindowsApplication1
Partial Class BGW_Funktionen
    'Modul:BGW_Austausch
    'Modul: Tools

    'Vorbereitungen für RAW-/DVD-Updatekopiererstellung
    Public Sub DVD_Windows_Erstellen()
        ' Captions come from the localized text array, and for texts 711 and 713 the word "WAIK"
        ' is replaced by "WADK" so the kit is named consistently.
        frmWillkommen2.Label251.Text = SpracheGuiArray(829)
        frmWillkommen2.Label250.Text = SpracheGuiArray(830)
        frmWillkommen2.GroupBox55.Text = SpracheGuiArray(708)
        frmWillkommen2.Label248.Text = Replace(SpracheGuiArray(711), "WAIK", "WADK")
        frmWillkommen2.Label249.Text = SpracheGuiArray(712)
        frmWillkommen2.LinkLabel1.Text = Replace(SpracheGuiArray(713), "WAIK", "WADK")
        frmWillkommen2.GroupBox56.Text = SpracheGuiArray(833)
        frmWillkommen2.Label252.Text = SpracheGuiArray(712)
        frmWillkommen2.Button2.Enabled = True
        frmWillkommen2.txtPfadDVD.Enabled = True
        ' The combo is cleared before filling so that calling this page again does not add
        ' duplicate version entries; the first entry becomes the default selection.
        frmWillkommen2.cmbWAIKDVD.Items.Clear()
        frmWillkommen2.cmbWAIKDVD.Items.Add("Windows 11 / Server 2022")
        frmWillkommen2.cmbWAIKDVD.Items.Add("Windows 10 / Server 2016")
        frmWillkommen2.cmbWAIKDVD.Items.Add("Windows 8.1 / Server 2012 R2")
        frmWillkommen2.cmbWAIKDVD.Items.Add("Windows 8 / Server 2012")
        frmWillkommen2.cmbWAIKDVD.Items.Add("Windows 7 / Server 2008 R2")
        frmWillkommen2.cmbWAIKDVD.Items.Add("Windows Vista / Server 2008")
        frmWillkommen2.cmbWAIKDVD.Text = frmWillkommen2.cmbWAIKDVD.Items(0).ToString
        frmWillkommen2.Text = SpracheGuiArray(832)

        'Auslesen der WADK-Pfade (64 bit) aus der Registry (Hauptkey)
        Try
            Dim WAIK_Lesen As String

            ' A result equal to localized text 819 is treated as "no kit installed" and leaves the
            ' path box untouched; any other string is taken as the installation path.
            WAIK_Lesen = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")

            If WAIK_Lesen = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                'Kein Programm installiert
            Else
                'Programm installiert
                frmWillkommen2.txtPfadWAIKDVD.Text = WAIK_Lesen
            End If
        Catch ex As Exception
            ' If the registry read fails for any reason, the path box is emptied instead of
            ' keeping an old value.
            frmWillkommen2.txtPfadWAIKDVD.Text = ""
        End Try

        'Ein ev. zuvor ausgewähltes Update_*.msu wird auf leer gesetzt
        GWC.IsLokalesDISM = False
        ' The default combo text is copied into shared state right away, so later steps see a
        ' version even if the user never changes the selection.
        Austausch_Modulübergreifend.WAIKVersion = frmWillkommen2.cmbWAIKDVD.Text
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        ' Later pages read this action string to know which flow is running; the block below
        ' checks the previous action.
        GWC.Aktion = "dvd_erstellen_windows"
        frmWillkommen2.Button2.Enabled = True
        frmWillkommen2.txtPfadDVD.Text = ""
        frmWillkommen2.txtPfadDVD.Enabled = True

        'Falls die Sektion "Update_*.msu einbinden" auf "Ja - WSUS" stand, 
        '  wird als Pfad automatisch [UPDATEVERZ]\DVD angegeben.
        If GWC.AktionVorher = "integration_windows" Or GWC.AktionVorher = "image_aktionen" Then
            ' For example, an update folder of C:\Updates gives C:\Updates\DVD; the box and the
            ' browse button are then locked so the target cannot be changed. For any other
            ' previous action the path stays empty and editable.
            frmWillkommen2.txtPfadDVD.Text = Path.Combine(GWC.UpdateverzeichnisOhneBackshlash, "DVD")
            frmWillkommen2.Button2.Enabled = False
            frmWillkommen2.txtPfadDVD.Enabled = False
        End If
        ' Shows the wizard page at tab index 49.
        frmWillkommen2.TabControl1.SelectTab(49)
    End Sub

    ' #######################################################
    ' WSUS Dateien Kopieren
    ' #######################################################

    'Dateiliste abrufen für WSUS Produktfamilie (oder Produkt)
    Public Sub WSUS_Produkt_Produktfamilie_kopieren(ByVal Produkt_Produktfamilie As String)
        ' This copy is handed to the worker as its argument and read back in DoWork through
        ' e.Argument.
        Dim Produkt_Produktfamilie_temp As String = Produkt_Produktfamilie

        'Thread aufsetzen
        Dim bgw = New BackgroundWorker
        AddHandler bgw.DoWork, AddressOf bgw_WSUS_Produkt_Produktfamilie_Dateien
        AddHandler bgw.ProgressChanged, AddressOf bgw_WSUS_Produkt_Produktfamilie_Dateien_Fortschritt
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_WSUS_Produkt_Produktfamilie_Dateien_Ende
        bgw.WorkerSupportsCancellation = True

        'Progressbar vorbereiten
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        ' The worker reports no progress, so the bar runs in marquee mode until the completion
        ' handler switches it back to continuous.
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGuiArray(848) & Produkt_Produktfamilie_temp

        'Thread starten
        TaskbarAnzeige("wua", "marquee", 0, 0)
        bgw.RunWorkerAsync(Produkt_Produktfamilie_temp)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It fetches every update that is not approved or whose latest
    ''' revision is approved, with no arrival-date limit. For each per-target-group summary of an
    ''' update, it compares the update's first family or product title with the argument and passes
    ''' matching update IDs to DateienErmitteln. Because the check sits inside the summary loop, a
    ''' matching update is passed once per summary, and an update without summaries is never
    ''' checked.
    ''' </summary>
    Private Sub bgw_WSUS_Produkt_Produktfamilie_Dateien(sender As Object, e As DoWorkEventArgs)
        Dim wsus As IUpdateServer
        Dim CurrentUpdates As UpdateCollection
        Dim Updatedetails As New UpdateSummaryCollection
        Dim WSUS_Datenbankabfrage As New WSUSDatenbankAbfrage
        Dim Abfragezaehler As Integer = 1

        Try 'Programm 
            'WSUS-Konsole aufrufen
            wsus = AdminProxy.GetUpdateServer()
            ' DateTime.MinValue and DateTime.MaxValue span all arrival dates; the Nothing
            ' arguments leave categories and classifications unfiltered.
            CurrentUpdates = wsus.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.LatestRevisionApproved, DateTime.MinValue, _
                                             DateTime.MaxValue, Nothing, Nothing)

            'Zusammenfassung erstellen
            For Each lastRevision As IUpdate In CurrentUpdates

                Updatedetails = lastRevision.GetSummaryPerComputerTargetGroup()

                For Each us As IUpdateSummary In Updatedetails

                    'Dateiliste zusammenstellen
                    If Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = "produktfamilie" Then

                        ' Only the first title is compared, so an update listed under several
                        ' families matches only on its first one. An empty title collection throws
                        ' and ends the whole loop through the Catch below.
                        If lastRevision.ProductFamilyTitles(0) = e.Argument.ToString Then

                            WSUS_Datenbankabfrage.DateienErmitteln(lastRevision.Id.UpdateId.ToString)

                        End If
                    End If
                    If Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = "produkt" Then

                        If lastRevision.ProductTitles(0) = e.Argument.ToString Then

                            WSUS_Datenbankabfrage.DateienErmitteln(lastRevision.Id.UpdateId.ToString)

                        End If
                    End If

                    Abfragezaehler = Abfragezaehler + 1
                Next
            Next

        Catch ex As System.Exception
            ' Any exception stops the search, but RunWorkerCompleted still fires, and the
            ' completion handler reads whatever file is present.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Finally

        End Try

        'Speicher freigeben
        CurrentUpdates = Nothing
    End Sub

    Private Sub bgw_WSUS_Produkt_Produktfamilie_Dateien_Fortschritt(sender As Object, e As ProgressChangedEventArgs)
        'Fortschrittsbalken (Leer)
    End Sub

    ''' <summary>
    ''' Runs after DoWork returns, whether or not an exception was caught there. Detaching all three
    ''' handlers leaves the worker holding no references to this class.
    ''' </summary>
    Private Sub bgw_WSUS_Produkt_Produktfamilie_Dateien_Ende(sender As Object, e As RunWorkerCompletedEventArgs)
        'Thread beenden
        Dim bw As BackgroundWorker = CType(sender, BackgroundWorker)
        RemoveHandler bw.DoWork, AddressOf bgw_WSUS_Produkt_Produktfamilie_Dateien
        RemoveHandler bw.ProgressChanged, AddressOf bgw_WSUS_Produkt_Produktfamilie_Dateien_Fortschritt
        RemoveHandler bw.RunWorkerCompleted, AddressOf bgw_WSUS_Produkt_Produktfamilie_Dateien_Ende

        Try
            'Datei Öffnen
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim currentRow As String()
                'Alle Zeilen in Datei
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()

                    ' Field 1 goes to the visible list and field 0 to the hidden copy list. Adding
                    ' both at the same index keeps the two lists paired. A line with fewer than
                    ' two fields throws, and rows added before it stay. The lists are not cleared
                    ' first, so entries from an earlier run remain.
                    frmWillkommen2.lbGefundenWSUS.Items.Add(currentRow(1))
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Add(currentRow(0))
                End While
            End Using
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer

        ' Returns the bar to continuous mode using Austausch.GesamtAnzahl, and the next line
        ' restores the default window title.
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"

        'Windows Nachfragen deaktiviren/aktivieren
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)
        GWC.IsRunnningTask = False
        ' The new action and the enabled navigation buttons let the user continue from the file
        ' list on tab 26.
        GWC.Aktion = "wsus_dateien_kopieren"
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        frmWillkommen2.TabControl1.SelectTab(26)
    End Sub

    ' #######################################################
    ' WSUS Produkt-/Produktfamilien ermitteln
    ' #######################################################

    Public Sub WSUS_Produktfamilie_Produkt_ermitteln(ByVal Art As String)
        ' Expected values are "produktfamilie" or "produkt"; this selects which title list the
        ' worker collects.
        Dim produkte_temp As String = Art

        Dim bgw = New BackgroundWorker
        AddHandler bgw.DoWork, AddressOf bgw_WSUS_Produktfamilie_Produkt_ermitteln
        AddHandler bgw.ProgressChanged, AddressOf bgw_WSUS_Produktfamilie_Produkt_ermitteln_Fortschritt
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_WSUS_Produktfamilie_Produkt_ermitteln_Ende
        bgw.WorkerSupportsCancellation = True
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        bgw.RunWorkerAsync(produkte_temp)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It collects the first family or product title of each update once
    ''' per target-group summary, so the same title appears many times until DeleteDoublicates
    ''' removes the repeats. The remaining titles are joined with ";" into
    ''' Austausch.WSUS_Produktfamilie_Produkt for the completion handler. If the argument matches
    ''' neither value, nothing is collected.
    ''' </summary>
    Private Sub bgw_WSUS_Produktfamilie_Produkt_ermitteln(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim wsus As IUpdateServer
        Dim CurrentUpdates As UpdateCollection
        Dim Updatedetails As New UpdateSummaryCollection
        Dim WSUS_Datenbankabfrage As New WSUSDatenbankAbfrage
        Dim AuflistungProdukte As New List(Of String)
        Dim Zaehler As Integer

        Try 'Programm 
            'WSUS-Konsole aufrufen
            wsus = AdminProxy.GetUpdateServer()
            CurrentUpdates = wsus.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.LatestRevisionApproved, DateTime.MinValue, _
                                             DateTime.MaxValue, Nothing, Nothing)

            'Zusammenfassung erstellen
            For Each lastRevision As IUpdate In CurrentUpdates

                Updatedetails = lastRevision.GetSummaryPerComputerTargetGroup()

                For Each us As IUpdateSummary In Updatedetails

                    'Dateiliste zusammenstellen
                    If e.Argument = "produktfamilie" Then
                        AuflistungProdukte.Add(lastRevision.ProductFamilyTitles(0))
                    End If

                    If e.Argument = "produkt" Then
                        AuflistungProdukte.Add(lastRevision.ProductTitles(0))
                    End If
                Next
            Next

            'Doppelte Einträge löschen
            AuflistungProdukte = Tool.DeleteDoublicates(AuflistungProdukte)

            'Auflistung in Austausch schreiben
            Zaehler = 1
            ' The first item overwrites the shared field and each later item is appended after a
            ' ";". For example, Windows and Office give "Windows;Office". A title that itself
            ' contains ";" is split into two entries when read back.
            For Each Produktauflistung As String In AuflistungProdukte
                If Zaehler = 1 Then
                    Austausch.WSUS_Produktfamilie_Produkt = Produktauflistung.ToString
                Else
                    Austausch.WSUS_Produktfamilie_Produkt = Austausch.WSUS_Produktfamilie_Produkt & ";" & Produktauflistung.ToString
                End If
                Zaehler = Zaehler + 1
            Next

        Catch ex As System.Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Finally

        End Try

        'Speicher freigeben
        CurrentUpdates = Nothing
    End Sub

    Private Sub bgw_WSUS_Produktfamilie_Produkt_ermitteln_Fortschritt(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        'Fortschrittsbalken (Leer)
    End Sub

    Private Sub bgw_WSUS_Produktfamilie_Produkt_ermitteln_Ende(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        'Thread beenden
        Dim bw As BackgroundWorker = CType(sender, BackgroundWorker)
        RemoveHandler bw.DoWork, AddressOf bgw_WSUS_Produktfamilie_Produkt_ermitteln
        RemoveHandler bw.ProgressChanged, AddressOf bgw_WSUS_Produktfamilie_Produkt_ermitteln_Fortschritt
        RemoveHandler bw.RunWorkerCompleted, AddressOf bgw_WSUS_Produktfamilie_Produkt_ermitteln_Ende

        Dim Teil As String()
        ' The joined string is split back into titles, and the shared field is emptied so that a
        ' later run does not start from stale text.
        Teil = Split(Austausch.WSUS_Produktfamilie_Produkt, ";")
        Austausch.WSUS_Produktfamilie_Produkt = ""

        'Einträge in ComboBox auflisten
        For Each tmpString As String In Teil
            ' The combo is not cleared before adding, so titles from an earlier run stay in the
            ' list.
            frmWillkommen2.cmb_Produktfamilie_Produkt.Items.Add(tmpString.ToString)
        Next

        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"

        'Windows Nachfragen deaktiviren/aktivieren
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)
        GWC.IsRunnningTask = False
        ' The first listed title becomes the preselected value before the wizard moves on to tab
        ' 50.
        frmWillkommen2.cmb_Produktfamilie_Produkt.Text = frmWillkommen2.cmb_Produktfamilie_Produkt.Items(0).ToString
        GWC.Aktion = "wsus_produktfamilien_extrahieren"
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        frmWillkommen2.TabControl1.SelectTab(50)
    End Sub

    ' #######################################################
    ' Starten und Beenden der Scans
    ' #######################################################
    '>>>> Hybrid Scan
    Public Sub ScanSoftwareHybridOnline(ByVal Computer As String)
        'Werte in die Austauschklasse schreiben
        Austausch.Computer = Computer
        ' The scan worker takes its target computer, server and online/offline mode from Austausch
        ' rather than from a worker argument.
        Austausch.Updateserver = Updateserver
        Austausch.OfflineScan = False

        ' The same mode is also set on GWC; the offline step below sets both flags to True.
        GWC.OfflineScanVerwenden = False

        Dim bgw_scan As New BackgroundWorker
        bgw_scan.WorkerSupportsCancellation = True
        AddHandler bgw_scan.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw_scan.RunWorkerCompleted, AddressOf bgw_ScanSoftwareHybridOnline_Ende

        ' The window title shows the current action; the two "einblenden" actions share text 1078,
        ' and any other action keeps the current title.
        Select Case GWC.Aktion
            Case "updates_ausschließen"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1075)
            Case "wua_scan"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1076)
            Case "updates_ausblenden"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1077)
            Case "updates_einblenden"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1078)
            Case "updates_einblenden_sammeln"
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1078)
        End Select

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        ' Online and offline runs use the same DoWork handler, bgw_ScanSoftware, and differ only
        ' in the mode flags and the completion handler.
        bgw_scan.RunWorkerAsync()
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub

    ''' <summary>
    ''' Second step of the hybrid scan. After the online scan it prepares the info file, lists
    ''' installed software, and keeps a copy of GWC.InfosTXT as GWC.InfosTXTOnline. Then it starts
    ''' the offline scan.
    ''' </summary>
    Private Sub bgw_ScanSoftwareHybridOnline_Ende(ByVal sender_scan As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'Infos aufbereiten (InfosOnline.txt)
        Dim WUA As New WUA
        WUA.AufbereitungInfoDatei()

        'Software auflisten
        Tool.InstallierteProdukte()

        'Thread reset
        Dim bw As BackgroundWorker = CType(sender_scan, BackgroundWorker)
        RemoveHandler bw.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bw.RunWorkerCompleted, AddressOf bgw_ScanSoftwareHybridOnline_Ende

        ' The online result is copied before the offline scan starts, so it is available under its
        ' own name.
        FileCopy(GWC.InfosTXT, GWC.InfosTXTOnline)

        ' The offline pass always targets the local machine name, regardless of which computer the
        ' online pass scanned.
        ScanSoftwareHybridOffline(My.Computer.Name.ToString)
    End Sub

    ''' <summary>
    ''' Same setup as the online step but with both offline flags set to True. It sets no title and
    ''' no progress bar, so the marquee started by the online step stays in place. Completion goes
    ''' to bgw_ScanSoftwareHybridOffline_Ende.
    ''' </summary>
    Public Sub ScanSoftwareHybridOffline(ByVal Computer As String)
        'Werte in die Austauschklasse schreiben
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        Austausch.OfflineScan = True

        GWC.OfflineScanVerwenden = True

        Dim bgw_scan As New BackgroundWorker
        bgw_scan.WorkerSupportsCancellation = True
        AddHandler bgw_scan.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw_scan.RunWorkerCompleted, AddressOf bgw_ScanSoftwareHybridOffline_Ende
        bgw_scan.RunWorkerAsync()
    End Sub

End Class
End Namespace
