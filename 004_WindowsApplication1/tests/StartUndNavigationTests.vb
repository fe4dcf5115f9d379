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
        Dim Tool = Modul("Tool")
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
    Public Sub Aufgabe_WSUSEinstellungenSchreibtWeiterDenAblehnungstext()
        Laufordner()
        Dim Tool = Modul("Tool")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "0")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DeclineString", "Preview")
        Dim Fenster = Hauptfenster()
        Dim Baum = Element(Of TreeView)(Fenster, "TreeView1")
        Dim Knoten = Baum.Nodes(5).Nodes(2)
        Aufrufen(Fenster, "TreeView1_NodeMouseClick", Baum, New TreeNodeMouseClickEventArgs(Knoten, MouseButtons.Left, 1, 0, 0))
        Assert.Equal(31, Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex)
        Dim Ablehnung = Element(Of TextBox)(Fenster, "txtAblehnungRegistry")
        Assert.Equal("Preview", Ablehnung.Text)

        Ablehnung.Text = "Preview;Beta;"
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        Assert.Equal("Preview;Beta", Tool.RegLesen("Software\Solvaren\GWC.NET\", "DeclineString"))
        Fenster.Dispose()
    End Sub
End Class
