Imports System.IO
Imports Microsoft.UpdateServices.Administration

Namespace WindowsApplication1
Partial Public Class frmWillkommen2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Back button resets the inputs of the step named by GWC.Aktion. Most branches then set
    ''' the next Aktion and select the previous tab or the start page, tab 46; some only clear
    ''' inputs and stay on the current page.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZurück.Click

        ' TreeView1 is re-enabled on every press because the image_aktionen branch disables it
        ' while lblStatus is "1". Without this line the tree would stay locked after leaving that
        ' step.
        TreeView1.Enabled = True                                                                                                    'TreeView1 für die Berechnung und Anzeige der Dateigröße

        ' This line and the one above run before the running-task check, so they take effect even
        ' when the press is refused.
        pgrHauptContinous.MarqueeAnimationSpeed = 100                                                                               'Ladebalken wenn hier keine Aktion vorhanden ist.

        ' While a task is running, nothing is reset and GWC.Aktion stays unchanged. The user only
        ' gets message 1151.
        If GWC.IsRunnningTask = True Then MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1151), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information") : Exit Sub


        '_______________________Notwendige Aktionen zurücksetzen_____________________________

        Tool.MarkierungenListboxenAufheben()                                                                                      'Markerierungen in allen Listboxen Aufheben

        ' Only the registry value "2" turns the offline scan flag off. Any other value leaves
        ' GWC.OfflineScanVerwenden unchanged. This runs before the per-step branch, for every
        ' step.
        If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "2" Then GWC.OfflineScanVerwenden = False



        '_______________________spezielle Aktionen ausführen, welche in verschiedenen Menüebenen aufgerufen werden können_______________________
        Dim _AktionVorher As String                                                                                             'Hier wird die Aktion gespeichert, welche noch Aufgeführt werden soll
        Dim _AktionAktuell As String                                                                                            'Ist die Aktion, die durchgeführt werden soll, wenn die Fortfahrenschaltfläche gedrückt wird

        ' The Select evaluates this snapshot once. Branches below may overwrite GWC.Aktion, but
        ' that only affects the next press of the button.
        _AktionAktuell = GWC.Aktion

        Select Case _AktionAktuell
            Case "download_wua"                                                                                                  'Wenn die Updates noch lokal geprüft werden müssen.
                lbGefunden.Items.Clear()                                                                                    'Löscht alle Einträge in der ListBox "Gefunden"
                lbKopieren.Items.Clear()                                                                                    'Löscht alle Einträge in der ListBox "Kopieren"
                txtSuchGefunden.Text = ""                                                                               'Löscht die Suchwörter aus der Textbox "Suchgefunden"
                lnkInformation.Text = ""                                                                                    'Setzt den Internetlink ins Informationsfeld, wenn eines vorhanden ist, zurück
                rtbBeschreibungDownload.Text = ""                                                                     'Löscht die Beschreibung des gefundenen Updates
                lblGröße.Text = ""                                                                                  'Löscht die Größe vom gefundenen Update
                lblVeröffentlicht.Text = ""                                                                                 'Löscht die Veröffentlichung vom gefundenen Update
                lblVol.Text = "0"                                                                                           'Setzt die Kopiervariable wieder auf Null
                lblComputer.Text = ""                                                                                       'Löscht den Computernamen aus dem Label
                lblZiel.Text = ""                                                                                           'Löscht den Downloadpfad aus dem Label
                txtSuchKopieren.Text = ""                                                                             'Löscht die Suchwörter aus der Textbox "Suchen_Kopieren"
                Label13.Text = SpracheGuiArray(92)                                                                            'Fremden Computer und Laufwerk suchen
                Label12.Text = SpracheGuiArray(447)                                                                            'Fremden Computer und Laufwerk suchen
                txtFremde.Text = ""                                                                                         'Bezeichnung des gesuchten Computers oder Netzlaufwerkes löschen
                optLokal.Checked = True
                txtNetzwerk.Text = ""                                                                                       'Löscht die Suchwörter aus der IP Textbox
                optLokal.Checked = True                                                                                     'Defaultauswahl der IP Radiobutton
                GWC.Aktion = "wua_scan"                                                                                     'Die Aktion, welche jetzt durchgeführt werden soll
                TabControl1.SelectTab(2)                                                                                    'Prüfen der Updates anzeigen

            Case "updates_ausschließen"                                                                                         'Sollen die Updates nun danach ausgeschlossen werden
                lbAusschluss.Items.Clear()                                                                                  'Rücksetzen der Listbox
                lbUpdatesGefundenTitel.Items.Clear()                                                                        'Rücksetzen der Listbox
                ' If AktionEinstiegsbild is empty, Aktion becomes "", which the final Case Nothing
                ' later matches.
                GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                TabControl1.SelectTab(46)                                                                                   'Umschalten auf Startbildschirm

            ' Only the lists are cleared here. Aktion and the tab stay unchanged, so the scan page
            ' remains selected.
            Case "wua_scan"                                                                                                           'Wenn die Updates gefunden werden sollen
                lbGefunden.Items.Clear()                                                                                    'Löscht alle Einträge in der ListBox "Gefunden"
                lbKopieren.Items.Clear()                                                                                    'Löscht alle Einträge in der ListBox "Kopieren"

            Case "updates_ausblenden_sammeln"                                                                                   'Sollen die Updates nun danach ausgeblendet werden
                rtbBeschreibungAusschlussAusblenden.Text = ""                                                               'Rücksetzen der Beschreibung
                lbUpdatesZumEinUndAusblenden.Items.Clear()                                                                  'Rücksetzen der Listbox
                GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                TabControl1.SelectTab(46)                                                                                   'Umschalten auf Startbildschirm

            Case "updates_einblenden_sammeln"                                                                                   'Sollen die Updates nun danach wieder (eingeblendet)
                rtbBeschreibungAusschlussAusblenden.Text = ""                                                               'Rücksetzen der Beschreibung
                lbUpdatesZumEinUndAusblenden.Items.Clear()                                                                  'Rücksetzen der Listbox
                GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                lbUpdatesZumEinUndAusblenden.Items.Clear()                                                                  'Löscht die Inhalte der Listbox
                TabControl1.SelectTab(46)                                                                                   'Umschalten auf Startbildschirm

            Case "verwaltung"
                _AktionVorher = GWC.AktionVorher
                Select Case _AktionVorher
                    Case "wsus_extrahieren_kbnummer"                                                                                  'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                        txtKB.Text = ""                                                                                             'Löscht die dynamischen MSU-Dateinamen der abgelehnten Updates aus der Textbox
                        txtDatei.Text = ""
                        cmbProdukte.Items.Clear()                                                                                   'Produkte zurückstetzen
                        cmbInstallationsphase.Items.Clear()                                                                         'Installationsphase zurücksetzen
                        cmbSprache.Items.Clear()                                                                                    'Sprache zurücksetzen

                        ' Aktion becomes the inner value, so the next Back press goes through the
                        ' top-level "wsus_extrahieren_kbnummer" branch instead of "verwaltung".
                        GWC.Aktion = GWC.AktionVorher                                                                               'Gibt die Aktion an, welche jetzt durchgeführt wird
                        TabControl1.SelectTab(22)                                                                                   'Daten aus XML-Datei extrahieren starten

                    Case "wsus_extrahieren_id"                                                                                  'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                        txtUpdateID.Text = ""                                                                                       'Löscht die ID vom Update anhand des abgelehnten Updates
                        txtDatei.Text = ""
                        cmbProdukte.Items.Clear()                                                                                   'Produkte zurückstetzen
                        cmbInstallationsphase.Items.Clear()                                                                         'Installationsphase zurücksetzen
                        cmbSprache.Items.Clear()                                                                                    'Sprache zurücksetzen

                        ' Aktion becomes the inner value, so the next Back press goes through the
                        ' top-level "wsus_extrahieren_id" branch.
                        GWC.Aktion = GWC.AktionVorher                                                                               'Gibt die Aktion an, welche jetzt durchgeführt wird
                        TabControl1.SelectTab(23)                                                                                   'Daten aus XML-Datei extrahieren starten

                    Case "Alle_heruntergeladenen_WSUS_einstiegsbild"
                        cmbProdukte.Items.Clear()                                                                                   'Produkte zurückstetzen
                        cmbInstallationsphase.Items.Clear()                                                                         'Installationsphase zurücksetzen
                        cmbSprache.Items.Clear()                                                                                    'Sprache zurücksetzen
                        GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                        txtDatei.Text = ""                                                                                          'Löscht den Inhalt der Textbox "Datei"        
                        TabControl1.SelectTab(46)                                                                                   'Umschalten auf Startbildschirm

                    Case "wsus_computer"                                                                                            'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                        cmdComputer.Text = ""                                                                                       'Textbox
                        lblOS.Text = ""                                                                                             'Label
                        lblOSVersion.Text = ""                                                                                      'Label
                        lblArchitektur.Text = ""                                                                                    'Label
                        lblSP.Text = ""                                                                                             'Label
                        lblIP.Text = ""                                                                                             'Label

                        txtDatei.Text = ""
                        cmbProdukte.Items.Clear()                                                                                   'Produkte zurückstetzen
                        cmbInstallationsphase.Items.Clear()                                                                         'Installationsphase zurücksetzen
                        cmbSprache.Items.Clear()                                                                                    'Sprache zurücksetzen

                        GWC.Aktion = GWC.AktionVorher                                                                               'Gibt die Aktion an, welche jetzt durchgeführt wird

                        cmdComputer.Text = cmdComputer.Items(0).ToString                                                            'Wählt den ersten Eintrag der Combobox aus

                        ' %TEMP%\Computer.txt must exist, or the TextFieldParser constructor
                        ' throws FileNotFoundException. Each row is
                        ' name;ip;os;version;sp;architecture, for example six fields numbered 0 to
                        ' 5.
                        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Computer.txt")  'Netzlaufwerke suchen und Einträge in der Datei aufzeichnen
                            MyReader.TextFieldType = FileIO.FieldType.Delimited                                                     'Einträge voneinander absetzen
                            MyReader.SetDelimiters(";")                                                                             'Das semikolon ist der Trennoperator
                            ' The whole file is read with no early exit, so when several rows
                            ' match the computer name, the last matching row's values remain in
                            ' the labels.
                            While Not MyReader.EndOfData                                                                            'Falls der Eintrag nicht mehr vorhanden ist, kann das Netzlaufwerk sowieso nicht verwendet werden!

                                Dim _currentRow As String()                                                                         'Der Eintrag in der Datei ist in Spalten unterteilt, die durch ein Semikolon abgetrennt sind.
                                _currentRow = MyReader.ReadFields

                                ' LCase on both sides makes the name match ignore case, so "pc01"
                                ' matches "PC01".
                                If LCase(_currentRow(0)) = LCase(cmdComputer.Text.ToString) Then

                                    ' Fields 1 to 5 are read only for the matching row. A matching
                                    ' row with fewer than six fields throws
                                    ' IndexOutOfRangeException here.
                                    lblOS.Text = _currentRow(2)                                                                     'OS eintragen
                                    lblOSVersion.Text = _currentRow(3)                                                              'Version vom OS eintragen
                                    lblSP.Text = _currentRow(4)                                                                     'Service Pack eintragen
                                    lblArchitektur.Text = _currentRow(5)                                                            'Artitektur eintragen
                                    lblIP.Text = _currentRow(1)                                                                     'IP Adresse eintragen

                                End If
                            End While
                        End Using

                        TabControl1.SelectTab(24)                                                                                   'Daten aus XML-Datei extrahieren starten

                    Case "verwaltung"
                        cmbProdukte.Items.Clear()                                                                                   'Produkte zurückstetzen
                        cmbInstallationsphase.Items.Clear()                                                                         'Installationsphase zurücksetzen
                        cmbSprache.Items.Clear()                                                                                    'Sprache zurücksetzen

                        txtDatei.Text = ""

                        cmbProdukte.Items.Clear()                                                                                   'Zurückstellen der vorhandenen Produkte
                        cmbInstallationsphase.Items.Clear()                                                                         'Zurückstellen der vorher hinzugefügten Installationsphasen

                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))                                                               'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))                                                                'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 98))                                                                'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 719))                                                               'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 720))                                                               'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 844))                                                               'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 845))                                                               'Fügt die verschiedenen Produkte hinzu
                        cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 785))                                                               'Fügt die verschiedenen Produkte hinzu

                        cmbProdukte.Items.Add("Windows 11")
                        cmbProdukte.Items.Add("Windows 11 64bit")

                        cmbProdukte.Items.Add("Windows Server 2025")
                        cmbProdukte.Items.Add("Windows Server 2022")

                        cmbProdukte.Items.Add("Windows 10")
                        cmbProdukte.Items.Add("Windows 10 64bit")

                        cmbProdukte.Items.Add("Windows Server 2019")
                        cmbProdukte.Items.Add("Windows Server 2016")


                        cmbProdukte.Items.Add("Office")

                        cmbProdukte.Items.Add("Windows 8.1")
                        cmbProdukte.Items.Add("Windows 8.1 64bit")

                        cmbProdukte.Items.Add("Windows 8")
                        cmbProdukte.Items.Add("Windows 8 64bit")

                        cmbProdukte.Items.Add("Windows Server 2012 R2")
                        cmbProdukte.Items.Add("Windows Server 2012")

                        cmbProdukte.Items.Add("Windows 7")
                        cmbProdukte.Items.Add("Windows 7 64bit")

                        cmbProdukte.Items.Add("Windows Server 2008 R2")
                        cmbProdukte.Items.Add("Windows Server 2008 64bit")
                        cmbProdukte.Items.Add("Windows Server 2008")

                        cmbProdukte.Items.Add("Windows Vista 64bit")
                        cmbProdukte.Items.Add("Windows Vista")

                        cmbProdukte.Items.Add("Windows Home Server")

                        cmbProdukte.Items.Add("Windows Server 2003 64bit")
                        cmbProdukte.Items.Add("Windows Server 2003")

                        cmbProdukte.Items.Add("Windows XP 64bit")
                        cmbProdukte.Items.Add("Windows XP")

                        cmbProdukte.Items.Add("Windows Server 2000")
                        cmbProdukte.Items.Add("Windows 2000")

                        cmbProdukte.Text = cmbProdukte.Items(0).ToString

                        cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))                                                  'Fügt die verschiedenen Installationsphasen hinzu
                        cmbInstallationsphase.Items.Add("Service Pack")                                                       'Fügt die verschiedenen Installationsphasen hinzu
                        cmbInstallationsphase.Items.Add(SpracheGuiArray(387))                                                               'Fügt die verschiedenen Installationsphasen hinzu
                        cmbInstallationsphase.Items.Add("Update")                                                             'Fügt die verschiedenen Installationsphasen hinzu

                        cmbInstallationsphase.Text = cmbInstallationsphase.Items(0).ToString

                        ' AllCultures includes neutral, specific and invariant cultures, so the
                        ' list holds several hundred display names.
                        For Each cultureName As System.Globalization.CultureInfo In System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)   'Liest alle verfügbaren Sprachen aus


                            cmbSprache.Items.Add(cultureName.DisplayName.ToString)                                              'Liest alle verfügbaren Sprachen aus und trägt sie in die Combobox ein

                        Next

                        ' The language combo is preset to the "not set" text 533, not to a culture
                        ' name.
                        cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                                        'Setzt den unbekannten Wert als Standardsprache
                        ' Setting Sorted after filling also sorts the entries already added. Once
                        ' set, later Items.Add calls insert in sorted order.
                        cmbSprache.Sorted = True                                                                                'Sortiert die Sprachen

                        Label49.Text = SpracheGuiArray(676)
                        Label48.Text = SpracheGuiArray(677)
                        GroupBox16.Text = SpracheGuiArray(678)
                        Label54.Text = SpracheGuiArray(679)
                        chkLöschenVerhindern.Text = SpracheGuiArray(680)
                        Label46.Text = SpracheGuiArray(681)
                        Label53.Text = SpracheGuiArray(682)
                        Label47.Text = SpracheGuiArray(683)
                        Label50.Text = SpracheGuiArray(684)
                        Label51.Text = SpracheGuiArray(685)

                        ' Aktion stays "verwaltung" and AktionVorher is unchanged, so each further
                        ' Back press rebuilds these lists and shows tab 5 again.
                        TabControl1.SelectTab(5)

                    ' This branch runs when AktionVorher is Nothing or an empty string, because
                    ' Visual Basic compares a Nothing string as equal to "". It only clears the
                    ' inputs and leaves Aktion and the selected tab as they were.
                    Case Nothing

                        txtDatei.Text = ""
                        chkLöschenVerhindern.Checked = True
                        txtBeschreibung.Text = ""                                                                               'Löscht die Beschreibung
                        txtParameter.Text = ""                                                                                  'Kommentarzeile löschen        
                        cmbProdukte.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                                       'Produkte auf Leer versuchen           
                        cmbInstallationsphase.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                             'Installationsphase auf Leer setzen 
                        cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                                        'Sprache auf leer setzen

                    ' Unlike the Nothing branch, this also unchecks chkWSUSErfassung and returns
                    ' to the start page.
                    Case Else
                        txtDatei.Text = ""
                        chkLöschenVerhindern.Checked = True
                        txtBeschreibung.Text = ""                                                                               'Löscht die Beschreibung
                        txtParameter.Text = ""                                                                                  'Kommentarzeile löschen        
                        chkWSUSErfassung.Checked = False                                                                         'Rücksetzen der Option "Diese Datei verweigern"
                        cmbProdukte.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                                       'Produkte auf Leer versuchen           
                        cmbInstallationsphase.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                             'Installationsphase auf Leer setzen 
                        cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)                                                        'Sprache auf leer setzen
                        GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                        TabControl1.SelectTab(46)                                                                                   'Umschalten auf Einstiegsbildschirm
                End Select

            Case "dateien_löschen"                                                                                                    'Wenn alte Dateien entfernt werden sollen, 
                GWC.Aktion = "Alte_Updates_entfernen"
                lbEntfernen.Items.Clear()                                                                                   'Leert die Listbox für das Entfernen "lbEntfernen"
                Tool.ProgressbarAuswählen("continuous", False, 0, 0)
                ' In hybrid mode, leaving this step also turns the offline scan off.
                If GWC.HybridModus = True Then GWC.OfflineScanVerwenden = False
                Try
                    ' File.Delete does not throw for a missing file. The empty Catch also hides
                    ' other failures, such as a locked file, and the branch continues.
                    File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt")                     'Diese Textdatei entfernen, wenn sie vorhanden ist
                Catch ex As Exception

                End Try

                GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                TabControl1.SelectTab(46)                                                                                   'Umschalten auf Startbildschirm

            ' Aktion stays unchanged, so further presses only empty the list again on tab 10.
            Case "updates_auswählen_alle"                                                                                             'Sollen die Updates nun ausgewählt werden
                lbAuswahl.Items.Clear()                                                                                     'Löscht die Inhalte der Listbox "Auswahl"
                TabControl1.SelectTab(10)                                                                                   'Umschalten auf Auswahlbildschirm

            ' The three AktionVorher tests below exclude each other. If none matches, only the
            ' inputs are cleared, and Aktion and the tab stay unchanged.
            Case "dateien_kopieren"
                lbGefundenNeu.Items.Clear()                                                                                 'Löschen der Inhalte in der Listbox "Gefunden"
                txtSuchGefundenNeu.Text = SpracheGuiArray(245)                                                                             'Löcht den Suchbegriff
                lblQuelle.Text = ""                                                                                         'Löscht die Anzeige der Quelle
                lblGrößeNeu.Text = ""                                                                                       'Löscht die Größe
                lblErstelltNeu.Text = ""                                                                                    'Löscht die Erstellungszeit
                rtbBeschreibung.Text = ""                                                                                   'Löscht die Beschreibung
                lbKopierenNeu.Items.Clear()                                                                                 'lbKopierenNeu löschen
                txtSuchKopierenNeu.Text = SpracheGuiArray(245)                                                                             'Löscht den Suchbegriff
                ' The integer 0 is turned into the text "0".
                Label62.Text = 0                                                                                            'Löscht die Statusanzeige der Dateiinformationen
                Label61.Text = ""                                                                                           'Löscht den Downloadpfad der Updates

                If GWC.AktionVorher = "fehlende_updates_auswählen" Then                                                    'wenn die letzte Aktion die Suche nach fehlenden Updates war, dann 
                    GWC.Aktion = "fehlende_updates_auswählen"

                    chkOffline.Checked = False                                                                              'Aktion Prüfung im Netzwerk nicht sofort beginnen
                    ' FileInfo does not throw for a missing Infos.txt. LastWriteTime then returns
                    ' a fixed placeholder time instead of a real one.
                    Dim DateiInfo As New IO.FileInfo(GWC.InfosTXT)                                                          'Die Datei Infos.txt aufrufen
                    chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 447) & DateiInfo.LastWriteTime & SpracheGUI.GetText(SpracheDiesesSystem, 448)          'Hier wird das Datum der Aktualisierung der Infos.txt angezeigt
                    lblUntertitel.Text = GWC.UntertitelVorher
                    TabControl1.SelectTab(17)                                                                                  'Umschalten auf Auswahlbildschirm
                End If

                If GWC.AktionVorher = "fehlende_updates_auswählen_remote" Then
                    GWC.Aktion = GWC.AktionVorher 'Gibt die Aktion an, welche jetzt durchgeführt wird
                    txtRemoteComputer.Text = ""                                                                     'Löscht Inhalte der Textbox
                    lblUntertitel.Text = GWC.UntertitelVorher
                    TabControl1.SelectTab(21)
                End If

                If GWC.AktionVorher = "updates_auswählen_alle" Then
                    lbAuswahlSequenz.Items.Clear()                                                                            'Löscht die Inhalte der Listbox, 
                    lblUntertitel.Text = GWC.UntertitelVorher
                    ' Maximum is set after Minimum and before Value, so Value must end in the
                    ' range 0 to 0. A value outside Minimum to Maximum would throw
                    ' ArgumentOutOfRangeException.
                    pgrHauptContinous.Minimum = 0
                    pgrHauptContinous.Maximum = 0
                    pgrHauptContinous.Value = 0
                    GWC.Aktion = GWC.AktionVorher                 'Gibt die Aktion an, welche jetzt durchgeführt wird
                    TabControl1.SelectTab(10)                     'Umschalten auf die Updateauswahl
                End If

            ' Aktion is not changed here, so another press repeats this branch.
            Case "Installationsequenz_Schritt_1"                   'Wenn die Installation abgebrochen wurde und die Installationssequenz angezeigt werden soll
                lbAuswahlSequenz.Items.Clear()                     'Löscht die Inhalte der Listbox, 
                TabControl1.SelectTab(14)                          'Umschalten auf die Belegung der Updateverzeichnispfade

            ' Aktion goes back to the previous step before the page is reset.
            Case "Installationsequenz_Schritt_2"                   'Wenn die Installation abgebrochen wurde und die Installationssequenz angezeigt werden soll
                GWC.Aktion = GWC.AktionVorher
                ' This restores the fixed window title that the integration_windows branch
                ' replaces with text 300.
                Me.Text = "Get WSUS Content .NET"
                lbSelektion.Items.Clear()
                txtSuchSelektion.Text = SpracheGuiArray(245)
                lbReihenfolge.Items.Clear()
                txtSuchReihenfolge.Text = SpracheGuiArray(245)
                txtSequenzDatei.Text = ""
                cmbSpracheSequenzdatei.Text = SpracheGuiArray(245)
                cmbInstallationsphaseSequenzdatei.Text = SpracheGuiArray(245)
                txtBeschreibungSequenzdatei.Text = ""
                lbAuswahlSequenz.Items.Clear()                     'Die Listbox leeren
                TabControl1.SelectTab(14)                          'Umschalten auf die Belegung der Updateverzeichnispfade

            Case "integration_windows"
                GWC.Aktion = "leerlauf"

                optProduktDVDkopieren.Checked = True              'Option "Reine DVD kopieren" Aktivieren
                optProduktDVDbereitsKopiert.Checked = False        'Option "Reine DVD Datei" Deaktivieren
                optVerzeichnis.Checked = False                    'Option Updateverzeichnis Deaktivieren
                txtProduktDVD.Text = ""                          'DVD-ROM Pfad und VolumeBezeichung löschen
                txtProduktDVD.Enabled = False                     'Textpfad "ProduktDVD" Deaktivieren
                txtVolumeBezeichnung.Text = ""                   'Textpfad "ProduktDVD" Deaktivieren
                txtVolumeBezeichnung.Enabled = False              'Textpfad "ProduktDVD" Deaktivieren
                ' The window title is replaced with localized text 300. The
                ' Installationsequenz_Schritt_2 branch puts the fixed title back.
                Me.Text = SpracheGuiArray(300)
                Label21.Text = SpracheGuiArray(698)
                Label20.Text = SpracheGuiArray(699)
                GroupBox10.Text = SpracheGuiArray(700)
                optProduktDVDkopieren.Text = SpracheGuiArray(701)
                optProduktDVDbereitsKopiert.Text = SpracheGuiArray(702)
                GroupBox9.Text = SpracheGuiArray(703)
                optVerzeichnis.Text = SpracheGuiArray(704)
                Label22.Text = SpracheGuiArray(705)
                Label38.Text = SpracheGuiArray(812)

                ' This block runs only when DVD\sources\Install.wim exists under the update
                ' directory. Only drive letters D to Z are probed for the same path; A to C are
                ' never checked.
                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then

                    Dim DateiinfoGUI2 As New System.IO.FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim"))
                    Dim SuchbuchstabeG As String() = New String() {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                    Dim DVDLaufwerk As String = String.Empty

                    'Update vorhanden?
                    For Each Laufwerk In SuchbuchstabeG
                        'Wenn die Datei im Updateverzeichnis existiert
                        If File.Exists(Laufwerk.ToString & ":\sources\Install.wim") = True Then

                            'Verzeichnisnamen eintragen
                            DVDLaufwerk = (Laufwerk.ToString & ":")                      'Laufwerk in Variable laden

                            Dim DateiinfoNETZLW As New System.IO.FileInfo(DVDLaufwerk & "\sources\Install.wim")

                            If DateiinfoGUI2.LastWriteTime <= DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Enabled = True
                            End If

                            If DateiinfoGUI2.LastWriteTime > DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Checked = True
                                optProduktDVDbereitsKopiert.Enabled = False
                                Exit For
                            End If


                        End If

                    Next
                    If DVDLaufwerk = String.Empty Then
                        optProduktDVDbereitsKopiert.Visible = True
                        optProduktDVDbereitsKopiert.Checked = True
                        optProduktDVDbereitsKopiert.Enabled = True
                    End If

                End If
                ' This is the same handling as the block above, for Install.esd. When both image
                ' files exist, both blocks run and this one runs last.
                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")) Then

                    Dim DateiinfoGUI2 As New System.IO.FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd"))
                    Dim SuchbuchstabeG As String() = New String() {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                    Dim DVDLaufwerk As String = String.Empty

                    'Update vorhanden?
                    For Each Laufwerk In SuchbuchstabeG
                        'Wenn die Datei im Updateverzeichnis existiert
                        If File.Exists(Laufwerk.ToString & ":\sources\Install.esd") = True Then

                            'Verzeichnisnamen eintragen
                            DVDLaufwerk = (Laufwerk.ToString & ":")                      'Laufwerk in Variable laden

                            Dim DateiinfoNETZLW As New System.IO.FileInfo(DVDLaufwerk & "\sources\Install.esd")

                            If DateiinfoGUI2.LastWriteTime <= DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Enabled = True
                            End If

                            If DateiinfoGUI2.LastWriteTime > DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Checked = True
                                optProduktDVDbereitsKopiert.Enabled = False
                                Exit For
                            End If


                        End If

                    Next
                    If DVDLaufwerk = String.Empty Then
                        optProduktDVDbereitsKopiert.Visible = True
                        optProduktDVDbereitsKopiert.Checked = True
                        optProduktDVDbereitsKopiert.Enabled = True
                    End If

                End If

                ' If dism.exe exists under %windir%\system32, the local DISM option is chosen, the
                ' WAIK path inputs are cleared and locked, and GWC.IsLokalesDISM is set to True.
                ' Otherwise the WAIK inputs are enabled and GWC.IsLokalesDISM keeps its previous
                ' value.
                If File.Exists(Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")) Then optLokalesDISM.Checked = True : txtWAIK.Enabled = False : LinkLabel4.Enabled = False : Button17.Enabled = False : txtWAIK.Text = "" : GWC.IsLokalesDISM = True Else optWAIKnutzen.Checked = True : txtWAIK.Enabled = True : LinkLabel4.Enabled = True : Button17.Enabled = True 'Wenn DISM nicht vorhanden ist, dann soll automatisch eine Downloadquelle angegeben werden


                NumIndex.Enabled = True                           'Index-Nummer zurücksetzen
                LinkLabel5.Enabled = True                           'Link in die Webseite Technet
                txtUpdates.Enabled = False                        'Text zurücksetzen
                Button18.Enabled = False                          'Schaltfläche 
                txtSuchbegriff.Enabled = False                    'Textbox
                txtSuchbegriffVerzeichnis.Enabled = False         'Textbox
                Button12.Enabled = False                          'Button
                txtUpdates.Text = ""                             'Updateverzeichnispfad löschen
                GWC.Aktion = "integration_windows"
                GWC.AktionVorher = GWC.Aktion                                                                           'Gibt die Aktion an, welche dann durchgeführt werden soll, wenn man wieder zurück zur Hauptauswahl gelangt
                TabControl1.SelectTab(7)                                                                                'Umschalten auf Zieldiskettenauswahl


            Case "image_aktionen"                                                                                                     'Sollen die Aktionen für Downgrades durchgeführt werden
                If lblStatus.Text = "1" Then                                                                                     'Soll verhindert werden, das ein falsches Image verwendet wird
                    Dim Antwort As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 453), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")       'MsgBox wird ausgegeben. Ob die Einstellungen gespeichert werden sollen.
                    If Antwort = vbYes Then                                                                                 'Antwort ist mit der Abfrage ob gespeichert werden soll
                        GWC.ZusatzinformationZurückButton = "zurück_und_speichern"                                                           'Das Image soll jetzt gespeichert werden  
                        lblStatus.Text = "0"                                                                                    'Status wieder zurücknehmen, eventuell ist das unnötig
                        Hintergrund.Image_Speichern()                                                                           'Datei speichern

                    End If

                    If Antwort = vbNo Then                                                                                  'Die Daten nicht speichern
                        GWC.ZusatzinformationZurückButton = "zurück_und_verwerfen"                                                           'Das Image soll jetzt verworfen werden
                        lblStatus.Text = "0"                                                                                    'Status wieder zurücknehmen, eventuell ist das unnötig
                        Hintergrund.Image_Verwerfen()                                                                           'Image bleibt unverändert
                    End If

                    If Antwort = vbCancel Then                                                                                 'Abbrechen
                        Exit Sub
                    End If
                End If
                cmbSystem.Text = ""                                                                                         'Image mount zurücksetzen
                txtWAIK.Text = ""
                cmbAktion.Text = ""                                                                                         'Default 1 Aktion mounten / unmount
                txtImage.Text = ""                                                                                          'Imagepfad
                NumIndex.Text = 1                                                                                           'Nummer
                txtUpdates.Text = ""                                                                                        'Updateverzeichnispfad löschen
                txtTreiber.Text = ""                                                                                        'Treiberverzeichnispfad löschen
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""

                lblUntertitel.Text = GWC.UntertitelVorher

                optVerzeichnis.Checked = False                    'Option Updateverzeichnis Deaktivieren
                Button11.Enabled = False
                txtProduktDVD.Text = ""                          'DVD-ROM Pfad und VolumeBezeichung löschen
                txtProduktDVD.Enabled = False                     'Textpfad "ProduktDVD" Deaktivieren
                txtVolumeBezeichnung.Text = ""                   'Textpfad "ProduktDVD" Deaktivieren
                txtVolumeBezeichnung.Enabled = False              'Textpfad "ProduktDVD" Deaktivieren

                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then

                    Dim DateiinfoGUI2 As New System.IO.FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim"))
                    Dim SuchbuchstabeG As String() = New String() {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                    Dim DVDLaufwerk As String = String.Empty

                    'Update vorhanden?
                    For Each Laufwerk In SuchbuchstabeG
                        'Wenn die Datei im Updateverzeichnis existiert
                        If File.Exists(Laufwerk.ToString & ":\sources\Install.wim") = True Then

                            'Verzeichnisnamen eintragen
                            DVDLaufwerk = (Laufwerk.ToString & ":")                      'Laufwerk in Variable laden

                            Dim DateiinfoNETZLW As New System.IO.FileInfo(DVDLaufwerk & "\sources\Install.wim")

                            If DateiinfoGUI2.LastWriteTime <= DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Enabled = True
                            End If

                            If DateiinfoGUI2.LastWriteTime > DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Checked = True
                                optProduktDVDbereitsKopiert.Enabled = False
                                Exit For
                            End If


                        End If

                    Next
                    If DVDLaufwerk = String.Empty Then
                        optProduktDVDbereitsKopiert.Visible = True
                        optProduktDVDbereitsKopiert.Checked = True
                        optProduktDVDbereitsKopiert.Enabled = True
                    End If

                End If


                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")) Then

                    Dim DateiinfoGUI2 As New System.IO.FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd"))
                    Dim SuchbuchstabeG As String() = New String() {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                    Dim DVDLaufwerk As String = String.Empty

                    'Update vorhanden?
                    For Each Laufwerk In SuchbuchstabeG
                        'Wenn die Datei im Updateverzeichnis existiert
                        If File.Exists(Laufwerk.ToString & ":\sources\Install.esd") = True Then

                            'Verzeichnisnamen eintragen
                            DVDLaufwerk = (Laufwerk.ToString & ":")                      'Laufwerk in Variable laden

                            Dim DateiinfoNETZLW As New System.IO.FileInfo(DVDLaufwerk & "\sources\Install.esd")

                            If DateiinfoGUI2.LastWriteTime <= DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Enabled = True
                            End If

                            If DateiinfoGUI2.LastWriteTime > DateiinfoNETZLW.LastWriteTime Then
                                optProduktDVDbereitsKopiert.Visible = True
                                optProduktDVDbereitsKopiert.Checked = True
                                optProduktDVDbereitsKopiert.Enabled = False
                                Exit For
                            End If


                        End If

                    Next
                    If DVDLaufwerk = String.Empty Then
                        optProduktDVDbereitsKopiert.Visible = True
                        optProduktDVDbereitsKopiert.Checked = True
                        optProduktDVDbereitsKopiert.Enabled = True
                    End If

                End If


                ' The same DISM check as in the integration_windows branch. IsLokalesDISM is only
                ' ever set to True here, never reset.
                If File.Exists(Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")) Then optLokalesDISM.Checked = True : txtWAIK.Enabled = False : LinkLabel4.Enabled = False : Button17.Enabled = False : txtWAIK.Text = "" : GWC.IsLokalesDISM = True Else optWAIKnutzen.Checked = True : txtWAIK.Enabled = True : LinkLabel4.Enabled = True : Button17.Enabled = True 'Wenn DISM nicht vorhanden ist, dann soll automatisch eine Downloadquelle angegeben werden

                If lblStatus.Text = "0" Then
                    NumIndex.Enabled = True                           'Index-Nummer zurücksetzen
                    LinkLabel5.Enabled = True                           'Link in die Webseite Technet
                    txtUpdates.Enabled = False                        'Text zurücksetzen
                    Button18.Enabled = False                          'Schaltfläche 
                    txtSuchbegriff.Enabled = False                    'Textbox
                    txtSuchbegriffVerzeichnis.Enabled = False         'Textbox
                    Button12.Enabled = False                          'Button
                    txtUpdates.Text = ""                             'Updateverzeichnispfad löschen
                End If
                If lblStatus.Text = "1" Then                                                                                 'Soll verhindert werden, das ein falsches Image verwendet wird
                    optProduktDVDkopieren.Enabled = False             'Option "Reine DVD kopieren" Deaktivieren 
                    optProduktDVDbereitsKopiert.Enabled = False       'Option "Reine DVD bereits kopiert" Deaktivieren
                    optVerzeichnis.Enabled = False                    'Option Updateverzeichnis Deaktivieren
                    txtProduktDVD.Enabled = False                     'Textpfad "ProduktDVD" Deaktivieren
                    Button11.Enabled = False                          'Schaltfläche "Pfad" Deaktivieren
                    txtVolumeBezeichnung.Enabled = False              'Textpfad "ProduktDVD" Deaktivieren
                    TreeView1.Enabled = False                         'TreeView1 für die Updateverzeichnisauswahl deaktivieren
                End If

                ' Aktion switches from image_aktionen to integration_windows, so a second Back
                ' press runs the integration_windows branch, not this one.
                GWC.Aktion = "integration_windows"
                GWC.AktionVorher = GWC.Aktion                                                                           'Gibt die Aktion an, welche dann durchgeführt werden soll, wenn man wieder zurück zur Hauptauswahl gelangt
                TabControl1.SelectTab(7)                                                                                'Umschalten auf Zieldiskettenauswahl



            Case "integration_office"
                optOfficeDVDVerzeichnis.Checked = False
                txtVerzeichnisOffice.Text = ""                                                                            'Es soll ein frischer Wert beim Hinzufügen angegeben werden
                txtLabelOffice.Text = ""
                cmbOfficeVersion.Text = ""                                                                                                  'Wieder vom Anwender auszuwählen
                Button31.Enabled = False                                                                                                    'Auswahl vom Laufwerk und Ordners deaktivieren
                txtVerzeichnisOffice.Enabled = False
                txtLabelOffice.Enabled = False
                cmbOfficeVersion.Enabled = False                                                                                 'Auswahl Office 2000, XP, 2007, 2010, etc.

                ' When setup.exe is already under Office in the update directory, the "already
                ' present" option is preselected; otherwise the copy option is.
                If IO.File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\setup.exe")) Then                               'Damit Office aus dem Updateverzeichnis nicht aus der WAIK heraus kopiert werden kann
                    optOfficeDVDbereitsvorhanden.Checked = True
                Else
                    optOfficeDVDkopieren.Checked = True
                End If

                opt32bit.Checked = True
                GWC.Aktion = "integration_office"
                TabControl1.SelectTab(16)


            ' This resets the same inputs as integration_office and also returns Aktion to
            ' "integration_office".
            Case "integration_office_verzeichnis"
                optOfficeDVDVerzeichnis.Checked = False
                txtVerzeichnisOffice.Text = ""                                                                            'Es soll ein frischer Wert beim Hinzufügen angegeben werden
                txtLabelOffice.Text = ""
                cmbOfficeVersion.Text = ""                                                                                                  'Wieder vom Anwender auszuwählen
                Button31.Enabled = False                                                                                                    'Auswahl vom Laufwerk und Ordners deaktivieren
                txtVerzeichnisOffice.Enabled = False
                txtLabelOffice.Enabled = False
                cmbOfficeVersion.Enabled = False                                                                                 'Auswahl Office 2000, XP, 2007, 2010, etc.

                If IO.File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\setup.exe")) Then                               'Damit Office aus dem Updateverzeichnis nicht aus der WAIK heraus kopiert werden kann
                    optOfficeDVDbereitsvorhanden.Checked = True
                Else
                    optOfficeDVDkopieren.Checked = True
                End If

                opt32bit.Checked = True
                ' Aktion returns to "integration_office", so the next press runs that branch.
                GWC.Aktion = "integration_office"
                TabControl1.SelectTab(16)

            ' ListView.Clear removes the columns as well as the items, which is why all ten
            ' columns are added again right after.
            Case "bericht"
                lvBericht.Clear()                                                                                          'Löscht die Abschlussliste

                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)     'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)     'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)    'Füge de Spalten im Ereignisprotokoll 
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)                'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)    'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)   'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)         'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)        'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)     'Füge de Spalten im Ereignisprotokoll
                lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)             'Füge de Spalten im Ereignisprotokoll
                ' The label starts with a count of 0 because the list was just emptied.
                Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (0 " & SpracheGUI.GetText(SpracheDiesesSystem, 1328) & ")"                                                            'Ist die Meldung "Aktueller Computer"

            ' These are the same resets as in dateien_kopieren, but this branch always returns to
            ' the start page.
            Case "ausgewählte_dateien_kopieren"
                lbGefundenNeu.Items.Clear()                                                                                 'Löschen der Inhalte in der Listbox "Gefunden"
                txtSuchGefundenNeu.Text = SpracheGuiArray(245)                                                                             'Löcht den Suchbegriff
                lblQuelle.Text = ""                                                                                         'Löscht die Anzeige der Quelle
                lblGrößeNeu.Text = ""                                                                                       'Löscht die Größe
                lblErstelltNeu.Text = ""                                                                                    'Löscht die Erstellungszeit
                rtbBeschreibung.Text = ""                                                                                   'Löscht die Beschreibung
                lbKopierenNeu.Items.Clear()                                                                                 'Löscht alle Einträge in der ListBox "Kopieren"
                txtSuchKopierenNeu.Text = SpracheGuiArray(245)                                                                              'Löscht den Suchbegriff
                Label62.Text = 0                                                                                            'Löscht die Statusanzeige der Dateiinformationen
                Label61.Text = ""                                                                                           'Löscht den Downloadpfad der Updates
                GWC.Aktion = GWC.AktionEinstiegsbild                                                                        'Gibt die Aktion an, welche jetzt durchgeführt wird
                TabControl1.SelectTab(46)

            Case "bereinigung"

                lbAuswahlBereinigung.Items.Clear()

            ' Text 0 is the default shown in all three result labels.
            Case "SHA1_werte"                                                                                                         'SHA1-Inhalt wieder zurücksetzen
                lblDownloadSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)                                                                             'Zur Kontrolle noch einmal eingetragen
                lbLokaleDateiHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)                                                                             'Zur Kontrolle noch einmal eingetragen
                lblIdentischSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)                                                                            'Zur Kontrolle noch einmal eingetragen
                txtDateiSHA1.Text = ""                                                                                      'Zur Kontrolle noch einmal eingetragen


            ' Aktion stays unchanged, so the page on tab 22 can be used again right away.
            Case "wsus_extrahieren_kbnummer"                                                                                          'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                txtKB.Text = ""                                                                                             'Löscht die dynamischen MSU-Dateinamen der abgelehnten Updates aus der Textbox
                TabControl1.SelectTab(22)                                                                                   'Daten aus XML-Datei extrahieren starten

            Case "wsus_extrahieren_id"                                                                                          'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                txtUpdateID.Text = ""                                                                                       'Löscht die ID vom Update anhand des abgelehnten Updates
                TabControl1.SelectTab(23)                                                                                   'Daten aus XML-Datei extrahieren starten

            Case "wsus_dateien_kopieren"                                                                                        'Die über Installationseinstellungen durchgeführte Updatesuche soll komplett zurückgestellt werden
                lbGefundenWSUS.Items.Clear()                                                                                'Löschen der Inhalte in der Listbox "Gefunden"

                txtSuchGefundenWSUS.Text = SpracheGuiArray(245)                                                                            'Löcht den Suchbegriff
                lblUrspr.Text = ""
                lblPFad.Text = ""
                lblGr.Text = ""
                lblErs.Text = ""
                lbVerstecktKopierenWSUS.Items.Clear()
                lbKopierenWSUS.Items.Clear()                                                                                'Löschen der Inhalte in der Listbox "Kopieren"
                txtSuchKopierenWSUS.Text = SpracheGuiArray(245)                                                                            'Löcht den Suchbegriff
                lblVolumen.Text = 0                                                                                         'Auf Standartwert zurücksetzen
                Label134.Text = ""
                Label135.Text = ""
                lblWSUSServer.Text = ""

                If GWC.AktionVorher = "wsus_extrahieren_kbnummer" Then                                                     'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                    GWC.Aktion = GWC.AktionVorher                                                 'Gibt die Aktion an, welche jetzt durchgeführt wird
                    txtKB.Text = ""                                                                                         'Löscht die dynamischen MSU-Dateinamen der abgelehnten Updates aus der Textbox
                    TabControl1.SelectTab(22)                                                                               'Daten aus XML-Datei extrahieren starten
                End If

                If GWC.AktionVorher = "wsus_extrahieren_id" Then                                                        'Wenn die KB Nummer aus Donwload_WSUS.xml zurückgesetzt werden soll
                    GWC.Aktion = GWC.AktionVorher                                                 'Gibt die Aktion an, welche jetzt durchgeführt wird
                    txtUpdateID.Text = ""                                                                                   'Löscht die ID vom Update anhand des abgelehnten Updates
                    TabControl1.SelectTab(23)                                                                               'Daten aus XML-Datei extrahieren starten
                End If
                If GWC.AktionVorher = "wsus_produktfamilien_extrahieren" Then
                    cmb_Produktfamilie_Produkt.Text = ""
                    cmb_Produktfamilie_Produkt.Items.Clear()
                    ' The file is deleted only when it exists.
                    If File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
                    GWC.Aktion = GWC.AktionEinstiegsbild                            'Gibt die Aktion an, welche jetzt durchgeführt wird
                    TabControl1.SelectTab(46)                                       'Umschalten auf die Auswahl
                End If

                ' This test reads AktionEinstiegsbild, not AktionVorher, so it can also fire after
                ' the kbnummer or id block above. Because it runs later, its Aktion and tab 46
                ' replace theirs. The wsus_computer block below runs after it and would in turn
                ' replace its result.
                If GWC.AktionEinstiegsbild = "Alle_heruntergeladenen_WSUS_einstiegsbild" Then
                    GWC.Aktion = GWC.AktionEinstiegsbild                                                 'Gibt die Aktion an, welche jetzt durchgeführt wird
                    ' Clearing AktionEinstiegsbild means every later branch that sets Aktion =
                    ' AktionEinstiegsbild stores an empty string. The final Case Nothing matches
                    ' that string, so further Back presses then do nothing.
                    GWC.AktionEinstiegsbild = ""
                    TabControl1.SelectTab(46)
                End If

                If GWC.AktionVorher = "wsus_computer" Then
                    GWC.Aktion = GWC.AktionVorher                                                 'Gibt die Aktion an, welche jetzt durchgeführt wird
                    cmdComputer.Text = ""                                                                                       'Textbox
                    lblOS.Text = ""                                                                                             'Label
                    lblOSVersion.Text = ""                                                                                      'Label
                    lblArchitektur.Text = ""                                                                                    'Label
                    lblSP.Text = ""                                                                                             'Label
                    lblIP.Text = ""                                                                                             'Label

                    Try
                        ' With an empty cmdComputer the exception is swallowed and the Text stays
                        ' "". A row then matches only if its first field is empty.
                        cmdComputer.Text = cmdComputer.Items(0).ToString                                                            'Wählt den ersten Eintrag der Combobox aus
                    Catch ex As Exception

                    End Try

                    Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Computer.txt")  'Netzlaufwerke suchen und Einträge in der Datei aufzeichnen
                        MyReader.TextFieldType = FileIO.FieldType.Delimited                                                     'Einträge voneinander absetzen
                        MyReader.SetDelimiters(";")                                                                             'Das semikolon ist der Trennoperator
                        While Not MyReader.EndOfData                                                                            'Falls der Eintrag nicht mehr vorhanden ist, kann das Netzlaufwerk sowieso nicht verwendet werden!

                            Dim _currentRow As String()                                                                         'Der Eintrag in der Datei ist in Spalten unterteilt, die durch ein Semikolon abgetrennt sind.
                            _currentRow = MyReader.ReadFields

                            ' The comparison ignores case. The last matching row wins, because the
                            ' loop always runs to the end of the file.
                            If LCase(_currentRow(0)) = LCase(cmdComputer.Text.ToString) Then

                                lblOS.Text = _currentRow(2)                                                                     'OS eintragen
                                lblOSVersion.Text = _currentRow(3)                                                              'Version vom OS eintragen
                                lblSP.Text = _currentRow(4)                                                                     'Service Pack eintragen
                                lblArchitektur.Text = _currentRow(5)                                                            'Artitektur eintragen
                                lblIP.Text = _currentRow(1)                                                                     'IP Adresse eintragen

                            End If
                        End While
                    End Using

                    TabControl1.SelectTab(24)                                                                                   'Daten aus XML-Datei extrahieren starten
                End If

            ' Unlike the computer reset under wsus_dateien_kopieren, this one does not reload
            ' Computer.txt. The labels stay empty until a new selection.
            Case "wsus_computer"                                                                                        'Die über Installationseinstellungen durchgeführte Updatesuche soll komplett zurückgestellt werden
                cmdComputer.Text = ""                                                                                       'Textbox zurücksetzen
                lblOS.Text = ""                                                                                             'Label zu OS
                lblOSVersion.Text = ""                                                                                      'Label zu Version vom OS
                lblArchitektur.Text = ""                                                                                    'Label zu Artitektur eintragen
                lblSP.Text = ""                                                                                             'Label Service Pack eintragen
                lblIP.Text = ""                                                                                             'Label IP Adresse eintragen        
                TabControl1.SelectTab(24)                                                                                   'Daten aus XML-Datei extrahieren starten

            Case "beschreibung"                                                                                                       'Die Meldungen für eine Fehlersuche leeren
                ' Clear removes the columns as well as the items of lvBericht2.
                lvBericht2.Clear()

            Case "ergebnisprotokoll"                                                                                                   'Die Meldungen für eine Fehlersuche leeren
                ' Clear removes the columns as well as the items.
                lvEreignisprotokoll.Clear()

            Case "temp_wsus_hinzufügen"
                optTempWSUSHerstellen.Checked = True                                                                        'Temporären WSUS herstellen
                optTempWSUSEntfernen.Checked = False                                                                        'Normalen, lokales Update ohne WSUS

                txtWSUSServer.Text = ""                                                                                     'Löscht die Textbox
                txtStatusServer.Text = ""                                                                                   'Löscht die Textbox
                txtComputergruppe.Text = ""                                                                                 'Löscht die Textbox
                txtComputerTempWSUS.Text = ""
                txtAlternativerServer.Text = ""

            Case "wua_einstellungen_setzen"
                ' Each of these combos needs at least one entry. Items(0) on an empty combo throws
                ' ArgumentOutOfRangeException.
                cmbOptionen.Text = cmbOptionen.Items(0).ToString                                                            'Soll zugelasen werden
                cmbTag.Text = cmbTag.Items(0).ToString                                                                      'Montag als Tag auswählen
                cmbTag.Text = cmbTag.Items(0).ToString                                                                      'Montag als Tag auswählen
                cmbZeit.Text = cmbZeit.Items(0).ToString                                                                    '18:00 Uhr

                ' Windows versions with a major version below 9 get the option that prevents the
                ' Windows 10 upgrade; from 9 up they get the deferral checkbox instead. For
                ' example, major version 6 enables the prevent option and disables the deferral
                ' checkbox, while 10 does the reverse.
                If GWC.OSMajorVersion < 9 Then
                    optAutoUpdateAufWin10Verhindern.Enabled = True
                    chkUpdatesVerschieben.Enabled = False
                Else
                    optAutoUpdateAufWin10Verhindern.Enabled = False
                    chkUpdatesVerschieben.Enabled = True
                End If

                optWULokalerPC.Checked = True                                                                               'Das lokale Windows Update nutzen
                optWUNutzen.Checked = True                                                                                  'Ja, Änderungen automatisch installieren selektieren
                chkUpdatesVerschieben.Checked = False
                optAutoUpdateAufWin10Verhindern.Checked = False                                                             'Deaktiviert die Einstellungen zur Verhinderung auf Windows 10 zu updaten


            Case "stick_erstellen"
                ' AufgabeImagepflege is compared with the localized text 500, so the match depends
                ' on the current UI language. If neither condition holds, Aktion and the tab stay
                ' unchanged.
                If Austausch_Modulübergreifend.AufgabeImagepflege = SpracheGuiArray(500) Or GWC.AktionSonstiges = "image_aktionen" Then
                    GWC.Aktion = GWC.AktionVorher
                    lblUntertitel.Text = GWC.UntertitelNachher
                    TabControl1.SelectTab(6)                                                                                        'Zieldiskettenauswahl anzeigen
                End If

            Case "Updatedienst_neustarten_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild                                                                            'Gibt die Aktion an, welche jetzt durchgeführt wird
                TabControl1.SelectTab(46)

            Case "beschreibung_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)

            Case "computerinformationen_netzwerkrechner_anzeigen"
                txtComputerWMI.Text = ""
                txtPasswort.Text = ""
                lblOSWMI.Text = ""
                lblVersionWMI.Text = ""
                lblSPWMI.Text = ""
                lblArchitekturWMI.Text = ""
                lblProzessorWMI.Text = ""

            Case "ergebnisprotokoll_einstiegsbild"                                                                              'Die Meldungen für eine Fehlersuche leeren
                ' Clear removes the columns as well as the items before the return to the start
                ' page.
                lvEreignisprotokoll.Clear()
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)
            Case "updateverzeichnis_neu_erstellen_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)
            Case "sysinternalssuite_aktualisieren_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)
            Case "Systemwiederherstellung_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)

            Case "treiber_lokal_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)

            Case "Alle_heruntergeladenen_WSUS_einstiegsbild"
                GWC.Aktion = GWC.AktionEinstiegsbild                                                                            'Gibt die Aktion an, welche jetzt durchgeführt wird
                TabControl1.SelectTab(46)

            Case "updateinformationen"                                                                                          'Die Liste leeren       
                ' Items.Clear keeps the columns, unlike the ListView.Clear calls elsewhere in this
                ' handler.
                lvBerichtWSUS.Items.Clear()                                                                                 'ListView für Auflistung leeren

                ' Only the WSUS method returns to the start page. Otherwise the list is emptied
                ' and the page stays selected.
                If GWC.Verfahren = "WSUS" Then
                    GWC.Aktion = GWC.AktionEinstiegsbild
                    TabControl1.SelectTab(46)
                End If

                ' A password typed for another computer is cleared. When txtComputer holds the
                ' local machine name, the field is kept.
                If txtComputer.Text <> My.Computer.Name Then txtPasswortInformationen.Text = ""


            Case "Update_zur_Datei"
                lblPhysischeDatei.Text = ""
                lblDatenbankeintrag.Text = ""
                txtDateiWSUSVerzeichnis.Text = ""
                TabControl1.SelectTab(40)


            Case "nichts"
                txtDateiWSUSVerzeichnis.Text = ""                                                                           'Auswahl einer Datei im WSUS-Ablageverzeichnis
                lblPhysischeDatei.Text = ""
                lblDatenbankeintrag.Text = ""

            Case "Liste_aller_Dateien_einstiegsbild"
                ' ListView.Clear drops the columns too, so the two columns are added back, 250 and
                ' 470 pixels wide.
                lvListeAlleDateien.Clear()
                lvListeAlleDateien.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 250)
                lvListeAlleDateien.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 1127), 470)
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)
            ' Aktion stays unchanged; only the credentials are cleared before tab 47 is shown.
            Case "treiber_einstiegsbild"

                txtTreiberNetzwerkcomputer.Text = ""
                txtPasswortTreiber.Text = ""
                TabControl1.SelectTab(47)

            ' Only the input fields are cleared. Aktion and the page stay unchanged.
            Case "netzwerkinstallation_starten"
                txtZielcomputer.Text = ""                                                                               'Die Textbox löschen
                txtBenutzer.Text = ""                                                                                   'Den eingegebenen Bentuzerkontonamen löschen
                txtKennwortNeustart.Text = ""                                                                                       'Das eingegebene Kennwort löschen

                txtGastkonto.Text = ""
                txtKennwortGastkonto.Text = ""

                txtNetzlaufwerkZielsystem.Text = ""                                                                     'Die gemountete Installationseinheit löschen
                txtPasswortNetzwerkinstallation.Text = ""


            ' Going back from step 1 sets step 0 and shows tab 51.
            Case "setup_schritt_1"
                GWC.Aktion = "setup_schritt_0"                                                                          'Aktion setzen
                TabControl1.SelectTab(51)                                                                                       'Zeige das erste Netzwerkinstallationsbild an


            ' The proxy and component inputs are cleared before going back one setup step.
            Case "setup_schritt_2"
                chkZusätzlicheKomponenten.Checked = False
                chkKomponentenVorhanden.Checked = False
                txtPfadKomponenten.Text = ""
                chkProxy.Checked = False                                                                                'Kein Proxy nutzen
                txtProxy.Text = ""                                                                                      'Die Einträge
                txtProxyPort.Text = ""                                                                                  'Die Einträge
                txtProxyBenutzername.Text = ""                                                                          'Die Einträge
                txtProxyPasswort.Text = ""                                                                              'Die Einträge
                GWC.Aktion = "setup_schritt_1"
                ' Only the registry value "0" re-enables the Back button. Any other value leaves
                ' it in its current state.
                If Tool.RegLesen("Software\Solvaren\GWC.NET", "Setup") = "0" Then btnZurück.Enabled = True
                TabControl1.SelectTab(32)                                                                                       'Zeige das zweite Netzwerkinstallationsbild an


            Case "nichts_liste_dateien_wsus"
                ' This is the same column rebuild as in the Liste_aller_Dateien_einstiegsbild
                ' branch.
                lvListeAlleDateien.Clear()
                lvListeAlleDateien.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 250)
                lvListeAlleDateien.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 1127), 470)
                GWC.Aktion = GWC.AktionEinstiegsbild
                TabControl1.SelectTab(46)

            Case "wsus_datenbank_infos"
                ' This reloads the stored decline string and discards any unsaved edit in the text
                ' box.
                txtAblehnungRegistry.Text = Tool.RegLesen("Software\Solvaren\GWC.NET\", "DeclineString")

                Tool.SperreStartmenüAufheben()


            Case "umgebung_infos"
                Tool.SperreStartmenüAufheben()

            Case "windows_dvd_erstellen_allgemein"
                Tool.SperreStartmenüAufheben()
            Case "dvd_erstellen_windows"

                GWC.Aktion = GWC.AktionVorher                                                                           'Gibt die Aktion an, welche dann durchgeführt werden soll, wenn man wieder zurück zur Hauptauswahl gelangt

                ' Aktion is first taken from AktionVorher, then replaced by AktionSonstiges when
                ' the previous step was an image step.
                If GWC.AktionVorher = "integration_windows" Or GWC.AktionVorher = "image_aktionen" Then
                    GWC.Aktion = GWC.AktionSonstiges
                    TabControl1.SelectTab(6)
                Else
                    Tool.SperreStartmenüAufheben()
                End If

            Case "wsus_produktfamilien_extrahieren"
                cmb_Produktfamilie_Produkt.Text = ""
                cmb_Produktfamilie_Produkt.Items.Clear()
                ' Only "produkt" and "produktfamilie" lead back to the start page. For any other
                ' previous step, the cleared page stays selected.
                If GWC.AktionVorher = "produkt" Then
                    GWC.Aktion = GWC.AktionVorher
                    TabControl1.SelectTab(46)
                ElseIf GWC.AktionVorher = "produktfamilie" Then
                    GWC.Aktion = GWC.AktionVorher
                    TabControl1.SelectTab(46)
                End If


            Case "favoriten_schreiben"
                lbAufgabenAusgewählt.Items.Clear()
                StartMenue.AufgabenBaumstrukturVerwalten()

            Case "einstellungen_schreiben"
                If GWC.SkalierungAufDesingerwerteZurücksetzen = True Then
                    Tool.SkalierungAufStandardwerte()

                End If

            Case "wua_scan_netzwerk"
                txtNetzwerk.Text = ""                                                                      'Textbox für die Datenquelle zurücksetzen
                txtPasswortDownload.Text = ""

            Case "fehlende_updates_auswählen_remote"
                txtRemoteComputer.Text = ""                                                                     'Löscht Inhalte der Textbox
                txtPasswortFehlend.Text = ""

            Case "wsus_updates_ablehnen"
                lbGespeicherteSuchkriterien.Items.Clear()
                lbProdukteAblehnung.Items.Clear()
                lbProduktAusnahme.Items.Clear()

                Status_Ablehnung = False
                Try
                    Dim TreeViewAufbauen As Tools = New Tools

                    Dim uc As UpdateSummaryCollection = New UpdateSummaryCollection
                    Dim NeuSummary As WSUSDatenbankAbfrage = New WSUSDatenbankAbfrage
                    Dim Zaehler As Integer = 1
                    Dim uCollection As UpdateCollection



                    ' The inner Catch shows and logs the raw server error. The outer Catch only
                    ' handles failures outside this block. In every case the branch still goes on
                    ' to tab 54.
                    Try
                        Dim iUpdateServer As IUpdateServer
                        iUpdateServer = AdminProxy.GetUpdateServer
                        ' Both states are combined as flags: updates that are not approved, or
                        ' whose approvals are stale. MinValue to MaxValue applies no arrival-date
                        ' filter, and the two Nothing arguments apply no category or
                        ' classification filter.
                        uCollection = iUpdateServer.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.HasStaleUpdateApprovals, Date.MinValue, Date.MaxValue, Nothing, Nothing)

                        ' The stored criteria are split on ";". For example, "a;b" gives two list
                        ' entries and "a;;b" gives three, including an empty one. An empty
                        ' registry value still gives one empty entry.
                        Dim GespeicherteSuchkriterien = Split(TreeViewAufbauen.RegLesen("Software\Solvaren\GWC.NET\", "DeclineString"), ";")
                        For Each GespeicherteSuchkriterienEinträge In GespeicherteSuchkriterien
                            lbGespeicherteSuchkriterien.Items.Add(GespeicherteSuchkriterienEinträge.ToString)
                        Next

                        ' The list is cleared first so repeated presses do not pile up entries.
                        ' Unlike the durchführen branch, no duplicates are removed here.
                        GefundeneElementeProdukte.Clear()

                        For Each iUpdate As IUpdate In uCollection
                            ' Only the first family title of each update is collected. An update
                            ' with no family title throws here; the inner Catch handles it and
                            ' ends the loop partway.
                            GefundeneElementeProdukte.Add(iUpdate.ProductFamilyTitles(0))
                        Next

                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                        TreeViewAufbauen.EventLog(ex.Message.ToString)
                    Finally

                    End Try

                    'Das gesamte Zeug löschen, da es nicht mehr benötigt wird.
                    Ablehnung = Nothing

                    ProdukteFürAblehnungAusnahme = Nothing

                    uCollection = Nothing
                Catch ex As Exception                          'Abbrechen der Aktion

                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 437), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Tool.EventLog(ex.Message.ToString)
                End Try


                ' No branch in this handler handles this value, so another Back press after this
                ' only runs the common steps at the top.
                GWC.Aktion = "wsus_updates_ablehnen_einstiegsbild"
                TabControl1.SelectTab(54)


            Case "wsus_updates_ablehnen_durchführen"

                ' Aktion is set back so the next Back press reloads the saved criteria and returns
                ' to tab 54.
                GWC.Aktion = "wsus_updates_ablehnen"
                lbAblehnungGefunden.Items.Clear()
                lbGespeicherteSuchkriterien.ClearSelected()
                lbProdukteAblehnung.Items.Clear()
                lbProduktAusnahme.Items.Clear()
                Status_Ablehnung = False
                Status_Ablehnung_Produkt = False

                Dim uc As UpdateSummaryCollection = New UpdateSummaryCollection
                Dim NeuSummary As WSUSDatenbankAbfrage = New WSUSDatenbankAbfrage
                Dim Zaehler As Integer = 1

                Try
                    Dim iUpdateServer As IUpdateServer
                    iUpdateServer = AdminProxy.GetUpdateServer
                    ' This is the same server query as in the wsus_updates_ablehnen branch:
                    ' unapproved or stale approvals, with no date, category or classification
                    ' filter.
                    Dim uCollection As UpdateCollection = iUpdateServer.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.HasStaleUpdateApprovals, Date.MinValue, Date.MaxValue, Nothing, Nothing)

                    GefundeneElementeProdukte.Clear()
                    GefundeneElementeProduktfamilie.Clear()

                    For Each iUpdate As IUpdate In uCollection
                        ' Family titles go to GefundeneElementeProdukte, which fills
                        ' lbProdukteAblehnung. Product titles go to
                        ' GefundeneElementeProduktfamilie, which fills lbProduktAusnahme. Only
                        ' index 0 of each is used, so an update with no titles throws and the
                        ' Catch below ends the loop.
                        GefundeneElementeProdukte.Add(iUpdate.ProductFamilyTitles(0))
                        GefundeneElementeProduktfamilie.Add(iUpdate.ProductTitles(0))
                    Next

                    ' The lists returned here, not the ones built above, fill the two listboxes.
                    GefundeneElementeProdukte = Tool.DeleteDoublicates(GefundeneElementeProdukte)
                    GefundeneElementeProduktfamilie = Tool.DeleteDoublicates(GefundeneElementeProduktfamilie)

                    For Each DML As String In GefundeneElementeProdukte
                        lbProdukteAblehnung.Items.Add(DML.ToString)
                    Next
                    For Each DML As String In GefundeneElementeProduktfamilie
                        lbProduktAusnahme.Items.Add(DML.ToString)
                    Next

                Catch ex As Exception
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Tool.EventLog(ex.Message.ToString)
                Finally

                End Try

                ' This is set again after the server call, so the flag is False however the Try
                ' ended.
                Status_Ablehnung = False
                Ablehnung = Nothing
                ProdukteFürAblehnungAusnahme = Nothing
                TabControl1.SelectTab(53)

            ' Case Nothing also matches an empty Aktion, because Visual Basic treats a Nothing
            ' string as equal to "". Both do nothing here, and so does any value not listed above,
            ' since this Select has no Case Else.
            Case Nothing

        End Select

    End Sub

End Class
End Namespace
