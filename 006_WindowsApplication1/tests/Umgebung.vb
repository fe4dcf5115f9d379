Imports System.Net
Imports System.Threading

''' <summary>
''' The run of the tests: a registry (MONO_REGISTRY_PATH), temp, windir (a copy of stubs/windir), WMI and
''' WUA data in a folder of the test, set before the registry is first touched. The program folder of the
''' wizard is the test's output folder (My.Application.Info.DirectoryPath of Setup.exe).
''' </summary>
Friend Module Umgebung
    Friend ReadOnly Lauf As String = Path.Combine(Path.GetTempPath(), "SetupTests")
    Friend ReadOnly Programmordner As String = Path.GetDirectoryName(GetType(Module1).Assembly.Location)
    Private Eingerichtet As Boolean

    Friend Sub Einrichten()
        If Eingerichtet Then Return
        Eingerichtet = True
        If Directory.Exists(Lauf) Then Directory.Delete(Lauf, True)
        Dim Stubs As String = Path.GetFullPath(Path.Combine(Programmordner, "..", "..", "..", "..", "..", "stubs"))
        For Each Ordner In {"registry", "temp", "wmi", "wua", "Desktop"}
            Directory.CreateDirectory(Path.Combine(Lauf, Ordner))
        Next
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Stubs, "windir"), Path.Combine(Lauf, "windir"), True)
        For Each Datei In {"download.exe", "_windows.sh"}
            File.Copy(Path.Combine(Stubs, "windir", "system32", Datei), Path.Combine(Programmordner, Datei), True)
        Next
        Ausführen("chmod", "-R +x """ & Path.Combine(Lauf, "windir") & """ """ & Path.Combine(Programmordner, "download.exe") & """")
        Setzen("MONO_REGISTRY_PATH", Path.Combine(Lauf, "registry"))
        Setzen("MONO_IOMAP", "all")
        Setzen("temp", Path.Combine(Lauf, "temp"))
        Setzen("windir", Path.Combine(Lauf, "windir"))
        Setzen("WMI_DATA", Path.Combine(Lauf, "wmi"))
        Setzen("WUA_DATA", Path.Combine(Lauf, "wua"))
        Setzen("PATH", Path.Combine(Lauf, "windir") & ":" & Path.Combine(Lauf, "windir", "system32") & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' The local server answers the internet check and the downloads (see Server).
        Setzen("http_proxy", "http://127.0.0.1:" & Server.Port & "/")
        Dim Ordner2 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
        Ordner2.SetValue("Common Programs", Path.Combine(Lauf, "Startmenue"))
        Ordner2.SetValue("Common Desktop", Path.Combine(Lauf, "Desktop"))
        File.WriteAllText(Path.Combine(Lauf, "wmi", "Win32_OperatingSystem.txt"), "Version=6.1.7601" & vbLf & "OSArchitecture=64-Bit" & vbLf & "OSLanguage=1033" & vbLf)
        ' The window thread opens its X connection now, before any child process, and holds it: Xvfb resets
        ' whenever its last client leaves, and a connection made while it resets (right after a child ended) fails.
        Schritt(Sub() Application.DoEvents())
    End Sub

    Private Sub Setzen(Name As String, Wert As String)
        Environment.SetEnvironmentVariable(Name, Wert)
    End Sub

    Friend Function Ausführen(Datei As String, Argumente As String) As String
        Dim Info As New ProcessStartInfo(Datei, Argumente) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using P = Process.Start(Info)
            Dim Ausgabe = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Return Ausgabe
        End Using
    End Function

    Private ReadOnly Aufträge As New Concurrent.BlockingCollection(Of Action)
    Private Oberfläche As Thread
    Private Blockiert As String

    ''' <summary>
    ''' Runs a step of the wizard in the one window thread of the tests (as under Application.Run, background
    ''' jobs report back to it); afterwards all its windows are dropped, so the next step starts with new ones.
    ''' </summary>
    Friend Sub Schritt(Ablauf As Action)
        If Blockiert IsNot Nothing Then Throw New TimeoutException("Der Fensterthread hängt seit einem früheren Schritt: " & Blockiert)
        If Oberfläche Is Nothing Then
            Oberfläche = New Thread(Sub()
                                        For Each Auftrag In Aufträge.GetConsumingEnumerable()
                                            Auftrag()
                                        Next
                                    End Sub) With {.IsBackground = True}
            Oberfläche.SetApartmentState(ApartmentState.STA)
            Oberfläche.Start()
        End If
        Dim Fehler As Exception = Nothing
        Using Fertig As New ManualResetEventSlim
            Aufträge.Add(Sub()
                             Try
                                 ' Inside the Try: an error here (e.g. no X display) fails the step; before, it ended the
                                 ' thread silently (the test host keeps running) and the step waited for ever.
                                 If Not TypeOf SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                 Ablauf()
                             Catch ex As Exception
                                 Fehler = ex
                             Finally
                                 Dim Formulare = WindowsApplication1.My.MyProject.Forms
                                 For Each Eigenschaft In Formulare.GetType().GetProperties()
                                     Eigenschaft.SetValue(Formulare, Nothing)
                                 Next
                                 Fertig.Set()
                             End Try
                         End Sub)
            ' A step that does not return (e.g. a window that nothing closes) fails the test instead of hanging the run.
            If Not Fertig.Wait(TimeSpan.FromSeconds(90)) Then
                Blockiert = "Fenster: " & String.Join(",", Application.OpenForms.Cast(Of Form).ToList().Select(Function(x) x.Name & x.Visible))
                Throw New TimeoutException("Schritt endet nicht; " & Blockiert)
            End If
        End Using
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    ''' <summary>Processes the window messages of this thread until the condition holds; message boxes are closed and their texts kept.</summary>
    Friend Sub Warten(Bedingung As Func(Of Boolean), Optional Meldungen As List(Of String) = Nothing)
        Dim Ende = Date.Now.AddSeconds(60)
        Using Uhr = Meldungsuhr(Meldungen)
            Do Until Bedingung()
                If Date.Now > Ende Then Throw New TimeoutException("Schritt nicht erreicht; Meldungen: " & If(Meldungen Is Nothing, "", String.Join(" | ", Meldungen)) & "; Fenster: " & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(x) x.Name & x.Visible)))
                Application.DoEvents()
                Thread.Sleep(20)
            Loop
        End Using
    End Sub

    ''' <summary>A started timer of this thread that closes the message boxes (MeldungenSchließen) every 100 ms.</summary>
    Friend Function Meldungsuhr(Meldungen As List(Of String)) As System.Windows.Forms.Timer
        Dim Uhr As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Uhr.Tick, Sub() MeldungenSchließen(Meldungen)
        Uhr.Start()
        Return Uhr
    End Function

    Friend Sub MeldungenSchließen(Meldungen As List(Of String))
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Dim Text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If Meldungen IsNot Nothing Then Meldungen.Add(CStr(Text.GetValue(f)))
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Stands for the internet behind the proxy: answers every request, with the file of Daten\ named like the
    ''' requested one, or "ok". Records the requested URLs.
    ''' </summary>
    Friend NotInheritable Class Server
        Friend Shared ReadOnly Anfragen As New List(Of String)
        Private Shared Lauscher As HttpListener
        Private Shared _Port As Integer

        Friend Shared ReadOnly Property Port As Integer
            Get
                If Lauscher Is Nothing Then Starten()
                Return _Port
            End Get
        End Property

        Private Shared Sub Starten()
            Dim Frei As New Sockets.TcpListener(IPAddress.Loopback, 0)
            Frei.Start()
            _Port = CType(Frei.LocalEndpoint, IPEndPoint).Port
            Frei.Stop()
            Lauscher = New HttpListener
            Lauscher.Prefixes.Add("http://*:" & _Port & "/")
            Lauscher.Start()
            Dim T As New Thread(Sub()
                                    Do
                                        Dim K = Lauscher.GetContext()
                                        SyncLock Anfragen
                                            Anfragen.Add(K.Request.RawUrl)
                                        End SyncLock
                                        Dim Datei = Path.Combine(Programmordner, "Daten", Path.GetFileName(K.Request.Url.AbsolutePath))
                                        Dim Inhalt = If(File.Exists(Datei), File.ReadAllBytes(Datei), Text.Encoding.ASCII.GetBytes("ok"))
                                        K.Response.OutputStream.Write(Inhalt, 0, Inhalt.Length)
                                        K.Response.Close()
                                    Loop
                                End Sub) With {.IsBackground = True}
            T.Start()
        End Sub
    End Class
End Module
