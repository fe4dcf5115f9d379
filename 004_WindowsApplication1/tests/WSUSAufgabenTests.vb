Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The WSUS tasks of the main window, from the tree and Next, on the WSUS data of the run
''' (updates.xml, computers.xml, the content folder): the clipboard copy, the update information
''' list, declining and the computer list.
''' </summary>
Public Class WSUSAufgabenTests
    Inherits Aufräumen

    Private Shared Sub Updates(Ordner As String, ParamArray Einträge() As String)
        ' Called with no entries, it writes an empty Updates root.
        Datei(Ordner, "updates.xml", "<Updates>" & String.Concat(Einträge) & "</Updates>")
    End Sub

    Private Shared Function Update(Nr As Integer, Titel As String, Optional Genehmigt As Integer = 0, Optional Abgelehnt As Integer = 0) As String
        ' Nr fills both the last digit of the id and the description, so ids keep their fixed form
        ' only for 0 to 9. Genehmigt and Abgelehnt become the 0/1 attributes.
        Return String.Format("<Update UpdateId=""00000000-0000-0000-0000-00000000000{0}"" Title=""{1}"" Description=""Text {0}"" UpdateClassificationTitle=""Updates"" ProductTitles=""Windows 10"" " &
                             "ProductFamilyTitles=""Windows"" IsApproved=""{2}"" IsDeclined=""{3}"" ArrivalDate=""2024-01-01""/>", Nr, Titel, Genehmigt, Abgelehnt)
    End Function

    ''' <summary>Rows "target TAB stored file" of the clipboard: the stored file is copied to %temp%\GWC\target.</summary>
    <Fact>
    Public Sub Zwischenablage_KopiertDieGenanntenDateienAusDemWSUSInhalt()
        Dim Ordner = Laufordner()
        ' ContentDir in the WSUS setup key points at the run folder, where the content folder is
        ' created.
        Tool.RegSchreiben("SOFTWARE\Microsoft\Update Services\Server\Setup", "ContentDir", Ordner)
        Directory.CreateDirectory(Path.Combine(Ordner, "WsusContent", "3F"))
        ' ABC3F.cab goes into the subfolder 3F, which matches the last two characters of its name.
        ' The clipboard row names only the file.
        Datei(Path.Combine(Ordner, "WsusContent", "3F"), "ABC3F.cab", "Inhalt")
        Clipboard.SetText("windows6.1-kb5-x64.cab" & vbTab & "ABC3F.cab")
        Dim Fenster = Hauptfenster(Ordner, "WSUS")
        Aufgabe(Fenster, "Zwischenablage")
        Weiter(Fenster, Function() Seite(Fenster) = 5)
        ' The copy is named after the target column and placed in the GWC folder under the run
        ' folder.
        Assert.Equal("Inhalt", File.ReadAllText(Path.Combine(Ordner, "GWC", "windows6.1-kb5-x64.cab")))
        ' txtDatei shows the full path of the copy.
        Assert.Equal(Ordner & "\GWC\windows6.1-kb5-x64.cab", Element(Of TextBox)(Fenster, "txtDatei").Text)
        Fenster.Dispose()
    End Sub

    ''' <summary>The list holds the server's updates that are not declined.</summary>
    <Fact>
    Public Sub Updateinformationen_ListetDieUpdatesDesServers()
        Dim Ordner = Laufordner()
        ' Three updates are written: one plain, one approved, one declined.
        Updates(Ordner, Update(1, "Update A"), Update(2, "Update B", Genehmigt:=1), Update(3, "Update C", Abgelehnt:=1))
        Dim Fenster = Hauptfenster(Ordner, "WSUS")
        Aufgabe(Fenster, "Updateinformationen_WSUS")
        Weiter(Fenster, Function() Seite(Fenster) = 25)
        ' Each row reads title; classification; product; approved; declined; description; id. The
        ' 1/0 attributes show as True/False, and Update C is left out.
        Assert.Equal({"Update A;Updates;Windows 10;False;False;Text 1;00000000-0000-0000-0000-000000000001", "Update B;Updates;Windows 10;True;False;Text 2;00000000-0000-0000-0000-000000000002"},
                     Element(Of ListView)(Fenster, "lvBerichtWSUS").Items.Cast(Of ListViewItem).Select(Function(z) String.Join(";", z.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
        Fenster.Dispose()
    End Sub

    ''' <summary>Without a WSUS server the KB query shows the error, and the copy page opens with no files.</summary>
    <Fact>
    Public Sub KBNummern_OhneServerZeigtDenFehlerUndEndetAufDerKopierseite()
        ' No updates.xml is written for this run.
        Dim Fenster = Hauptfenster(Laufordner(), "WSUS")
        Aufgabe(Fenster, "KB_Nummern")
        Element(Of TextBox)(Fenster, "txtKB").Text = "5"
        Weiter(Fenster)
        ' Next jumps straight to page 26 with an empty found list.
        Assert.Equal(26, Seite(Fenster))
        Assert.Equal(0, Element(Of ListBox)(Fenster, "lbGefundenWSUS").Items.Count)
        Fenster.Dispose()
    End Sub

    ''' <summary>Step 3 declines the titles that step 2 found (all saved patterns, all product families).</summary>
    <Fact>
    Public Sub Ablehnen_Schritt3LehntDieGefundenenUpdatesAb()
        Dim Ordner = Laufordner()
        ' Only the first title contains the saved pattern.
        Updates(Ordner, Update(1, "Windows 10 Preview A"), Update(2, "Security Update"))
        ' DeclineString holds the pattern that step 2 searches for.
        Tool.RegSchreiben(Schlüssel, "DeclineString", "Preview")
        Dim Fenster = Hauptfenster(Ordner, "WSUS")
        Aufgabe(Fenster, "WSUS_Updates_ablehnen")
        Weiter(Fenster, Function() Seite(Fenster) = 53)
        Klick(Fenster, "Button58")
        Klick(Fenster, "Button56")
        Klick(Fenster, "Button60")
        ' Waiting until Next is enabled again marks the end of step 3.
        Weiter(Fenster, Function() Seite(Fenster) = 52)
        Weiter(Fenster, Function() Element(Of Button)(Fenster, "btnWeiter").Enabled)
        ' Only Update 1 gets IsDeclined="1", and Security Update stays "0".
        Assert.Equal({"1", "0"}, XDocument.Load(Path.Combine(Ordner, "updates.xml")).Root.Elements().Select(Function(u) u.Attribute("IsDeclined").Value))
        ' The program keeps the list of a run for the next one.
        CType(Modul("GefundeneElementeAblehnung"), List(Of String)).Clear()
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Computer_ListetDieRechnerDesServersUndZeigtDenGewählten()
        Dim Ordner = Laufordner()
        ' pc3 has no IPAddress, ServicePackMajor or Model, and PC1 is written in upper case.
        Datei(Ordner, "computers.xml", "<Computers>" &
            "<Computer FullDomainName=""PC1.example.local"" IPAddress=""10.0.0.1"" OSDescription=""Windows 10"" OSVersion=""10.0.19045"" OSArchitecture=""AMD64"" ClientVersion=""10.0"" Model=""M1""/>" &
            "<Computer FullDomainName=""pc2.example.local"" IPAddress=""10.0.0.2"" OSDescription=""Windows 7"" OSVersion=""6.1.7601"" ServicePackMajor=""1"" OSArchitecture=""X86"" ClientVersion=""7.6"" Model=""M2""/>" &
            "<Computer FullDomainName=""pc3.example.local"" OSDescription=""Windows 11"" OSVersion=""10.0.22631"" OSArchitecture=""AMD64"" ClientVersion=""10.0""/></Computers>")
        Updates(Ordner)
        Dim Fenster = Hauptfenster(Ordner, "WSUS")
        Aufgabe(Fenster, "Computer")
        ' Choosing the task alone opens page 24, without Next.
        Warten(Function() Seite(Fenster) = 24)
        ' Domain names come out in lower case (PC1 becomes pc1). A missing service pack gives 0,
        ' and a missing address or model gives an empty field.
        Assert.Equal({"pc1.example.local;10.0.0.1;Windows 10;10.0.19045;0;AMD64;10.0;M1", "pc2.example.local;10.0.0.2;Windows 7;6.1.7601;1;X86;7.6;M2", "pc3.example.local;;Windows 11;10.0.22631;0;AMD64;10.0;"},
                     File.ReadAllLines(Path.Combine(Ordner, "Computer.txt")))
        Dim Rechner = Element(Of ComboBox)(Fenster, "cmdComputer")
        ' The first computer is chosen from the start.
        Assert.Equal("pc1.example.local", Rechner.Text)
        ' Changing the index fills the labels with pc2's data.
        Rechner.SelectedIndex = 1
        Assert.Equal({"Windows 7", "6.1.7601", "1", "X86", "10.0.0.2"}, {"lblOS", "lblOSVersion", "lblSP", "lblArchitektur", "lblIP"}.Select(Function(l) Element(Of Label)(Fenster, l).Text))
        Fenster.Dispose()
    End Sub

End Class
