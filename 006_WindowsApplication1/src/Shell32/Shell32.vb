' Declares COM interop interfaces for shell folder objects, each matched by its Guid and marked
' TypeIdentifier so it unifies with the equivalent shell type. A Folder yields a FolderItems
' collection through Items; that collection can be walked with For Each or read by Item, and each
' FolderItem exposes Name and GetLink. Members bind by DispId, and DispId 0 matches the member
' named in DefaultMember.
Imports WindowsApplication1
Namespace Global.Shell32
 

    <System.Runtime.InteropServices.ComImport(), System.Reflection.DefaultMember("Title"), System.Runtime.InteropServices.Guid("BBCBDE60-C3FF-11CE-8350-444553540000"), System.Runtime.InteropServices.TypeIdentifier()> _
    Public Interface Folder

        <System.Runtime.InteropServices.DispId(0)> ReadOnly Property Title() As String

        <System.Runtime.InteropServices.DispId(1610743812)> Function Items() As FolderItems

    End Interface

    <System.Runtime.InteropServices.ComImport(), System.Reflection.DefaultMember("Name"), System.Runtime.InteropServices.Guid("FAC32C80-CBE4-11CE-8350-444553540000"), System.Runtime.InteropServices.TypeIdentifier()> _
    Public Interface FolderItem

        <System.Runtime.InteropServices.DispId(0)> _
        Property Name() As String

        ''' <summary>
        ''' GetLink is marshalled as a bare IDispatch object, so callers must use it late-bound or
        ''' cast it themselves.
        ''' </summary>
        <System.Runtime.InteropServices.DispId(1610743813)> _
        ReadOnly Property GetLink() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> System.Object

    End Interface

    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.TypeIdentifier(), System.Runtime.InteropServices.Guid("744129E0-CBE5-11CE-8350-444553540000")> _
    Public Interface FolderItems
        Inherits System.Collections.IEnumerable

        ''' <summary>
        ''' The index is a VARIANT-style Object marked Optional, so callers may pass a number or a
        ''' name.
        ''' </summary>
        <System.Runtime.InteropServices.DispId(1610743811)> Function Item(<System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.[Optional]()> ByVal index As System.Object) As FolderItem

    End Interface


End Namespace
