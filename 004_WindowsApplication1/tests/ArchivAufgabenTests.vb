Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The tasks of the update archive and its tools, each taken from the task tree and run through
''' Next on an update folder of the run.
''' </summary>
Public Class ArchivAufgabenTests
    Inherits Aufräumen

    <Fact>
    Public Sub Erfassung_KopiertDieDateiUndTrägtSieInUpdatesCsvUndExcludeKillEin()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Verwalten")
        Element(Of TextBox)(Fenster, "txtDatei").Text = Datei(Ordner, "tool.exe")
        Element(Of TextBox)(Fenster, "txtBeschreibung").Text = "Werkzeug"
        Element(Of ComboBox)(Fenster, "cmbProdukte").Text = "Windows 7"
        Element(Of TextBox)(Fenster, "txtParameter").Text = "/quiet"
        Element(Of ComboBox)(Fenster, "cmbInstallationsphase").Text = "Update"
        Element(Of ComboBox)(Fenster, "cmbSprache").Text = New CultureInfo("de-DE").DisplayName
        Element(Of CheckBox)(Fenster, "chkLöschenVerhindern").Checked = True
        Weiter(Fenster)
        Assert.True(File.Exists(Path.Combine(Ordner, "Updates", "tool.exe")))
        Assert.Equal({"tool.exe;/quiet;win7;DEU;update;Werkzeug"}, File.ReadAllLines(GWC.UpdatesCSV))
        Assert.Equal({"Updates.csv", "tool.exe"}, File.ReadAllLines(Path.Combine(Ordner, "ExcludeKill.txt")))
        Fenster.Dispose()
    End Sub

    ''' <summary>A file whose SHA1 differs from the one of its Infos.txt row (field 21) is logged.</summary>
    <Fact>
    Public Sub VerzeichnisAufbereiten_ProtokolliertEineAbweichendePrüfsumme()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Datei(Path.Combine(Ordner, "Updates"), "kb1.msu", "neu")
        Dim Zeile = Infozeile("1", "Update 1", "http://x/kb1.msu", "1").Split(";"c).Concat({"", "", "", "", "", "", "", "0123"})
        File.WriteAllLines(GWC.InfosTXT, {String.Join(";", Zeile)})
        Aufgabe(Fenster, "verzeichnis_aufbereiten")
        Warten(Function() Not GWC.IsRunnningTask)
        Dim Meldungen = New EventLog("Application").Entries.Cast(Of EventLogEntry).Select(Function(m) m.Message).ToArray
        Assert.Contains(Meldungen, Function(m) m.EndsWith("kb1.msu"))
        Assert.Contains(Meldungen, Function(m) m.EndsWith("b5f70ca6cbc05b1d1fd92749ed9ebfa071b1cc80"))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' The scan of this PC (catalogue of the run) names the current files; the others, save those
    ''' in ExcludeKill.txt, go to the Kill list and Next deletes them.
    ''' </summary>
    <Fact>
    Public Sub VeralteteUpdates_ListetUndLöschtWasKeinScanNenntAußerExcludeKill()
        Dim Ordner = Laufordner()
        Datei(Ordner, "Win32_OperatingSystem.txt", "Version=6.1.7601" & vbLf & "OSArchitecture=64-Bit" & vbLf & "OSLanguage=1033")
        Datei(Ordner, "catalog.xml", "<Catalog><Update UpdateID=""u1"" Type=""Software"" Title=""Update 1"" KBArticleIDs=""1"" Categories=""Windows 7|Updates"" DownloadPriority=""dpNormal"" DownloadUrls=""http://x/kb1.msu""/></Catalog>")
        Dim Fenster = Hauptfenster(Ordner)
        File.AppendAllLines(Path.Combine(Ordner, "ExcludeKill.txt"), {"tool.exe"})
        ' An update folder without the exclusion lists, which this job would list too.
        For Each Name In {"Exclude.txt", "Exclude_KB.txt"}
            File.Delete(Path.Combine(Ordner, "Updates", Name))
        Next
        For Each Name In {"kb1.msu", "kb0.msu", "tool.exe"}
            Datei(Path.Combine(Ordner, "Updates"), Name)
        Next
        Aufgabe(Fenster, "Alte_Updates_entfernen")
        Weiter(Fenster)
        Assert.Equal("dateien_löschen", GWC.Aktion)
        Assert.Equal({"kb0.msu"}, Einträge(Element(Of ListBox)(Fenster, "lbEntfernen")))
        Weiter(Fenster)
        Assert.Equal({"kb1.msu", "tool.exe", "Updates.csv"}, Directory.GetFiles(Path.Combine(Ordner, "Updates")).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray)
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' Clean-up keeps the Updates.csv rows of the chosen product whose file exists; the old list
    ''' stays as a backup that Exclude.txt and ExcludeKill.txt name.
    ''' </summary>
    <Fact>
    Public Sub Bereinigung_KürztUpdatesCsvAufDasProduktUndBehältDieSicherung()
        Dim Ordner = Laufordner()
        Dim Zeilen = {"a.msu;/q;win7;DEU;update;A", "b.msu;/q;win10;DEU;update;B", "c.msu;/q;win7;DEU;update;C"}
        Dim Fenster = Hauptfenster(Ordner, Zeilen:=Zeilen)
        Datei(Path.Combine(Ordner, "Updates"), "a.msu")
        Datei(Path.Combine(Ordner, "Updates"), "b.msu")
        Aufgabe(Fenster, "bereinigung")
        Element(Of ListBox)(Fenster, "lbUnterstütztBereinigung").SelectedItem = "Windows 7"
        Klick(Fenster, "Button42")
        Weiter(Fenster)
        Assert.Equal({Zeilen(0)}, File.ReadAllLines(GWC.UpdatesCSV))
        Dim Sicherung = File.ReadAllLines(GWC.ExcludeTXT).Single
        Assert.StartsWith("Updates_Backup_", Sicherung)
        Assert.Equal(Zeilen, File.ReadAllLines(Path.Combine(Ordner, "Updates", Sicherung)))
        Assert.Equal({"Updates.csv", Sicherung}, File.ReadAllLines(Path.Combine(Ordner, "ExcludeKill.txt")))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' Step 1 lists the files of the chosen product in the languages of the settings; step 2
    ''' writes the chosen order as name.seq and enters it in Updates.csv.
    ''' </summary>
    <Fact>
    Public Sub Installationssequenz_SchreibtDieSeqDateiUndIhreZeile()
        Dim Ordner = Laufordner()
        Tool.RegSchreiben(Schlüssel, "Sprachen", "DEU")
        Dim Fenster = Hauptfenster(Ordner, Zeilen:={"a.msu;/q;win7;DEU;update;A", "b.msu;/p;win7;DEU;update;B", "c.msu;/q;win7;ENU;update;C"})
        For Each Name In {"a.msu", "b.msu", "c.msu"}
            Datei(Path.Combine(Ordner, "Updates"), Name)
        Next
        Aufgabe(Fenster, "Installationsequenz")
        Element(Of ListBox)(Fenster, "lbVorhandenSequenz").SelectedItem = "Windows 7"
        Klick(Fenster, "Button25")
        Weiter(Fenster, Function() GWC.Aktion = "Installationsequenz_Schritt_2")
        Dim Auswahl = Element(Of ListBox)(Fenster, "lbSelektion")
        Assert.Equal({"a.msu", "b.msu"}, Einträge(Auswahl))
        Auswahl.SelectedItem = "b.msu"
        Klick(Fenster, "Button28")
        Auswahl.SelectedItem = "a.msu"
        Klick(Fenster, "Button28")
        Element(Of TextBox)(Fenster, "txtSequenzDatei").Text = "Reihe"
        Element(Of TextBox)(Fenster, "txtBeschreibungSequenzdatei").Text = "Folge"
        Element(Of ComboBox)(Fenster, "cmbSpracheSequenzdatei").Text = New CultureInfo("de-DE").DisplayName
        Element(Of ComboBox)(Fenster, "cmbInstallationsphaseSequenzdatei").Text = "Update"
        Weiter(Fenster, Function() Element(Of ListBox)(Fenster, "lbReihenfolge").Items.Count = 0)
        Assert.Equal({"b.msu;/p;DEU;win7", "a.msu;/q;DEU;win7"}, File.ReadAllLines(Path.Combine(Ordner, "Updates", "Reihe.seq")))
        Assert.Equal("Reihe.seq;seq;seq;DEU;update;Folge", File.ReadAllLines(GWC.UpdatesCSV).Last)
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' The file is chosen in the dialog of the page's button; Next compares its SHA1 with the one
    ''' that a Windows Update file name carries after its last "_".
    ''' </summary>
    <Fact>
    Public Sub SHA1_VergleichtDieGewählteDateiMitIhremNamen()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Dim Pfad = Datei(Ordner, "kb1-x64_11f6ad8ec52a2984abaafd7c3b516503785c2072.msu")
        Aufgabe(Fenster, "SHA1_Werte")
        Dim Auswahl As New Timer With {.Interval = 200}
        AddHandler Auswahl.Tick, Sub()
                                     For Each Dialog In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList()
                                         Dim Steuerelemente = Dialog.Controls.Cast(Of Control)
                                         Steuerelemente.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Pfad
                                         Steuerelemente.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                     Next
                                 End Sub
        Auswahl.Start()
        Klick(Fenster, "Button16")
        Auswahl.Dispose()
        Weiter(Fenster)
        Assert.Equal("11F6AD8EC52A2984ABAAFD7C3B516503785C2072", Element(Of Label)(Fenster, "lbLokaleDateiHA1").Text)
        Assert.Equal(SpracheGUI.GetText(CStr(Modul("SpracheDiesesSystem")), 400), Element(Of Label)(Fenster, "lblIdentischSHA1").Text)
        Fenster.Dispose()
    End Sub

    ''' <summary>The services are stopped and started by net.exe, and SoftwareDistribution is removed in between.</summary>
    <Fact>
    Public Sub UpdatedienstNeustarten_HältDieDiensteAnUndLeertSoftwareDistribution()
        Dim Ordner = Laufordner()
        Dim Windir = Path.Combine(Ordner, "windir")
        My.Computer.FileSystem.CopyDirectory(WindowsProgramme, Windir)
        Directory.CreateDirectory(Path.Combine(Windir, "SoftwareDistribution", "Download"))
        Environment.SetEnvironmentVariable("windir", Windir)
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Updatedienst_neustarten")
        Weiter(Fenster)
        Dim Befehle = Aufrufe(Ordner)
        Assert.Equal("net.exe stop wuauserv", Befehle.First)
        Assert.Equal("net.exe start wuauserv", Befehle.Last)
        Assert.Equal(10, Befehle.Length)
        Assert.False(Directory.Exists(Path.Combine(Windir, "SoftwareDistribution")))
        Fenster.Dispose()
    End Sub

    ''' <summary>Descriptions lists KB, title, description and file name of each Infos.txt row.</summary>
    <Fact>
    Public Sub Beschreibung_ListetDieUpdatesDesLetztenScans()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("KB1", "Update 1", "http://x/kb1.msu", "1", Beschreibung:="Text 1"), Infozeile("KB2", "Update 2", "http://x/kb2.msu", "1", Beschreibung:="Text 2")})
        Aufgabe(Fenster, "beschreibung")
        Weiter(Fenster)
        Dim Zeilen = Element(Of ListView)(Fenster, "lvBericht2").Items.Cast(Of ListViewItem).Select(Function(z) String.Join(";", z.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
        Assert.Equal({"KB1;Update 1;Text 1;kb1.msu", "KB2;Update 2;Text 2;kb2.msu"}, Zeilen)
        Fenster.Dispose()
    End Sub

End Class
