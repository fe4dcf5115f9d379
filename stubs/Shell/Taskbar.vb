' Stand-in for the Windows 7 taskbar progress display: the COM TaskbarList (type library TaskbarLib,
' ITaskbarList3). Linux has no such taskbar: it takes the state and value it is given and shows nothing.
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
