' Stand-in for the WSUS administration API (Microsoft.UpdateServices.Administration), the local
' update server that AdminProxy.GetUpdateServer() reaches. It works on the WSUS data of the run in
' the folder that the environment variable WSUS_DATA names: updates.xml (the server's updates;
' Decline writes back into it) and computers.xml (the computer targets). Formats in the README,
' "Stand-ins". The WSUS database (SUSDB) is not part of it. Only members the parts call.

Namespace Microsoft.UpdateServices.Administration

    <Flags>
    Public Enum ApprovedStates
        NotApproved = 1
        LatestRevisionApproved = 2
        HasStaleUpdateApprovals = 4
        Declined = 8
    End Enum

    Public Enum UpdateInstallationState
        Unknown = 0
        NotApplicable = 1
        NotInstalled = 2
        Downloaded = 3
        Installed = 4
        Failed = 5
        InstalledPendingReboot = 6
    End Enum

    Public Class AdminProxy
        ''' <summary>
        ''' The update server of this machine; fails like a machine without WSUS when the run
        ''' provides no updates.xml.
        ''' </summary>
        Public Shared Function GetUpdateServer() As IUpdateServer
            Dim Ordner As String = Environment.GetEnvironmentVariable("WSUS_DATA")
            If String.IsNullOrEmpty(Ordner) OrElse Not File.Exists(Path.Combine(Ordner, "updates.xml")) Then
                Throw New InvalidOperationException("No WSUS server is installed on this computer (WSUS_DATA/updates.xml).")
            End If
            Return New UpdateServer(Ordner)
        End Function
    End Class

    Public Interface IUpdateServer
        ReadOnly Property Name As String
        Function GetUpdates(approvedStates As ApprovedStates, fromArrivalDate As Date, toArrivalDate As Date, updateCategories As Object, updateClassifications As Object) As UpdateCollection
        Function SearchUpdates(searchText As String) As UpdateCollection
        Function GetComputerTargets() As ComputerTargetCollection
    End Interface

    Public Interface IUpdate
        ReadOnly Property Title As String
        ReadOnly Property Description As String
        ReadOnly Property UpdateClassificationTitle As String
        ReadOnly Property ProductTitles As StringCollection
        ReadOnly Property ProductFamilyTitles As StringCollection
        ReadOnly Property IsApproved As Boolean
        ReadOnly Property IsDeclined As Boolean
        ReadOnly Property Id As UpdateRevisionId
        Function GetSummaryPerComputerTargetGroup() As UpdateSummaryCollection
        Sub Decline()
    End Interface

    ''' <summary>
    ''' Declares no members, unlike the WSUS IUpdateSummary, which reports per-state computer counts
    ''' such as InstalledCount and NotInstalledCount.
    ''' </summary>
    Public Interface IUpdateSummary
    End Interface

    Public Interface IComputerTarget
        ReadOnly Property FullDomainName As String
        ReadOnly Property IPAddress As Net.IPAddress
        ReadOnly Property Model As String
        ReadOnly Property OSArchitecture As String
        ReadOnly Property OSDescription As String
        ReadOnly Property ClientVersion As String
        ReadOnly Property OSInfo As OSInfo
        Function GetUpdateInstallationInfoPerUpdate() As UpdateInstallationInfoCollection
    End Interface

    Public Interface IUpdateInstallationInfo
        ReadOnly Property UpdateInstallationState As UpdateInstallationState
        Function GetUpdate() As IUpdate
    End Interface

    Friend Class UpdateServer
        Implements IUpdateServer

        Private ReadOnly Ordner As String

        Friend Sub New(Datenordner As String)
            Ordner = Datenordner
        End Sub

        Friend ReadOnly Property Updatedatei As String
            Get
                Return Path.Combine(Ordner, "updates.xml")
            End Get
        End Property

        ''' <summary>
        ''' The computer targets; a run without computers.xml has none.
        ''' </summary>
        Friend Function Computer() As List(Of XElement)
            Dim Datei As String = Path.Combine(Ordner, "computers.xml")
            If Not File.Exists(Datei) Then Return New List(Of XElement)
            Return XDocument.Load(Datei).Root.Elements("Computer").ToList()
        End Function

        Private Gruppenliste As List(Of String)

        ''' <summary>
        ''' The computer target groups: "All Computers" and each Group named in computers.xml;
        ''' read once per server.
        ''' </summary>
        Friend Function Gruppen() As List(Of String)
            If Gruppenliste Is Nothing Then
                Dim Liste As New List(Of String) From {"All Computers"}
                For Each Rechner As XElement In Computer()
                    Dim Gruppe As XAttribute = Rechner.Attribute("Group")
                    If Gruppe IsNot Nothing AndAlso Not Liste.Contains(Gruppe.Value) Then Liste.Add(Gruppe.Value)
                Next
                Gruppenliste = Liste
            End If
            Return Gruppenliste
        End Function

        Public ReadOnly Property Name As String Implements IUpdateServer.Name
            Get
                Return Environment.MachineName
            End Get
        End Property

        Friend Function AlleUpdates() As List(Of Update)
            Return XDocument.Load(Updatedatei).Root.Elements("Update").Select(Function(e) New Update(e, Me)).ToList()
        End Function

        ''' <summary>
        ''' Updates whose approval state is among approvedStates and whose ArrivalDate (where
        ''' given) lies in the range. The parts pass Nothing for categories and classifications.
        ''' </summary>
        Public Function GetUpdates(approvedStates As ApprovedStates, fromArrivalDate As Date, toArrivalDate As Date, updateCategories As Object, updateClassifications As Object) As UpdateCollection Implements IUpdateServer.GetUpdates
            ' updateCategories and updateClassifications are never looked at here, whereas WSUS
            ' narrows the result to them when they are given.
            Dim Ergebnis As New UpdateCollection
            For Each Eintrag As Update In AlleUpdates()
                If (Eintrag.Genehmigungsstatus And approvedStates) = 0 Then Continue For
                Dim Eingang As String = Eintrag.Wert("ArrivalDate")
                If Eingang <> "" Then
                    Dim Datum As Date = Date.Parse(Eingang, CultureInfo.InvariantCulture)
                    If Datum < fromArrivalDate OrElse Datum > toArrivalDate Then Continue For
                End If
                Ergebnis.Liste.Add(Eintrag)
            Next
            Return Ergebnis
        End Function

        ''' <summary>
        ''' Matches the text (case ignored) within title or description, or a KB article number
        ''' with or without "KB", or the update ID.
        ''' </summary>
        Public Function SearchUpdates(searchText As String) As UpdateCollection Implements IUpdateServer.SearchUpdates
            Dim Text As String = searchText.Trim()
            Dim Ergebnis As New UpdateCollection
            For Each Eintrag As Update In AlleUpdates()
                If Eintrag.Title.IndexOf(Text, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   Eintrag.Description.IndexOf(Text, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   Eintrag.Liste("KBArticles").Any(Function(kb) String.Equals(kb, Text, StringComparison.OrdinalIgnoreCase) OrElse String.Equals("KB" & kb, Text, StringComparison.OrdinalIgnoreCase)) OrElse
                   String.Equals(Eintrag.Wert("UpdateId"), Text, StringComparison.OrdinalIgnoreCase) Then
                    Ergebnis.Liste.Add(Eintrag)
                End If
            Next
            Return Ergebnis
        End Function

        Public Function GetComputerTargets() As ComputerTargetCollection Implements IUpdateServer.GetComputerTargets
            Dim Ergebnis As New ComputerTargetCollection
            For Each Eintrag As XElement In Computer()
                Ergebnis.Liste.Add(New ComputerTarget(Eintrag, Me))
            Next
            Return Ergebnis
        End Function
    End Class

    Public Class UpdateRevisionId
        ''' <summary>
        ''' Only the update GUID is held here; the WSUS UpdateRevisionId also carries a
        ''' RevisionNumber.
        ''' </summary>
        Public ReadOnly Property UpdateId As Guid

        Friend Sub New(ID As Guid)
            UpdateId = ID
        End Sub
    End Class

    ''' <summary>
    ''' An object of the server that stands on an element of updates.xml or computers.xml.
    ''' </summary>
    Friend MustInherit Class Servereintrag
        Protected ReadOnly Eintrag As XElement
        Protected ReadOnly Server As UpdateServer

        Protected Sub New(Element As XElement, UpdateServer As UpdateServer)
            Eintrag = Element
            Server = UpdateServer
        End Sub

        Friend Function Wert(Name As String) As String
            Dim Attribut As XAttribute = Eintrag.Attribute(Name)
            If Attribut Is Nothing Then Return ""
            Return Attribut.Value
        End Function
    End Class

    Friend Class Update
        Inherits Servereintrag
        Implements IUpdate

        Friend Sub New(Element As XElement, UpdateServer As UpdateServer)
            MyBase.New(Element, UpdateServer)
        End Sub

        ''' <summary>
        ''' A list field holds its values separated by "|".
        ''' </summary>
        Friend Function Liste(Name As String) As List(Of String)
            Return Wert(Name).Split("|"c).Where(Function(s) s <> "").ToList()
        End Function

        Private Function Schalter(Name As String) As Boolean
            Return Wert(Name) = "1" OrElse String.Equals(Wert(Name), "true", StringComparison.OrdinalIgnoreCase)
        End Function

        Friend ReadOnly Property Genehmigungsstatus As ApprovedStates
            Get
                If IsDeclined Then Return ApprovedStates.Declined
                If Not IsApproved Then Return ApprovedStates.NotApproved
                If Schalter("HasStaleUpdateApprovals") Then Return ApprovedStates.HasStaleUpdateApprovals
                Return ApprovedStates.LatestRevisionApproved
            End Get
        End Property

        Public ReadOnly Property Title As String Implements IUpdate.Title
            Get
                Return Wert("Title")
            End Get
        End Property

        Public ReadOnly Property Description As String Implements IUpdate.Description
            Get
                Return Wert("Description")
            End Get
        End Property

        Public ReadOnly Property UpdateClassificationTitle As String Implements IUpdate.UpdateClassificationTitle
            Get
                Return Wert("UpdateClassificationTitle")
            End Get
        End Property

        Public ReadOnly Property ProductTitles As StringCollection Implements IUpdate.ProductTitles
            Get
                Dim Sammlung As New StringCollection
                Sammlung.AddRange(Liste("ProductTitles").ToArray())
                Return Sammlung
            End Get
        End Property

        Public ReadOnly Property ProductFamilyTitles As StringCollection Implements IUpdate.ProductFamilyTitles
            Get
                Dim Sammlung As New StringCollection
                Sammlung.AddRange(Liste("ProductFamilyTitles").ToArray())
                Return Sammlung
            End Get
        End Property

        Public ReadOnly Property IsApproved As Boolean Implements IUpdate.IsApproved
            Get
                Return Schalter("IsApproved")
            End Get
        End Property

        Public ReadOnly Property IsDeclined As Boolean Implements IUpdate.IsDeclined
            Get
                Return Schalter("IsDeclined")
            End Get
        End Property

        Public ReadOnly Property Id As UpdateRevisionId Implements IUpdate.Id
            Get
                Return New UpdateRevisionId(New Guid(Wert("UpdateId")))
            End Get
        End Property

        ''' <summary>
        ''' One summary per computer target group (see UpdateServer.Gruppen).
        ''' </summary>
        Public Function GetSummaryPerComputerTargetGroup() As UpdateSummaryCollection Implements IUpdate.GetSummaryPerComputerTargetGroup
            Dim Ergebnis As New UpdateSummaryCollection
            For Each Gruppe As String In Server.Gruppen()
                ' Each summary added is empty, one per group name, with no group or counts,
                ' whereas the WSUS summaries carry the group and its per-state counts.
                Ergebnis.Liste.Add(New UpdateSummary)
            Next
            Return Ergebnis
        End Function

        ''' <summary>
        ''' Declines the update (its approval ends) and writes that back into updates.xml.
        ''' </summary>
        Public Sub Decline() Implements IUpdate.Decline
            SyncLock GetType(UpdateServer)
                Dim Dokument As XDocument = XDocument.Load(Server.Updatedatei)
                Dim Gespeichert As XElement = Dokument.Root.Elements("Update").First(Function(u) String.Equals(CStr(u.Attribute("UpdateId")), Wert("UpdateId"), StringComparison.OrdinalIgnoreCase))
                Gespeichert.SetAttributeValue("IsDeclined", "1")
                Gespeichert.SetAttributeValue("IsApproved", "0")
                Dokument.Save(Server.Updatedatei)
            End SyncLock
            Eintrag.SetAttributeValue("IsDeclined", "1")
            Eintrag.SetAttributeValue("IsApproved", "0")
        End Sub
    End Class

    Friend Class UpdateSummary
        Implements IUpdateSummary
    End Class

    Public Class OSInfo
        Public ReadOnly Property Version As OSVersion

        Friend Sub New(Betriebssystem As OSVersion)
            Version = Betriebssystem
        End Sub
    End Class

    Public Class OSVersion
        Public ReadOnly Property Major As Integer
        Public ReadOnly Property Minor As Integer
        Public ReadOnly Property Build As Integer
        Public ReadOnly Property ServicePackMajor As Integer

        Friend Sub New(Version As Version, ServicePack As Integer)
            Major = Version.Major
            Minor = Version.Minor
            Build = Version.Build
            ServicePackMajor = ServicePack
        End Sub
    End Class

    Friend Class ComputerTarget
        Inherits Servereintrag
        Implements IComputerTarget

        Friend Sub New(Element As XElement, UpdateServer As UpdateServer)
            MyBase.New(Element, UpdateServer)
        End Sub

        Public ReadOnly Property FullDomainName As String Implements IComputerTarget.FullDomainName
            Get
                Return Wert("FullDomainName")
            End Get
        End Property

        Public ReadOnly Property IPAddress As Net.IPAddress Implements IComputerTarget.IPAddress
            Get
                ' A computer that has not reported yet has no address and no model.
                If Wert("IPAddress") = "" Then Return Nothing
                Return Net.IPAddress.Parse(Wert("IPAddress"))
            End Get
        End Property

        Public ReadOnly Property Model As String Implements IComputerTarget.Model
            Get
                Return CStr(Eintrag.Attribute("Model"))
            End Get
        End Property

        Public ReadOnly Property OSArchitecture As String Implements IComputerTarget.OSArchitecture
            Get
                Return Wert("OSArchitecture")
            End Get
        End Property

        Public ReadOnly Property OSDescription As String Implements IComputerTarget.OSDescription
            Get
                Return Wert("OSDescription")
            End Get
        End Property

        Public ReadOnly Property ClientVersion As String Implements IComputerTarget.ClientVersion
            Get
                Return Wert("ClientVersion")
            End Get
        End Property

        Public ReadOnly Property OSInfo As OSInfo Implements IComputerTarget.OSInfo
            Get
                Dim ServicePack As Integer = 0
                If Wert("ServicePackMajor") <> "" Then ServicePack = CInt(Wert("ServicePackMajor"))
                Return New OSInfo(New OSVersion(New Version(Wert("OSVersion")), ServicePack))
            End Get
        End Property

        ''' <summary>
        ''' One entry per update of the server: the state reported in an Installation element of
        ''' this computer, else Unknown.
        ''' </summary>
        Public Function GetUpdateInstallationInfoPerUpdate() As UpdateInstallationInfoCollection Implements IComputerTarget.GetUpdateInstallationInfoPerUpdate
            Dim Ergebnis As New UpdateInstallationInfoCollection
            For Each ServerUpdate As IUpdate In Server.AlleUpdates()
                Dim UpdateId As String = ServerUpdate.Id.UpdateId.ToString()
                Dim Status As UpdateInstallationState = UpdateInstallationState.Unknown
                For Each Meldung As XElement In Eintrag.Elements("Installation")
                    If Guid.Parse(CStr(Meldung.Attribute("UpdateId"))).ToString() = UpdateId Then
                        Status = CType([Enum].Parse(GetType(UpdateInstallationState), CStr(Meldung.Attribute("State"))), UpdateInstallationState)
                    End If
                Next
                Ergebnis.Liste.Add(New UpdateInstallationInfo(Status, ServerUpdate))
            Next
            Return Ergebnis
        End Function
    End Class

    Friend Class UpdateInstallationInfo
        Implements IUpdateInstallationInfo

        Private ReadOnly ServerUpdate As IUpdate

        Friend Sub New(Status As UpdateInstallationState, Eintrag As IUpdate)
            UpdateInstallationState = Status
            ServerUpdate = Eintrag
        End Sub

        Public ReadOnly Property UpdateInstallationState As UpdateInstallationState Implements IUpdateInstallationInfo.UpdateInstallationState

        Public Function GetUpdate() As IUpdate Implements IUpdateInstallationInfo.GetUpdate
            Return ServerUpdate
        End Function
    End Class

    ''' <summary>
    ''' A collection the server hands out: its entries, to be enumerated.
    ''' </summary>
    Public MustInherit Class Sammlung(Of T)
        Implements IEnumerable

        ''' <summary>
        ''' Collections built on this can only be enumerated, and only UpdateCollection adds Count;
        ''' the WSUS collections also offer indexing by position and Count.
        ''' </summary>
        Friend ReadOnly Liste As New List(Of T)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Liste.GetEnumerator()
        End Function
    End Class

    Public Class UpdateCollection
        Inherits Sammlung(Of IUpdate)

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property
    End Class

    Public Class UpdateSummaryCollection
        Inherits Sammlung(Of IUpdateSummary)
    End Class

    Public Class ComputerTargetCollection
        Inherits Sammlung(Of IComputerTarget)
    End Class

    Public Class UpdateInstallationInfoCollection
        Inherits Sammlung(Of IUpdateInstallationInfo)
    End Class

End Namespace
