' Stand-in for the Windows Update Agent (WUApiLib, COM ProgIds Microsoft.Update.Session,
' Microsoft.Update.ServiceManager, Microsoft.Update.UpdateColl). It implements the interfaces of
' 006's WUApiLib.vb and works on the update catalogue of the run: the XML file catalog.xml in the
' folder that the environment variable WUA_DATA names (format in the README, "Stand-ins").
' Downloads go to %windir%\SoftwareDistribution\Download\<UpdateID>. Only members the parts call.

Namespace WUApiLib

    ''' <summary>
    ''' Members of IUpdate that the parts read early-bound and that WUApiLib.vb does not declare.
    ''' </summary>
    Partial Public Interface IUpdate
        ReadOnly Property KBArticleIDs() As StringCollection
        ReadOnly Property DownloadPriority() As DownloadPriority
    End Interface

    Public Enum DownloadPriority
        dpLow = 1
        dpNormal = 2
        dpHigh = 3
        dpExtraHigh = 4
    End Enum

    ''' <summary>
    ''' Reads the catalogue files. A list field holds its values separated by "|".
    ''' </summary>
    Friend NotInheritable Class Katalog

        Friend Shared Function Standarddatei() As String
            Dim Ordner As String = Environment.GetEnvironmentVariable("WUA_DATA")
            If String.IsNullOrEmpty(Ordner) Then Throw New COMException("WUA_DATA is not set: no update catalogue.")
            Return Path.Combine(Ordner, "catalog.xml")
        End Function

        Friend Shared Function Wert(Eintrag As XElement, Name As String) As String
            Dim Attribut As XAttribute = Eintrag.Attribute(Name)
            If Attribut Is Nothing Then Return ""
            Return Attribut.Value
        End Function

        Friend Shared Function Liste(Eintrag As XElement, Name As String) As List(Of String)
            Return Wert(Eintrag, Name).Split("|"c).Where(Function(s) s <> "").ToList()
        End Function

        Friend Shared Function Schalter(Text As String) As Boolean
            Return Text = "1" OrElse String.Equals(Text, "true", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Folder in which downloaded content of an update is cached.
        ''' </summary>
        Friend Shared Function Cacheordner(UpdateID As String) As String
            Dim Basis As String = Environment.GetEnvironmentVariable("windir")
            If String.IsNullOrEmpty(Basis) Then Basis = Environment.GetEnvironmentVariable("WUA_DATA")
            Return Path.Combine(Basis, "SoftwareDistribution", "Download", UpdateID)
        End Function
    End Class

    <ProgId("Microsoft.Update.Session")>
    Public Class UpdateSession
        Public Function CreateUpdateSearcher() As UpdateSearcher
            Return New UpdateSearcher
        End Function

        Public Function CreateUpdateDownloader() As UpdateDownloader
            Return New UpdateDownloader
        End Function
    End Class

    Public Class UpdateSearcher
        Public Property ServerSelection As ServerSelection = ServerSelection.ssDefault
        Public Property ServiceID As String = ""
        ''' <summary>
        ''' Online is stored, but Search never reads it; in WUA, False limits the search to what the
        ''' machine already has.
        ''' </summary>
        Public Property Online As Boolean = True

        ''' <summary>
        ''' Criteria are conditions "Name=Value" or "Name='Value'" joined by "and"; each names an
        ''' attribute of the catalogue's top-level Update elements (Type, IsInstalled, IsHidden, ...).
        ''' With ssOthers the catalogue is the scan package registered under ServiceID.
        ''' </summary>
        Public Function Search(criteria As String) As SearchResult
            Dim Datei As String
            ' Every selection but ssOthers reads catalog.xml, ssWindowsUpdate and ssManagedServer
            ' included, whereas WUA would search Windows Update or the managed server.
            If ServerSelection = ServerSelection.ssOthers Then
                Datei = UpdateServiceManager.Paketdatei(ServiceID)
            Else
                Datei = Katalog.Standarddatei()
            End If
            Dim Bedingungen As New List(Of KeyValuePair(Of String, String))
            ' The WUA criteria language also allows "or", "!=", "contains" and parentheses, but
            ' here only "=" conditions joined by "and" work; a part holding "or" has two "=" and
            ' throws.
            For Each Teil As String In Text.RegularExpressions.Regex.Split(criteria.Trim(), "\s+and\s+", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim Paar() As String = Teil.Split("="c)
                If Paar.Length <> 2 Then Throw New COMException("Invalid search criteria: " & criteria)
                Bedingungen.Add(New KeyValuePair(Of String, String)(Paar(0).Trim(), Paar(1).Trim().Trim("'"c)))
            Next
            Dim Dokument As XDocument = XDocument.Load(Datei)
            Dim Ergebnis As New SearchResult
            For Each Eintrag As XElement In Dokument.Root.Elements("Update")
                If Bedingungen.All(Function(b) Vergleichswert(Katalog.Wert(Eintrag, b.Key)) = Vergleichswert(b.Value)) Then
                    Ergebnis.Updates.Add(New Update(Eintrag, Datei))
                End If
            Next
            Return Ergebnis
        End Function

        Private Shared Function Vergleichswert(Text As String) As String
            If String.Equals(Text, "true", StringComparison.OrdinalIgnoreCase) Then Return "1"
            If String.Equals(Text, "false", StringComparison.OrdinalIgnoreCase) Then Return "0"
            Return Text.ToLowerInvariant()
        End Function
    End Class

    Public Class SearchResult
        Public ReadOnly Property Updates As New UpdateCollection
    End Class

    <ProgId("Microsoft.Update.ServiceManager")>
    Public Class UpdateServiceManager
        Private Shared ReadOnly Pakete As New Dictionary(Of String, String)

        ''' <summary>
        ''' Registers an offline scan package (a catalogue file in the format of catalog.xml).
        ''' </summary>
        Public Function AddScanPackageService(serviceName As String, scanFileLocation As String, Optional flags As Integer = 0) As UpdateService
            If Not File.Exists(scanFileLocation) Then Throw New FileNotFoundException("Scan package not found.", scanFileLocation)
            Dim Dienst As New UpdateService(Guid.NewGuid().ToString())
            SyncLock Pakete
                Pakete(Dienst.ServiceID) = scanFileLocation
            End SyncLock
            Return Dienst
        End Function

        Friend Shared Function Paketdatei(ServiceID As String) As String
            SyncLock Pakete
                If ServiceID Is Nothing OrElse Not Pakete.ContainsKey(ServiceID) Then Throw New COMException("Unknown update service: " & ServiceID)
                Return Pakete(ServiceID)
            End SyncLock
        End Function
    End Class

    Public Class UpdateService
        Public ReadOnly Property ServiceID As String

        Friend Sub New(ID As String)
            ServiceID = ID
        End Sub
    End Class

    Public Class UpdateDownloader
        Public Property Updates As UpdateCollection

        ''' <summary>
        ''' Fetches the content of each update and of its bundled updates into the cache.
        ''' </summary>
        Public Sub Download()
            ' Unlike the WUA downloader, which returns a result with a code for each update, this
            ' returns nothing, and a failed fetch throws out of the loop, leaving the later
            ' updates unfetched.
            For Each Eintrag As IUpdate In Updates
                CType(Eintrag, Update).Herunterladen()
            Next
        End Sub
    End Class

    Public Class WindowsUpdateAgentInfo
        ''' <summary>
        ''' Answers from the attribute of that name on the catalogue's root element.
        ''' </summary>
        Public Function GetInfo(varInfoIdentifier As Object) As Object
            Dim Wurzel As XElement = XDocument.Load(Katalog.Standarddatei()).Root
            Dim Attribut As XAttribute = Wurzel.Attribute(CStr(varInfoIdentifier))
            If Attribut Is Nothing Then Throw New ArgumentException("Unknown information: " & CStr(varInfoIdentifier))
            Return Attribut.Value
        End Function
    End Class

    Public Class UpdateIdentity
        Public ReadOnly Property UpdateID As String

        Friend Sub New(ID As String)
            UpdateID = ID
        End Sub
    End Class

    Public Class Update
        Implements IUpdate4

        Private ReadOnly Eintrag As XElement
        Private ReadOnly Datei As String

        Friend Sub New(Element As XElement, Katalogdatei As String)
            Eintrag = Element
            Datei = Katalogdatei
        End Sub

        Public ReadOnly Property Title As String Implements IUpdate.Title, IUpdate2.Title, IUpdate3.Title, IUpdate4.Title
            Get
                Return Katalog.Wert(Eintrag, "Title")
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return Katalog.Wert(Eintrag, "Description")
            End Get
        End Property

        Public ReadOnly Property Identity As UpdateIdentity
            Get
                Return New UpdateIdentity(Katalog.Wert(Eintrag, "UpdateID"))
            End Get
        End Property

        Public ReadOnly Property KBArticleIDs As StringCollection Implements IUpdate.KBArticleIDs
            Get
                Return New StringCollection(Katalog.Liste(Eintrag, "KBArticleIDs"))
            End Get
        End Property

        Public ReadOnly Property MoreInfoUrls As StringCollection
            Get
                Return New StringCollection(Katalog.Liste(Eintrag, "MoreInfoUrls"))
            End Get
        End Property

        ''' <summary>
        ''' The Update elements nested in this one; an update without any bundles only itself.
        ''' </summary>
        Public ReadOnly Property BundledUpdates As UpdateCollection Implements IUpdate.BundledUpdates
            Get
                Dim Sammlung As New UpdateCollection
                For Each Kind As XElement In Eintrag.Elements("Update")
                    Sammlung.Add(New Update(Kind, Datei))
                Next
                ' In WUA an update without bundles has an empty BundledUpdates; here it holds the
                ' update itself.
                If Sammlung.Count = 0 Then Sammlung.Add(Me)
                Return Sammlung
            End Get
        End Property

        Public ReadOnly Property Categories As ICategoryCollection Implements IUpdate.Categories
            Get
                Return New CategoryCollection(Katalog.Liste(Eintrag, "Categories"))
            End Get
        End Property

        Public ReadOnly Property HandlerID As String Implements IUpdate.HandlerID
            Get
                Return Katalog.Wert(Eintrag, "HandlerID")
            End Get
        End Property

        ''' <summary>
        ''' Setting it writes the flag back into the catalogue file.
        ''' </summary>
        Public Property IsHidden As Boolean Implements IUpdate.IsHidden
            Get
                Return Katalog.Schalter(Katalog.Wert(Eintrag, "IsHidden"))
            End Get
            Set(value As Boolean)
                SyncLock GetType(Katalog)
                    Dim Dokument As XDocument = XDocument.Load(Datei)
                    Dim Gespeichert As XElement = Dokument.Descendants("Update").First(Function(u) Katalog.Wert(u, "UpdateID") = Katalog.Wert(Eintrag, "UpdateID"))
                    Gespeichert.SetAttributeValue("IsHidden", If(value, "1", "0"))
                    Dokument.Save(Datei)
                End SyncLock
                Eintrag.SetAttributeValue("IsHidden", If(value, "1", "0"))
            End Set
        End Property

        Public ReadOnly Property IsInstalled As Boolean Implements IUpdate.IsInstalled
            Get
                Return Katalog.Schalter(Katalog.Wert(Eintrag, "IsInstalled"))
            End Get
        End Property

        Public ReadOnly Property IsMandatory As Boolean Implements IUpdate.IsMandatory
            Get
                Return Katalog.Schalter(Katalog.Wert(Eintrag, "IsMandatory"))
            End Get
        End Property

        Public ReadOnly Property LastDeploymentChangeTime As Date Implements IUpdate.LastDeploymentChangeTime
            Get
                Return Date.Parse(Katalog.Wert(Eintrag, "LastDeploymentChangeTime"), CultureInfo.InvariantCulture)
            End Get
        End Property

        Public ReadOnly Property MaxDownloadSize As Decimal Implements IUpdate.MaxDownloadSize
            Get
                Return Decimal.Parse(Katalog.Wert(Eintrag, "MaxDownloadSize"), CultureInfo.InvariantCulture)
            End Get
        End Property

        Public ReadOnly Property MsrcSeverity As String Implements IUpdate.MsrcSeverity
            Get
                Return Katalog.Wert(Eintrag, "MsrcSeverity")
            End Get
        End Property

        Public ReadOnly Property SupersededUpdateIDs As StringCollection Implements IUpdate.SupersededUpdateIDs
            Get
                Return New StringCollection(Katalog.Liste(Eintrag, "SupersededUpdateIDs"))
            End Get
        End Property

        Public ReadOnly Property DownloadPriority As DownloadPriority Implements IUpdate.DownloadPriority
            Get
                Return CType([Enum].Parse(GetType(DownloadPriority), Katalog.Wert(Eintrag, "DownloadPriority")), DownloadPriority)
            End Get
        End Property

        Public ReadOnly Property PerUser As Boolean Implements IUpdate4.PerUser
            Get
                Return Katalog.Schalter(Katalog.Wert(Eintrag, "PerUser"))
            End Get
        End Property

        Public ReadOnly Property DownloadContents As IUpdateDownloadContentCollection Implements IUpdate.DownloadContents
            Get
                Return New UpdateDownloadContentCollection(Katalog.Liste(Eintrag, "DownloadUrls"))
            End Get
        End Property

        ''' <summary>
        ''' Does nothing here; in WUA it marks the update's EULA as accepted.
        ''' </summary>
        Public Sub AcceptEula() Implements IUpdate.AcceptEula
        End Sub

        ''' <summary>
        ''' Copies the cached content of this update (see UpdateDownloader.Download) into path.
        ''' CAB files are copied as they are.
        ''' </summary>
        Public Sub CopyFromCache(path As String, toExtractCabFiles As Boolean) Implements IUpdate.CopyFromCache
            Dim Quelle As String = Katalog.Cacheordner(Identity.UpdateID)
            If Not Directory.Exists(Quelle) Then Throw New COMException("The update is not in the cache: " & Identity.UpdateID)
            Directory.CreateDirectory(path)
            For Each Datei As String In Directory.GetFiles(Quelle)
                File.Copy(Datei, IO.Path.Combine(path, IO.Path.GetFileName(Datei)), True)
            Next
        End Sub

        Friend Sub Herunterladen()
            Dim Ziel As String = Katalog.Cacheordner(Identity.UpdateID)
            For Each Adresse As String In Katalog.Liste(Eintrag, "DownloadUrls")
                Directory.CreateDirectory(Ziel)
                Dim Zieldatei As String = Path.Combine(Ziel, Path.GetFileName(New Uri(Adresse).LocalPath))
                If Not File.Exists(Zieldatei) Then
                    Using Client As New Net.WebClient
                        Client.DownloadFile(Adresse, Zieldatei)
                    End Using
                End If
            Next
            For Each Kind As XElement In Eintrag.Elements("Update")
                Call New Update(Kind, Datei).Herunterladen()
            Next
        End Sub
    End Class

    <ProgId("Microsoft.Update.UpdateColl")>
    Public Class UpdateCollection
        Implements IEnumerable

        Private ReadOnly Eintraege As New List(Of IUpdate)

        Default Public ReadOnly Property Item(index As Integer) As IUpdate
            Get
                Return Eintraege(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Eintraege.Count
            End Get
        End Property

        Public Function Add(value As IUpdate) As Integer
            Eintraege.Add(value)
            Return Eintraege.Count - 1
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Eintraege.GetEnumerator()
        End Function
    End Class

    Public Class StringCollection
        Implements IEnumerable

        Private ReadOnly Eintraege As List(Of String)

        Friend Sub New(Werte As List(Of String))
            Eintraege = Werte
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As String
            Get
                Return Eintraege(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Eintraege.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Eintraege.GetEnumerator()
        End Function
    End Class

    Public Class Category
        Implements ICategory

        Public ReadOnly Property Name As String Implements ICategory.Name

        Friend Sub New(Bezeichnung As String)
            Name = Bezeichnung
        End Sub
    End Class

    Public Class CategoryCollection
        Implements ICategoryCollection

        Private ReadOnly Eintraege As List(Of ICategory)

        Friend Sub New(Namen As List(Of String))
            Eintraege = Namen.Select(Function(n) CType(New Category(n), ICategory)).ToList()
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As ICategory Implements ICategoryCollection.Item
            Get
                Return Eintraege(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements ICategoryCollection.Count
            Get
                Return Eintraege.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Eintraege.GetEnumerator()
        End Function
    End Class

    Public Class UpdateDownloadContent
        Implements IUpdateDownloadContent

        Public ReadOnly Property DownloadUrl As String Implements IUpdateDownloadContent.DownloadUrl

        Friend Sub New(Adresse As String)
            DownloadUrl = Adresse
        End Sub
    End Class

    Public Class UpdateDownloadContentCollection
        Implements IUpdateDownloadContentCollection

        Private ReadOnly Eintraege As List(Of IUpdateDownloadContent)

        Friend Sub New(Adressen As List(Of String))
            Eintraege = Adressen.Select(Function(a) CType(New UpdateDownloadContent(a), IUpdateDownloadContent)).ToList()
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As IUpdateDownloadContent Implements IUpdateDownloadContentCollection.Item
            Get
                Return Eintraege(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements IUpdateDownloadContentCollection.Count
            Get
                Return Eintraege.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Eintraege.GetEnumerator()
        End Function
    End Class

End Namespace
