Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Next on the network installation page starts the installation on the target computer through
''' psexec (from the update folder's network folder) as the page's user of the target computer with
''' its password; the batch copies each update of the target's system once from the share and starts
''' Installer2.exe, not the old systems' Starter.exe, on a Windows 10 target.
''' </summary>
Public Class NetzwerkinstallationTests
    Inherits Aufräumen

    <Fact>
    Public Sub Weiter_PsexecMitBenutzerUndKennwortDerSeite()
        Dim Ordner = Laufordner()
        Datei(Directory.CreateDirectory(Path.Combine(Ordner, "pc1")).FullName, "Win32_OperatingSystem.txt", "Version=10.0.19045" & vbLf & "OSArchitecture=64-Bit" & vbLf & "OSLanguage=1031" & vbLf)
        Dim Fenster = Hauptfenster(Ordner)
        Dim Updates = Path.Combine(Ordner, "Updates")
        Dim Netzwerk = Directory.CreateDirectory(Path.Combine(Updates, SpracheGUI.GetText(Modul("SpracheDiesesSystem"), 786))).FullName
        Datei(Netzwerk, "psexec.exe", "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Path.Combine(Ordner, "psexec.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Netzwerk, "psexec.exe") & """").WaitForExit()
        Tool.RegSchreiben(Schlüssel, "PsExecEULA", "1")
        Datei(Netzwerk, "SP.csv", "windows10.0-kb1-x64.msu;/quiet;DEU;win1064" & vbLf)
        Datei(Updates, "windows10.0-kb1-x64.msu", "")

        For Each Feld In {"txtZielcomputer:pc1", "txtGastkonto:gast", "txtKennwortGastkonto:g1", "txtNetzlaufwerkZielsystem:Z", "txtBenutzer:admin", "txtKennwortNeustart:kw1", "txtPasswortNetzwerkinstallation:geheim"}
            Element(Of TextBox)(Fenster, Feld.Split(":"c)(0)).Text = Feld.Split(":"c)(1)
        Next
        GWC.Aktion = "netzwerkinstallation_starten"

        Weiter(Fenster, Function() File.Exists(Path.Combine(Ordner, "psexec.txt")) AndAlso New FileInfo(Path.Combine(Ordner, "psexec.txt")).Length > 0)
        Assert.StartsWith("-u admin -p kw1 -i -d ", File.ReadAllText(Path.Combine(Ordner, "psexec.txt")))
        ' The share password reaches the script as its argument and is not stored in it.
        Assert.EndsWith(".bat g1", File.ReadAllText(Path.Combine(Ordner, "psexec.txt")).TrimEnd())
        Dim Batch = File.ReadAllLines(Directory.GetFiles(Netzwerk, "GWC_Start_*.bat").Single())
        Assert.Contains("net use Z: \\" & My.Computer.Name & "\GWC /user:" & My.Computer.Name & "\gast %1", Batch)
        Assert.Single(Batch, Function(Zeile) Zeile = "copy Z:\windows10.0-kb1-x64.msu c:\GWC")
        Assert.Equal({"c:\GWC\Installer2.exe"}, Batch.Where(Function(Zeile) Zeile.StartsWith("c:\GWC\")))
        Fenster.Dispose()
    End Sub
End Class
