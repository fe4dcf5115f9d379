Public Class MyPrograminitialization
    Inherits ProgramInitializationBase
    Sub New(splashscreen As Form, mainwindow As Form)
        MyBase.New(splashscreen, mainwindow)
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
                ' Compares the first three characters of the version as text, not as a number.
                If Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString(), 3) >= "6.1" Then
                    uiContext.SetProgressValue(CInt(frmBegrüßung.Handle), CULng(loader), 100)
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
