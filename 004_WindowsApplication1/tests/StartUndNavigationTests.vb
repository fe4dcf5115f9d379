Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The main window's start (first run: task Setup, later runs: welcome page) and one task taken
''' from the tree through Next.
''' </summary>
Public Class StartUndNavigationTests

    Private Shared Function Hauptfenster() As Form
        Dim Fenster = Standardform("frmWillkommen2")
        Fenster.Show()
        Application.DoEvents()
        Return Fenster
    End Function

    <Fact>
    Public Sub Start_ErsterLaufZeigtSetupSpätererLaufDieWillkommensseite()
        Laufordner()
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "1")
        Dim Fenster = Hauptfenster()
        Assert.Equal("setup_schritt_0", GWC.Aktion)
        Assert.Equal(51, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        Assert.Equal("setup_schritt_1", GWC.Aktion)
        Assert.Equal(32, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Fenster.Dispose()

        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "0")
        Fenster = Hauptfenster()
        Assert.Equal("", GWC.Aktion)
        Assert.Equal(0, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Assert.Equal("Setup", Element(Of TreeView)(Fenster, "TreeView1").Nodes(0).Tag)
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub Aufgabe_FavoritenSchreibtWeiterDieAuswahlInDenBaum()
        Laufordner()
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "0")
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
