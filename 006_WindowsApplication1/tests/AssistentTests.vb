Imports Xunit

''' <summary>
''' The jobs of the setup wizard, each through its own form and the code that form runs.
''' </summary>
Public Class AssistentTests
    Private ReadOnly Texte As New Lang.Translation

    Public Sub New()
        Einrichten()
        SpracheDiesesSystem = "ENU"
        Call New Sprache_GUI().SpracheGUIinArrayEinlesen()
    End Sub

    Private Shared Function F() As WindowsApplication1.My.MyProject.MyForms
        Return WindowsApplication1.My.MyProject.Forms
    End Function

    Private Shared Function Wert(Name As String) As String
        Return CStr(Registry.LocalMachine.OpenSubKey("Software\Solvaren\GWC.NET").GetValue(Name))
    End Function

    Private Shared Function Lesen(Datei As String) As String
        Return File.ReadAllText(Datei).Trim()
    End Function

    ''' <summary>Clicks a button; message boxes that it opens are closed and their texts kept.</summary>
    Private Shared Sub Klicken(Knopf As Button, Optional Meldungen As List(Of String) = Nothing)
        Using Uhr = Meldungsuhr(Meldungen)
            Knopf.PerformClick()
        End Using
    End Sub

    ''' <summary>Starts SetupTests.exe as a child process with a registry of its own; returns its output.</summary>
    Private Shared Function Kind(Registrierung As String, ParamArray Argumente() As String) As String
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Programmordner, "SetupTests.exe") & """ " & String.Join(" ", Argumente.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Info.EnvironmentVariables("MONO_REGISTRY_PATH") = Registrierung
        Using P = Process.Start(Info)
            Dim Ausgabe = P.StandardOutput.ReadToEndAsync()
            If Not P.WaitForExit(60000) Then
                ' Left running, the child would keep its window and its pipes for the rest of the run.
                P.Kill()
                Assert.Fail("Das Programm endet nicht: " & String.Join(" ", Argumente))
            End If
            Assert.True(Ausgabe.Wait(10000), "Die Ausgabe endet nicht: " & String.Join(" ", Argumente))
            Return Ausgabe.Result
        End Using
    End Function

    <Fact>
    Public Sub Sprache_WirdInRegistryUndSprachdateienGespeichert()
        Schritt(Sub()
                    F.frmSprache.Show()
                    F.frmSprache.cmbSpracheGUI.Text = Globalization.CultureInfo.GetCultureInfo(1031).DisplayName
                    F.frmSprache.Button1.PerformClick()
                    Assert.True(F.frmWillkommen.Visible)
                    Assert.Equal(Texte.GetText("DEU", 24), F.frmWillkommen.Label2.Text)
                End Sub)
        Assert.Equal("DEU;1031", Wert("GUI"))
        Assert.Equal("1031;DEU", Lesen(Path.Combine(Programmordner, "Langugage.txt")))
        Assert.Equal("DEU;1031", Lesen(Path.Combine(Programmordner, "LangUpdate.txt")))
    End Sub

    <Fact>
    Public Sub Start_ZeigtMitSprachdateiDasWillkommensfensterDasDieSchritteLesen()
        File.WriteAllText(Path.Combine(Programmordner, "Langugage.txt"), "1033;ENU" & vbCrLf)
        Dim Ausgabe = Kind(Path.Combine(Lauf, "registry_start"), "start")
        Assert.Equal("frmWillkommen;True;" & Texte.GetText("ENU", 24), Ausgabe.Trim())
        Assert.Equal("ENU;1033", Lesen(Path.Combine(Programmordner, "LangUpdate.txt")))
    End Sub

    <Fact>
    Public Sub Verwendung_WsusFührtZurInstallationPortableZurPaketwahl()
        Schritt(Sub()
                    F.frmWillkommen.Show()
                    F.frmWillkommen.optWSUS.Checked = True
                    F.frmWillkommen.Button1.PerformClick()
                    Assert.True(F.frmSchritt1.Visible)
                    Assert.Equal("installation", Austausch_Modulübergreifend.Verwendungsart)
                    Assert.Equal("Windows Server Update Services", F.frmSchritt8.lblQuelle.Text)
                    F.frmSchritt1.Hide()
                    F.frmWillkommen.Show()
                    F.frmWillkommen.optPortable.Checked = True
                    F.frmWillkommen.Button1.PerformClick()
                    F.frmPortable.optWUA.Checked = True
                    F.frmPortable.Button1.PerformClick()
                    Assert.True(F.frmSchritt3.Visible)
                End Sub)
        Assert.Equal("portable", Austausch_Modulübergreifend.Verwendungsart)
        Assert.Equal("Windows Update Agent", Austausch_Modulübergreifend.Quelle)
    End Sub

    <Fact>
    Public Sub Ordner_VorhandenerProgrammordnerWirdAbgelehntNeuerMitHotkeyÜbernommen()
        Dim Meldungen As New List(Of String)
        Dim Ziel = Path.Combine(Lauf, "Programme1", "GWC")
        Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = False
        Schritt(Sub()
                    F.frmSchritt1.Show()
                    F.frmSchritt1.txtZiel.Text = Lauf
                    Klicken(F.frmSchritt1.Button2, Meldungen)
                    Assert.False(F.frmSchritt2.Visible)
                    F.frmSchritt1.txtZiel.Text = Ziel
                    F.frmSchritt1.txtUpdate.Text = Path.Combine(Lauf, "Updates")
                    F.frmSchritt1.chkHotkey.Checked = True
                    Klicken(F.frmSchritt1.Button2, Meldungen)
                    Assert.True(F.frmSchritt2.Visible)
                    Assert.Equal(Path.Combine(Lauf, "Updates") & "\", F.frmSchritt8.lblZiel.Text)
                End Sub)
        Assert.Equal({Texte.GetText("ENU", 47)}, Meldungen)
        Assert.Equal(Ziel, ZielOrdner)
        Assert.True(GWCHotkey)
    End Sub

    <Fact>
    Public Sub Verknüpfungen_SystemsteuerungOhneSpäterenNeustartVerlangtNeustart()
        Neustart = False
        Schritt(Sub()
                    F.frmSchritt2.Show()
                    F.frmSchritt2.chkSystemsteuerung.Checked = True
                    Assert.True(F.frmSchritt2.chkNeustartSpäter.Enabled)
                    F.frmSchritt2.Button1.PerformClick()
                    Assert.True(F.frmSchritt3.Visible)
                End Sub)
        Assert.True(Neustart)
    End Sub

    <Fact>
    Public Sub Verknüpfungen_SpätererNeustartNachZurückVerlangtKeinenNeustart()
        Austausch_Modulübergreifend.Verwendungsart = "installation"
        Schritt(Sub()
                    F.frmSchritt2.Show()
                    F.frmSchritt2.chkSystemsteuerung.Checked = True
                    F.frmSchritt2.Button1.PerformClick()
                    F.frmSchritt3.Button2.PerformClick()
                    F.frmSchritt2.chkNeustartSpäter.Checked = True
                    F.frmSchritt2.Button1.PerformClick()
                End Sub)
        Assert.False(Neustart)
    End Sub

    <Fact>
    Public Sub AlteZielsysteme_WahlStehtInDerRegistry()
        Schritt(Sub()
                    F.frmSchritt3.Show()
                    F.frmSchritt3.chkAlteZielsysteme.Checked = True
                    F.frmSchritt3.Button1.PerformClick()
                    Assert.True(F.frmSchritt4.Visible)
                    Assert.Equal("1", Wert("AlteZielsysteme"))
                    F.frmSchritt3.Show()
                    F.frmSchritt3.chkAlteZielsysteme.Checked = False
                    F.frmSchritt3.Button1.PerformClick()
                End Sub)
        Assert.Equal("0", Wert("AlteZielsysteme"))
    End Sub

    <Fact>
    Public Sub Download_HoltDieKomponentenÜberDenProxyUndEntpacktSie()
        Dim Meldungen As New List(Of String)
        Using Zip As New Ionic.Zip.ZipFile
            Zip.AddEntry("PsExec.exe", "psexec")
            Zip.Save(Path.Combine(Programmordner, "Daten", "SysinternalsSuite.zip"))
        End Using
        Registry.LocalMachine.CreateSubKey("Software\Solvaren\GWC.NET").SetValue("AlteZielsysteme", "0")
        Austausch_Modulübergreifend.Verwendungsart = "installation"
        Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = False
        Schritt(Sub()
                    F.frmSchritt4.Show()
                    F.frmSchritt4.chkProxy.Checked = True
                    F.frmSchritt4.txtProxy.Text = "127.0.0.1"
                    F.frmSchritt4.txtPort.Text = CStr(Server.Port)
                    F.frmSchritt4.Button1.PerformClick()
                    Warten(Function() F.frmSchritt5.Visible, Meldungen)
                End Sub)
        Assert.Empty(Meldungen)
        Dim Temp = Austausch_Modulübergreifend.TempVerzeichnis
        Assert.True(File.Exists(Temp & "\msvcp60.dll"))
        Assert.True(File.Exists(Temp & "\PsExec.exe"))
        Assert.Contains("http://download.sysinternals.com/files/SysinternalsSuite.zip", Server.Anfragen)
    End Sub

    <Fact>
    Public Sub Installation_KopiertDateienLegtVerknüpfungenUndSystemsteuerungAn()
        Dim Programme = Path.Combine(Lauf, "Programme5", "GWC")
        Dim Temp = Path.Combine(Lauf, "temp", "komponenten")
        Directory.CreateDirectory(Temp)
        File.WriteAllText(Path.Combine(Temp, "msvcp60.dll"), "msvcp60")
        Dim Aufgaben = Path.Combine(Programmordner, "GWC.CplAppletTasks.xml")
        Dim Vorlage = File.ReadAllText(Aufgaben)
        Austausch_Modulübergreifend.TempVerzeichnis = Temp
        Austausch_Modulübergreifend.Verwendungsart = "installation"
        Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = False
        ZielOrdner = Programme
        GWCHotkey = True
        Try
            Schritt(Sub()
                        F.frmSchritt1.txtZiel.Text = Programme
                        F.frmSchritt2.chkSystemsteuerung.Checked = True
                        F.frmWillkommen.optWUA.Checked = True
                        F.frmSchritt5.Show()
                        Klicken(F.frmSchritt5.Button1)
                        Assert.True(F.frmSchritt6.Visible)
                    End Sub)
        Finally
            File.WriteAllText(Aufgaben, Vorlage)
            File.Delete(Path.Combine(Programmordner, "GWC.CplAppletTasks_old.xml"))
        End Try
        Assert.True(File.Exists(Path.Combine(Programme, "msvcp60.dll")))
        Assert.True(File.Exists(Path.Combine(Programme, "Setup.exe")))
        Dim Verknüpfung = File.ReadAllText(Path.Combine(Lauf, "Startmenue", "Get WSUS Content .NET", "Get WSUS Content .NET.lnk"))
        Assert.Contains("TargetPath=" & Programme & "\GWC.exe", Verknüpfung)
        Assert.DoesNotContain("Hotkey=0", Verknüpfung)
        Assert.True(File.Exists(Path.Combine(Lauf, "Desktop", "Get WSUS Content .NET.lnk")))
        Assert.Contains(Programme & "\GWC.exe", File.ReadAllText(Path.Combine(Programme, "GWC.CplAppletTasks.xml")))
        Assert.Equal(Of Object)(Programme & "\GWC.exe", Registry.ClassesRoot.OpenSubKey("CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\Shell\Open\Command").GetValue(""))
        Assert.Equal(Programme & "\", Wert("Installationspfad"))
    End Sub

    ''' <summary>A portable copy whose files cannot be moved reports the error and shows the step again.</summary>
    <Fact>
    Public Sub Installation_PortableOhneTempordnerMeldetDasUndBleibtImSchritt()
        Austausch_Modulübergreifend.TempVerzeichnis = Path.Combine(Lauf, "fehlt")
        Austausch_Modulübergreifend.Verwendungsart = "portable"
        Dim Meldungen As New List(Of String)
        Schritt(Sub()
                    F.frmSchritt5.Show()
                    Klicken(F.frmSchritt5.Button1, Meldungen)
                    Assert.True(F.frmSchritt5.Visible)
                    Assert.False(F.frmSchritt6.Visible)
                End Sub)
        Assert.Single(Meldungen)
    End Sub

    <Fact>
    Public Sub Modus_ExperteSpeichertDieWahlUndZeigtDieProduktauswahl()
        Austausch_Modulübergreifend.Quelle = "Windows Update Agent"
        Schritt(Sub()
                    F.frmSchritt6.Show()
                    F.frmSchritt6.optExperte.Checked = True
                    F.frmSchritt6.Button1.PerformClick()
                    Assert.True(F.frmSchritt7.Visible)
                    Assert.Equal(30, F.frmSchritt7.lbVorhanden.Items.Count)
                End Sub)
        Assert.Equal("Manuell", Wert("Startauswahl"))
        Assert.Equal("1", Wert("VerwaltungNachDownload"))
        Assert.Equal("Manuell", Lesen(Path.Combine(Programmordner, "Portable_Startauswahl.txt")))
    End Sub

    ''' <summary>
    ''' Chooses the products in step 7 with the given Updates.csv and a Windows of that language; returns the trimmed
    ''' list. Updates.csv and Exclude.txt are restored afterwards.
    ''' </summary>
    Private Shared Function Produktwahl(Sprache As String, Liste() As String, ParamArray Produkte() As Object) As String()
        Dim Updates = Path.Combine(Programmordner, "Updates.csv"), Ausschluss = Path.Combine(Programmordner, "Exclude.txt")
        Dim AlteListe = File.ReadAllText(Updates), AlterAusschluss = File.ReadAllText(Ausschluss)
        File.WriteAllLines(Updates, Liste)
        VistaUndHöher = True
        Registry.LocalMachine.CreateSubKey("Software\Solvaren\GWC.NET").SetValue("Installationspfad", Lauf & "\")
        Austausch_Modulübergreifend_Setup.VistaUndHöher = True
        Austausch_Modulübergreifend_Setup.SpracheAbVista = Sprache
        Austausch_Modulübergreifend.Quelle = "Windows Update Agent"
        Try
            Schritt(Sub()
                        F.frmSchritt7.Show()
                        F.frmSchritt7.lbAuswahl.Items.AddRange(Produkte)
                        F.frmSchritt7.Button2.PerformClick()
                        Warten(Function() F.frmSchritt8.Visible)
                    End Sub)
            Assert.Contains("Updates_Backup_", File.ReadAllText(Ausschluss))
            Return File.ReadAllLines(Updates)
        Finally
            File.WriteAllText(Updates, AlteListe)
            File.WriteAllText(Ausschluss, AlterAusschluss)
            For Each Sicherung In Directory.GetFiles(Programmordner, "Updates_Backup_*.csv")
                File.Delete(Sicherung)
            Next
        End Try
    End Function

    <Fact>
    Public Sub Produktauswahl_ScanErgänztUndKürztDieUpdateliste()
        File.WriteAllText(Path.Combine(Lauf, "wua", "catalog.xml"), "<Catalog ProductVersionString=""7.6.7601.24085"">" &
            "<Update UpdateID=""a1"" Type=""Software"" Title=""Security Update;Windows 10"" Description=""Security Update for Windows 10 &#13;&#10;(KB5034441)"" KBArticleIDs=""5034441"" Categories=""Windows 10|Security Updates"" " &
            "DownloadUrls=""http://download.windowsupdate.com/d/windows10.0-kb5034441-x64_60a8b3.msu""/></Catalog>")
        Dim Ergebnis = Produktwahl("ENU", {"Windows10.0-KB5034441-x64.msu;KB5034441;win1064;DEU;Cbs;Sicherheitsupdate",
                                           "Windows6.1-KB2533552-x64.msu;KB2533552;win764;ENU;Cbs;Update for Windows 7"}, "Windows 10 64bit")
        Assert.Equal("win1064;win10s", Austausch_Modulübergreifend.Sonstiges)
        Assert.Equal({"windows10.0-kb5034441-x64_60a8b3.msu;KB5034441;win1064;ENU;Cbs;Security Update for Windows 10 (KB5034441)"}, Ergebnis)
    End Sub

    <Fact>
    Public Sub Produktauswahl_MitSchwestersystemNimmtJedesKürzelEinmal()
        Dim Zeilen = {"Windows6.1-KB2533552-x64.msu;KB2533552;win764;DEU;Cbs;Update fuer Windows 7", "office2010-kb2553347.exe;KB2553347;office;DEU;CommandLineInstallation;Update fuer Office 2010"}
        Assert.Equal(Zeilen, Produktwahl("DEU", Zeilen, "Office", "Windows 7 64bit"))
        Assert.Equal("office;win764;w2k8R264", Austausch_Modulübergreifend.Sonstiges)
    End Sub

    <Fact>
    Public Sub Abschluss_SchreibtEinstellungenKopiertUndStartetNeuOderDasProgramm()
        Dim Ziel = Path.Combine(Lauf, "Ziel10"), Programme = Path.Combine(Lauf, "Programme10")
        Directory.CreateDirectory(Programme)
        File.WriteAllText(Path.Combine(Programme, "msvcp60.dll"), "msvcp60")
        File.WriteAllText(Path.Combine(Programme, "GWC.exe"), "#!/bin/sh" & vbLf & "echo gestartet > """ & Path.Combine(Lauf, "gwc.txt") & """" & vbLf)
        Ausführen("chmod", "+x """ & Path.Combine(Programme, "GWC.exe") & """")
        File.WriteAllText(Path.Combine(Programmordner, "Langugage.txt"), "1031;DEU" & vbCrLf)
        Dim Registrierung = Path.Combine(Lauf, "registry10")

        Assert.DoesNotContain("nicht beendet", Kind(Registrierung, "abschluss", Ziel, Programme, "neustart"))
        Assert.Contains("Win32_OperatingSystem.Win32Shutdown 6 0", File.ReadAllText(Path.Combine(Lauf, "wmi", "calls.log")))
        Dim Werte = File.ReadAllText(Path.Combine(Registrierung, "LocalMachine", "software", "solvaren", "gwc.net", "values.xml"))
        Assert.Contains("name=""Verfahren""" & vbLf & "type=""string"">WUA<", Werte)
        Assert.Contains("name=""GUI""" & vbLf & "type=""string"">DEU;1031<", Werte)
        For Each Datei In {"Updates.csv", "Exclude.txt", "msvcp60.dll"}
            Assert.True(File.Exists(Path.Combine(Ziel, Datei)), Datei)
        Next

        Assert.DoesNotContain("nicht beendet", Kind(Registrierung, "abschluss", Ziel, Programme, "start"))
        Assert.Equal("gestartet", Lesen(Path.Combine(Lauf, "gwc.txt")))

        ' A target folder that cannot be made (its parent is a file) is reported, not passed over.
        File.WriteAllText(Path.Combine(Lauf, "Datei10"), "")
        Dim Ausgabe = Kind(Registrierung, "abschluss", Path.Combine(Lauf, "Datei10", "Ziel"), Programme, "start")
        Assert.Contains("Datei10", Ausgabe)
    End Sub

    <Fact>
    Public Sub Abbrechen_BeendetDenAssistentenInJedemSchritt()
        For Each Knopf In {"frmWillkommen Button2", "frmSchritt5 Button2", "frmSchritt6 Button2", "frmSchritt8 Button1"}
            Dim Teile = Knopf.Split(" "c)
            Assert.DoesNotContain("nicht beendet", Kind(Path.Combine(Lauf, "registry_abbrechen"), "abbrechen", Teile(0), Teile(1)))
        Next
    End Sub
End Class
