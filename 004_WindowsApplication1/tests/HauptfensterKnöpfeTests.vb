Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The main window's page buttons: the list moves of the download and exclusion pages, the
''' decline criteria of the WSUS pages and the refresh of the identified products.
''' </summary>
Public Class HauptfensterKnöpfeTests
    Inherits Aufräumen

    <Fact>
    Public Sub Listenknöpfe_DownloadMitSummeUndAusschlussNachKB()
        Dim Ordner = Laufordner()
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("4", "Update B", "/U/kb4.msu", "3"), Infozeile("2", "Update A", "/U/kb2.msu", "5")})
        Dim Form As New frmWillkommen2
        Form.Show()
        Dim Gefunden = Element(Of ListBox)(Form, "lbGefunden"), Kopieren = Element(Of ListBox)(Form, "lbKopieren")
        Gefunden.Items.AddRange({"kb4.msu", "kb2.msu"})

        Klick(Form, "Button3")
        Assert.Equal({"kb4.msu", "kb2.msu"}, Einträge(Kopieren))
        Assert.Equal("8", Element(Of Label)(Form, "lblVol").Text)
        Kopieren.SetSelected(1, True)
        Klick(Form, "Button6")
        Assert.Equal({"kb4.msu"}, Einträge(Kopieren))
        Assert.Equal("3", Element(Of Label)(Form, "lblVol").Text)
        Klick(Form, "Button5")
        Assert.Empty(Einträge(Kopieren))
        Gefunden.SetSelected(1, True)
        Klick(Form, "Button4")
        Assert.Equal({"kb2.msu"}, Einträge(Kopieren))

        ' The exclusion list takes the KB of each marked title, sorted and each once.
        Dim Titel = Element(Of ListBox)(Form, "lbUpdatesGefundenTitel"), Ausschluss = Element(Of ListBox)(Form, "lbAusschluss")
        Titel.Items.AddRange({"Update B", "Update A"})
        Titel.SetSelected(0, True)
        Klick(Form, "Button48")
        Titel.SetSelected(1, True)
        Klick(Form, "Button48")
        Assert.Equal({"2", "4"}, Einträge(Ausschluss))
        Ausschluss.SetSelected(0, True)
        Klick(Form, "Button46")
        Assert.Equal({"4"}, Einträge(Ausschluss))
        Klick(Form, "Button47")
        Assert.Empty(Einträge(Ausschluss))
        Form.Dispose()
    End Sub

    ''' <summary>
    ''' ">>" on the copy pages of missing updates (tab 13) and WSUS files (tab 26) takes every
    ''' entry from the window's start on, the size sums counting from the layout's "0". The start
    ''' reads the update folder, so it is set after it.
    ''' </summary>
    <Fact>
    Public Sub AlleÜbernehmen_NimmtVomStartAnJedenEintragMitSeinerGröße()
        Dim Ordner = Laufordner()
        Dateien(Ordner, "a.msu:1", "b.msu:2")
        Dim Form As New frmWillkommen2
        Form.Show()
        GWC.UpdateverzeichnisMitBackShlash = Ordner
        Element(Of ListBox)(Form, "lbGefundenNeu").Items.AddRange({"a.msu", "b.msu"})
        Klick(Form, "Button24")
        Assert.Equal({"a.msu", "b.msu"}, Einträge(Element(Of ListBox)(Form, "lbKopierenNeu")))
        Assert.Equal("3", Element(Of Label)(Form, "Label62").Text)

        Element(Of ListBox)(Form, "lbGefundenWSUS").Items.AddRange({"a.msu", "b.msu"})
        Element(Of ListBox)(Form, "lbVerstecktKopierenWSUS").Items.AddRange({Path.Combine(Ordner, "a.msu"), Path.Combine(Ordner, "b.msu")})
        Klick(Form, "Button35")
        Assert.Equal({"a.msu", "b.msu"}, Einträge(Element(Of ListBox)(Form, "lbKopierenWSUS")))
        Assert.Equal(String.Format("{0:N}", 3.0), Element(Of Label)(Form, "lblVolumen").Text)
        Form.Dispose()
    End Sub

    ''' <summary>
    ''' Next on the exclusion page rewrites Exclude_KB.txt with each KB once, sorted, and adds to
    ''' Exclude.txt the file of each KB that it does not hold yet; its message box is answered.
    ''' The window's start reads the paths, so they are set after it.
    ''' </summary>
    <Fact>
    Public Sub Ausschluss_WeiterSchreibtDieKBsEinmalSortiertUndNeueDateienDazu()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster()
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        GWC.ExcludeKBTXT = Path.Combine(Ordner, "Exclude_KB.txt")
        GWC.ExcludeTXT = Path.Combine(Ordner, "Exclude.txt")
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("4", "Update B", "/U/kb4.msu", "3"), Infozeile("2", "Update A", "/U/kb2.msu", "5")})
        File.WriteAllLines(GWC.ExcludeKBTXT, {"7"})
        File.WriteAllLines(GWC.ExcludeTXT, {"kb4.msu"})
        Element(Of ListBox)(Fenster, "lbAusschluss").Items.AddRange({"4", "2", "4"})
        GWC.Aktion = "updates_ausschließen"
        Weiter(Fenster)
        Assert.Equal({"2", "4"}, File.ReadAllLines(GWC.ExcludeKBTXT))
        Assert.Equal({"kb4.msu", "kb2.msu"}, File.ReadAllLines(GWC.ExcludeTXT))
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Ablehnung_KnöpfeWählenWasSchritt2VorschlägtUndEntfernenNimmtZurück()
        Dim Ordner = Laufordner()
        ModulSetzen("SpracheDiesesSystem", "ENU")
        Environment.SetEnvironmentVariable("WSUS_DATA", Ordner)
        Dim Eintrag = Function(Nr As Integer, Titel As String, Produkt As String, Familie As String) String.Format(
            "<Update UpdateId=""00000000-0000-0000-0000-00000000000{0}"" Title=""{1}"" Description="""" UpdateClassificationTitle=""Updates"" ProductTitles=""{2}"" ProductFamilyTitles=""{3}"" IsApproved=""0"" IsDeclined=""0"" ArrivalDate=""2024-01-01""/>", Nr, Titel, Produkt, Familie)
        Datei(Ordner, "updates.xml", "<Updates>" & Eintrag(1, "Windows 10 Preview A", "Windows 10", "Windows") & Eintrag(2, "Windows 10 Preview Z", "Windows 10", "Windows") &
                          Eintrag(3, "Windows 7 Preview B", "Windows 7", "Windows") & Eintrag(4, "Office Preview C", "Office 2016", "Office") & Eintrag(5, "Security Update for Windows 10", "Windows 10", "Windows") & "</Updates>")
        Tool.RegSchreiben(Schlüssel, "DeclineString", "Preview;")
        Dim Fenster = Hauptfenster()
        GWC.Aktion = "wsus_updates_ablehnen_einstiegsbild"
        Weiter(Fenster, Function() GWC.Aktion = "wsus_updates_ablehnen")

        ' The empty saved pattern ("Preview;") would be found in every title, so "All" leaves it out.
        Klick(Fenster, "Button58")
        Element(Of ListBox)(Fenster, "lbProdukteAblehnung").SelectedItem = "Windows"
        Klick(Fenster, "Button59")
        Element(Of ListBox)(Fenster, "lbProduktAusnahme").SelectedItem = "Windows 7"
        Klick(Fenster, "Button60")
        Weiter(Fenster, Function() GWC.Aktion = "wsus_updates_ablehnen_durchführen")
        Dim Ergebnisse = Element(Of ListBox)(Fenster, "lbAblehnungGefunden")
        Assert.Equal({"Windows 10 Preview A", "Windows 10 Preview Z"}, Einträge(Ergebnisse))

        ' A removed result is no longer declined by step 3.
        Ergebnisse.SelectedIndex = 1
        Klick(Fenster, "Button63")
        Assert.Equal({"Windows 10 Preview A"}, Einträge(Ergebnisse))
        Assert.Equal({"Windows 10 Preview A"}, CType(Modul("GefundeneElementeAblehnung"), List(Of String)).ToArray)
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub ProdukteAktualisieren_LiestDieProdukteDesLetztenScans()
        Dim Ordner = Laufordner()
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("1", "a", "a.msu", "1", "Windows 10"), Infozeile("2", "b", "b.msu", "1", "Security Updates"),
                                          Infozeile("3", "c", "c.msu", "1", "Feature Packs", "Office 2016"), Infozeile("4", "d", "d.msu", "1", "Windows 10")})
        ModulSetzen("Verfahren", "WUA")
        CType(Modul("Produkte"), List(Of String)).Add("Alt")
        Dim Fenster = Standardform("frmWillkommen2")
        Aufrufen(Fenster, "lnkProdukteAktualisieren_LinkClicked", Fenster, New LinkLabelLinkClickedEventArgs(Nothing))
        Assert.Equal({"Office 2016", "Windows 10"}, Einträge(Element(Of ListBox)(Fenster, "lbProdukte")))
        Fenster.Dispose()
    End Sub

End Class
