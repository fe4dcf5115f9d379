Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The main window's list keys (F5-F8 in the lists themselves, with the sums of the copy page),
''' the search boxes of the copy and WSUS lists, the switches that choose a step or free inputs,
''' and the preset option and multiple choice of the Windows Update tasks.
''' The events are raised on the controls, so the Handles wiring is part of each case.
''' </summary>
Public Class ListentastenUndSchalterTests
    Inherits Aufräumen

    Private Shared Sub Taste(Liste As Control, Taste As Keys)
        Aufrufen(Liste, "OnKeyDown", New KeyEventArgs(Taste))
    End Sub

    <Fact>
    Public Sub Listentasten_KopierlisteMitAnzahlUndGrößeUndAusschlussMitBeschreibung()
        Dim Ordner = Laufordner()
        GWC.UpdateverzeichnisMitBackShlash = Ordner
        ' Selecting a found file shows its row of Updates.csv (lbGefundenNeu_SelectedIndexChanged).
        GWC.UpdatesCSV = Path.Combine(Ordner, "Updates.csv")
        Datei(Ordner, "Updates.csv", "")
        Dateien(Ordner, "a.msu:1", "b.msu:2")
        Dim Form As New frmWillkommen2
        Dim Gefunden = Element(Of ListBox)(Form, "lbGefundenNeu"), Kopieren = Element(Of ListBox)(Form, "lbKopierenNeu")
        Dim Anzahl = Element(Of Label)(Form, "Label61"), Größe = Element(Of Label)(Form, "Label62")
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
    ''' A set-up run whose Windows Update Agent (catalogue under WUA_DATA) offers KB1001 and KB1002
    ''' and has KB1003 installed; the update folder holds the files of KB1001 and KB1003. The main
    ''' window is shown, with the worker results coming back to this thread.
    ''' </summary>
    Private Shared Function UpdateLauf() As Form
        Dim Ordner = Laufordner()
        Datei(Ordner, "Win32_OperatingSystem.txt", "Caption=Microsoft Windows 10 Pro" & vbLf & "OSArchitecture=64-Bit" & vbLf & "Version=10.0.19045" & vbLf & "OSLanguage=1033" & vbLf)
        Dim Update = Function(Nr As Integer, Installiert As Integer) String.Format("<Update UpdateID=""u{0}"" Type=""Software"" Title=""Update {0}"" Description=""d"" KBArticleIDs=""{0}"" Categories=""Security Updates|Windows 10"" " &
            "IsInstalled=""{1}"" IsHidden=""0"" DownloadPriority=""dpNormal"" MaxDownloadSize=""1048576"" LastDeploymentChangeTime=""2024-01-01"" DownloadUrls=""file:///kb{0}.msu""/>", Nr, Installiert)
        Datei(Ordner, "catalog.xml", "<Catalog>" & Update(1001, 0) & Update(1002, 0) & Update(1003, 1) & "</Catalog>")
        Tool.RegSchreiben(Schlüssel, "KeineCD", "1")
        Dim Fenster = Hauptfenster(Ordner)
        For Each Name In {"kb1001.msu", "kb1003.msu"}
            Datei(Path.Combine(Ordner, "Updates"), Name, "")
        Next
        Return Fenster
    End Function

    ''' <summary>
    ''' Missing updates (local): Next runs with the option the page presets (this computer) and
    ''' lists the offered updates whose files the update folder holds.
    ''' </summary>
    <Fact>
    Public Sub FehlendLokal_WeiterSuchtMitDerVorbelegtenOption()
        Dim Fenster = UpdateLauf()
        Aufgabe(Fenster, "Fehlend_Lokal")
        Weiter(Fenster, Function() GWC.Aktion = "dateien_kopieren")
        Assert.Equal({"kb1001.msu"}, Einträge(Element(Of ListBox)(Fenster, "lbGefundenNeu")))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' Hide updates: both updates chosen in the list are hidden in the catalogue, the third stays.
    ''' </summary>
    <Fact>
    Public Sub Ausblenden_VerstecktJedesGewählteUpdate()
        Dim Fenster = UpdateLauf()
        Aufgabe(Fenster, "ausblenden")
        Weiter(Fenster, Function() GWC.Aktion = "updates_ausblenden_sammeln")
        Dim Liste = Element(Of ListBox)(Fenster, "lbUpdatesZumEinUndAusblenden")
        Liste.SetSelected(Liste.Items.IndexOf("Update 1001"), True)
        Liste.SetSelected(Liste.Items.IndexOf("Update 1003"), True)
        Weiter(Fenster)
        Dim Versteckt = XDocument.Load(Path.Combine(Environment.GetEnvironmentVariable("WUA_DATA"), "catalog.xml")).Root.Elements().
            Where(Function(u) u.Attribute("IsHidden").Value = "1").Select(Function(u) u.Attribute("KBArticleIDs").Value)
        Assert.Equal({"1001", "1003"}, Versteckt.ToArray)
        Fenster.Dispose()
    End Sub
    ''' <summary>
    ''' "Refresh" on the copy page lists the ready removable drives and chooses the first, also
    ''' before a stick was ever stored (RegLesen then gives Nothing).
    ''' </summary>
    <Fact>
    Public Sub StickAuffrischen_OhneGespeichertenStick()
        Laufordner()
        Using Einstellungen = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Schlüssel)
            Einstellungen.DeleteValue("USB-Stick", False)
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
