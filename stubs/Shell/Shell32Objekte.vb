' Stand-in for the Windows shell automation objects ("Microsoft Shell Controls And Automation",
' Shell32): Shell.NameSpace gives a folder of the file system, its items, and a ShellLinkObject
' over a shortcut file (see Verknuepfung.vb). Implements 006's own interface file
' 006_WindowsApplication1/src/Shell32/Shell32.vb, which this project compiles (linked).
Namespace Global.Shell32

    ''' <summary>The shell itself ("Shell.Application"); New-able in place of the CLSID creation.</summary>
    <System.Runtime.InteropServices.ProgId("Shell.Application")>
    Public Class Shell
        ''' <summary>The folder at a path, or Nothing when no such folder exists.</summary>
        Public Function [NameSpace](vDir As Object) As Folder
            Dim Pfad As String = CStr(vDir)
            If Not Directory.Exists(Pfad) Then Return Nothing
            Return New ShellFolder(Pfad)
        End Function
    End Class

    Friend Class ShellFolder
        Implements Folder
        Private ReadOnly Pfad As String

        Friend Sub New(pfad As String)
            Me.Pfad = pfad
        End Sub

        Public ReadOnly Property Title As String Implements Folder.Title
            Get
                Return New DirectoryInfo(Pfad).Name
            End Get
        End Property

        Public Function Items() As FolderItems Implements Folder.Items
            Return New ShellFolderItems(Pfad)
        End Function
    End Class

    Friend Class ShellFolderItems
        Implements FolderItems
        Private ReadOnly Einträge As New List(Of FolderItem)

        Friend Sub New(pfad As String)
            For Each e In New DirectoryInfo(pfad).GetFileSystemInfos
                Einträge.Add(New ShellFolderItem(e.FullName))
            Next
        End Sub

        ''' <summary>By name or by position; Nothing when there is no such item.</summary>
        Public Function Item(index As Object) As FolderItem Implements FolderItems.Item
            If TypeOf index Is String Then
                Return Einträge.FirstOrDefault(Function(e) String.Equals(e.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
            End If
            Dim i As Integer = CInt(index)
            If i < 0 OrElse i >= Einträge.Count Then Return Nothing
            Return Einträge(i)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Einträge.GetEnumerator
        End Function
    End Class

    Friend Class ShellFolderItem
        Implements FolderItem
        Private Pfad As String

        Friend Sub New(pfad As String)
            Me.Pfad = pfad
        End Sub

        Public Property Name As String Implements FolderItem.Name
            Get
                Return System.IO.Path.GetFileName(Pfad)
            End Get
            Set(value As String)
                Dim Neu As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Pfad), value)
                File.Move(Pfad, Neu)
                Pfad = Neu
            End Set
        End Property

        ''' <summary>The shortcut behind a .lnk/.url item.</summary>
        Public ReadOnly Property GetLink As Object Implements FolderItem.GetLink
            Get
                If Not Verknuepfung.IstVerknuepfung(Pfad) Then Throw New InvalidOperationException("Not a shortcut: " & Pfad)
                Return New ShellLinkObject(Pfad)
            End Get
        End Property
    End Class

    ''' <summary>The parts reach only Save through it; the properties are ShellLinkObject's.</summary>
    Public Interface IShellLinkDual2
        Sub Save()
    End Interface

    Public Class ShellLinkObject
        Implements IShellLinkDual2
        Private ReadOnly Link As Verknuepfung

        Friend Sub New(datei As String)
            Link = New Verknuepfung(datei)
        End Sub

        Public Property Path As String
            Get
                Return Link.Werte("TargetPath")
            End Get
            Set(value As String)
                Link.Werte("TargetPath") = value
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

        Public Property Arguments As String
            Get
                Return Link.Werte("Arguments")
            End Get
            Set(value As String)
                Link.Werte("Arguments") = value
            End Set
        End Property

        Public Property Hotkey As Integer
            Get
                Return CInt(Link.Werte("Hotkey"))
            End Get
            Set(value As Integer)
                Link.Werte("Hotkey") = CStr(value)
            End Set
        End Property

        Public Sub Save() Implements IShellLinkDual2.Save
            Link.Speichern()
        End Sub
    End Class

End Namespace
