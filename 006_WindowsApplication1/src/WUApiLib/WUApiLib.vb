' Declares COM interop types for the Windows Update Agent API, identified by Guid and
' TypeIdentifier so they unify with the system's own definitions. IUpdate carries an update's
' metadata and the actions AcceptEula and CopyFromCache, while its Categories and DownloadContents
' properties lead to collections of ICategory and IUpdateDownloadContent. IUpdate2 to IUpdate4
' form an inheritance chain, each redeclaring Title; IUpdate4 adds PerUser. Every collection here
' inherits IEnumerable and offers a default Item plus Count.
Imports WindowsApplication1
Namespace Global.WUApiLib


    ''' <summary>
    ''' The enum is matched by the scope Guid and type name passed to TypeIdentifier. Its values
    ''' cross the COM boundary as plain integers, so they must not be renumbered.
    ''' </summary>
    <Runtime.InteropServices.TypeIdentifier("b596cc9f-56e5-419e-a622-e01bb457431e", "WUApiLib.ServerSelection")> _
    Public Enum ServerSelection
        ssDefault = 0
        ssManagedServer = 1
        ssWindowsUpdate = 2
        ssOthers = 3
    End Enum

    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.TypeIdentifier(), Runtime.InteropServices.Guid("3A56BFB8-576C-43F7-9335-FE4838FD7E37")> _
    Public Interface ICategoryCollection
        Inherits System.Collections.IEnumerable

        ''' <summary>
        ''' Being Default with DispId 0, Item lets code write categories(i) instead of
        ''' categories.Item(i).
        ''' </summary>
        <Runtime.InteropServices.DispId(0)> _
        Default ReadOnly Property Item(<Runtime.InteropServices.[In]()> ByVal index As Integer) As ICategory

        <Runtime.InteropServices.DispId(1610743809)> ReadOnly Property Count() As Integer

    End Interface

    ''' <summary>
    ''' DefaultMember("Name") makes Name the value returned when the object is used late-bound
    ''' without naming a member.
    ''' </summary>
    <Runtime.InteropServices.ComImport(), Reflection.DefaultMember("Name"), Runtime.InteropServices.TypeIdentifier(), Runtime.InteropServices.Guid("81DDC1B8-9D35-47A6-B471-5B80F519223B")> _
    Public Interface ICategory

        <Runtime.InteropServices.DispId(0)> _
        ReadOnly Property Name() As String

    End Interface

    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.Guid("6A92B07A-D821-4682-B423-5C805022CC4D"), Reflection.DefaultMember("Title"), Runtime.InteropServices.TypeIdentifier()> _
    Public Interface IUpdate

        <Runtime.InteropServices.DispId(0)> _
        ReadOnly Property Title() As String

        <Runtime.InteropServices.DispId(1610743810)> _
        ReadOnly Property BundledUpdates() As UpdateCollection

        <Runtime.InteropServices.DispId(1610743812)> _
        ReadOnly Property Categories() As ICategoryCollection

        <Runtime.InteropServices.DispId(1610743819)> _
        ReadOnly Property HandlerID() As String

        ''' <summary>
        ''' IsHidden is the only property of IUpdate that can be set as well as read.
        ''' </summary>
        <Runtime.InteropServices.DispId(1610743825)> _
        Property IsHidden() As Boolean

        <Runtime.InteropServices.DispId(1610743826)> _
        ReadOnly Property IsInstalled() As Boolean

        <Runtime.InteropServices.DispId(1610743827)> _
        ReadOnly Property IsMandatory() As Boolean

        <Runtime.InteropServices.DispId(1610743830)> _
        ReadOnly Property LastDeploymentChangeTime() As Date

        ''' <summary>
        ''' The size arrives as a COM DECIMAL, hence Decimal rather than an integer type.
        ''' </summary>
        <Runtime.InteropServices.DispId(1610743831)> _
        ReadOnly Property MaxDownloadSize() As Decimal

        <Runtime.InteropServices.DispId(1610743834)> _
        ReadOnly Property MsrcSeverity() As String

        <Runtime.InteropServices.DispId(1610743841)> _
        ReadOnly Property SupersededUpdateIDs() As StringCollection

        <Runtime.InteropServices.DispId(1610743847)> _
        Sub AcceptEula()

        ''' <summary>
        ''' Both arguments are input only; toExtractCabFiles is passed through to the COM method
        ''' unchanged.
        ''' </summary>
        <Runtime.InteropServices.DispId(1610743850)> _
        Sub CopyFromCache(<Runtime.InteropServices.[In]()> ByVal path As String, <Runtime.InteropServices.[In]()> ByVal toExtractCabFiles As Boolean)

        <Runtime.InteropServices.DispId(1610743852)> _
        ReadOnly Property DownloadContents() As IUpdateDownloadContentCollection
    End Interface

    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.Guid("144FE9B0-D23D-4A8B-8634-FB4457533B7A"), Runtime.InteropServices.TypeIdentifier(), Reflection.DefaultMember("Title")> _
    Public Interface IUpdate2
        Inherits IUpdate
        ''' <summary>
        ''' Shadows hides IUpdate.Title for calls made through IUpdate2, and DispId 0 keeps it the
        ''' default member named by DefaultMember.
        ''' </summary>
        <Runtime.InteropServices.DispId(0)> _
        Shadows ReadOnly Property Title() As String
    End Interface

    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.Guid("112EDA6B-95B3-476F-9D90-AEE82C6B8181"), Runtime.InteropServices.TypeIdentifier(), Reflection.DefaultMember("Title")> _
    Public Interface IUpdate3
        Inherits IUpdate2
        <Runtime.InteropServices.DispId(0)> _
        Shadows ReadOnly Property Title() As String
    End Interface

    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.Guid("27E94B0D-5139-49A2-9A61-93522DC54652"), Reflection.DefaultMember("Title"), Runtime.InteropServices.TypeIdentifier()> _
    Public Interface IUpdate4
        Inherits IUpdate3
        <Runtime.InteropServices.DispId(0)> _
        Shadows ReadOnly Property Title() As String
        ''' <summary>
        ''' PerUser is declared only on IUpdate4, so the object must support that interface; a cast
        ''' to IUpdate4 fails with InvalidCastException if QueryInterface refuses it.
        ''' </summary>
        <Runtime.InteropServices.DispId(1610940417)> _
        ReadOnly Property PerUser() As Boolean
    End Interface

    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.Guid("54A2CB2D-9A0C-48B6-8A50-9ABB69EE2D02"), Runtime.InteropServices.TypeIdentifier()> _
    Public Interface IUpdateDownloadContent

        ''' <summary>
        ''' DownloadUrl is read-only and is the only member declared for a download content entry.
        ''' </summary>
        <Runtime.InteropServices.DispId(1610743809)> _
        ReadOnly Property DownloadUrl() As String

    End Interface


    <Runtime.InteropServices.ComImport(), Runtime.InteropServices.TypeIdentifier(), Runtime.InteropServices.Guid("BC5513C8-B3B8-4BF7-A4D4-361C0D8C88BA")> _
    Public Interface IUpdateDownloadContentCollection
        Inherits System.Collections.IEnumerable

        ''' <summary>
        ''' As with ICategoryCollection, the Default Item with DispId 0 allows indexed access as
        ''' contents(i).
        ''' </summary>
        <Runtime.InteropServices.DispId(0)> _
        Default ReadOnly Property Item(<Runtime.InteropServices.[In]()> ByVal index As Integer) As IUpdateDownloadContent

        <Runtime.InteropServices.DispId(1610743809)> ReadOnly Property Count() As Integer

    End Interface

End Namespace
