Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' The task Setup to its last step, the download of the components for old systems, the
''' Windows DVD's ISO and the USB stick, each from the task tree and Next as the program runs
''' them. The jobs write into the program folder (GWC.exe's, beside the tests); what they leave
''' there goes again (Aufräumen).
''' </summary>
Public Class SetupKomponentenUndISOTests
    Inherits Aufräumen

    ''' <summary>
    ''' A stationary setup behind a proxy of this machine that answers nothing: the downloads
    ''' fail, the worker copies the program folder, Deinstaller.exe to %windir% and the lists to
    ''' the update folder and writes the defaults; the product choice ends it on the welcome page.
    ''' </summary>
    <Fact>
    Public Sub Setup_SchreibtDieVorgabenUndEndetAufDerWillkommensseite()
        Dim Ordner = Laufordner()
        Dim Programm = Path.Combine(Ordner, "GWC"), Updates = Path.Combine(Ordner, "Updates")
        Dim Windows = Directory.CreateDirectory(Path.Combine(Ordner, "windir")).FullName
        Environment.SetEnvironmentVariable("windir", Windows)
        Environment.SetEnvironmentVariable("programfiles", Ordner)
        For Each Ort In {"Common Programs", "Common Desktop"}
            Tool.RegSchreiben("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", Ort, Ordner)
        Next
        Tool.RegSchreiben(Schlüssel, "Setup", "1")
        Dim Fenster = Hauptfenster()
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        Element(Of RadioButton)(Fenster, "optStationär").Checked = True
        Element(Of TextBox)(Fenster, "txtProgrammverzeichnis").Text = Programm
        Element(Of TextBox)(Fenster, "txtUpdate").Text = Updates
        Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        Element(Of CheckBox)(Fenster, "chkProxy").Checked = True
        Element(Of RadioButton)(Fenster, "optProxyBenutzerdefinierteEinstellungen").Checked = True
        For Each Feld In {"txtProxy", "txtProxyPort", "txtProxyBenutzername", "txtProxyPasswort"}
            Element(Of TextBox)(Fenster, Feld).Text = If(Feld = "txtProxy", "127.0.0.1", "9")
        Next
        Weiter(Fenster, Function() GWC.Aktion = "bereinigung")
        Element(Of ListBox)(Fenster, "lbAuswahlBereinigung").Items.Add("Windows 10")
        Weiter(Fenster, Function() GWC.Aktion = "")

        Assert.Equal(0, Seite(Fenster))
        Assert.Equal("0", Tool.RegLesen(Schlüssel, "Setup"))
        Assert.Equal(Programm & "\", Tool.RegLesen(Schlüssel, "Installationspfad"))
        Assert.Equal(Updates & "\", Tool.RegLesen(Schlüssel, "Ziel"))
        Assert.Equal("DEU;ENU", Tool.RegLesen(Schlüssel, "Sprachen"))
        Assert.True(File.Exists(Path.Combine(Programm, "GWC.exe")))
        Assert.True(File.Exists(Path.Combine(Windows, "GWC_Deinstaller.exe")))
        ' The control panel's task list names the program once, in place of its placeholder.
        Assert.DoesNotContain("<sh:name>yy", File.ReadAllText(Path.Combine(Programm, "GWC.CplAppletTasks.xml")))
        For Each Name In {"Exclude.txt", "Exclude_KB.txt", "Windows_7_Update_Agent_x86.seq", "Windows_7_Update_Agent_x64.seq", "Updates.csv"}
            Assert.True(File.Exists(Path.Combine(Updates, Name)), Name)
        Next
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' download.exe fetches each URL of Download_1031_old_systems.txt into the program folder,
    ''' through the proxy of the run (answering with the URL asked for); the update folder gets
    ''' each file, three of them under the names that the installation takes.
    ''' </summary>
    <Fact>
    Public Sub KomponentenXP_LadenInsUpdateverzeichnis()
        Dim Ordner = Laufordner()
        For Each Name In {"download.exe", "_windows.sh"}
            File.Copy(Path.Combine(WindowsProgramme, "system32", Name), Path.Combine(Programmordner, Name), True)
        Next
        Dim Frei As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Frei.Start()
        Dim Port = CType(Frei.LocalEndpoint, IPEndPoint).Port
        Frei.Stop()
        Dim Internet As New HttpListener
        Internet.Prefixes.Add("http://*:" & Port & "/")
        Internet.Start()
        Dim Antworten As New Threading.Thread(Sub()
                                                  Try
                                                      Do
                                                          Dim Anfrage = Internet.GetContext()
                                                          Dim Inhalt = Text.Encoding.ASCII.GetBytes(Anfrage.Request.Url.AbsolutePath)
                                                          Anfrage.Response.OutputStream.Write(Inhalt, 0, Inhalt.Length)
                                                          Anfrage.Response.Close()
                                                      Loop
                                                  Catch ex As Exception
                                                  End Try
                                              End Sub) With {.IsBackground = True}
        Antworten.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & Port & "/")
        Try
            Dim Fenster = Hauptfenster(Ordner)
            Aufgabe(Fenster, "komponenten_xp_herunterladen")
            Weiter(Fenster)
            Fenster.Dispose()
        Finally
            Environment.SetEnvironmentVariable("http_proxy", Nothing)
            Internet.Close()
        End Try

        Assert.Equal("/download/1/4/7/147ded26-931c-4daf-9095-ec7baf996f46/WindowsInstaller-KB893803-v2-x86.exe", File.ReadAllText(Path.Combine(Ordner, "Updates", "WinInstaller31.exe")))
        Assert.EndsWith("/dotnetfx.exe", File.ReadAllText(Path.Combine(Ordner, "Updates", "dotnet_x86.exe")))
        Assert.EndsWith("/langpack.exe", File.ReadAllText(Path.Combine(Ordner, "Updates", "langpack_x86.exe")))
        Assert.Equal("/download/ie6sp1/finrel/6_sp1/W98NT42KMeXP/DE/BRANDING.CAB", File.ReadAllText(Path.Combine(Ordner, "Updates", "BRANDING.CAB")))
    End Sub

    ''' <summary>
    ''' Create Windows DVD: Next writes the kit's path and runs DVD-ISO.bat, whose oscdimg builds
    ''' &lt;Ziel&gt;DVD.iso from the DVD folder.
    ''' </summary>
    <Fact>
    Public Sub WindowsDVD_BautDieISOAusDemDVDOrdner()
        Dim Ordner = Laufordner()
        Environment.SetEnvironmentVariable("windir", WindowsProgramme)
        Dim DVD = Directory.CreateDirectory(Path.Combine(Ordner, "DVD", "sources")).FullName
        Datei(DVD, "install.wim", "Abbild der Windows-DVD")
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "windows_dvd_erstellen")
        Element(Of TextBox)(Fenster, "txtPfadDVD").Text = Path.GetDirectoryName(DVD)
        Element(Of TextBox)(Fenster, "txtPfadWAIKDVD").Text = Path.Combine(Ordner, "Kits")
        Weiter(Fenster, Function() Element(Of Button)(Fenster, "btnWeiter").Enabled)

        Assert.Equal(Path.Combine(Ordner, "Kits"), Tool.RegLesen(Schlüssel, "WAIK"))
        Assert.Contains("Abbild der Windows-DVD", File.ReadAllText(Path.Combine(Ordner, "Updates", "DVD.iso")))
        Fenster.Dispose()
    End Sub

    ''' <summary>
    ''' USB stick, copy only, onto this machine's root drive, which carries neither the GWC-BOOT nor
    ''' the GWC-Data label: the task ends without copying anything, also not the boot files into
    ''' the working folder.
    ''' </summary>
    <Fact>
    Public Sub USBStick_KopiertOhneDieBeschriftetenPartitionenNichts()
        Dim Ordner = Laufordner()
        Environment.SetEnvironmentVariable("windir", WindowsProgramme)
        Dim DVD = Path.Combine(Ordner, "Updates", "DVD")
        Directory.CreateDirectory(Path.Combine(DVD, "boot"))
        Directory.CreateDirectory(Path.Combine(DVD, "efi", "microsoft", "boot"))
        For Each Name In {"boot\bcd", "efi\microsoft\boot\bcd", "bootmgr", "bootmgr.efi", "setup.exe"}
            Datei(DVD, Name)
        Next
        Datei(DVD, "autorun.inf", "[Autorun]")
        Dim Arbeitsordner = Directory.CreateDirectory(Path.Combine(Ordner, "Arbeitsordner")).FullName
        Dim Vorher = Environment.CurrentDirectory
        Environment.CurrentDirectory = Arbeitsordner
        Dim Fenster = Hauptfenster(Ordner)
        Aufgabe(Fenster, "Stick")
        Element(Of ComboBox)(Fenster, "cmbUSB").Text = Path.GetPathRoot(Ordner)
        Element(Of RadioButton)(Fenster, "optNurKopieren").Checked = True
        Weiter(Fenster)
        Environment.CurrentDirectory = Vorher
        Assert.False(GWC.IsRunnningTask)
        Assert.Empty(Directory.GetFileSystemEntries(Arbeitsordner))
        Fenster.Dispose()
    End Sub

End Class
