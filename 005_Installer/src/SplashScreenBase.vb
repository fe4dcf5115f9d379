Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Base class that provides the infrastructure to start a GUI program while performing
''' application initializations. Initializations are done in separated threads.
''' Applications must inherit this class and implement method "DoProgramInitialization"
''' do perform the initializations.
''' </summary>
Public MustInherit Class ProgramInitializationBase

    Private Austausch As New BGW_Austausch
    Private SpracheGUI As New LangInstaller.TranslationOfflineInstaller

    Private Splashscreen As Form
    Private Mainwindow As Form

    ''' <summary>
    ''' Creates a new ProgramInitializationBase that provides the run infrastructure for a GUI program.
    ''' </summary>
    ''' <param name="splashscreen">The splashscreen. This screen must implement <see cref="Installer.IProgressCallback" /> if progress is reported.</param>
    ''' <param name="mainwindow">The form to be started after the initializations are complete.</param>
    Sub New(ByVal splashscreen As Form, ByVal mainwindow As Form)
        Me.Splashscreen = splashscreen
        Me.Mainwindow = mainwindow

        AddHandler splashscreen.HandleCreated, AddressOf SplashScreen_HandleCreated

        AppContext = New ApplicationContext(splashscreen)
        Application.Run(AppContext)
    End Sub


    Public Shared AppContext As ApplicationContext

    ''' <summary>
    ''' Starts the initializations as soon as the splashscrren windows is available.
    ''' </summary>
    Private Sub SplashScreen_HandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        Dim InitThread As New Thread(AddressOf DoProgramInitializationStart)
        InitThread.Name = "Initialisierungsthread"
        InitThread.Start()
    End Sub

    ''' <summary>
    ''' Subclasses must implement this method. The program initializations must be placed here.
    ''' </summary>
    ''' <remarks>SetProgress can be called to update the splash screen with
    ''' the initialization progress.</remarks>
    Protected MustOverride Sub DoProgramInitialization()

    ''' <summary>
    ''' Startet die Programminitialisierung und danach das Hauptfenster.
    ''' </summary>
    Sub DoProgramInitializationStart()
        Me.DoProgramInitialization()
        Splashscreen.Invoke(New ThreadStart(AddressOf LoadMainform))
    End Sub


    Sub LoadMainform()

        Dim Prog As New Tools
        Dim OS As New OS_Erkennung

        AppContext.MainForm = Mainwindow

        'Überprüfen, ob das Programm dism.exe auf dem System vorhanden ist. Wenn ja, DISM verwenden; wenn nein, klassische Methode verwenden
        Dim DISMPfad As String
        DISMPfad = Environment.GetEnvironmentVariable("windir").ToString & "\system32\dism.exe"
        Try
            If IO.File.Exists(DISMPfad) = True Then
                VerwendungDISM = True
            End If
            If IO.File.Exists(DISMPfad) = False Then
                VerwendungDISM = False
            End If
        Catch ex As Exception
            VerwendungDISM = False
        End Try



        'Sofern der PC sich in der Startup-Phase befindet, werden die anderen Dinge wie Einlesen der Phases Variable übersprungen
        If Prog.RegLesen("Software\Solvaren\GWC.NET\", "Phase") = "0" And IsPassiveInstallation = True Then
            OS.OSErmitteln() 'Ermitteln, welches OS
            Prog.AnzahlNeustarts() 'Ermitteln, wie oft der PC neugestartet wurde
            Prog.AnzahlEinträge("SP.csv")
            Prog.AnzahlEinträge("Prereq.csv")
            Prog.AnzahlEinträge("Install.csv")
            Prog.SystemSprache() 'Ermitteln, welche Sprache des Systems
            Prog.ComputerSystem()
            If VerwendungDISM = False Then
                Prog.SandboxAnlegen() 'Sandbox anlegen, wenn DISM nicht verwendet werden kann
            End If
            Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 91) & My.Computer.Name.ToString)
            Dim run = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run\")
            Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 62))
            run.SetValue("GWC", "C:\GWC\GWC_Neustart.cmd")
            run.Close()
            Prog.RegSchreiben("Software\Solvaren\GWC.NET\", "ExklInst", "dotnetfx;ndp451")

            If VistaUndHöher = False Then
                SpracheDiesesSystem = SpracheDiesesSystemVorher
            End If

            Prog.EventLog("###########################")
            Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 105))


            Dim AusProg As New Installation

            AusProg.InstallationStarten()

            Splashscreen.Close()

        Else
            If Prog.RegLesen("Software\Solvaren\GWC.NET\", "Phase") = "0" Or Prog.RegLesen("Software\Solvaren\GWC.NET\", "Phase") = Nothing Then
                OS.OSErmitteln() 'Ermitteln, welches OS
                Prog.AnzahlNeustarts() 'Ermitteln, wie oft der PC neugestartet wurde
                Prog.AnzahlEinträge("SP.csv")
                Prog.AnzahlEinträge("Prereq.csv")
                Prog.AnzahlEinträge("Install.csv")
                Prog.SystemSprache() 'Ermitteln, welche Sprache des Systems
                Prog.ComputerSystem()
                If VerwendungDISM = False Then
                    Prog.SandboxAnlegen() 'Sandbox anlegen, wenn DISM nicht verwendet werden kann
                End If
                Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 91) & My.Computer.Name.ToString)
                Prog.RegSchreiben("Software\Solvaren\GWC.NET\", "ExklInst", "dotnetfx;ndp451")
                Dim run = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run\")
                Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 62))
                If IsPassiveInstallation = False Then
                    If InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0 Then
                        run.SetValue("GWC", Environment.GetEnvironmentVariable("temp").ToString & "\GWC_Neustart.cmd")
                    End If
                    If InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0 Then
                        run.SetValue("GWC", My.Application.Info.DirectoryPath & "\GWC_Neustart.cmd")
                    End If
                End If

                If IsPassiveInstallation = True Then
                    run.SetValue("GWC", "C:\GWC\GWC_Neustart.cmd")
                End If
                run.Close()


                If VistaUndHöher = False Then
                    SpracheDiesesSystem = SpracheDiesesSystemVorher
                End If

                Prog.EventLog("###########################")
                Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 105))


                Mainwindow.Show()

                Splashscreen.Close()

            Else
                If Not Prog.RegLesen("Software\Solvaren\GWC.NET\", "Phase") = "0" Then

                    Austausch_Modulübergreifend.Installationsart = "nach neustart"

                    If VistaUndHöher = False Then
                        SpracheDiesesSystem = SpracheDiesesSystemVorher
                    End If

                    Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 10))

                    Dim AusProg As New Installation

                    AusProg.InstallationNachNeustart()

                    Splashscreen.Close()
                End If
            End If
        End If
    End Sub

    Private Delegate Sub ProgressCallBackDelegate(ByVal progress As Integer)

    ''' <summary>
    ''' Update the progress bar on the user interface.
    ''' </summary>
    ''' <param name="progress">Progress value</param>
    Protected Sub SetProgress(ByVal progress As Integer)
        If Not TypeOf Splashscreen Is IProgressCallback Then
            Throw New ApplicationException("Das Startfenster muss die Schnittstelle " + _
                    "IProgressCallback implementieren")
        End If
        'Aufruf erfolgt über den UI Thread:
        Dim callback As IProgressCallback = DirectCast(Splashscreen, IProgressCallback)
        Splashscreen.Invoke(New ProgressCallBackDelegate _
                (AddressOf callback.ProgressCallback), progress)
    End Sub
End Class

'Kapselt den Aufruf der ProgressCallback()-Funktion des Startfensters.
''' <summary>
''' To be implemented by splash screen forms that report progress.
''' </summary>
Public Interface IProgressCallback
    Sub ProgressCallback(ByVal progress As Integer)
End Interface
