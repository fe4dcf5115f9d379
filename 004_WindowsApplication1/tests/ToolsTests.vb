Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The rules that the program's Tools members carry: the KB exclusion list, the download queue
''' entry, the settings read from the registry, the product lists and the removal of an old
''' installation set.
''' </summary>
Public Class ToolsTests
    Inherits Aufräumen

    ''' <summary>
    ''' The test first asks with no list written yet, then writes three lines: a plain KB, an empty
    ''' line, and a KB followed by a note after ";". The results show that a listed KB excludes any
    ''' file whose name contains it, with or without a folder. Case does not matter: "KB890830" in
    ''' the list matches "kb890830" in the name. The empty line does not exclude every file, since
    ''' kb2533552 stays included.
    ''' </summary>
    <Fact>
    Public Sub KBAusgeschlossen_TeilstückDerExcludeDatei()
        Dim Ordner = Laufordner()
        Dim Tool As New Tools
        GWC.ExcludeKBTXT = Path.Combine(Ordner, "Exclude_KB.txt")
        ' The exclusion path is set, but the test has not written the list yet, so this name comes
        ' back as included.
        Assert.False(Tool.KBAusgeschlossen("windows6.1-kb2267602-x64.msu"))

        File.WriteAllLines(GWC.ExcludeKBTXT, {"kb2267602", "", "KB890830;Tool zum Entfernen"})
        Assert.True(Tool.KBAusgeschlossen("c:\updates\windows6.1-kb2267602-x64.msu"))
        Assert.True(Tool.KBAusgeschlossen("windows-kb890830-x64-v5.msu"))
        Assert.False(Tool.KBAusgeschlossen("windows6.1-kb2533552-x64.msu"))
    End Sub

    <Fact>
    Public Sub DownloadFormatieren_EintragFürDieWarteschlange()
        Dim Ordner = Laufordner()
        Dim Tool As New Tools
        ' Entries add up in Downloadeintrag, as the two rows after two calls show, so it is
        ' emptied before the calls.
        Austausch.Downloadeintrag = ""

        ' The first call gives a folder as the target. The second gives a full file path whose
        ' name differs from the stored content name.
        Tool.DownloadFormatieren("http://server/a/kb1-x64_abc.cab", Ordner, "http://info", "Titel 1", "Text", "01.02.2024", "id-1", "x")
        Tool.DownloadFormatieren("D:\WsusContent\0A\HASH.cab", Path.Combine(Ordner, "kb2.cab"), "", "kb2.cab", "1 MB", "", "", "")

        ' Two calls give exactly two parts, so rows are joined by a single vbCr with none after
        ' the last row.
        Dim Zeilen = Split(Austausch.Downloadeintrag, vbCr)
        Assert.Equal(2, Zeilen.Length)
        ' All eight arguments come back in order as the row's ";" fields. Only the target changes:
        ' the folder gets the URL's last segment, kb1-x64_abc.cab, added to it.
        Assert.Equal({"http://server/a/kb1-x64_abc.cab", Path.Combine(Ordner, "kb1-x64_abc.cab"), "http://info", "Titel 1", "Text", "01.02.2024", "id-1", "x"}, Split(Zeilen(0), ";"))
        ' A target that is already a file path stays as given, even though the source is named
        ' HASH.cab.
        Assert.Equal(Path.Combine(Ordner, "kb2.cab"), Split(Zeilen(1), ";")(1))
    End Sub

    ''' <summary>A build from 26 on is Windows 11 only on a 10.0 version: 64-bit Windows 7 ("6.1.760") stays win764.</summary>
    <Fact>
    Public Sub OSLokalBestimmen_Build26IstNurUnter10Punkt0Windows11()
        Dim Ordner = Laufordner()
        ' WMI_DATA points at the run folder, and each case rewrites Win32_OperatingSystem.txt
        ' there as key=value lines.
        Environment.SetEnvironmentVariable("WMI_DATA", Ordner)
        ' Each case is "version:expected code", checked against the first ";" field of the result.
        ' 6.1.7601 with 64-Bit gives win764, and 10.0.26100 with 64-Bit gives win1164.
        For Each Fall In {"6.1.7601:win764", "10.0.26100:win1164"}
            File.WriteAllText(Path.Combine(Ordner, "Win32_OperatingSystem.txt"), "Version=" & Fall.Split(":"c)(0) & vbLf & "OSArchitecture=64-Bit" & vbLf & "OSLanguage=1031" & vbLf & "Caption=Windows" & vbLf)
            Assert.Equal(Fall.Split(":"c)(1), Split(New OS_Erkennung().OSLokalBestimmen("pc"), ";")(0))
        Next
    End Sub

    <Fact>
    Public Sub VariablenEinlesen_AusDerRegistryUndOhneSchlüssel()
        Dim Ordner = Laufordner()
        Dim Tool As New Tools
        ' Passing False lets the delete pass quietly when the key is already gone.
        My.Computer.Registry.LocalMachine.DeleteSubKeyTree(Schlüssel, False)
        Assert.Null(Tool.RegLesen(Schlüssel, "Setup"))
        ' With no key the read falls back to defaults. The update folder is empty, the welcome
        ' screen is on, and the language is DEU only when the UI language is DEU, otherwise ENU.
        Tool.VariablenEinlesen()
        Assert.Equal("", GWC.UpdateverzeichnisMitBackShlash)
        Assert.True(GWC.WillkommensbildschirmAnzeigen)
        Assert.Equal(If(Globalization.CultureInfo.CurrentUICulture.ThreeLetterWindowsLanguageName = "DEU", "DEU", "ENU"), Modul("SpracheDiesesSystem"))

        ' The values are (value name, value) pairs, written by the Step 2 loop below.
        Dim Werte = {"Ziel", "C:\Updates", "GUI", "ENU;1033", "Verfahren", "WSUS", "Netzwerkinstallation", "1",
                     "OfflineScan", "2", "WelcomeScreen", "0", "KeineCD", "0", "Installationspfad", "C:\GWC\"}
        For i = 0 To Werte.Length - 1 Step 2
            Tool.RegSchreiben(Schlüssel, Werte(i), Werte(i + 1))
        Next
        Tool.VariablenEinlesen()
        ' "C:\Updates" is stored without a trailing backslash. The backslash is added for this
        ' form only, and the other form keeps the stored text.
        Assert.Equal("C:\Updates\", GWC.UpdateverzeichnisMitBackShlash)
        Assert.Equal("C:\Updates", GWC.UpdateverzeichnisOhneBackshlash)
        Assert.Equal("C:\Updates\Updates.csv", GWC.UpdatesCSV)
        Assert.Equal("C:\Updates\Exclude_KB.txt", GWC.ExcludeKBTXT)
        ' ExcludeKill.txt is placed under Installationspfad, which already ends in "\". The CSV
        ' and Exclude_KB.txt are placed under the update folder.
        Assert.Equal("C:\GWC\ExcludeKill.txt", GWC.ExcludeKillTXT)
        ' Infos.txt stays in the run folder rather than moving to the update folder.
        Assert.Equal(Path.Combine(Ordner, "Infos.txt"), GWC.InfosTXT)
        ' GUI "ENU;1033" sets the language from its part before ";".
        Assert.Equal("ENU", Modul("SpracheDiesesSystem"))
        Assert.Equal("WSUS", Modul("Verfahren"))
        Assert.Equal("WSUS", GWC.Modus)
        Assert.Equal("0", GWC.Installationsart)
        Assert.True(GWC.IsRemoteInstallation)
        Assert.True(GWC.HybridModus)
        ' An OfflineScan value of "2" does not turn the offline scan on.
        Assert.False(GWC.OfflineScanVerwenden)
        Assert.False(GWC.WillkommensbildschirmAnzeigen)
        ' Deleting the key and reading again returns the shared settings to the no-key defaults
        ' checked at the start.
        My.Computer.Registry.LocalMachine.DeleteSubKeyTree(Schlüssel, False)
        Tool.VariablenEinlesen()
    End Sub

    <Fact>
    Public Sub InstallationsAuswahl_JedesProduktHatEinKürzel()
        Laufordner()
        ' The language is set before the lists are filled, because the product names are compared
        ' in DEU text.
        ModulSetzen("SpracheDiesesSystem", "DEU")
        Dim Tool As New Tools
        Tool.InstallationsAuswahl()
        Dim Produkte = Einträge(Element(Of ListBox)(Standardform("frmWillkommen2"), "lbVorhandenNeu"))
        Assert.Equal(Produkte, Einträge(Element(Of ListBox)(Standardform("frmInstallationAuswahl"), "lbVorhanden")))
        Dim OS As New OS_Erkennung
        ' Each product name is turned into its short code. None may give DEU text 0.
        Dim Kürzel = Produkte.Select(Function(p) OS.ProduktZuKürzel(p)).ToList
        Assert.DoesNotContain(SpracheGUI.GetText("DEU", 0), Kürzel)
        Assert.Equal(Kürzel.Count, Kürzel.Distinct.Count + 1)   ' Home Server and Server 2003 share "w2k3s"
    End Sub

    <Fact>
    Public Sub AlteInstallationEntfernen_NurLokalUndEinmal()
        Dim Ordner = Laufordner()
        Dim Tool As New Tools
        Dim Satz = Directory.CreateDirectory(Path.Combine(Ordner, "Satz")).FullName
        Dim Verknüpfung = Path.Combine(Ordner, "Updates.lnk")
        File.WriteAllText(Verknüpfung, "")
        ' Temp names the folder of the old set, and TempFile names the shortcut.
        Tool.RegSchreiben(Schlüssel, "Temp", Satz)
        Tool.RegSchreiben(Schlüssel, "TempFile", Verknüpfung)

        ' With a network installation the call leaves the set in place.
        GWC.IsRemoteInstallation = True
        Tool.AlteInstallationEntfernen()
        Assert.True(Directory.Exists(Satz))

        GWC.IsRemoteInstallation = False
        ' A local run deletes the folder and the shortcut, and sets both values to "Keine Angabe".
        Tool.AlteInstallationEntfernen()
        Assert.False(Directory.Exists(Satz))
        Assert.False(File.Exists(Verknüpfung))
        Assert.Equal("Keine Angabe", Tool.RegLesen(Schlüssel, "Temp"))
        Assert.Equal("Keine Angabe", Tool.RegLesen(Schlüssel, "TempFile"))
    End Sub
End Class
