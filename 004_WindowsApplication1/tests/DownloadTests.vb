Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The download queue (Downloadeintrag) from Next on its page: the chosen updates are downloaded
''' one after another, and the WSUS copy step copies the chosen content files.
''' </summary>
Public Class DownloadTests

    Private Shared Function Hauptfenster(Ordner As String) As Form
        ModulSetzen("SpracheDiesesSystem", "DEU")
        ' The workers end on this thread, whose default form instance the test holds.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim Fenster = Standardform("frmWillkommen2")
        Fenster.Show()
        GWC.UpdateverzeichnisMitBackShlash = Directory.CreateDirectory(Path.Combine(Ordner, "Updates")).FullName & "\"
        Return Fenster
    End Function

    ''' <summary>
    ''' After the last file the job goes on to preparing the update folder (tab 4), the window open.
    ''' </summary>
    <Fact>
    Public Sub Herunterladen_JedeGewählteDateiUndDanachDieAufbereitung()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        ModulSetzen("Verfahren", "WUA")
        ModulSetzen("Zähler", 0)
        GWC.InfosTXT = Path.Combine(Ordner, "Infos.txt")
        Dim Dateien = {"kb1.msu", "kb2.msu", "kb3.msu"}
        For Each Datei In Dateien
            File.WriteAllText(Path.Combine(Ordner, Datei), Datei)
            File.AppendAllText(GWC.InfosTXT, String.Join(";", {"", "1", "", "Titel", "", New Uri(Path.Combine(Ordner, Datei)).AbsoluteUri, "", "2024-01-02", "1", "", "", "", "", ""}) & vbCrLf)
        Next
        Element(Of ListBox)(Fenster, "lbKopieren").Items.AddRange(Dateien)
        GWC.Aktion = "download_wua"

        Using Meldungsuhr()
            Aufrufen(Fenster, "btnWeiter_Click", Fenster, EventArgs.Empty)
            Warten(Function() Fenster.IsDisposed OrElse Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex = 4)
        End Using
        Assert.False(Fenster.IsDisposed)
        Assert.Equal(4, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Assert.All(Dateien, Sub(Datei) Assert.Equal(Datei, File.ReadAllText(Path.Combine(Ordner, "Updates", Datei))))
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
        File.WriteAllText(Path.Combine(Inhalt, "AB0A.cab"), "a")
        File.WriteAllText(Path.Combine(Inhalt, "CD0A.cab"), "b")
        Element(Of ListBox)(Fenster, "lbGefundenWSUS").Items.AddRange({"kb1-x64.cab", "kb2-x64.cab"})
        Element(Of ListBox)(Fenster, "lbVerstecktKopierenWSUS").Items.AddRange({Path.Combine(Inhalt, "AB0A.cab"), Path.Combine(Inhalt, "CD0A.cab")})
        Element(Of ListBox)(Fenster, "lbKopierenWSUS").Items.Add("kb2-x64.cab")
        Austausch.GesamtAnzahl = 0
        Austausch.WSUS_Produktfamilie_Produkt_Parameter = ""
        GWC.Aktion = "wsus_dateien_kopieren"

        Dim Kopie = Path.Combine(Ordner, "Updates", "kb2-x64.cab")
        Using Meldungsuhr()
            Aufrufen(Fenster, "btnWeiter_Click", Fenster, EventArgs.Empty)
            Warten(Function() File.Exists(Kopie) AndAlso Element(Of Button)(Fenster, "btnWeiter").Enabled)
        End Using
        Assert.Equal("b", File.ReadAllText(Kopie))
        Assert.Equal({"kb2-x64.cab"}, Directory.GetFiles(Path.Combine(Ordner, "Updates")).Select(Function(d) Path.GetFileName(d)))
        Fenster.Dispose()
    End Sub
End Class
