' Stand-in for the Windows API Code Pack's TaskbarManager (Windows 7 taskbar progress). Linux has no
' such taskbar: it takes the state and value it is given and shows nothing.
Namespace Microsoft.WindowsAPICodePack.Taskbar

    Public Enum TaskbarProgressBarState
        NoProgress = 0
        Indeterminate = 1
        Normal = 2
        [Error] = 4
        Paused = 8
    End Enum

    Public Class TaskbarManager
        Private Shared ReadOnly Einzig As New TaskbarManager

        Public Shared ReadOnly Property Instance As TaskbarManager
            Get
                Return Einzig
            End Get
        End Property

        Public Sub SetProgressState(state As TaskbarProgressBarState)
        End Sub

        Public Sub SetProgressState(state As TaskbarProgressBarState, windowHandle As IntPtr)
        End Sub

        Public Sub SetProgressValue(currentValue As Integer, maximumValue As Integer)
        End Sub

        Public Sub SetProgressValue(currentValue As Integer, maximumValue As Integer, windowHandle As IntPtr)
        End Sub
    End Class

End Namespace
