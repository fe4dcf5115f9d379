Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The settings pages of the main window (the registry values that Next writes), the system
''' information, a new update folder and End.
''' </summary>
Public Class EinstellungenUndSystemTests
    Inherits Aufräumen

    <Fact>
    Public Sub Allgemein_WeiterSchreibtSpracheZielUndInstallationsart()
        Dim Ordner = Laufordner()
        ' GUI starts as DEU;1031 so that the ENU value read later can only come from Next.
        Tool.RegSchreiben(Schlüssel, "GUI", "DEU;1031")
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Allgemein")
        ' The combo is matched by culture display name. Next stores the Windows language name and
        ' LCID, which for en-US is ENU;1033.
        Element(Of ComboBox)(Fenster, "cmbSpracheGUI").Text = New CultureInfo("en-US").DisplayName
        ' The stored Ziel gets a trailing backslash, as the expected values show.
        Element(Of TextBox)(Fenster, "txtZiel").Text = Path.Combine(Ordner, "Neu")
        Element(Of RadioButton)(Fenster, "optFestplatte").Checked = True
        Element(Of TrackBar)(Fenster, "trckSkalierung").Value = 20
        Weiter(Fenster)
        ' Expected: KeineCD "1" from optFestplatte, Netzwerkinstallation "0", and the trackbar
        ' value as the string "20". The values are read in the order of the name array.
        Assert.Equal({"ENU;1033", Path.Combine(Ordner, "Neu") & "\", "1", "0", "20"},
                     {"GUI", "Ziel", "KeineCD", "Netzwerkinstallation", "Skalierung"}.Select(Function(Wert) Tool.RegLesen(Schlüssel, Wert)))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' The folder chosen in the dialog of the page's button gets the program's lists and files; an
    ''' Exclude.txt that it already holds is kept.
    ''' </summary>
    <Fact>
    Public Sub Allgemein_ZielwahlBehältDieAusschlusslisteDesZiels()
        Dim Ordner = Laufordner()
        ' An Exclude.txt holding KB1 is put in the target beforehand; it must still read KB1 after
        ' the copy.
        Dim Ziel = Directory.CreateDirectory(Path.Combine(Ordner, "Ziel")).FullName
        Datei(Ziel, "Exclude.txt", "KB1")
        ' The program folder is given these files so the copy into the chosen folder has its
        ' sources.
        For Each Name In {"Installer.exe.manifest", "Starter.exe.manifest", "PsExec.exe"}
            Datei(Programmordner, Name)
        Next
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Allgemein")
        ' The folder dialog is modal and blocks Klick, so a timer on the same UI thread finds each
        ' modal form, sets the dialog's path and presses its OK button.
        Dim Auswahl As New Timer With {.Interval = 200}
        AddHandler Auswahl.Tick, Sub()
                                     For Each Dialog In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList()
                                         Dim Baum = Dialog.Controls.OfType(Of TreeView).First()
                                         ' SelectedPath is set through the tree view's private
                                         ' parentDialog field, read by reflection; the test
                                         ' depends on that field existing under this name.
                                         CType(Baum.GetType().GetField("parentDialog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Baum), FolderBrowserDialog).SelectedPath = Ziel
                                         Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                     Next
                                 End Sub
        Auswahl.Start()
        Klick(Fenster, "Button37")
        ' Disposed once the click returns, so the timer cannot fire into later tests.
        Auswahl.Dispose()
        Assert.Equal(Ziel, Element(Of TextBox)(Fenster, "txtZiel").Text)
        Assert.True(File.Exists(Path.Combine(Ziel, "Updates.csv")))
        Assert.Equal("KB1", File.ReadAllText(Path.Combine(Ziel, "Exclude.txt")))
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub WUA_WeiterSchreibtQuelleUndScanart()
        Dim Fenster = Hauptfenster(Laufordner())
        Aufgabe(Fenster, "WUA")
        ' ManagedServer is written as Server, and optHybrid gives OfflineScan "2".
        Element(Of ComboBox)(Fenster, "cmbUpdatequelle").SelectedItem = "ManagedServer"
        Element(Of RadioButton)(Fenster, "optHybrid").Checked = True
        Weiter(Fenster)
        Assert.Equal({"ManagedServer", "2"}, {Tool.RegLesen(Schlüssel, "Server"), Tool.RegLesen(Schlüssel, "OfflineScan")})
        Fenster.Dispose()
    End Sub

    <Fact>
    Public Sub WSUS_WeiterSchreibtDieAblehnungsmusterOhneLetztesSemikolon()
        Dim Fenster = Hauptfenster(Laufordner())
        Aufgabe(Fenster, "WSUS")
        ' The trailing semicolon is stripped on Next: "Preview;Beta;" is stored as "Preview;Beta".
        Element(Of TextBox)(Fenster, "txtAblehnungRegistry").Text = "Preview;Beta;"
        Weiter(Fenster)
        Assert.Equal("Preview;Beta", Tool.RegLesen(Schlüssel, "DeclineString"))
        Fenster.Dispose()
    End Sub

    ''' <summary>System information shows WMI's facts; the version and system type are the ones the start read from WMI.</summary>
    <Fact>
    Public Sub Systeminformation_ZeigtBenutzerServicePackVersionUndSystemtypAusWMI()
        Dim Ordner = Laufordner()
        ' WMI answers come from key=value files in the run folder; a blank line separates
        ' instances.
        Datei(Ordner, "Win32_OperatingSystem.txt", "CSDVersion=Service Pack 1" & vbLf & "Version=10.0.19045" & vbLf & "OSArchitecture=64-bit" & vbLf)
        ' The first process block has no User, and the user shown is anna from the GWC.exe block.
        Datei(Ordner, "Win32_Process.txt", "Name=mono" & vbLf & vbLf & "Name=GWC.exe" & vbLf & "User=anna" & vbLf)
        ' Both module values are cleared so the start reads version and system type afresh from
        ' the WMI data.
        ModulSetzen("BSVersionWMI", Nothing)
        ModulSetzen("SystemTyp", Nothing)
        Dim Fenster = Hauptfenster(Ordner)
        ' These are set after the start and before the page opens, so the page builds its labels
        ' from them.
        GWC.ReleaseID = ""
        GWC.IsVistaUndHöher = True
        Aufgabe(Fenster, "Umgebung")
        ' Umgebung shows page index 29.
        Assert.Equal(29, Seite(Fenster))
        Assert.Equal("anna", Element(Of Label)(Fenster, "lblBenutzer").Text)
        Assert.EndsWith(" (Service Pack 1)", Element(Of Label)(Fenster, "lblWindows").Text)
        Assert.Equal("10.0.19045", Element(Of Label)(Fenster, "lblVersion").Text)
        Assert.Equal("64-bit", Element(Of Label)(Fenster, "lblSystemtyp").Text)
        Fenster.Dispose()
    End Sub

    ''' <summary>The files of the program folder that a new update folder starts with are copied into it.</summary>
    <Fact>
    Public Sub NeuesUpdateverzeichnis_WeiterKopiertDieDateienDesProgrammordners()
        Dim Ordner = Laufordner()
        Dim Vorlage = Path.Combine(Programmordner, "Windows_7_Update_Agent_x64.seq")
        ' AlteZielsysteme "0" is stored before the window starts.
        Tool.RegSchreiben(Schlüssel, "AlteZielsysteme", "0")
        Dim Fenster = Hauptfenster(Ordner)
        ' Set after the window exists, so the start does not replace it.
        GWC.UpdateverzeichnisMitBackShlash = Path.Combine(Ordner, "Neu") & "\"
        Aufgabe(Fenster, "updateverzeichnis_neu_erstellen")
        Weiter(Fenster)
        ' The copy must match the template byte for byte, as text.
        Assert.Equal(File.ReadAllText(Vorlage), File.ReadAllText(Path.Combine(Ordner, "Neu", "Windows_7_Update_Agent_x64.seq")))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' End (Kindprozess, a process of its own) stores the GUI language beside the program, removes the
    ''' program's work files from temp and ends the process.
    ''' </summary>
    <Fact>
    Public Sub Ende_SchreibtDieSpracheRäumtTempAufUndBeendet()
        Dim Ordner = Laufordner()
        Datei(Ordner, "Output.csv", "")
        ' The child is this test assembly, run under mono; its Kindprozess module drives the
        ' program.
        Dim Kindprogramm = New Uri(GetType(Kindprozess).Assembly.CodeBase).LocalPath
        Dim Sprachdatei = Path.Combine(Path.GetDirectoryName(Kindprogramm), "LangUpdate.txt")
        ' Removed first so the assertion sees only what the child writes.
        File.Delete(Sprachdatei)
        ' Standard error is read asynchronously before waiting, so a full pipe cannot stall the
        ' child. The text becomes the assertion message.
        Dim Start As New ProcessStartInfo("mono", """" & Kindprogramm & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        ' The child gets its own registry inside the run folder.
        Start.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Ordner, "registry")
        Using Kind = Process.Start(Start)
            Dim Fehler = Kind.StandardError.ReadToEndAsync()
            ' After 60 seconds the child is killed; HasExited and exit code 0 are then required.
            If Not Kind.WaitForExit(60000) Then Kind.Kill()
            Assert.True(Kind.HasExited AndAlso Kind.ExitCode = 0, Fehler.Result)
        End Using
        ' DEU;1031 is the GUI value that Kindprozess wrote into the child's registry.
        Assert.Equal("DEU;1031", File.ReadAllText(Sprachdatei).Trim)
        Assert.False(File.Exists(Path.Combine(Ordner, "Output.csv")))
        File.Delete(Sprachdatei)
    End Sub

End Class

''' <summary>AppTests.exe as a child process: the program's own start on a registry of the run, then End.</summary>
Module Kindprozess
    Sub Main()
        ' This GUI value is what End writes to LangUpdate.txt.
        Tool.RegSchreiben(Schlüssel, "GUI", "DEU;1031")
        ' Polls every 200 ms until the main window is visible. It then stops itself before
        ' clicking btnEnde, so End is pressed once.
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 Dim Fenster = Application.OpenForms.OfType(Of WindowsApplication1.frmWillkommen2).FirstOrDefault
                                 If Fenster Is Nothing OrElse Not Fenster.Visible Then Return
                                 Uhr.Stop()
                                 Element(Of Button)(Fenster, "btnEnde").PerformClick()
                             End Sub
        Uhr.Start()
        ' Runs the program's own entry point; the timer fires inside its message loop.
        App.EntryPoint.Invoke(Nothing, Nothing)
    End Sub
End Module
