Imports Xunit

''' <summary>
''' The jobs of the offline installer, through its own start (Sub Main). The installation runs are
''' separate processes (one per boot), because the restart ends the program with End. Windows
''' programs are the scripts of stubs/windir, WMI the stand-in stubs/Wmi (WMI_DATA).
''' </summary>
Public Class InstallerTests

    Shared ReadOnly Testordner As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Const Schlüssel As String = "Software\Solvaren\GWC.NET"
    Const RunSchlüssel As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run\"

    ''' <summary>Lists as 004 writes them (file;parameter;language;OS or type) and the update files, oldest first.</summary>
    Shared ReadOnly Listen As New Dictionary(Of String, String()) From {
        {"SP.csv", {"KB100.msu;/quiet /norestart;DEU;win1164", "KB101.msu;/quiet;DEU;win764"}},
        {"Prereq.csv", {"ndp451-x64.exe;/q /norestart;DEU;sonstige", "vcredist.exe;/install /quiet;DEU;sonstige"}},
        {"Install.csv", {"KB300.msu;/quiet;DEU;win1164", "office.msp;/qn;DEU;office"}}}

    Private Shared Function Windir() As String
        Dim Ordner As String = Testordner
        Do Until Directory.Exists(Path.Combine(Ordner, "stubs", "windir"))
            Ordner = Path.GetDirectoryName(Ordner)
        Loop
        Return Path.Combine(Ordner, "stubs", "windir")
    End Function

    ''' <summary>Run folder: inst (installer, lists, update files), temp, reg, wmi (Windows 11 64-bit).</summary>
    Private Shared Function Lauf(Optional Programmordner As String = Nothing) As String
        Dim Ordner As String = Path.Combine(Testordner, "Laeufe", Path.GetRandomFileName())
        If Programmordner Is Nothing Then Programmordner = Path.Combine(Ordner, "inst")
        For Each Unterordner In {"temp", "reg", "wmi", "ev"}
            Directory.CreateDirectory(Path.Combine(Ordner, Unterordner))
        Next
        File.WriteAllText(Path.Combine(Ordner, "wmi", "Win32_OperatingSystem.txt"), "Caption=Microsoft Windows 11 Pro" & vbLf & "OSArchitecture=64-Bit" & vbLf & "Version=10.0.22631" & vbLf & "CSDVersion=" & vbLf)
        Directory.CreateDirectory(Programmordner)
        Dim Zeit As Date = New Date(2024, 1, 1)
        Dim Dateien As New List(Of String)
        For Each Liste In Listen
            File.WriteAllLines(Path.Combine(Programmordner, Liste.Key), Liste.Value)
            For Each Zeile In Liste.Value
                Dim Datei As String = Path.Combine(Programmordner, Zeile.Split(";"c)(0))
                File.WriteAllText(Datei, "#!/bin/sh" & vbLf & "echo ""$(basename ""$0"") $*"" >> ""$WINDIR_LOG""" & vbLf)
                Dateien.Add("""" & Datei & """")
                Zeit = Zeit.AddDays(1)
                File.SetLastWriteTime(Datei, Zeit)
            Next
        Next
        Process.Start("chmod", "+x " & String.Join(" ", Dateien)).WaitForExit()
        Return Ordner
    End Function

    Private Shared Sub Umgebung(Ordner As String, Setzen As Action(Of String, String))
        Setzen("temp", Path.Combine(Ordner, "temp"))
        Setzen("windir", Windir())
        Setzen("WINDIR_LOG", Path.Combine(Ordner, "calls.log"))
        Setzen("WMI_DATA", Path.Combine(Ordner, "wmi"))
        Setzen("MONO_REGISTRY_PATH", Path.Combine(Ordner, "reg"))
        Setzen("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(Ordner, "ev"))
    End Sub

    ''' <summary>Copies the installer into the run folder (on its first boot) and starts it like one boot; True when it asked WMI for a restart.</summary>
    Private Shared Function Starten(Ordner As String) As Boolean
        Dim Inst As String = Path.Combine(Ordner, "inst")
        If Not File.Exists(Path.Combine(Inst, "Installer.exe")) Then
            For Each Datei In Directory.GetFiles(Testordner).Where(Function(d) d.EndsWith("Installer.exe") OrElse {"LangInstaller.dll", "Wmi.dll", "Shell.dll", "WindowsInstaller.dll"}.Contains(Path.GetFileName(d)))
                File.Copy(Datei, Path.Combine(Inst, Path.GetFileName(Datei)), True)
            Next
        End If
        Dim Vorher As Integer = Neustarts(Ordner)
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(Inst, "Installer.exe") & """") With {.UseShellExecute = False}
        Umgebung(Ordner, Sub(n, w) Start.EnvironmentVariables(n) = w)
        Start.EnvironmentVariables("MONO_IOMAP") = "all"
        Start.EnvironmentVariables("LANG") = "de_DE.UTF-8"
        Using Prozess As Process = Process.Start(Start)
            If Not Prozess.WaitForExit(120000) Then
                Prozess.Kill()
                Assert.Fail("Installer did not end")
            End If
        End Using
        Return Neustarts(Ordner) > Vorher
    End Function

    Private Shared Function Neustarts(Ordner As String) As Integer
        Dim Log As String = Path.Combine(Ordner, "wmi", "calls.log")
        If Not File.Exists(Log) Then Return 0
        Return File.ReadAllLines(Log).Count(Function(z) z = "Win32_OperatingSystem.Win32Shutdown 6 0")
    End Function

    ''' <summary>Programs run, without the installation folder in the paths.</summary>
    Private Shared Function Aufrufe(Ordner As String) As String()
        Dim Log As String = Path.Combine(Ordner, "calls.log")
        If Not File.Exists(Log) Then Return {}
        Return File.ReadAllLines(Log).Select(Function(z) z.Replace(Path.Combine(Ordner, "inst") & "/", "")).ToArray
    End Function

    ''' <summary>The file of a key of the run's registry (Mono keeps HKLM as values.xml files).</summary>
    Private Shared Function RegDatei(Ordner As String, Pfad As String) As String
        Return Path.Combine(Ordner, "reg", "LocalMachine", Pfad.TrimEnd("\"c).ToLowerInvariant.Replace("\", "/"), "values.xml")
    End Function

    ''' <summary>A value of the run's registry.</summary>
    Private Shared Function RegWert(Ordner As String, Pfad As String, Name As String) As String
        Dim Datei As String = RegDatei(Ordner, Pfad)
        If Not File.Exists(Datei) Then Return Nothing
        Return XDocument.Load(Datei).Root.Elements("value").Where(Function(v) v.@name = Name).Select(Function(v) v.Value).FirstOrDefault()
    End Function

    Private Shared Sub RegSetzen(Ordner As String, ParamArray Werte As String())
        Dim Datei As String = RegDatei(Ordner, Schlüssel)
        Directory.CreateDirectory(Path.GetDirectoryName(Datei))
        Dim Xml As New XElement("values")
        For i As Integer = 0 To Werte.Length - 1 Step 2
            Xml.Add(New XElement("value", New XAttribute("name", Werte(i)), New XAttribute("type", "string"), Werte(i + 1)))
        Next
        Xml.Save(Datei)
    End Sub

    <Fact>
    Public Sub Start_ohne_Phase_erkennt_System_zählt_Listen_und_zeigt_Übersicht()
        ' In this process: the program folder is the test folder, the registry a folder of the run.
        Dim Ordner As String = Lauf(Testordner)
        Umgebung(Ordner, AddressOf Environment.SetEnvironmentVariable)
        Dim Übersicht As New Dictionary(Of String, String)
        Dim Uhr As New Timer With {.Interval = 200}
        Dim Ticks As Integer = 0
        AddHandler Uhr.Tick, Sub()
                                 Ticks += 1
                                 For Each Fenster As Form In Application.OpenForms
                                     If Fenster.Name = "frmÜbersicht" AndAlso Fenster.Visible Then
                                         For Each Element As Control In Fenster.Controls
                                             Übersicht(Element.Name) = Element.Text
                                         Next
                                         Uhr.Stop()
                                         Fenster.Close()
                                         Return
                                     End If
                                 Next
                                 If Ticks > 150 Then
                                     Uhr.Stop()
                                     Installer.ProgramInitializationBase.AppContext.MainForm = Nothing
                                     Application.Exit()
                                 End If
                             End Sub
        Uhr.Start()
        Try
            Reflection.Assembly.Load("Installer").EntryPoint.Invoke(Nothing, Nothing)
        Finally
            For Each Liste In Listen
                File.Delete(Path.Combine(Testordner, Liste.Key))
                For Each Zeile In Liste.Value
                    File.Delete(Path.Combine(Testordner, Zeile.Split(";"c)(0)))
                Next
            Next
        End Try

        Assert.Equal("3", Übersicht("lblAnzNeustart"))
        ' SP.csv: only the row of this OS (win1164 from WMI), the win764 row is left out.
        Assert.Equal("1", Übersicht("lblAnzSP"))
        Assert.Equal("2", Übersicht("lblAnzPrereq"))
        Assert.Equal("2", Übersicht("lblAnzUpdates"))
        Assert.EndsWith("(64-Bit)", Übersicht("lblSystem"))
        Assert.Equal(Globalization.CultureInfo.InstalledUICulture.DisplayName, Übersicht("lblSprache"))
        Assert.Equal({"ndp451-x64.exe;/q /norestart;DEU;sonstige", "vcredist.exe;/install /quiet;DEU;sonstige"}, File.ReadAllLines(Path.Combine(Ordner, "temp", "Phase_2.txt")))
        Assert.Equal(Path.Combine(Ordner, "temp") & "\GWC_Neustart.cmd", Registry.LocalMachine.OpenSubKey(RunSchlüssel).GetValue("GWC"))
    End Sub

    <Fact>
    Public Sub Installation_führt_jede_Datei_in_Phasenfolge_aus_mit_Neustarts()
        Dim Ordner As String = Lauf()
        File.WriteAllText(Path.Combine(Ordner, "inst", "Remote.txt"), "PC1;admin;geheim")
        RegSetzen(Ordner, "Phase", "0")
        ' Every restart starts the installer again (Run key); Phase and ExklNeustart after each boot.
        Dim Phasen As New List(Of String)
        Do While Starten(Ordner)
            Phasen.Add(RegWert(Ordner, Schlüssel, "Phase") & RegWert(Ordner, Schlüssel, "ExklNeustart"))
            If Phasen.Count = 1 Then
                ' Phase 0 (passive, Remote.txt) ends by itself, no overview waits: phase 1 installed, restart for phase 2.
                Assert.Equal({"wusa.exe KB100.msu /quiet /norestart"}, Aufrufe(Ordner))
                Assert.Equal("C:\GWC\GWC_Neustart.cmd", RegWert(Ordner, RunSchlüssel, "GWC"))
            End If
            Assert.True(Phasen.Count < 6)
        Loop

        Assert.Equal({"wusa.exe KB100.msu /quiet /norestart", "ndp451-x64.exe /q /norestart", "vcredist.exe /install /quiet", "wusa.exe KB300.msu /quiet", "msiexec.exe /p office.msp /qn"}, Aufrufe(Ordner))
        ' Restarts after phase 1, after the exclusive ndp451 (phase 2 goes on), after phases 2 and 3.
        Assert.Equal({"2", "21", "3", "4"}, Phasen)
        Assert.Equal("0", RegWert(Ordner, Schlüssel, "Phase"))
        Assert.Null(RegWert(Ordner, RunSchlüssel, "GWC"))
        Assert.Contains("EventType=100", File.ReadAllText(Path.Combine(Ordner, "wmi", "SystemRestore.txt")))
    End Sub

    <Fact>
    Public Sub Nach_Neustart_geht_es_mit_der_Phase_weiter_bis_zum_Ende()
        Dim Ordner As String = Lauf()
        File.WriteAllText(Path.Combine(Ordner, "inst", "Remote.txt"), "PC1;admin;geheim")
        File.WriteAllLines(Path.Combine(Ordner, "temp", "Phase_1.txt"), {"KB100.msu;/quiet /norestart;DEU;win1164"})
        File.WriteAllLines(Path.Combine(Ordner, "temp", "Phase_3.txt"), {"KB300.msu;/quiet;DEU;win1164"})
        RegSetzen(Ordner, "Phase", "3", "ExklInst", "dotnetfx;ndp451")

        Assert.True(Starten(Ordner))
        Assert.Equal("4", RegWert(Ordner, Schlüssel, "Phase"))
        Assert.False(Starten(Ordner))
        Assert.Equal({"wusa.exe KB300.msu /quiet"}, Aufrufe(Ordner))
        Assert.Equal("0", RegWert(Ordner, Schlüssel, "Phase"))
    End Sub
End Class
