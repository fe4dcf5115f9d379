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
    Inherits Aufräumen

    <Fact>
    Public Sub AlleUpdates_WeiterLegtDieGewähltenDateienInDieWurzelDesPakets()
        Dim Ordner = Laufordner()
        Dim Dateien = {"windows10.0-kb1-x64.msu", "windows10.0-kb2-x64.msu", "windows10.0-kb3-x64.msu"}
        Tool.RegSchreiben(Schlüssel, "KeineCD", "1")
        Tool.RegSchreiben(Schlüssel, "Netzwerkinstallation", "0")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Directory.CreateDirectory(Path.Combine(Ordner, "Desktop")).FullName)
        Austausch.NurUpdatesKopieren = False
        Dim Fenster = Hauptfenster(Ordner, Zeilen:={Dateien(0) & ";/quiet;win1064;DEU;sp;A", Dateien(1) & ";/quiet;win1064;DEU;prereq;B", Dateien(2) & ";/quiet;win1064;DEU;update;C"})
        For Each Name In Dateien
            Datei(Path.Combine(Ordner, "Updates"), Name, Name)
        Next
        Element(Of ListBox)(Fenster, "lbKopierenNeu").Items.AddRange(Dateien)
        GWC.Aktion = "dateien_kopieren"
        Weiter(Fenster, Function() GWC.Aktion <> "dateien_kopieren")

        Dim Paket = Tool.RegLesen(Schlüssel, "Temp")
        For Each Name In Dateien
            Assert.Equal(Name, File.ReadAllText(Path.Combine(Paket, Name)))
        Next
        Assert.Equal({Dateien(0) & ";/quiet;DEU;win1064"}, File.ReadAllLines(Path.Combine(Paket, "SP.csv")))
        Assert.Equal({Dateien(1) & ";/quiet;DEU;win1064"}, File.ReadAllLines(Path.Combine(Paket, "Prereq.csv")))
        Assert.Equal({Dateien(2) & ";/quiet;DEU;win1064"}, File.ReadAllLines(Path.Combine(Paket, "Install.csv")))
        Fenster.Dispose()
    End Sub
End Class
