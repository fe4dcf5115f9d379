Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Create update package: Next on the file page copies the chosen update files to the root of a
''' new package folder (hard disk: %temp%\&lt;random&gt;, kept in the registry value Temp) beside the
''' lists SP.csv, Prereq.csv and Install.csv that name them.
''' </summary>
Public Class PaketTests

    <Fact>
    Public Sub AlleUpdates_WeiterLegtDieGewähltenDateienInDieWurzelDesPakets()
        Dim Ordner = Laufordner()
        Dim Updates = Directory.CreateDirectory(Path.Combine(Ordner, "Updates")).FullName
        Dim Dateien = {"windows10.0-kb1-x64.msu", "windows10.0-kb2-x64.msu", "windows10.0-kb3-x64.msu"}
        For Each Datei In Dateien
            File.WriteAllText(Path.Combine(Updates, Datei), Datei)
        Next
        File.WriteAllLines(Path.Combine(Updates, "Updates.csv"), {Dateien(0) & ";/quiet;win1064;DEU;sp;A", Dateien(1) & ";/quiet;win1064;DEU;prereq;B", Dateien(2) & ";/quiet;win1064;DEU;update;C"})
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", Updates & "\")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "1")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Directory.CreateDirectory(Path.Combine(Ordner, "Desktop")).FullName)
        ' The package takes the language files of the program folder; the test lays any missing one there for its run.
        Dim Sprachdateien = {"1031.txt", "1033.txt"}.Select(Function(d) Path.Combine(Path.GetDirectoryName(App.Location), d)).Where(Function(d) Not File.Exists(d)).ToArray
        For Each Datei In Sprachdateien
            File.WriteAllText(Datei, "")
        Next
        Austausch.NurUpdatesKopieren = False
        Dim Fenster = Standardform("frmWillkommen2")
        Fenster.Show()
        Element(Of ListBox)(Fenster, "lbKopierenNeu").Items.AddRange(Dateien)
        GWC.Aktion = "dateien_kopieren"
        Using Meldungsuhr()
            Element(Of Button)(Fenster, "btnWeiter").PerformClick()
            Warten(Function() GWC.Aktion <> "dateien_kopieren")
        End Using
        For Each Datei In Sprachdateien
            File.Delete(Datei)
        Next

        Dim Paket = Tool.RegLesen("Software\Solvaren\GWC.NET", "Temp")
        For Each Datei In Dateien
            Assert.Equal(Datei, File.ReadAllText(Path.Combine(Paket, Datei)))
        Next
        Assert.Equal({Dateien(0) & ";/quiet;DEU;win1064"}, File.ReadAllLines(Path.Combine(Paket, "SP.csv")))
        Assert.Equal({Dateien(1) & ";/quiet;DEU;win1064"}, File.ReadAllLines(Path.Combine(Paket, "Prereq.csv")))
        Assert.Equal({Dateien(2) & ";/quiet;DEU;win1064"}, File.ReadAllLines(Path.Combine(Paket, "Install.csv")))
        Fenster.Dispose()
    End Sub
End Class
