Imports WindowsApplication1
Imports Xunit

''' <summary>The uninstaller's jobs through frmWillkommen, on a registry and folders of the test run.</summary>
Public Class frmWillkommenTests

    ''' <summary>
    ''' Each test class run gets one folder of its own under the temp path; the tests use it or
    ''' subfolders of it, and the registry lives in its "reg" folder.
    ''' </summary>
    Private Shared ReadOnly Lauf As String = Path.Combine(Path.GetTempPath(), "DeinstallerTests", Guid.NewGuid.ToString("N"))
    Private Shared ReadOnly Texte As New Lang.Translation

    ''' <summary>
    ''' The shared constructor runs before the first test creates an instance of the class, so the
    ''' variable is set before any test touches HKEY_LOCAL_MACHINE.
    ''' </summary>
    Shared Sub New()
        ' Mono reads MONO_REGISTRY_PATH when HKEY_LOCAL_MACHINE is first touched.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Lauf, "reg"))
    End Sub

    <Fact>
    Public Sub Start_ZeigtSpracheUndPfadeDerInstallation()
        Installieren(Lauf, "ENU;1033")
        Using f As New frmWillkommen
            f.Show()
            Assert.Equal(Texte.GetText("ENU", 736), f.Text)
            ' Installieren stores the paths with a trailing "/", but the labels show them without
            ' it; the program folder follows its text directly, while the update folder has a
            ' space before "(".
            Assert.Equal(Texte.GetText("ENU", 739) & "(" & Lauf & "/inst/GWC)", f.Controls("lblProgrammVerz").Text)
            Assert.Equal(Texte.GetText("ENU", 741) & " (" & Lauf & "/upd/Updates)", f.Controls("lblUpdateverzeichnis").Text)
            Assert.Equal(Texte.GetText("ENU", 7), f.Controls("Button1").Text)
            Assert.True(f.Controls("Button1").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Start_OhneInstallationMeldetDasUndLässtNurEnde()
        ' With False, DeleteSubKeyTree does not throw when the key is already gone, for example
        ' after the Weiter test removed it.
        Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\GWC.NET\", False)
        ' A fresh start: no language chosen yet, and none found without the key or LangUpdate.txt.
        GetType(frmWillkommen).Assembly.GetType("WindowsApplication1.Module1").GetField("SpracheDiesesSystem").SetValue(Nothing, Nothing)
        ' The form shows exactly one message box while loading, and Antwort answers it with OK;
        ' the resources are disposed in reverse order, so the form goes first.
        Using Ok As New Antwort(DialogResult.OK), f As New frmWillkommen
            f.Show()
            Assert.Equal(1, Ok.Anzahl)
            Assert.False(f.Controls("Button1").Enabled)
            Assert.Equal(Texte.GetText("ENU", 8), f.Controls("Button2").Text)
        End Using
    End Sub

    <Theory, InlineData(True), InlineData(False)>
    Public Sub Weiter_EntferntDieInstallationUndBereitetDieBereinigungVor(UpdatesLöschen As Boolean)
        ' Each theory case gets a folder named "True" or "False", so the two runs never share
        ' files or a batch file.
        Dim Ordner As String = Path.Combine(Lauf, UpdatesLöschen.ToString)
        Dim Temp As String = Ordner & "/temp"
        Environment.SetEnvironmentVariable("temp", Temp)
        Installieren(Ordner, "DEU;1031")
        Using Nein As New Antwort(DialogResult.No), f As New frmWillkommen
            f.Show()
            CType(f.Controls("chkUpdate"), CheckBox).Checked = UpdatesLöschen
            Klicken(f, "Button1")
            ' "Nein" to the restart shows the form again.
            Dim Ende As Date = Date.Now.AddSeconds(30)
            ' Messages must be pumped here, because the Antwort timer only ticks while they are;
            ' after 30 seconds the loop gives up and the assertions fail instead of hanging.
            Do Until f.Visible OrElse Date.Now > Ende
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.Equal(1, Nein.Anzahl)
            Assert.False(f.Controls("Button1").Enabled)
        End Using
        Assert.False(Directory.Exists(Ordner & "/inst/GWC"))
        ' The update folder survives only when the checkbox was left unchecked.
        Assert.Equal(Not UpdatesLöschen, Directory.Exists(Ordner & "/upd/Updates"))
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\Solvaren\GWC.NET\"))
        Assert.False(File.Exists(Temp & "/Infos.txt"))
        Assert.False(Directory.Exists(Ordner & "/start/Get WSUS Content .NET"))
        Assert.False(File.Exists(Ordner & "/desktop/GWC.lnk"))
        ' Trim drops the line end that the batch file carries after its one command.
        Assert.Equal("del %windir%\GWC_Deinstaller.exe", File.ReadAllText(Temp & "/GWC_Cleanup.bat").Trim)
        Assert.Equal(Temp & "\GWC_Cleanup.bat", Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce\").GetValue("GWC"))
    End Sub

    <Fact>
    Public Sub Weiter_NeustartMitJaErreichtWmi()
        Dim Ordner As String = Fernbedienen("neustart")
        Assert.Contains("Win32_OperatingSystem.Win32Shutdown 6 0", File.ReadAllText(Ordner & "/wmi/calls.log"))
    End Sub

    <Fact>
    Public Sub Ende_BeendetDasProgramm()
        Fernbedienen("ende")
    End Sub

    ''' <summary>Runs the job in a process of its own (Fernbedienung.Main), which must end by itself.</summary>
    Private Function Fernbedienen(Auftrag As String) As String
        Dim Ordner As String = Path.Combine(Lauf, Auftrag)
        Directory.CreateDirectory(Ordner & "/wmi")
        File.WriteAllText(Ordner & "/wmi/Win32_OperatingSystem.txt", "Caption=Linux" & vbLf)
        ' Starts this test assembly under mono, so Fernbedienung.Main runs with the job and folder
        ' as its two arguments; the quotes keep a path with spaces as one argument.
        Dim Start As New ProcessStartInfo("mono", """" & New Uri(GetType(Fernbedienung).Assembly.CodeBase).LocalPath & """ " & Auftrag & " """ & Ordner & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        Start.Environment("MONO_IOMAP") = "all"
        ' The child gets its own registry, temp folder and WMI data, all inside Ordner, so nothing
        ' leaks into the test process.
        Start.Environment("MONO_REGISTRY_PATH") = Ordner & "/reg"
        Start.Environment("temp") = Ordner & "/temp"
        Start.Environment("WMI_DATA") = Ordner & "/wmi"
        Using p As Process = Process.Start(Start)
            ' Read while it runs: a child that fills the stderr pipe would otherwise wait for ever.
            Dim Fehler = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then p.Kill()
            ' If the child had to be killed or failed, the assertion message is its whole stderr
            ' output.
            Assert.True(p.HasExited AndAlso p.ExitCode = 0, Fehler.Result)
        End Using
        Return Ordner
    End Function

End Class
