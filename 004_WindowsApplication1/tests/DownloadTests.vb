Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The download queue (Downloadeintrag) from Next on its page: the chosen updates are downloaded
''' one after another, and the WSUS copy step copies the chosen content files.
''' </summary>
Public Class DownloadTests
    Inherits Aufräumen

    ''' <summary>
    ''' After the last file the job goes on to preparing the update folder (tab 4), the window open.
    ''' </summary>
    <Fact>
    Public Sub Herunterladen_JedeGewählteDateiUndDanachDieAufbereitung()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        ModulSetzen("Verfahren", "WUA")
        ModulSetzen("Zähler", 0)
        ' As the task Updates_herunterladen leaves it (an earlier driver job sets "treiber").
        Austausch.Art = Nothing
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        Dim Dateien = {"kb1.msu", "kb2.msu", "kb3.msu"}
        For Each Name In Dateien
            Datei(Ordner, Name, Name)
            File.AppendAllText(GWC.InfosTXT, String.Join(";", {"", "1", "", "Titel", "", New Uri(Path.Combine(Ordner, Name)).AbsoluteUri, "", "2024-01-02", "1", "", "", "", "", ""}) & vbCrLf)
        Next
        Element(Of ListBox)(Fenster, "lbKopieren").Items.AddRange(Dateien)
        GWC.Aktion = "download_wua"

        ' The preparation may end (and go on to the next scan) before a look at the page sees tab 4.
        Dim Seiten As New List(Of Integer)
        AddHandler Element(Of TabControl)(Fenster, "TabControl1").SelectedIndexChanged, Sub() Seiten.Add(Seite(Fenster))
        Weiter(Fenster, Function() Fenster.IsDisposed OrElse Seiten.Contains(4))
        Assert.False(Fenster.IsDisposed)
        Assert.Contains(4, Seiten)
        Assert.All(Dateien, Sub(Name) Assert.Equal(Name, File.ReadAllText(Path.Combine(Ordner, "Updates", Name))))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' Each chosen title's content file (the hidden list at the title's index) is copied under the
    ''' title's name into the update folder.
    ''' </summary>
    <Fact>
    Public Sub WSUSKopieren_DieGewähltenInhaltsdateienInsUpdateverzeichnis()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Dim Inhalt = Directory.CreateDirectory(Path.Combine(Ordner, "WsusContent", "0A")).FullName
        Datei(Inhalt, "AB0A.cab", "a")
        Datei(Inhalt, "CD0A.cab", "b")
        Element(Of ListBox)(Fenster, "lbGefundenWSUS").Items.AddRange({"kb1-x64.cab", "kb2-x64.cab"})
        Element(Of ListBox)(Fenster, "lbVerstecktKopierenWSUS").Items.AddRange({Path.Combine(Inhalt, "AB0A.cab"), Path.Combine(Inhalt, "CD0A.cab")})
        Element(Of ListBox)(Fenster, "lbKopierenWSUS").Items.Add("kb2-x64.cab")
        Austausch.GesamtAnzahl = 0
        Austausch.WSUS_Produktfamilie_Produkt_Parameter = ""
        GWC.Aktion = "wsus_dateien_kopieren"

        Dim Kopie = Path.Combine(Ordner, "Updates", "kb2-x64.cab")
        Dim Vorher = Directory.GetFiles(Path.Combine(Ordner, "Updates"))
        Weiter(Fenster, Function() File.Exists(Kopie) AndAlso Element(Of Button)(Fenster, "btnWeiter").Enabled)
        Assert.Equal("b", File.ReadAllText(Kopie))
        Assert.Equal({Kopie}, Directory.GetFiles(Path.Combine(Ordner, "Updates")).Except(Vorher))
        Fenster.Dispose()
    End Sub
End Class
