Public Class MyPrograminitialization
    Inherits ProgramInitializationBase
    Private ReadOnly splashForm As Form
    Sub New(splashscreen As Form, mainwindow As Form)
        MyBase.New(splashscreen, mainwindow)
        splashForm = splashscreen
    End Sub
    Protected Overrides Sub DoProgramInitialization()
        ' Runs 101 steps from 0 to 100; when each step sleeps 20 ms, the loop takes about 2
        ' seconds.
        For loader As Integer = 0 To 100 Step 1 'Code für den Begrüßungsladebalken
            SetProgress(loader) 'Diese Routine aufrufen, wenn der Splashscreen angezeigt werden soll
            Dim uiContext As TaskbarLib.TaskbarList

            Try
                ' The shell TaskbarList object.
                uiContext = New TaskbarLib.TaskbarList
                ' Compares the version numerically against 6.1.
                If New Version(My.Computer.Info.OSVersion) >= New Version(6, 1) Then
                    uiContext.SetProgressValue(CInt(DirectCast(splashForm.Invoke(New Func(Of IntPtr)(Function() splashForm.Handle)), IntPtr)), CULng(loader), 100)
                    System.Threading.Thread.Sleep(20)
                End If

            Catch ex As Exception
                ' A failed COM or taskbar call is ignored, and the step still pauses so the bar
                ' keeps its pace.
                System.Threading.Thread.Sleep(20)
            End Try

        Next
    End Sub
End Class
