Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The Office image and the cross-functional tools, each taken from the task tree and run through
''' Next, with the Windows programs as the logging stand-ins of stubs/windir.
''' </summary>
Public Class AbbildUndQuerschnittTests
    Inherits Aufräumen

    Public Sub New()
        Environment.SetEnvironmentVariable("windir", WindowsProgramme)
    End Sub

    ''' <summary>
    ''' With the Office DVD already in &lt;update&gt;\Office, the Office updates of Updates.csv are
    ''' copied to its updates folder and the image Office.iso is made with mkisofs.exe from the
    ''' program folder; Exclude.txt names it.
    ''' </summary>
    <Fact>
    Public Sub OfficeAbbild_KopiertDieOfficeUpdatesUndErstelltOfficeIso()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner, Zeilen:={"o.msp;/q;office;DEU;update;O", "w.msu;/q;win7;DEU;update;W"})
        Dim Updates = Path.Combine(Ordner, "Updates")
        File.Copy(Path.Combine(WindowsProgramme, "system32", "mkisofs.exe"), Path.Combine(Programmordner, "mkisofs.exe"), True)
        Directory.CreateDirectory(Path.Combine(Updates, "Office", "updates"))
        For Each Name In {"o.msp", "w.msu", "Office/setup.exe"}
            Datei(Updates, Name)
        Next
        Aufgabe(Fenster, "Updates_integrieren_Office")
        Weiter(Fenster)
        Assert.Equal({"o.msp"}, Directory.GetFiles(Path.Combine(Updates, "Office", "updates")).Select(Function(d) Path.GetFileName(d)).ToArray)
        Assert.True(File.Exists(Path.Combine(Updates, "Office.iso")))
        Assert.Equal({"Office.iso"}, File.ReadAllLines(GWC.ExcludeTXT))
        Fenster.Dispose()
    End Sub

    ''' <summary>The entries that the program wrote to the event log are listed.</summary>
    <Fact>
    Public Sub Ereignisprotokoll_ListetDieEinträgeDesProgramms()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Tool.EventLog("Eintrag A")
        ' A message of several lines stays one row.
        Tool.EventLog("Eintrag B" & vbCrLf & "Zeile 2")
        Aufgabe(Fenster, "ergebnisprotokoll")
        Weiter(Fenster)
        Dim Zeilen = Element(Of ListView)(Fenster, "lvEreignisprotokoll").Items.Cast(Of ListViewItem).ToArray
        Assert.Equal({"Eintrag A", "Eintrag B Zeile 2"}, Zeilen.Select(Function(Zeile) Zeile.SubItems(1).Text).OrderBy(Function(Text) Text))
        Fenster.Dispose()
    End Sub

    ''' <summary>The facts of a network computer come from its WMI (user administrator and the password).</summary>
    <Fact>
    Public Sub Netzwerkrechner_ZeigtSystemUndProzessorAusWMI()
        Dim Ordner = Laufordner()
        Dim Rechner = Directory.CreateDirectory(Path.Combine(Ordner, "PC7")).FullName
        Datei(Rechner, "Win32_OperatingSystem.txt", "Caption=Windows 7" & vbLf & "Version=6.1.7601" & vbLf & "CSDVersion=Service Pack 1" & vbLf & "OSArchitecture=64-Bit")
        Datei(Rechner, "Win32_Processor.txt", "Name=Intel  Core")
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "computerinformationen_netzwerkrechner")
        Element(Of TextBox)(Fenster, "txtComputerWMI").Text = "pc7"
        Element(Of TextBox)(Fenster, "txtPasswort").Text = "geheim"
        Weiter(Fenster)
        Dim Werte = {"lblOSWMI", "lblVersionWMI", "lblSPWMI", "lblArchitekturWMI", "lblProzessorWMI"}.Select(Function(n) Element(Of Label)(Fenster, n).Text)
        Assert.Equal({"Windows 7", "6.1.7601", "Service Pack 1", "64-Bit", "Intel Core"}, Werte.ToArray)
        Fenster.Dispose()
    End Sub

    ''' <summary>Next starts the System Restore window (rstrui.exe of system32).</summary>
    <Fact>
    Public Sub Systemwiederherstellung_StartetRstrui()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Systemwiederherstellung")
        Weiter(Fenster, Function() Aufrufe(Ordner).Contains("rstrui.exe"))
        Assert.Equal({"rstrui.exe"}, Aufrufe(Ordner))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' Adding writes the WSUS server into the Windows Update policies of this computer and restarts
    ''' the service; removing (the other option, then Next) deletes those policies again.
    ''' </summary>
    <Fact>
    Public Sub TemporärerWSUS_TrägtDenServerEinUndEntferntIhn()
        Dim Ordner = Laufordner()
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Temp_WSUS")
        For Each Feld In {"txtWSUSServer:http://wsus:8530", "txtStatusServer:http://wsus:8531", "txtComputergruppe:Clients", "txtComputerTempWSUS:" & My.Computer.Name, "txtAlternativerServer:http://alt"}
            Element(Of TextBox)(Fenster, Feld.Split(":"c)(0)).Text = Feld.Substring(Feld.IndexOf(":") + 1)
        Next
        Weiter(Fenster)
        ' Read through the key path that the job writes (with its closing backslash): Mono's
        ' registry keeps such a key apart from the same path without it until it is saved.
        Const Richtlinien As String = "SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\"
        Assert.Equal("http://wsus:8530", Registry.LocalMachine.OpenSubKey(Richtlinien).GetValue("WUServer"))
        Assert.Equal(1, Registry.LocalMachine.OpenSubKey(Richtlinien & "AU").GetValue("UseWUServer"))
        Assert.Equal({"net.exe stop wuauserv", "gpupdate.exe /force", "net.exe start wuauserv"}, Aufrufe(Ordner).Take(3).ToArray)

        Aufrufen(Element(Of RadioButton)(Fenster, "optTempWSUSEntfernen"), "OnClick", EventArgs.Empty)
        Weiter(Fenster)
        Assert.DoesNotContain("windowsupdate", Registry.LocalMachine.OpenSubKey("SOFTWARE\Policies\Microsoft\Windows").GetSubKeyNames().Select(Function(n) n.ToLower))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' "Use Windows Update" with a schedule writes the AU policy of this computer; on Windows 10
    ''' (the version that the start reads from WMI) wuauclt then searches at once.
    ''' </summary>
    <Fact>
    Public Sub WindowsUpdateEinstellungen_SchreibenDieRichtlinieUndSuchenAufWindows10()
        Dim Ordner = Laufordner()
        Datei(Ordner, "Win32_OperatingSystem.txt", "Version=10.0.19045")
        ModulSetzen("BSVersionWMI", Nothing)
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "WUAEinstellungen")
        Element(Of RadioButton)(Fenster, "optWULokalerPC").Checked = True
        Element(Of RadioButton)(Fenster, "optWUNutzen").Checked = True
        Dim Optionen = Element(Of ComboBox)(Fenster, "cmbOptionen")
        Optionen.Text = Optionen.Items(2).ToString
        Weiter(Fenster)
        Dim Richtlinie = If(Environment.Is64BitOperatingSystem, "SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\AU\", "SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\AU\")
        Assert.Equal(4, Registry.LocalMachine.OpenSubKey(Richtlinie).GetValue("AUOptions"))
        Assert.Equal({"gpupdate.exe /force", "wuauclt.exe /detectnow"}, Aufrufe(Ordner).Where(Function(a) Not a.StartsWith("reg.exe")).ToArray)
        Fenster.Dispose()
    End Sub

End Class
