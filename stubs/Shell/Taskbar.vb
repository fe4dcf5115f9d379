' Stand-in for the Windows 7 taskbar progress display: the COM TaskbarList (type library TaskbarLib,
' ITaskbarList3) and the Windows API Code Pack's TaskbarManager. Linux has no such taskbar: both
' take the state and value they are given and show nothing.
Namespace TaskbarLib

    Public Enum TBPFLAG
        TBPF_NOPROGRESS = 0
        TBPF_INDETERMINATE = 1
        TBPF_NORMAL = 2
        TBPF_ERROR = 4
        TBPF_PAUSED = 8
    End Enum

    ''' <summary>New-able in place of the creation through its CLSID (which aborts Mono).</summary>
    Public Class TaskbarList
        Public Sub HrInit()
        End Sub

        Public Sub SetProgressState(hwnd As Integer, tbpFlags As TBPFLAG)
        End Sub

        Public Sub SetProgressValue(hwnd As Integer, ullCompleted As ULong, ullTotal As ULong)
        End Sub
    End Class

End Namespace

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
