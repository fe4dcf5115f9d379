Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The main window's list keys (F5-F8 in the lists themselves, with the sums of the copy page),
''' the search boxes of the copy and WSUS lists, and the switches that choose a step or free inputs.
''' The events are raised on the controls, so the Handles wiring is part of each case.
''' </summary>
Public Class ListentastenUndSchalterTests

    Private Shared Sub Taste(Liste As Control, Taste As Keys)
        Aufrufen(Liste, "OnKeyDown", New KeyEventArgs(Taste))
    End Sub

    <Fact>
    Public Sub Listentasten_KopierlisteMitAnzahlUndGrößeUndAusschlussMitBeschreibung()
        Dim Ordner = Laufordner()
        GWC.UpdateverzeichnisMitBackShlash = Ordner
        ' Selecting a found file shows its row of Updates.csv (lbGefundenNeu_SelectedIndexChanged).
        GWC.UpdatesCSV = Path.Combine(Ordner, "Updates.csv")
        File.WriteAllText(GWC.UpdatesCSV, "")
        For Each Datei In {"a.msu:1", "b.msu:2"}
            Using Strom = File.Create(Path.Combine(Ordner, Datei.Split(":"c)(0)))
                Strom.SetLength(CLng(Datei.Split(":"c)(1)) * 1024 * 1024)
            End Using
        Next
        Dim Form As New frmWillkommen2
        Dim Gefunden = Element(Of ListBox)(Form, "lbGefundenNeu"), Kopieren = Element(Of ListBox)(Form, "lbKopierenNeu")
        Dim Anzahl = Element(Of Label)(Form, "Label61"), Größe = Element(Of Label)(Form, "Label62")
        Anzahl.Text = "0" : Größe.Text = "0"
        Gefunden.Items.AddRange({"a.msu", "b.msu"})

        Taste(Gefunden, Keys.F5)
        Assert.Equal({"a.msu", "b.msu"}, Einträge(Kopieren))
        Assert.Equal({"2", "3"}, {Anzahl.Text, Größe.Text})
        Kopieren.SetSelected(1, True)
        Taste(Kopieren, Keys.F8)
        Assert.Equal({"a.msu"}, Einträge(Kopieren))
        Assert.Equal({"1", "1"}, {Anzahl.Text, Größe.Text})
        Gefunden.SetSelected(1, True)
        Taste(Gefunden, Keys.F6)
        Assert.Equal({"a.msu", "b.msu"}, Einträge(Kopieren))
        Assert.Equal("3", Größe.Text)
        Taste(Kopieren, Keys.F7)
        Assert.Empty(Einträge(Kopieren))
        Assert.Equal({"0", "0"}, {Anzahl.Text, Größe.Text})

        ' Exclusions: F6 takes the KB of the selected title, the exclusion list has no "all" (F5).
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("KB7", "Update 7", "/U/kb7.msu", "", Beschreibung:="Beschreibung 7"), Infozeile("KB9", "Update 9", "/U/kb9.msu", "", Beschreibung:="Beschreibung 9")})
        Dim Titel = Element(Of ListBox)(Form, "lbUpdatesGefundenTitel"), Ausschluss = Element(Of ListBox)(Form, "lbAusschluss")
        Titel.Items.AddRange({"Update 7", "Update 9"})
        Taste(Titel, Keys.F5)
        Assert.Empty(Einträge(Ausschluss))
        Titel.SetSelected(1, True)
        Taste(Titel, Keys.F6)
        Assert.Equal({"KB9"}, Einträge(Ausschluss))
        Ausschluss.SetSelected(0, True)
        Assert.Equal("Beschreibung 9", Element(Of RichTextBox)(Form, "rtbBeschreibungAusschluss").Text)
        Taste(Ausschluss, Keys.F8)
        Assert.Empty(Einträge(Ausschluss))
        Form.Dispose()
    End Sub

    <Fact>
    Public Sub Suchfelder_KlickLeertEnterMarkiertTrefferDerEigenenListeVerlassenZeigtDenHinweis()
        Laufordner()
        CType(Modul("SpracheGuiArray"), String())(245) = "Suchbegriff eingeben"
        Dim Form As New frmWillkommen2
        Dim Kopieren = Element(Of ListBox)(Form, "lbKopierenNeu"), GefundenWSUS = Element(Of ListBox)(Form, "lbGefundenWSUS")
        For Each Liste In {Kopieren, GefundenWSUS}
            Liste.SelectionMode = SelectionMode.MultiExtended
            Liste.Items.AddRange({"Windows-KB123.msu", "kb124.cab", "office.exe"})
        Next
        Dim Suche = Element(Of TextBox)(Form, "txtSuchKopierenNeu")
        Suche.Text = "Suchbegriff eingeben"
        Aufrufen(Suche, "OnClick", EventArgs.Empty)
        Assert.Equal("", Suche.Text)

        Suche.Text = "KB12"
        Taste(Suche, Keys.Enter)
        Assert.Equal({0, 1}, Kopieren.SelectedIndices.Cast(Of Integer).ToArray)
        Assert.Empty(GefundenWSUS.SelectedIndices)

        Dim SucheWSUS = Element(Of TextBox)(Form, "txtSuchGefundenWSUS")
        SucheWSUS.Text = "OFFICE"
        Taste(SucheWSUS, Keys.Enter)
        Assert.Equal({2}, GefundenWSUS.SelectedIndices.Cast(Of Integer).ToArray)
        Aufrufen(SucheWSUS, "OnLostFocus", EventArgs.Empty)
        Assert.Equal("Suchbegriff eingeben", SucheWSUS.Text)
        Form.Dispose()
    End Sub

    <Fact>
    Public Sub Schalter_TempWSUSWähltDenSchrittStickSetztDieArtSetupGibtEingabenFrei()
        Laufordner()
        Dim Form As New frmWillkommen2
        Aufrufen(Element(Of RadioButton)(Form, "optTempWSUSEntfernen"), "OnClick", EventArgs.Empty)
        Assert.Equal("temp_wsus_entfernen", GWC.Aktion)
        Aufrufen(Element(Of RadioButton)(Form, "optTempWSUSHerstellen"), "OnClick", EventArgs.Empty)
        Assert.Equal("temp_wsus_hinzufügen", GWC.Aktion)

        ' USBStickErstellen asks for the data partition by this flag before it reads the options.
        Dim Datenpartition = Element(Of TextBox)(Form, "txtLaufwerkDatenpartition")
        Element(Of RadioButton)(Form, "optPartitionierung").Checked = True
        Assert.True(Austausch.USBStickPartitionieren And Not Austausch.USBStickNurDatenKopieren And Datenpartition.Enabled)
        Element(Of RadioButton)(Form, "optNurKopieren").Checked = True
        Assert.True(Austausch.USBStickNurDatenKopieren And Not Austausch.USBStickPartitionieren And Not Datenpartition.Enabled)

        Dim Proxy = Element(Of CheckBox)(Form, "chkProxy"), Adresse = Element(Of TextBox)(Form, "txtProxy")
        Dim Eigene = Element(Of RadioButton)(Form, "optProxyBenutzerdefinierteEinstellungen")
        Proxy.Checked = True
        Element(Of RadioButton)(Form, "optProxyStandardeinstellungen").Checked = True
        Assert.True(Eigene.Enabled And Not Adresse.Enabled)
        Eigene.Checked = True
        Assert.True(Adresse.Enabled)
        Proxy.Checked = False
        Assert.False(Eigene.Enabled Or Adresse.Enabled)

        Dim Alte = Element(Of CheckBox)(Form, "chkZusätzlicheKomponenten"), Vorhanden = Element(Of CheckBox)(Form, "chkKomponentenVorhanden")
        Alte.Checked = True
        Vorhanden.Checked = True
        Assert.True(Element(Of TextBox)(Form, "txtPfadKomponenten").Enabled)
        Alte.Checked = False
        Assert.False(Vorhanden.Checked Or Vorhanden.Enabled Or Element(Of TextBox)(Form, "txtPfadKomponenten").Enabled)
        Form.Dispose()
    End Sub
    ''' <summary>
    ''' "Refresh" on the copy page lists the ready removable drives and chooses the first, also
    ''' before a stick was ever stored (RegLesen then gives Nothing).
    ''' </summary>
    <Fact>
    Public Sub StickAuffrischen_OhneGespeichertenStick()
        Laufordner()
        Using Schlüssel = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Solvaren\GWC.NET")
            Schlüssel.DeleteValue("USB-Stick", False)
        End Using
        Dim Form As New frmWillkommen2
        Dim Ziel = Element(Of ComboBox)(Form, "cmbAuswahlUSBStick")
        Ziel.Text = "alt"
        Aufrufen(Element(Of LinkLabel)(Form, "lnkAuffrischenUSBStick"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Dim Erstes = DriveInfo.GetDrives().Where(Function(d) d.DriveType = DriveType.Removable AndAlso d.IsReady).Select(Function(d) d.Name).FirstOrDefault()
        Assert.Equal(If(Erstes, ""), Ziel.Text)
        Form.Dispose()
    End Sub
End Class
