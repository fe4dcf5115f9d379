Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The main window's start (first run: task Setup, later runs: welcome page, with the start-up
''' steps of frmWillkommen_Load) and one task taken from the tree through Next.
''' </summary>
Public Class StartUndNavigationTests
    Inherits Aufräumen

    <Fact>
    Public Sub Start_ErsterLaufZeigtSetupSpätererLaufDieWillkommensseite()
        Dim Ordner = Laufordner()
        Tool.RegSchreiben(Schlüssel, "Setup", "1")
        Dim Fenster = Hauptfenster()
        Assert.Equal("setup_schritt_0", GWC.Aktion)
        Assert.Equal(51, Seite(Fenster))
        Weiter(Fenster)
        Assert.Equal("setup_schritt_1", GWC.Aktion)
        Assert.Equal(32, Seite(Fenster))
        Fenster.Dispose()

        Fenster = Hauptfenster(Ordner)
        Assert.Equal("", GWC.Aktion)
        Assert.Equal(0, Seite(Fenster))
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
        Dim Suchpfad = Environment.GetEnvironmentVariable("PATH")
        Dim Dateien = {"Portable.txt", "GWC.reg", "LangUpdate.txt"}.Select(Function(d) Path.Combine(Programmordner, d)).ToArray
        Environment.SetEnvironmentVariable("PATH", WindowsProgramme & Path.PathSeparator & Suchpfad)
        Dispose()
        File.WriteAllText(Dateien(0), "1")
        File.WriteAllLines(Dateien(1), {"Windows Registry Editor Version 5.00", "", "[HKEY_LOCAL_MACHINE\SOFTWARE\Solvaren\GWC.NET]", """Setup""=""0""", """Sprachen""=""FRA;ITA"""})
        Try
            Dim Startseite As Integer
            Using Meldungsuhr()
                Dim Fenster = Hauptfenster()
                Startseite = Seite(Fenster)
                Fenster.Dispose()
            End Using
            Assert.Equal(0, Startseite)
            Assert.Equal("", GWC.Aktion)
            Assert.Equal("FRA;ITA", Tool.RegLesen(Schlüssel, "Sprachen"))
            Assert.Equal(Programmordner & "\Updates\", Tool.RegLesen(Schlüssel, "Ziel"))
            Assert.Contains("regedit.exe /s " & Programmordner & "\GWC.reg", Aufrufe(Ordner))
        Finally
            Environment.SetEnvironmentVariable("PATH", Suchpfad)
            For Each Pfad In Dateien
                File.Delete(Pfad)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Aufgabe_FavoritenSchreibtWeiterDieAuswahlInDenBaum()
        Tool.RegSchreiben(Schlüssel, "FavoritenTextIndex", "")
        Tool.RegSchreiben(Schlüssel, "FavoritenTagIndex", "")
        Dim Fenster = Hauptfenster(Laufordner())
        Dim Baum = Element(Of TreeView)(Fenster, "TreeView1")
        Aufgabe(Fenster, "Favoriten")
        Assert.Equal(48, Seite(Fenster))
        Assert.Equal("favoriten_schreiben", GWC.Aktion)

        Dim Verfügbar = Element(Of ListBox)(Fenster, "lbAufgabenVerfügbar")
        Dim Position = Verfügbar.Items.IndexOf("   " & Baum.Nodes(1).Nodes(0).Nodes(1).Text)
        Verfügbar.SelectedIndex = Position
        Element(Of Button)(Fenster, "Button53").PerformClick()
        Weiter(Fenster)

        Assert.Equal(CStr(Position), Tool.RegLesen(Schlüssel & "\", "FavoritenTagIndex"))
        Dim Favorit = Baum.Nodes(8).Nodes(0)
        Assert.Equal("Updates_herunterladen", Favorit.Tag)
        Assert.Equal(Baum.Nodes(1).Nodes(0).Nodes(1).Text, Favorit.Text)

        ' A task whose branch fails (no program here opens the web page) leaves the tree usable.
        Using Meldungsuhr()
            Aufgabe(Fenster, "wua_rückgabewerte_anzeigen")
        End Using
        Assert.True(Baum.Enabled)
        Fenster.Dispose()
    End Sub
End Class
