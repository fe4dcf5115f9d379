' Drives several pages of this form: product selection, two pairs of list boxes that copy chosen
' entries into a target list, the Office source directory options, and views of update
' information. Every update view parses GWC.InfosTXT with TextFieldParser as semicolon-separated
' rows and reads columns by fixed index, so each row needs every index its handler uses.
' LinkLabel3 starts a refresh for the computer in txtComputer and sets the shared Status flag, and
' cmbKB_SelectedIndexChanged returns at once while that flag is set. LinkLabel6 fills cmbKB with
' the distinct names from field 1, and choosing a name, or typing it into txtEingabeKB, shows that
' row's details. LinkLabel9, LinkLabel7 and LinkLabel8 refill lvBericht, and all visible texts
' come from SpracheGUI.GetText by numeric ID.
Namespace WindowsApplication1
Partial Public Class frmWillkommen2
    Inherits System.Windows.Forms.Form

    'Produkte-Auswahl
    'Änderung des Produkts => Übersetzung & auch automatische Auswahl von Parameter in Textbox1
    Private Sub cmbProdukte_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProdukte.SelectedIndexChanged
        ' The parameter is filled in two stages: first the abbreviation that OS_Erkennung gives
        ' for the product text, then the overrides below.
        Dim OSErkennung As New OS_Erkennung
        txtParameter.Text = OSErkennung.ProduktZuKürzel(cmbProdukte.Text)
        ' The product whose name is text 973 in the current language always gets the parameter
        ' "seq", whatever the abbreviation was.
        If cmbProdukte.Text = SpracheGUI.GetText(SpracheDiesesSystem, 973) Then
            txtParameter.Text = "seq"
        Else
            ' For any other product, an .exe in txtDatei clears the parameter. GetExtension keeps
            ' the case, so a file ending in ".EXE" does not match and keeps the abbreviation.
            If IO.Path.GetExtension(txtDatei.Text) = ".exe" Then
                txtParameter.Text = ""
            Else

            End If
        End If
    End Sub

