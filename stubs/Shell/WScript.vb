' Stand-in for the Windows Script Host shell object (COM ProgId "WScript.Shell", type library
' IWshRuntimeLibrary): CreateShortcut loads a shortcut file (see Verknuepfung.vb) or starts a new
' one, and Save writes it. Mono's CreateObject("WScript.Shell") finds this class by its ProgId.
Namespace IWshRuntimeLibrary

    <System.Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class WshShell

        Public Function CreateShortcut(PathLink As String) As Object
            If Not Verknuepfung.IstVerknuepfung(PathLink) Then
                Throw New ArgumentException("The shortcut pathname must end with .lnk or .url.")
            End If
            Return New WshShortcut(PathLink)
        End Function

    End Class

    Public Class WshShortcut
        Private ReadOnly Link As Verknuepfung

        Friend Sub New(datei As String)
            Link = New Verknuepfung(datei)
        End Sub

        Public Property TargetPath As String
            Get
                Return Link.Werte("TargetPath")
            End Get
            Set(value As String)
                Link.Werte("TargetPath") = value
            End Set
        End Property

        Public Property Arguments As String
            Get
                Return Link.Werte("Arguments")
            End Get
            Set(value As String)
                Link.Werte("Arguments") = value
            End Set
        End Property

        Public Property Description As String
            Get
                Return Link.Werte("Description")
            End Get
            Set(value As String)
                Link.Werte("Description") = value
            End Set
        End Property

        Public Property WorkingDirectory As String
            Get
                Return Link.Werte("WorkingDirectory")
            End Get
            Set(value As String)
                Link.Werte("WorkingDirectory") = value
            End Set
        End Property

        Public Property IconLocation As String
            Get
                Return Link.Werte("IconLocation")
            End Get
            Set(value As String)
                Link.Werte("IconLocation") = value
            End Set
        End Property

        Public Property WindowStyle As Integer
            Get
                Return CInt(Link.Werte("WindowStyle"))
            End Get
            Set(value As Integer)
                Link.Werte("WindowStyle") = CStr(value)
            End Set
        End Property

        ''' <summary>As text, e.g. "CTRL+G"; the parts only set it.</summary>
        Public WriteOnly Property Hotkey As String
            Set(value As String)
                ' Unlike the WSH shortcut, whose Hotkey can also be read back, this one can only
                ' be set; it is stored as the number that HotkeyZahl makes of the text.
                Link.Werte("Hotkey") = CStr(Verknuepfung.HotkeyZahl(value))
            End Set
        End Property

        Public Sub Save()
            Link.Speichern()
        End Sub
    End Class

End Namespace
