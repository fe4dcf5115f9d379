' Shows a splash screen while a subclass's DoProgramInitialization runs on a separate thread, then
' swaps in the main window. The constructor blocks inside Application.Run until the application
' context ends. Once the splash handle exists, a worker thread runs the initialization, which may
' report progress through SetProgress, and then marshals LoadMainform onto the UI thread.
Imports System.Threading


Public MustInherit Class ProgramInitializationBase

    Private Splashscreen As Form
    Private Mainwindow As Form
    Public Shared AppContext As ApplicationContext
    Protected MustOverride Sub DoProgramInitialization() 

    Public Sub New(ByVal splashscreen As Form, ByVal mainwindow As Form) 
        Me.Splashscreen = splashscreen
        Me.Mainwindow = mainwindow
        ' The handler must be attached before Application.Run, because the message loop creates
        ' the handle when it shows the splash.
        AddHandler splashscreen.HandleCreated, AddressOf SplashScreen_HandleCreated
        AppContext = New ApplicationContext(splashscreen)
        Application.Run(AppContext)
    End Sub

    Private Sub SplashScreen_HandleCreated(sender As Object, e As EventArgs)
        Dim initThread As New Thread(AddressOf Me.DoProgramInitializationStart)
        initThread.Name = "Initialisierungsthread"
        initThread.Start()
    End Sub

    Public Sub DoProgramInitializationStart() 
        DoProgramInitialization()
        ' Invoke blocks the worker until LoadMainform has finished on the UI thread.
        Splashscreen.Invoke(New ThreadStart(AddressOf LoadMainform))
    End Sub

    Public Sub LoadMainform()
        Dim tools As New Tools, Win7 As New OS_Erkennung
        ' MainForm is switched before the splash closes, since an ApplicationContext ends its loop
        ' when its main form closes.
        AppContext.MainForm = Mainwindow
        Mainwindow.Show()
        Splashscreen.Close()
    End Sub

    'Diese Routine aufrufen, wenn der Splashscreen angezeigt werden soll
    Protected Sub SetProgress(progress As Integer)
        If Not TypeOf Splashscreen Is IProgressCallback Then
            Throw New ApplicationException("Das Startfenster muss die Schnittstelle IProgressCallback implementieren")
        End If
        Dim callback As IProgressCallback = DirectCast(Splashscreen, IProgressCallback)
        Splashscreen.Invoke(New ProgressCallBackDelegate(AddressOf callback.ProgressCallback), New Object() {progress})
    End Sub

    Private Delegate Sub ProgressCallBackDelegate(progress As Integer)
End Class
