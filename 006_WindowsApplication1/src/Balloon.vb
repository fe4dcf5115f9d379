''' <summary>
''' Declares the Win32 interop pieces for a notification-area icon with balloon tips.
''' BalloonMessageType mirrors the NIIF_ icon values (0, 1, 3). NOTIFYICONDATA holds its tip, info
''' text and info title as inline fixed-length buffers of 128, 256 and 64 characters. The NIF_ flags
''' mark which structure fields are valid. The NIM_ values select the add, modify, delete, focus or
''' set-version command. All of these go with the structure to the ANSI Shell_NotifyIconA call,
''' which receives it by reference.
''' </summary>
Public Class Balloon

    Public Enum BalloonMessageType
        None = 0
        Info = 1
        [Error] = 3
    End Enum

    Public Structure NOTIFYICONDATA
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public uID As Integer
        Public uFlags As Integer
        Public uCallbackMessage As IntPtr
        Public hIcon As IntPtr
        <runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> _
        Public szTip As String
        Public dwState As Integer
        Public dwStateMask As Integer
        <runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> _
        Public szInfo As String
        Public uTimeout As Integer
        <runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=64)> _
        Public szInfoTitle As String
        Public dwInfoFlags As Integer
    End Structure

    Public Const NIF_MESSAGE As Integer = &H1
    Public Const NIF_ICON As Integer = &H2
    Public Const NIF_STATE As Integer = &H8
    Public Const NIF_INFO As Integer = &H10
    Public Const NIF_TIP As Integer = &H4
    Public Const NIM_ADD As Integer = &H0
    Public Const NIM_MODIFY As Integer = &H1
    Public Const NIM_DELETE As Integer = &H2
    Public Const NIM_SETVERSION As Integer = &H4
    Public Const NOTIFYICON_VERSION As Integer = 3
    Public Const NIIF_ERROR As Integer = &H3
    Public Const NIIF_INFO As Integer = &H1
    Public Const NIIF_NONE As Integer = &H0
    Public Const NIM_SETFOCUS = &H3

    Private Declare Function Shell_NotifyIconA Lib "shell32" Alias _
        "Shell_NotifyIconA" (ByVal dwMessage As Integer, _
        ByRef pnid As NOTIFYICONDATA) As Integer

End Class
