Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The tasks of the update archive and its tools, each taken from the task tree
''' (AufgabeInitialisieren with the node's tag) and run through Next on an update folder of the run.
''' </summary>
Public Class ArchivAufgabenTests
    Implements IDisposable

    Friend Const Schlüssel As String = "Software\Solvaren\GWC.NET"
    ''' <summary>The stand-ins for the Windows programs (windir), each of which logs its call in %temp%\calls.log.</summary>
    Friend Shared ReadOnly WindowsProgramme As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/windir"))

    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Schlüssel, False)
    End Sub

    ''' <summary>
    ''' The main window on the update folder &lt;run&gt;\Updates with the given Updates.csv rows; the
    ''' run folder stands for the program folder (ExcludeKill.txt) and for %temp% (Infos.txt).
    ''' The workers end on the test's thread, as on the program's.
    ''' </summary>
    Friend Shared Function Hauptfenster(Ordner As String, ParamArray Zeilen() As String) As Form
        Dim Updates = Directory.CreateDirectory(Path.Combine(Ordner, "Updates")).FullName
        File.WriteAllLines(Path.Combine(Updates, "Updates.csv"), Zeilen)
        File.WriteAllLines(Path.Combine(Ordner, "ExcludeKill.txt"), {"Updates.csv"})
        Tool.RegSchreiben(Schlüssel, "Ziel", Updates)
        Tool.RegSchreiben(Schlüssel, "Installationspfad", Ordner & "\")
        Tool.RegSchreiben(Schlüssel, "Verfahren", "WUA")
        Tool.RegSchreiben(Schlüssel, "Sprachen", "DEU")
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim Fenster = Standardform("frmWillkommen2")
        Fenster.Show()
        Application.DoEvents()
        Return Fenster
    End Function

    Friend Shared Sub Aufgabe(Name As String)
        CType(Modul("StartMenue"), Startmenue_Instanz).AufgabeInitialisieren(Name)
    End Sub

    ''' <summary>
    ''' Next, then waiting until the step has ended (by default until its worker has released the
    ''' running-task flag); its message boxes are answered.
    ''' </summary>
    Friend Shared Sub Weiter(Fenster As Form, Optional Ende As Func(Of Boolean) = Nothing)
        Using Meldungsuhr()
            Element(Of Button)(Fenster, "btnWeiter").PerformClick()
            Warten(If(Ende, Function() Not GWC.IsRunnningTask))
        End Using
    End Sub

    Friend Shared Function Datei(Ordner As String, Name As String, Optional Inhalt As String = "x") As String
        Dim Pfad = Path.Combine(Ordner, Name)
        File.WriteAllText(Pfad, Inhalt)
        Return Pfad
    End Function

    <Fact>
    Public Sub Erfassung_KopiertDieDateiUndTrägtSieInUpdatesCsvUndExcludeKillEin()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe("Verwalten")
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
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(Ordner, "eventlog"))
        Dim Fenster = Hauptfenster(Ordner)
        Datei(Path.Combine(Ordner, "Updates"), "kb1.msu", "neu")
        Dim Zeile = Infozeile("1", "Update 1", "http://x/kb1.msu", "1").Split(";"c).Concat({"", "", "", "", "", "", "", "0123"})
        File.WriteAllLines(GWC.InfosTXT, {String.Join(";", Zeile)})
        Aufgabe("verzeichnis_aufbereiten")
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
        Environment.SetEnvironmentVariable("WUA_DATA", Ordner)
        Environment.SetEnvironmentVariable("WMI_DATA", Ordner)
        File.WriteAllText(Path.Combine(Ordner, "Win32_OperatingSystem.txt"), "Version=6.1.7601" & vbLf & "OSArchitecture=64-Bit" & vbLf & "OSLanguage=1033")
        File.WriteAllText(Path.Combine(Ordner, "catalog.xml"), "<Catalog><Update UpdateID=""u1"" Type=""Software"" Title=""Update 1"" KBArticleIDs=""1"" Categories=""Windows 7|Updates"" DownloadPriority=""dpNormal"" DownloadUrls=""http://x/kb1.msu""/></Catalog>")
        Dim Fenster = Hauptfenster(Ordner)
        File.AppendAllLines(Path.Combine(Ordner, "ExcludeKill.txt"), {"tool.exe"})
        For Each Name In {"kb1.msu", "kb0.msu", "tool.exe"}
            Datei(Path.Combine(Ordner, "Updates"), Name)
        Next
        Aufgabe("Alte_Updates_entfernen")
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
        Dim Fenster = Hauptfenster(Ordner, Zeilen)
        Datei(Path.Combine(Ordner, "Updates"), "a.msu")
        Datei(Path.Combine(Ordner, "Updates"), "b.msu")
        Aufgabe("bereinigung")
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
        Dim Fenster = Hauptfenster(Ordner, "a.msu;/q;win7;DEU;update;A", "b.msu;/p;win7;DEU;update;B", "c.msu;/q;win7;ENU;update;C")
        For Each Name In {"a.msu", "b.msu", "c.msu"}
            Datei(Path.Combine(Ordner, "Updates"), Name)
        Next
        Aufgabe("Installationsequenz")
        Element(Of ListBox)(Fenster, "lbVorhandenSequenz").SelectedItem = "Windows 7"
        Klick(Fenster, "Button25")
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        Warten(Function() GWC.Aktion = "Installationsequenz_Schritt_2")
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
        Aufgabe("SHA1_Werte")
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
        Aufgabe("Updatedienst_neustarten")
        Weiter(Fenster)
        Dim Aufrufe = File.ReadAllLines(Path.Combine(Ordner, "calls.log"))
        Assert.Equal("net.exe stop wuauserv", Aufrufe.First)
        Assert.Equal("net.exe start wuauserv", Aufrufe.Last)
        Assert.Equal(10, Aufrufe.Length)
        Assert.False(Directory.Exists(Path.Combine(Windir, "SoftwareDistribution")))
        Fenster.Dispose()
    End Sub

    ''' <summary>Descriptions lists KB, title, description and file name of each Infos.txt row.</summary>
    <Fact>
    Public Sub Beschreibung_ListetDieUpdatesDesLetztenScans()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        File.WriteAllLines(GWC.InfosTXT, {Infozeile("KB1", "Update 1", "http://x/kb1.msu", "1", Beschreibung:="Text 1"), Infozeile("KB2", "Update 2", "http://x/kb2.msu", "1", Beschreibung:="Text 2")})
        Aufgabe("beschreibung")
        Weiter(Fenster)
        Dim Zeilen = Element(Of ListView)(Fenster, "lvBericht2").Items.Cast(Of ListViewItem).Select(Function(z) String.Join(";", z.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
        Assert.Equal({"KB1;Update 1;Text 1;kb1.msu", "KB2;Update 2;Text 2;kb2.msu"}, Zeilen)
        Fenster.Dispose()
    End Sub

End Class
