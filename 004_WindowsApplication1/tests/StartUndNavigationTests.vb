Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The main window's start (first run: task Setup, later runs: welcome page, with the start-up
''' steps of frmWillkommen_Load) and one task taken from the tree through Next.
''' </summary>
Public Class StartUndNavigationTests
    Implements IDisposable

    ''' <summary>A test's settings stay out of the next test (Setup = "0" runs the start-up steps).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\GWC.NET", False)
    End Sub

    Private Shared Function Hauptfenster() As Form
        Dim Fenster = Standardform("frmWillkommen2")
        Fenster.Show()
        Application.DoEvents()
        Return Fenster
    End Function

    ''' <summary>A finished setup whose update folder holds Updates.csv, so that the start-up asks nothing.</summary>
    Private Shared Sub Eingerichtet(Ordner As String)
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "0")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", Ordner & "\")
        File.WriteAllText(Path.Combine(Ordner, "Updates.csv"), "")
    End Sub

    <Fact>
    Public Sub Start_ErsterLaufZeigtSetupSpätererLaufDieWillkommensseite()
        Dim Ordner = Laufordner()
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "1")
        Dim Fenster = Hauptfenster()
        Assert.Equal("setup_schritt_0", GWC.Aktion)
        Assert.Equal(51, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        Assert.Equal("setup_schritt_1", GWC.Aktion)
        Assert.Equal(32, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Fenster.Dispose()

        Eingerichtet(Ordner)
        Fenster = Hauptfenster()
        Assert.Equal("", GWC.Aktion)
        Assert.Equal(0, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Assert.Equal("Setup", Element(Of TreeView)(Fenster, "TreeView1").Nodes(0).Tag)
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' A portable copy (Portable.txt beside GWC.exe, no key) imports the GWC.reg that End exported
    ''' through regedit.exe and points Ziel at its own Updates folder; the imported Setup = "0"
    ''' opens the welcome page.
    ''' </summary>
    <Fact>
    Public Sub Start_PortableKopieLiestGWCregEin()
        Dim Ordner = Laufordner()
        Dim Programmordner = Path.GetDirectoryName(App.Location), Suchpfad = Environment.GetEnvironmentVariable("PATH")
        Dim Dateien = {"Portable.txt", "GWC.reg", "LangUpdate.txt"}.Select(Function(d) Path.Combine(Programmordner, d)).ToArray
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/windir")) & Path.PathSeparator & Suchpfad)
        Dispose()
        File.WriteAllText(Dateien(0), "1")
        File.WriteAllLines(Dateien(1), {"Windows Registry Editor Version 5.00", "", "[HKEY_LOCAL_MACHINE\SOFTWARE\Solvaren\GWC.NET]", """Setup""=""0""", """Sprachen""=""FRA;ITA"""})
        Try
            Dim Seite As Integer
            Using Meldungsuhr()
                Dim Fenster = Hauptfenster()
                Seite = Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex
                Fenster.Dispose()
            End Using
            Assert.Equal(0, Seite)
            Assert.Equal("", GWC.Aktion)
            Assert.Equal("FRA;ITA", Tool.RegLesen("Software\Solvaren\GWC.NET", "Sprachen"))
            Assert.Equal(Programmordner & "\Updates\", Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel"))
            Assert.Contains("regedit.exe /s " & Programmordner & "\GWC.reg", File.ReadAllText(Path.Combine(Ordner, "calls.log")))
        Finally
            Environment.SetEnvironmentVariable("PATH", Suchpfad)
            For Each Datei In Dateien
                File.Delete(Datei)
            Next
        End Try
    End Sub

    ''' <summary>The start reads this Windows' version from WMI, which System information shows.</summary>
    <Fact>
    Public Sub Start_SystemInformationZeigtDieWindowsVersionAusWMI()
        Dim Ordner = Laufordner()
        Environment.SetEnvironmentVariable("WMI_DATA", Ordner)
        File.WriteAllText(Path.Combine(Ordner, "Win32_OperatingSystem.txt"), "Version=10.0.19045")
        ModulSetzen("BSVersionWMI", Nothing)
        Dim Fenster = Hauptfenster()
        GWC.IsVistaUndHöher = True
        CType(Modul("StartMenue"), Startmenue_Instanz).AufgabeInitialisieren("Umgebung")
        Assert.Equal("10.0.19045", Element(Of Label)(Fenster, "lblVersion").Text)
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Aufgabe_FavoritenSchreibtWeiterDieAuswahlInDenBaum()
        Eingerichtet(Laufordner())
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "FavoritenTextIndex", "")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "FavoritenTagIndex", "")
        Dim Fenster = Hauptfenster()
        Dim Baum = Element(Of TreeView)(Fenster, "TreeView1")
        Aufrufen(Fenster, "TreeView1_NodeMouseClick", Baum, New TreeNodeMouseClickEventArgs(Baum.Nodes(5).Nodes(6), MouseButtons.Left, 1, 0, 0))
        Assert.Equal(48, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Assert.Equal("favoriten_schreiben", GWC.Aktion)

        Dim Verfügbar = Element(Of ListBox)(Fenster, "lbAufgabenVerfügbar")
        Dim Position = Verfügbar.Items.IndexOf("   " & Baum.Nodes(1).Nodes(0).Nodes(1).Text)
        Verfügbar.SelectedIndex = Position
        Element(Of Button)(Fenster, "Button53").PerformClick()
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()

        Assert.Equal(CStr(Position), Tool.RegLesen("Software\Solvaren\GWC.NET\", "FavoritenTagIndex"))
        Dim Favorit = Baum.Nodes(8).Nodes(0)
        Assert.Equal("Updates_herunterladen", Favorit.Tag)
        Assert.Equal(Baum.Nodes(1).Nodes(0).Nodes(1).Text, Favorit.Text)
        Fenster.Dispose()
    End Sub
End Class
