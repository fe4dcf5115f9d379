Imports WindowsApplication1
Imports Xunit

''' <summary>The rules of the updater's helpers that their callers rest on.</summary>
Public Class HelferTests

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "UpdateTests", Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Ordner)
    End Sub

    <Fact>
    Public Sub Start_ÖffnetUpdateAnzeigen()
        ' Update.exe starts with the window Update_anzeigen (the form's own Main).
        Assert.Equal(GetType(Update_anzeigen), GetType(Update_anzeigen).Assembly.EntryPoint.DeclaringType)
    End Sub

    <Fact>
    Public Sub SpracheGUI_FülltDieTabelleUndKürztSieAufZwölf()
        ' Module1 is Friend: its globals are reached as the program's own code sets and reads them.
        Dim Modul As Type = GetType(Sprache_GUI).Assembly.GetType("WindowsApplication1.Module1")
        Dim Texte As New Lang.Translation
        Modul.GetField("SpracheDiesesSystem").SetValue(Nothing, "ENU")

        Call New Sprache_GUI().SpracheGUIinArrayEinlesen()

        Dim Tabelle As String() = CType(Modul.GetField("SpracheGuiArray").GetValue(Nothing), String())
        Assert.Equal(12, Tabelle.Length)
        Assert.Equal(Texte.GetText("ENU", 22), Tabelle(0))
        Assert.Equal(Texte.GetText("ENU", 1), Tabelle(3))
        Assert.Equal(Texte.GetText("ENU", 8), Tabelle(10))
        Assert.Equal(Texte.GetText("ENU", 1346), Tabelle(11))
    End Sub

    <Fact>
    Public Sub LokaleWMIAbfrage_GibtDieGefragteEigenschaftDesErstenObjekts()
        File.WriteAllText(Path.Combine(Ordner, "Win32_Processor.txt"), "Name=CPU 0" & vbLf & "NumberOfCores=4" & vbLf & vbLf & "Name=CPU 1" & vbLf)
        Environment.SetEnvironmentVariable("WMI_DATA", Ordner)
        Dim Abfrage As New WMIQuery

        Assert.Equal("CPU 0", Abfrage.LokaleWMIAbfrage("SELECT * FROM Win32_Processor", "Name"))
        Assert.Equal("4", Abfrage.LokaleWMIAbfrage("SELECT * FROM Win32_Processor", "NumberOfCores"))
        Assert.Null(Abfrage.LokaleWMIAbfrage("SELECT * FROM Win32_Processor", "Fehlt"))
    End Sub

    <Fact>
    Public Sub CreateShortcut_SchreibtDieVerknüpfung()
        Assert.True(New Tools().CreateShortcut(Ordner & "\GWC.lnk", "C:\Programme\GWC\GWC.exe", "/portable", "GWC", "C:\Programme\GWC"))

        Dim Link As Shell32.ShellLinkObject = New Shell32.Shell().NameSpace(Ordner).Items.Item("GWC.lnk").GetLink
        Assert.Equal("C:\Programme\GWC\GWC.exe", Link.Path)
        Assert.Equal("/portable", Link.Arguments)
        Assert.Equal("C:\Programme\GWC", Link.WorkingDirectory)
        ' GWC.exe gets Ctrl+G.
        Assert.Equal(583, Link.Hotkey)
    End Sub

    <Fact>
    Public Sub CreateShortcut_EntferntDieDateiBeiEinemFehler()
        ' The file is made first; only a .lnk can then be opened as a shortcut.
        Assert.False(New Tools().CreateShortcut(Ordner & "\GWC.txt", "C:\Programme\GWC\GWC.exe"))
        Assert.False(File.Exists(Path.Combine(Ordner, "GWC.txt")))
    End Sub

End Class
