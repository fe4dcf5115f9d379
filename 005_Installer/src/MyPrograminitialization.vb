Public Class MyPrograminitialization
    Inherits ProgramInitializationBase
    Sub New(splashscreen As Form, mainwindow As Form)
        MyBase.New(splashscreen, mainwindow)
    End Sub
    Protected Overrides Sub DoProgramInitialization()
        For loader As Integer = 0 To 100 Step 5 'Code für den Begrüßungsladebalken
            SetProgress(loader)
            System.Threading.Thread.Sleep(20)
        Next
    End Sub
End Class