#Region "IE-Sequenz"


    ''' <summary>
    ''' Copies every selected entry of lbVorhandenSequenz into lbAuswahlSequenz unless the target
    ''' already holds the same text. Example: with "A" and "B" selected and the target holding "B",
    ''' only "A" is appended. Appended entries go to the end of the target in source order.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Sequenz()
        Dim AnzahlReihenSeq As Integer
        Dim AnzahlReihenMach As Integer

        Dim VorhandenSetup As Boolean
        ' The outer loop walks all source rows and checks each one's selection, so a multi-select
        ' list box copies every selected entry in a single call.
        For AnzahlReihenSeq = 0 To lbVorhandenSequenz.Items.Count - 1
            VorhandenSetup = False

            If lbVorhandenSequenz.GetSelected(AnzahlReihenSeq) = True Then
                ' This is a linear scan of the target for an entry with the same ToString text. It
                ' makes the copy quadratic in the list sizes but keeps the target free of
                ' duplicates.
                For AnzahlReihenMach = 0 To lbAuswahlSequenz.Items.Count - 1
                    If lbVorhandenSequenz.Items(AnzahlReihenSeq).ToString = lbAuswahlSequenz.Items(AnzahlReihenMach).ToString Then
                        VorhandenSetup = True
                        Exit For
                    End If
                Next
                If VorhandenSetup = False Then
                    lbAuswahlSequenz.Items.Add(lbVorhandenSequenz.Items(AnzahlReihenSeq).ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties the whole target list and leaves the source list unchanged.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle_Sequenz()
        lbAuswahlSequenz.Items.Clear()
    End Sub

    Private Sub EinträgeZurücknehmen_Einzeln_Sequenz()
        ' SelectedIndex is -1 when nothing is selected, so the guard makes the call do nothing in
        ' that case. With several entries selected, only the one at SelectedIndex is removed.
        If lbAuswahlSequenz.SelectedIndex > -1 Then
            ' The index is passed as a string and converted back to an Integer by Visual Basic's
            ' implicit conversion.
            lbAuswahlSequenz.Items.RemoveAt(lbAuswahlSequenz.SelectedIndex.ToString)
        End If
    End Sub


    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        EinträgeÜbernehmen_Einzeln_Sequenz()
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        EinträgeZurücknehmen_Alle_Sequenz()
    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        EinträgeZurücknehmen_Einzeln_Sequenz()
    End Sub

    ''' <summary>
    ''' Both list boxes share this handler, so the same keys act whichever of them has focus. Which
    ''' key runs which of the three passed procedures is decided inside Listentaste.
    ''' </summary>
    Private Sub lbVorhandenSequenz_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lbVorhandenSequenz.KeyDown, lbAuswahlSequenz.KeyDown
        Listentaste(e, Nothing, AddressOf EinträgeÜbernehmen_Einzeln_Sequenz, AddressOf EinträgeZurücknehmen_Alle_Sequenz, AddressOf EinträgeZurücknehmen_Einzeln_Sequenz)
    End Sub

#End Region

#Region "IE-Reihenfolge"
    ''' <summary>
    ''' Works like the sequence copy above, for lbSelektion into lbReihenfolge. Each selected entry
    ''' whose text is not yet in lbReihenfolge is appended at the end, so the list keeps the order
    ''' in which entries were added.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Reihenfolge()
        Dim AnzahlReihenSeq As Integer
        Dim AnzahlReihenMach As Integer

        Dim VorhandenSetup As Boolean
        For AnzahlReihenSeq = 0 To lbSelektion.Items.Count - 1
            VorhandenSetup = False

            If lbSelektion.GetSelected(AnzahlReihenSeq) = True Then
                For AnzahlReihenMach = 0 To lbReihenfolge.Items.Count - 1
                    If lbSelektion.Items(AnzahlReihenSeq).ToString = lbReihenfolge.Items(AnzahlReihenMach).ToString Then
                        VorhandenSetup = True
                        Exit For
                    End If
                Next
                If VorhandenSetup = False Then
                    lbReihenfolge.Items.Add(lbSelektion.Items(AnzahlReihenSeq).ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Empties lbReihenfolge only; lbSelektion keeps its entries and selection.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle_Reihenfolge()
        lbReihenfolge.Items.Clear()
    End Sub

    Private Sub EinträgeZurücknehmen_Einzeln_Reihenfolge()
        ' Removes only the entry at SelectedIndex, and does nothing when no entry is selected.
        If lbReihenfolge.SelectedIndex > -1 Then
            lbReihenfolge.Items.RemoveAt(lbReihenfolge.SelectedIndex.ToString)
        End If
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EinträgeÜbernehmen_Einzeln_Reihenfolge()
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EinträgeZurücknehmen_Alle_Reihenfolge()
    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EinträgeZurücknehmen_Einzeln_Reihenfolge()
    End Sub
#End Region

#Region "Office-Installation"

    'OfficeVerzeichnis - Auswahl
    Private Sub RadioButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOfficeDVDVerzeichnis.Click
        ' The three options are kept mutually exclusive by hand. Choosing the directory option
        ' unchecks the other two (0 becomes False) and enables the path, label and version inputs.
        optOfficeDVDkopieren.Checked = 0
        optOfficeDVDbereitsvorhanden.Checked = 0
        txtVerzeichnisOffice.Enabled = 1
        Button31.Enabled = 1
        txtLabelOffice.Enabled = 1
        cmbOfficeVersion.Enabled = 1
        ' The version box gets text 533 as its starting value each time this option is clicked.
        cmbOfficeVersion.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
    End Sub


    'OfficeVerzeichnis nicht kopieren
    Private Sub optOfficeDVDkopieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOfficeDVDkopieren.Click
        ' Unchecks the directory option, then disables and empties its inputs, so no stale path,
        ' label or version remains once the directory option is left.
        optOfficeDVDVerzeichnis.Checked = 0
        txtVerzeichnisOffice.Enabled = 0
        Button31.Enabled = 0
        txtLabelOffice.Enabled = 0
        cmbOfficeVersion.Enabled = 0
        cmbOfficeVersion.Text = ""
        txtVerzeichnisOffice.Text = ""
        txtLabelOffice.Text = ""
    End Sub

    'Office DVD bereits vorhanden
    Private Sub optOfficeDVDbereitsvorhanden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOfficeDVDbereitsvorhanden.Click
        ' Resets the directory inputs exactly as the option above does, so both non-directory
        ' choices leave the same empty, disabled state.
        optOfficeDVDVerzeichnis.Checked = 0
        txtVerzeichnisOffice.Enabled = 0
        Button31.Enabled = 0
        txtLabelOffice.Enabled = 0
        cmbOfficeVersion.Enabled = 0
        cmbOfficeVersion.Text = ""
        txtVerzeichnisOffice.Text = ""
        txtLabelOffice.Text = ""
    End Sub

    ''' <summary>
    ''' Lets the user pick the Office source folder and writes the chosen path into
    ''' txtVerzeichnisOffice.
    ''' </summary>
    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        Dim ordner As New System.Windows.Forms.FolderBrowserDialog
        ordner.Description = SpracheGUI.GetText(SpracheDiesesSystem, 898)
        ' The dialog result is not checked. A freshly created dialog starts with an empty
        ' SelectedPath, so cancelling leaves it empty and the branch below clears the box.
        ordner.ShowDialog()
        If ordner.SelectedPath.ToString = "" Then
            txtVerzeichnisOffice.Text = ""
        End If
        If Not (ordner.SelectedPath.ToString = "") Then
            txtVerzeichnisOffice.Text = ordner.SelectedPath.ToString
        End If
    End Sub
#End Region

#Region "IE-Updates"
    ''' <summary>
    ''' Shows the IDs and details for the name chosen in cmbKB. It reads two sources: the hidden
    ''' list lbVerstecktUpdateInfos, whose items have the form "name_id", and the rows of
    ''' GWC.InfosTXT.
    ''' </summary>
    Private Sub cmbKB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKB.SelectedIndexChanged
        Try
            Dim MerkeKB_Name As String
            Dim MerkeKB_ID As String
            Dim ErsteWort As Integer
            ErsteWort = 0
            Try
                ' Status is set to 1 by LinkLabel3 before it rebuilds the data, and this guard
                ' keeps selection changes made in the meantime from reading half-built data.
                If Status = True Then
                    Exit Sub
                End If

                MerkeKB_Name = cmbKB.Text
                txtEingabeKB.Text = ""
                ' The ID combo is rebuilt from scratch for each chosen name, so IDs from an
                ' earlier choice do not remain.
                cmbIDUpdateinformationen.Items.Clear()
                'Liste umfüllen 
                Dim AnzahlReihen As Integer
                For AnzahlReihen = 0 To lbVerstecktUpdateInfos.Items.Count - 1
                    ' InStr gives the 1-based position of the first "_", and minus one that is the
                    ' length of the name part. Example: "KB5_x1" has "_" at 4, so ErsteWort is 3,
                    ' the name is "KB5", and Right takes 6 - 4 = 2 characters, giving "x1". An
                    ' item without "_" gives -1, and Strings.Left then raises an
                    ' ArgumentException.
                    ErsteWort = InStr(1, lbVerstecktUpdateInfos.Items(AnzahlReihen).ToString, "_", CompareMethod.Text) - 1
                    If Strings.Left(lbVerstecktUpdateInfos.Items(AnzahlReihen).ToString, ErsteWort) = MerkeKB_Name Then
                        MerkeKB_ID = Strings.Right(lbVerstecktUpdateInfos.Items(AnzahlReihen).ToString, Len(lbVerstecktUpdateInfos.Items(AnzahlReihen).ToString) - (ErsteWort + 1))
                        cmbIDUpdateinformationen.Items.Add(MerkeKB_ID)
                        ' The shown text is reset to the first ID after each added ID, so the
                        ' combo ends up showing the first ID found for this name.
                        cmbIDUpdateinformationen.Text = cmbIDUpdateinformationen.Items(0).ToString
                    End If
                Next

                Using Datei_einlesen As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                    ' Datei als CSV (Delimited) behandeln
                    Datei_einlesen.TextFieldType = FileIO.FieldType.Delimited
                    ' ; als Trennzeichen festlegen
                    Datei_einlesen.SetDelimiters(";")
                    ' Datei zeilenweise einlesen
                    While Not Datei_einlesen.EndOfData
                        ' Zeile in einzelne Felder aufteilen (ReadFields), Feldliste
                        ' in fields aufnehmen
                        Dim fields() As String = Datei_einlesen.ReadFields()
                        ' A row with exactly two fields ends the whole method, and no later rows
                        ' are read. Any other row needs at least 14 fields, because indexes up to
                        ' 13 are read when its name matches.
                        If fields.Length = 2 Then Exit Sub
                        ' The match is exact and case-sensitive on field 1. When several rows
                        ' match, each one overwrites the labels, so the last matching row is what
                        ' stays on screen.
                        If MerkeKB_Name = fields(1) Then
                            lblDatei.Text = System.IO.Path.GetFileName(fields(5))
                            lblID.Text = fields(0)
                            lblTitelUpdateinformationen.Text = fields(3)
                            lblVeröffentlichtUpdateinformationen.Text = fields(7)
                            lblGröße.Text = fields(8)
                            lblSprache.Text = fields(9)
                            rtbBeschreibungUpdateinformationen.Text = fields(4)
                            lnkWeitereInfos.Text = fields(2)
                            ' The link text is always cut to the first 75 characters with "..."
                            ' appended, even when the value is shorter.
                            lnkDownload.Text = Strings.Left(fields(5), 75) & "..."
                            lblSchweregrad.Text = fields(11)
                            lblProdukt.Text = fields(13)
                            lblKlasse.Text = fields(12)
                            lblInstalliert.Text = fields(6)
                        End If
                    End While
                End Using

            Catch ex As Exception
                ' Both handlers only rethrow, so any error still leaves this event handler.
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds cmbKB from field 1 of every row in GWC.InfosTXT, sorted and without duplicates.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked


        Dim sLine As New Text.StringBuilder("", 0, 0, 0)
        cmbKB.Items.Clear()


        'Updateinformationen einlesen
        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                ' ; als Trennzeichen festlegen
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    ' The names are joined with ";" and split again later. The separator after the
                    ' last name leaves an empty element at the end of the split array.
                    sLine.Append(currentRow(1))
                    sLine.Append(";")
                End While

                If Strings.Right(sLine.ToString, 1) = ";" Then
                    Strings.Left(sLine.ToString, Len(sLine.ToString) - 1)
                End If

                Dim HilfsArray() As String = Split(sLine.ToString, ";")
                ' Example: names "B", "A", "B" give "B;A;B;", which splits into "B", "A", "B", ""
                ' and sorts to "", "A", "B", "B". The loop below then adds only "A" and "B".
                Array.Sort(HilfsArray)

                Dim AnzZeile As Integer
                For AnzZeile = 0 To HilfsArray.GetUpperBound(0)
                    ' Empty elements are left out of the combo. They come from the trailing
                    ' separator or from rows with an empty name. A name that several rows share is
                    ' added once.
                    If HilfsArray(AnzZeile).ToString = "" Then

                    ElseIf Not cmbKB.Items.Contains(HilfsArray(AnzZeile).ToString) Then
                        cmbKB.Items.Add(HilfsArray(AnzZeile).ToString)
                    End If
                Next

                ' After sorting, the empty element from the trailing separator sits at index 0, so
                ' index 1 holds the alphabetically first name. A file with no rows gives a
                ' one-element array, and this index then raises an error that the handler below
                ' shows.
                cmbKB.Text = HilfsArray(1).ToString

                'Reinit - Variablen 
                sLine = Nothing
                HilfsArray = Nothing
            End Using

        Catch ex As Exception
            ' Any error, such as a missing file or a row without field 1, ends up only as a
            ' message box; the combo stays as far as it was filled.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Enter looks up the typed text among the cmbKB entries, using an exact,
    ''' case-sensitive comparison.
    ''' </summary>
    Private Sub txtEingabeKB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEingabeKB.KeyDown

        Dim msg As String

        If e.KeyCode = Keys.Enter Then
            Dim Anzahl As Integer
            For Anzahl = 0 To cmbKB.Items.Count - 1
                If txtEingabeKB.Text = cmbKB.Items(Anzahl).ToString Then
                    ' Setting Text to an existing entry selects it. When that changes the
                    ' selection, cmbKB_SelectedIndexChanged runs and shows the details.
                    cmbKB.Text = txtEingabeKB.Text
                    Exit Sub
                End If
            Next
            ' No entry matched: message 503 is shown and the input is cleared, so the user starts
            ' over.
            msg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 503), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            txtEingabeKB.Text = ""
        End If
    End Sub


#End Region

#Region "WinUpdates"

    ''' <summary>
    ''' Starts a fresh collection of update information. For the local computer (compared
    ''' case-insensitively) the name and password checks are skipped.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked

        'Computer gewählt ?
        If txtComputer.Text.ToLower = My.Computer.Name.ToLower Then

        Else


            'Computer gewählt ?
            If txtComputer.Text = "" Then
                '1156=Bitte geben Sie einen Rechnernamen ein!
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1156), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                ' On this early exit the wizard buttons are re-enabled and the start-menu lock is
                ' lifted, so the form does not stay blocked.
                btnZurück.Enabled = True
                btnWeiter.Enabled = True

                Tool.SperreStartmenüAufheben()
                Exit Sub
            End If

            'Passwort eingegeben ?
            If txtPasswortInformationen.Text = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1157), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

                btnZurück.Enabled = True
                btnWeiter.Enabled = True
                Tool.SperreStartmenüAufheben()
                Exit Sub
            Else

                ' The password is handed over through the shared Austausch_Modulübergreifend field
                ' and then removed from the text box.
                Austausch_Modulübergreifend.PasswortFürRemoteWMI = ""
                Austausch_Modulübergreifend.PasswortFürRemoteWMI = txtPasswortInformationen.Text
                txtPasswortInformationen.Text = ""

                ' The registry value OfflineScan set to "1" or "2" stops a remote refresh after
                ' message 1420.
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "1" Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1420), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Tool.SperreStartmenüAufheben()
                    Exit Sub
                End If

                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "2" Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1420), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Tool.SperreStartmenüAufheben()
                    Exit Sub
                End If
            End If
        End If
        'Updateinformationen existieren nicht --> neu erstellen
        Status = 1
        ' Status is set first and the name list emptied, so the cmbKB handler ignores selection
        ' changes while the refresh runs.
        cmbKB.Items.Clear()

        Try

            ' An old Infos.txt in the TEMP folder is deleted before the refresh. A failed delete
            ' is ignored and the refresh still starts.
            If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt") Then
                IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")
            End If
        Catch ex As Exception
            'Nicht auswerten der Fehlermeldung
        End Try

        ' Writes text 506 followed by the computer name to the event log before the refresh is
        ' started.
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 506) & txtComputer.Text)


        Dim Funktion As New BGW_Funktionen
        ' GWC.HybridModus decides which of the two BGW_Funktionen refresh methods collects the
        ' data for this computer.
        If GWC.HybridModus Then
            Funktion.UpdateInfos_AuffrischenHybrid(txtComputer.Text, False, False)
        Else
            'Neue Methode
            Funktion.UpdateInfos_Auffrischen(txtComputer.Text, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Lists only the rows whose field 6 equals text 401. The same text 401 also marks a missing
    ''' file in the fifth column.
    ''' </summary>
    Private Sub LinkLabel9_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel9.LinkClicked
        Dim SourceUpdates As String = GWC.UpdateverzeichnisMitBackShlash

        ' Clear removes the columns as well as the rows, which is why all ten columns are added
        ' again below.
        lvBericht.Clear()

        'Spalten erstellen
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

        ' The log text starts with heading 398, followed by field 1 of each listed row and ", ".
        Dim EventLog As New System.Text.StringBuilder("", 0, 0, 0)
        EventLog.Append(SpracheGUI.GetText(SpracheDiesesSystem, 398))


        Using Datei_einlesen As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            ' Datei als CSV (Delimited) behandeln
            Datei_einlesen.TextFieldType = FileIO.FieldType.Delimited
            ' ; als Trennzeichen festlegen
            Datei_einlesen.SetDelimiters(";")
            ' Datei zeilenweise einlesen
            While Not Datei_einlesen.EndOfData
                ' Zeile in einzelne Felder aufteilen (ReadFields), Feldliste
                ' in fields aufnehmen
                Dim fields() As String = Datei_einlesen.ReadFields()
                If fields(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then
                    ' Each row gets the item text and nine subitems, one for each of the ten
                    ' columns created above.
                    Dim NewListViewItem As ListViewItem = lvBericht.Items.Add(fields(1))
                    NewListViewItem.SubItems.Add(fields(3))
                    NewListViewItem.SubItems.Add(fields(6))
                    NewListViewItem.SubItems.Add(System.IO.Path.GetFileName(fields(5)))

                    ' The two existence checks are opposites, so each row gets exactly one of text
                    ' 400 (file present in the update folder) or text 401 (file absent).
                    If IO.File.Exists(SourceUpdates & IO.Path.GetFileName(fields(5))) Then
                        NewListViewItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                    End If

                    If Not IO.File.Exists(SourceUpdates & IO.Path.GetFileName(fields(5))) Then
                        NewListViewItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                    End If
                    NewListViewItem.SubItems.Add(fields(5))
                    NewListViewItem.SubItems.Add(fields(7))
                    NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.Computer)
                    NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.OS)
                    NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.OSVersion)
                    EventLog.Append(fields(1))
                    EventLog.Append(", ")
                End If
            End While
        End Using

        ' The caption combines text 399, the computer name and the number of listed rows in
        ' parentheses, followed by text 1328.
        Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1328) & ")"
        ' Drops the trailing ", " after the last entry. If no row matched, the heading text is
        ' left as it is.
        If lvBericht.Items.Count > 0 Then
            ' Length is turned into a string and converted back to a number by the subtraction.
            ' Example: a length of 20 removes characters 18 and 19, which are the final ", ".
            EventLog.Remove(EventLog.Length.ToString - 2, 2)
        End If
        Tool.EventLog(EventLog.ToString)
    End Sub


    ''' <summary>
    ''' Lists the rows whose publication date (field 7) falls in the current month of the current
    ''' year, using the same ten columns as the other report links.
    ''' </summary>
    Private Sub LinkLabel7_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        Dim SourceUpdates As String = GWC.UpdateverzeichnisMitBackShlash
        lvBericht.Clear()

        'Spalten erstellen
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

        Dim EventLog As New System.Text.StringBuilder("", 0, 0, 0)
        EventLog.Append(SpracheGUI.GetText(SpracheDiesesSystem, 402))
        Using Datei_einlesen As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            ' Datei als CSV (Delimited) behandeln
            Datei_einlesen.TextFieldType = FileIO.FieldType.Delimited
            ' ; als Trennzeichen festlegen
            Datei_einlesen.SetDelimiters(";")
            ' Datei zeilenweise einlesen
            While Not Datei_einlesen.EndOfData
                ' Zeile in einzelne Felder aufteilen (ReadFields), Feldliste
                ' in fields aufnehmen
                Dim fields() As String = Datei_einlesen.ReadFields()
                ' CDate parses with the current culture. A field it cannot read raises an error
                ' that this handler does not catch.
                Dim Datum As Date = CDate(fields(7))
                ' Both the month and the year must match, so a row from the same month of an
                ' earlier year is left out.
                If Datum.Month = DateTime.Now.Month.ToString Then
                    If Datum.Year.ToString = DateTime.Now.Year.ToString Then
                        Dim NewListViewItem As ListViewItem = lvBericht.Items.Add(fields(1))
                        NewListViewItem.SubItems.Add(fields(3))
                        NewListViewItem.SubItems.Add(fields(6))
                        NewListViewItem.SubItems.Add(System.IO.Path.GetFileName(fields(5)))

                        If IO.File.Exists(SourceUpdates & IO.Path.GetFileName(fields(5))) Then
                            NewListViewItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                        End If

                        If Not IO.File.Exists(SourceUpdates & IO.Path.GetFileName(fields(5))) Then
                            NewListViewItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                        End If
                        NewListViewItem.SubItems.Add(fields(5))
                        NewListViewItem.SubItems.Add(fields(7))
                        NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.Computer)
                        NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.OS)
                        NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.OSVersion)
                        ' This list logs field 0 of each row, while the report above logs field 1.
                        EventLog.Append(fields(0))
                        EventLog.Append(", ")
                    End If
                End If
            End While
        End Using

        Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1328) & ")"
        ' Drops the trailing ", ". If no row matched, the heading text is left as it is.
        If lvBericht.Items.Count > 0 Then
            EventLog.Remove(EventLog.Length.ToString - 2, 2)
        End If
        Tool.EventLog(EventLog.ToString)
    End Sub

    ''' <summary>
    ''' Lists every row of GWC.InfosTXT without any filter, in the same ten columns as the other
    ''' reports.
    ''' </summary>
    Private Sub LinkLabel8_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel8.LinkClicked


        Dim SourceUpdates As String = GWC.UpdateverzeichnisMitBackShlash

        lvBericht.Clear()

        'Spalten erstellen
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

        'Eventlog

        Dim EventLog As New System.Text.StringBuilder("", 0, 0, 0)
        Using Datei_einlesen As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            ' Datei als CSV (Delimited) behandeln
            Datei_einlesen.TextFieldType = FileIO.FieldType.Delimited
            ' ; als Trennzeichen festlegen
            Datei_einlesen.SetDelimiters(";")
            ' Datei zeilenweise einlesen
            While Not Datei_einlesen.EndOfData
                ' Zeile in einzelne Felder aufteilen (ReadFields), Feldliste
                ' in fields aufnehmen
                Dim fields() As String = Datei_einlesen.ReadFields()


                Dim NewListViewItem As ListViewItem = lvBericht.Items.Add(fields(1))
                NewListViewItem.SubItems.Add(fields(3))
                NewListViewItem.SubItems.Add(fields(6))
                NewListViewItem.SubItems.Add(System.IO.Path.GetFileName(fields(5)))

                ' As in the other reports, the opposite checks add exactly one of text 400 or text
                ' 401 for the file in the update folder.
                If IO.File.Exists(SourceUpdates & IO.Path.GetFileName(fields(5))) Then
                    NewListViewItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                End If

                If Not IO.File.Exists(SourceUpdates & IO.Path.GetFileName(fields(5))) Then
                    NewListViewItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                End If

                NewListViewItem.SubItems.Add(fields(5))
                NewListViewItem.SubItems.Add(fields(7))
                NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.Computer)
                NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.OS)
                NewListViewItem.SubItems.Add(Austausch_Modulübergreifend.OSVersion)
                EventLog.Append(fields(0))
                EventLog.Append(", ")

            End While
        End Using

        ' The caption shows the total row count in the same format as the filtered reports.
        Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1328) & ")"

    End Sub



    ''' <summary>
    ''' Shows details for the chosen computer from Computer.txt in the TEMP folder. Field 0 is
    ''' compared with the name case-insensitively, and fields 1 to 5 fill the IP, OS, version,
    ''' service pack and architecture labels.
    ''' </summary>
    Private Sub cmdComputer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComputer.SelectedIndexChanged
        Using Datei_einlesen As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Computer.txt")
            ' Datei als CSV (Delimited) behandeln
            Datei_einlesen.TextFieldType = FileIO.FieldType.Delimited
            ' ; als Trennzeichen festlegen
            Datei_einlesen.SetDelimiters(";")
            ' Datei zeilenweise einlesen
            While Not Datei_einlesen.EndOfData
                ' Zeile in einzelne Felder aufteilen (ReadFields), Feldliste
                ' in fields aufnehmen
                Dim fields() As String = Datei_einlesen.ReadFields()
                ' Every matching row overwrites the labels, so the last match in the file wins. No
                ' label changes when nothing matches, and a missing file raises an error out of
                ' this handler.
                If LCase(fields(0)) = LCase(cmdComputer.Text.ToString) Then
                    lblOS.Text = fields(2)
                    lblOSVersion.Text = fields(3)
                    lblSP.Text = fields(4)
                    lblArchitektur.Text = fields(5)
                    lblIP.Text = fields(1)
                End If
            End While
        End Using

    End Sub

#End Region

End Class
End Namespace
