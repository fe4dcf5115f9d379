Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The Windows Update Agent tasks of the main window, from the tree and Next, on the update
''' catalogue and machine facts of the run: the scans (this PC, a network PC, the list of a third
''' PC), unhiding, the update information and the report.
''' </summary>
Public Class WUAAufgabenTests
    Inherits Aufräumen

    ''' <summary>The catalogue of the Windows Update stand-in and the facts of a 64-bit Windows 7.</summary>
    Private Shared Sub Katalog(Ordner As String, ParamArray Updates() As String)
        Datei(Ordner, "catalog.xml", "<Catalog>" & String.Concat(Updates) & "</Catalog>")
        ' The machine facts describe version 6.1.7601, 64-Bit, language 1033.
        Datei(Ordner, "Win32_OperatingSystem.txt", "Version=6.1.7601" & vbLf & "OSArchitecture=64-Bit" & vbLf & "OSLanguage=1033" & vbLf)
    End Sub

    Private Shared Function Update(Nr As Integer, Optional Installiert As String = "0", Optional Versteckt As String = "0", Optional Datum As String = "2016-07-12") As String
        ' Nr sets the id (u1), the KB number and the download file name. For example, 2 gives
        ' windows6.1-kb2-x64_ab2.msu.
        Return String.Format("<Update UpdateID=""u{0}"" Type=""Software"" Title=""Update {0}"" Description=""Text {0}"" KBArticleIDs=""{0}"" IsInstalled=""{1}"" IsHidden=""{2}"" " &
                             "LastDeploymentChangeTime=""{3}"" MaxDownloadSize=""1048576"" MsrcSeverity=""Important"" Categories=""Security Updates|Windows 7"" DownloadPriority=""dpNormal"" " &
                             "HandlerID=""http://handler"" DownloadUrls=""http://download/windows6.1-kb{0}-x64_ab{0}.msu""/>", Nr, Installiert, Versteckt, Datum)
    End Function

    <Fact>
    Public Sub Scan_DieserPC_SchreibtInfosUndListetWasImUpdateordnerFehlt()
        Dim Ordner = Laufordner()
        ' Update 2 has no severity rating, a ";" in its title and a line break in its description:
        ' its row keeps the same columns.
        Katalog(Ordner, Update(1), Update(2).Replace("MsrcSeverity=""Important""", "MsrcSeverity=""""").Replace("Update 2""", "Update;2""").Replace("Text 2", "Text&#13;&#10;2"))
        Dim Fenster = Hauptfenster(Ordner)
        ' The file for update 1 is put into the Updates folder before the scan, so only update 2
        ' counts as missing.
        Datei(Path.Combine(Ordner, "Updates"), "windows6.1-kb1-x64_ab1.msu", "")
        Aufgabe(Fenster, "Updates_herunterladen")
        Weiter(Fenster, Function() Seite(Fenster) = 1)
        ' Fields 0, 1, 3, 12 and 13 are the id, KB, title, category and product. The pipe in
        ' Categories splits into fields 12 and 13. The title's ";" is written as ":" so the row
        ' keeps its columns.
        Assert.Equal({"u1;1;Update 1;Security Updates;Windows 7", "u2;2;Update:2;Security Updates;Windows 7"},
                     File.ReadAllLines(GWC.InfosTXT).Select(Function(Zeile) String.Join(";", Zeile.Split(";"c).Where(Function(f, i) {0, 1, 3, 12, 13}.Contains(i)))))
        Assert.Equal({"windows6.1-kb2-x64_ab2.msu"}, Einträge(Element(Of ListBox)(Fenster, "lbGefunden")))
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Scan_NetzwerkPC_ScanntDenRechnerMitSeinenWMIDaten()
        Dim Ordner = Laufordner()
        Katalog(Ordner, Update(1))
        Directory.CreateDirectory(Path.Combine(Ordner, "pc2"))
        ' The facts file moves into the subfolder named after the network PC, leaving none for
        ' this PC.
        File.Move(Path.Combine(Ordner, "Win32_OperatingSystem.txt"), Path.Combine(Ordner, "pc2", "Win32_OperatingSystem.txt"))
        Dim Fenster = Hauptfenster(Ordner)
        ' Set only by the adoption of another PC's update database (frmNetzwerkcomputer), which lists nothing here.
        Austausch.ÜbernahmeDeutscheUpdates = False
        Aufgabe(Fenster, "Updates_herunterladen")
        Element(Of RadioButton)(Fenster, "optNetzwerkcomputer").Checked = True
        Element(Of TextBox)(Fenster, "txtNetzwerk").Text = "pc2"
        ' A password is filled in, as the network scan asks for one.
        Element(Of TextBox)(Fenster, "txtPasswortDownload").Text = "geheim"
        Weiter(Fenster, Function() Seite(Fenster) = 1)
        ' Single shows that one row is written, with the computer name in field 19.
        Assert.Equal("pc2", File.ReadAllLines(GWC.InfosTXT).Single.Split(";"c)(19))
        Assert.Equal({"windows6.1-kb1-x64_ab1.msu"}, Einträge(Element(Of ListBox)(Fenster, "lbGefunden")))
        Fenster.Dispose()
    End Sub

    ''' <summary>Button7 copies the chosen scan list of a third PC to Infos.txt; Next reads it.</summary>
    <Fact>
    Public Sub Dritte_WeiterNimmtDieListeDesFremdenPCsAuf()
        Dim Fenster = Hauptfenster(Laufordner())
        Aufgabe(Fenster, "Updates_herunterladen")
        Element(Of RadioButton)(Fenster, "optDritte").Checked = True
        ' The test writes the third PC's row of 29 fields itself: field 19 is the PC, and field 26
        ' is the system code win764.
        File.WriteAllText(GWC.InfosTXT, String.Join(";", {"u1", "1", "http://info", "Update 1", "Text 1", "http://download/windows6.1-kb1-x64_ab1.msu", "No", "7/12/2016", "1",
                                                          "ENU", "English", "Important", "Security Updates", "Windows 7", "http://handler", "", "", "", "", "pc3", "en-US", "ab1", "", "", "", "", "win764", "", ""}))
        Weiter(Fenster, Function() Seite(Fenster) = 1)
        Assert.Equal({"windows6.1-kb1-x64_ab1.msu"}, Einträge(Element(Of ListBox)(Fenster, "lbGefunden")))
        ' The CSV row reads file;system;system;language;type;description for the listed update.
        Assert.Contains("windows6.1-kb1-x64_ab1.msu;win764;win764;ENU;update;Text 1", File.ReadAllLines(GWC.UpdatesCSV))
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Einblenden_WeiterMachtDasGewählteUpdateWiederSichtbar()
        Dim Ordner = Laufordner()
        ' Only update 1 is hidden.
        Katalog(Ordner, Update(1, Versteckt:="1"), Update(2))
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "einblenden")
        Weiter(Fenster, Function() Seite(Fenster) = 39)
        Dim Versteckte = Element(Of ListBox)(Fenster, "lbUpdatesZumEinUndAusblenden")
        ' The list holds only hidden updates, shown by title.
        Assert.Equal({"Update 1"}, Einträge(Versteckte))
        Versteckte.SetSelected(0, True)
        Weiter(Fenster)
        ' After Next, no update in the catalogue is marked hidden any more.
        Assert.DoesNotContain("IsHidden=""1""", File.ReadAllText(Path.Combine(Ordner, "catalog.xml")))
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Updateinformation_ListetDieKBsUndZeigtDieDatenDerErsten()
        Dim Fenster = Hauptfenster(Laufordner())
        File.WriteAllLines(GWC.InfosTXT, {"u1" & Infozeile("KB1", "Update 1", "/U/kb1.msu", "1"), "u2" & Infozeile("KB2", "Update 2", "/U/kb2.msu", "2", Beschreibung:="Text 2")})
        Aufgabe(Fenster, "Updateinformationen")
        ' Choosing the task opens page 18 without Next.
        Warten(Function() Seite(Fenster) = 18)
        Dim KB = Element(Of ComboBox)(Fenster, "cmbKB")
        ' KB2 is listed first, ahead of KB1, although KB1 is the first row in Infos.txt.
        Assert.Equal({"KB2", "KB1"}, KB.Items.Cast(Of String))
        ' The first listed KB's data is shown, with the file name taken without its "/U/" folder.
        Assert.Equal({"KB2", "u2", "Update 2", "kb2.msu", "Text 2"}, {KB.Text, Element(Of ComboBox)(Fenster, "cmbIDUpdateinformationen").Text,
                     Element(Of Label)(Fenster, "lblTitelUpdateinformationen").Text, Element(Of Label)(Fenster, "lblDatei").Text,
                     Element(Of RichTextBox)(Fenster, "rtbBeschreibungUpdateinformationen").Text})
        Fenster.Dispose()
    End Sub

    ''' <summary>The report lists the missing updates of this PC; the links filter this month's and all.</summary>
    <Fact>
    Public Sub Bericht_DieserPCZeigtDieFehlendenUndDieFilterWählenAus()
        Dim Ordner = Laufordner()
        ' Update 1 is missing. Update 2 is installed and dated today, so only it falls in this
        ' month.
        Katalog(Ordner, Update(1), Update(2, Installiert:="1", Datum:=Date.Today.ToString("yyyy-MM-dd")))
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Berichte")
        Element(Of RadioButton)(Fenster, "optDieserPC").Checked = True
        Weiter(Fenster, Function() Seite(Fenster) = 20)
        Dim Bericht = Element(Of ListView)(Fenster, "lvBericht")
        Dim Zeilen = Function() Bericht.Items.Cast(Of ListViewItem).Select(Function(z) z.Text).ToArray
        ' At first the report lists only the missing update.
        Assert.Equal({"1"}, Zeilen())
        ' Column 7 holds this PC's name in upper case.
        Assert.Equal(My.Computer.Name.ToUpper, Bericht.Items(0).SubItems(7).Text)
        For Each Auswahl In {("LinkLabel8", {"1", "2"}), ("LinkLabel7", {"2"}), ("LinkLabel9", {"1"})}
            ' OnLinkClicked is raised through Aufrufen with empty link data. LinkLabel8 shows both
            ' updates, LinkLabel7 shows today's update 2, and LinkLabel9 shows update 1 again.
            Aufrufen(Element(Of LinkLabel)(Fenster, Auswahl.Item1), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.Equal(Auswahl.Item2, Zeilen())
        Next
        Fenster.Dispose()
    End Sub

End Class
