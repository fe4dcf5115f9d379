Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Favourite tasks, saving in the management dialog, copying to a share and the language lists of
''' the settings, mostly driven by calling handlers by name.
''' </summary>
Public Class ListenUndVerwaltungTests
    Inherits Aufräumen

    <Fact>
    Public Sub Favoriten_NurAufgabenOhneEinzugUndJedeEinmal()
        Laufordner()
        Dim Form As New frmWillkommen2
        Dim Verfügbar = Element(Of ListBox)(Form, "lbAufgabenVerfügbar"), Ausgewählt = Element(Of ListBox)(Form, "lbAufgabenAusgewählt")
        ' Lines starting with "+ " are group headers; the indented lines are tasks.
        Verfügbar.Items.AddRange({"+ Updates", "   Herunterladen", "   Kopieren", "+ Setup"})
        GWC.Aktion = "favoriten_schreiben"

        ' Under the favoriten_schreiben action F5 takes every indented task, trimmed, and no
        ' header.
        Aufrufen(Form, "TabControl1_KeyDown", Form, New KeyEventArgs(Keys.F5))
        Assert.Equal({"Herunterladen", "Kopieren"}, Einträge(Ausgewählt))

        Ausgewählt.SetSelected(0, True)
        ' F8 removes the selected favourite.
        Aufrufen(Form, "TabControl1_KeyDown", Form, New KeyEventArgs(Keys.F8))
        Assert.Equal({"Kopieren"}, Einträge(Ausgewählt))

        Verfügbar.SetSelected(2, True)
        ' F6 adds the selected task, but Kopieren is already there, so the list stays unchanged.
        Aufrufen(Form, "TabControl1_KeyDown", Form, New KeyEventArgs(Keys.F6))
        Assert.Equal({"Kopieren"}, Einträge(Ausgewählt))
    End Sub

    <Fact>
    Public Sub Verwaltung_SpeichernTrägtDieDateiInUpdatesCsvEinUndNimmtSieAusDerListe()
        Dim Ordner = Laufordner()
        ModulSetzen("SpracheDiesesSystem", "DEU")
        GWC.UpdatesCSV = Path.Combine(Ordner, "Updates.csv")
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        ' The row carries file /U/a.msu and a description that the saved CSV line must repeat.
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("", "", "/U/a.msu", "1", Beschreibung:="Beschreibung")})
        ' The dialog reads this same list under %temp%, written the way it names it.
        File.WriteAllLines(Environment.GetEnvironmentVariable("temp") + "\Infos.txt", {Infozeile("", "", "/U/a.msu", "1", Beschreibung:="Beschreibung")})
        Dim Form = Standardform("frmVerwaltung")
        Dim Liste = Element(Of ListBox)(Form, "lbUpdatesVerarbeiten"), Versteckt = Element(Of ListBox)(Form, "lbVersteckt")
        Liste.Items.AddRange({"a.msu", "b.msu"})
        Versteckt.Items.AddRange({"a.msu", "b.msu"})
        Liste.SetSelected(0, True)
        Element(Of TextBox)(Form, "txtParameter").Text = "/quiet"
        Element(Of TextBox)(Form, "txtOS").Text = "w7"
        Element(Of TextBox)(Form, "txtArt").Text = "update"
        ' The language field of the CSV row is taken from this label.
        Element(Of Label)(Form, "lblsprache").Text = "DEU"

        Aufrufen(Form, "Button2_Click", Form, EventArgs.Empty)

        ' Row layout: file;parameter;OS;language;kind;description.
        Assert.Equal({"a.msu;/quiet;w7;DEU;update;Beschreibung"}, File.ReadAllLines(GWC.UpdatesCSV))
        ' The saved file leaves both the visible list and the hidden one.
        Assert.Equal({"b.msu"}, Einträge(Liste))
        Assert.Equal({"b.msu"}, Einträge(Versteckt))

        ' With suggestions on, a row that names a service pack (text 512) suggests the kind "sp".
        Tool.RegSchreiben(Schlüssel, "Vorschlagswerte", "1")
        ' Infos.txt rows have 27 fields; index 5 holds the download path and index 12 the text
        ' that is checked.
        Dim Zeile = Enumerable.Repeat("", 27).ToArray()
        Zeile(5) = "/U/sp1.exe" : Zeile(12) = SpracheGUI.GetText("DEU", 512)
        File.WriteAllLines(GWC.InfosTXT, {String.Join(";", Zeile)})
        Liste.Items.Add("sp1.exe")
        Liste.ClearSelected()
        ' Selecting the new row is enough to fill txtArt; no click is needed.
        Liste.SetSelected(1, True)
        Assert.Equal("sp", Element(Of TextBox)(Form, "txtArt").Text)
    End Sub

    <Fact>
    Public Sub Kopieren_AufEineFreigabeMeldetDasUndKopiertNicht()
        Laufordner()
        ModulSetzen("InstArt", "0")
        ' The stored stick is a UNC share path.
        Tool.RegSchreiben(Schlüssel, "USB-Stick", "\\server\share\")
        Dim Form = Standardform("frmKopieren")
        Element(Of ListBox)(Form, "lbKopieren").Items.Add("a.msu")
        ' Set beforehand: if the value is unchanged, no copy step overwrote it.
        Austausch.Einlesen = "vorher"
        Using Meldungsuhr()
            Aufrufen(Form, "Button5_Click", Form, EventArgs.Empty)
        End Using
        Assert.Equal("vorher", Austausch.Einlesen)
        Form.Dispose()
    End Sub

    <Fact>
    Public Sub Einstellungen_SprachlistenAusKulturenUndRegistryUndGewählteOberflächensprache()
        Laufordner()
        Dim Werkzeug As New Tools
        ' Only DEU is stored, so de-DE must be listed and en-US must not.
        Werkzeug.RegSchreiben(Schlüssel, "Sprachen", "DEU")
        Dim Funktionen As New AusgelagerteFunktionen
        Funktionen.frmEinstellung_GewählteSprachenLaden()
        Dim Form = Standardform("frmEinstellung")
        Assert.Contains(New CultureInfo("de-DE").DisplayName, Einträge(Element(Of ListBox)(Form, "lbSprachenAusgewählt")))
        Assert.DoesNotContain(New CultureInfo("en-US").DisplayName, Einträge(Element(Of ListBox)(Form, "lbSprachenAusgewählt")))

        ' frmEinstellung takes the chosen language back from Sonstiges right after storing it.
        ModulSetzen("SpracheDiesesSystem", "ENU")
        ' Writes GUI with ENU and its LCID, and puts ENU into Sonstiges.
        Call New Sprache_GUI().SpracheGUIAuswahlRegistrySchreiben()
        Assert.Equal("ENU", Austausch.Sonstiges)
        Assert.StartsWith("ENU;", Werkzeug.RegLesen(Schlüssel, "GUI"))
    End Sub

End Class
