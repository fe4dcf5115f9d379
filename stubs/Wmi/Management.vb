' Stand-in for the framework's System.Management (WMI client classes), which throws
' NotImplementedException under Mono. Only the members the parts call; the answers come from the
' machine facts in the folder named by WMI_DATA (see WmiDaten.vb).
Namespace System.Management

    Public Class ManagementException
        Inherits SystemException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ConnectionOptions
        Public Property Username As String
        Public Property Password As String
    End Class

    Public Class ManagementScope
        Friend ReadOnly Computer As String

        Public Sub New(path As String)
            Me.New(path, Nothing)
        End Sub

        ''' <summary>
        ''' Only the computer name is taken from the path; the namespace and the options, with their
        ''' Username and Password, are ignored here, while System.Management uses them to connect
        ''' and authenticate.
        ''' </summary>
        Public Sub New(path As String, options As ConnectionOptions)
            ' "\\<Computer>\root\cimv2" or "root\cimv2" (this computer).
            Dim Teile = path.TrimStart("\"c, "/"c).Split("\"c, "/"c)
            Computer = If(path.StartsWith("\\") OrElse path.StartsWith("//"), Teile(0), ".")
        End Sub

        Public Sub Connect()
            WmiDaten.Ordner(Computer)
        End Sub
    End Class

    Public Class ObjectQuery
        Public Property QueryString As String

        Public Sub New(query As String)
            QueryString = query
        End Sub
    End Class

    Public Class SelectQuery
        Inherits ObjectQuery

        Public Sub New(className As String)
            MyBase.New("SELECT * FROM " & className)
        End Sub
    End Class

    Public Class InvokeMethodOptions
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable

        Private ReadOnly Computer As String
        Private ReadOnly Query As ObjectQuery

        Public Sub New(queryString As String)
            Me.New(New ManagementScope("root\cimv2"), New ObjectQuery(queryString))
        End Sub

        Public Sub New(query As ObjectQuery)
            Me.New(New ManagementScope("root\cimv2"), query)
        End Sub

        Public Sub New(scope As ManagementScope, query As ObjectQuery)
            Computer = scope.Computer
            Me.Query = query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(WmiDaten.Abfrage(Computer, Query.QueryString))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly Objekte As List(Of ManagementObject)

        Friend Sub New(objekte As List(Of ManagementObject))
            Me.Objekte = objekte
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Objekte.GetEnumerator
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PropertyData
        Private ReadOnly Objekt As ManagementBaseObject
        Private ReadOnly Name As String

        Friend Sub New(objekt As ManagementBaseObject, name As String)
            Me.Objekt = objekt
            Me.Name = name
        End Sub

        Public ReadOnly Property Value As Object
            Get
                Return Objekt(Name)
            End Get
        End Property
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly Objekt As ManagementBaseObject

        Friend Sub New(objekt As ManagementBaseObject)
            Me.Objekt = objekt
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As PropertyData
            Get
                Dim Wert As Object = Objekt(propertyName) ' throws "Not found" for an unknown property, like WMI
                Return New PropertyData(Objekt, propertyName)
            End Get
        End Property
    End Class

    Public Class ManagementBaseObject
        Implements IDisposable

        Friend ReadOnly Klasse As String
        Friend ReadOnly Werte As Dictionary(Of String, Object)
        Friend ReadOnly DatenOrdner As String

        Friend Sub New(klasse As String, werte As Dictionary(Of String, Object), datenOrdner As String)
            Me.Klasse = klasse
            Me.Werte = werte
            Me.DatenOrdner = datenOrdner
        End Sub

        Default Public Property Item(propertyName As String) As Object
            Get
                Dim Wert As Object = Nothing
                If Not Werte.TryGetValue(propertyName, Wert) Then Throw New ManagementException("Not found")
                Return Wert
            End Get
            Set(value As Object)
                Werte(propertyName) = value
            End Set
        End Property

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(Me)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(klasse As String, werte As Dictionary(Of String, Object), datenOrdner As String)
            MyBase.New(klasse, werte, datenOrdner)
        End Sub

        ''' <summary>Calls a method; out parameters are written back into args.</summary>
        Public Function InvokeMethod(methodName As String, args As Object()) As Object
            ' Only the methods that WmiDaten.Methode handles can run; any other throws
            ' ManagementException, where WMI would run the class's own method.
            Return WmiDaten.Methode(DatenOrdner, Klasse, methodName, Me, args)
        End Function

        ''' <summary>
        ''' The parts call it only as Win32_Share.Create; its parameters Path, Name, Type and
        ''' Description are handed on in that order.
        ''' </summary>
        Public Function InvokeMethod(methodName As String, inParameters As ManagementBaseObject, options As InvokeMethodOptions) As ManagementBaseObject
            ' Only Path, Name, Type and Description are handed on; the options and any other
            ' in-parameters, such as MaximumAllowed or Access, are ignored, unlike WMI.
            Dim Werte = inParameters.Werte
            Dim Liste As Object() = {Wert(Werte, "Path"), Wert(Werte, "Name"), Wert(Werte, "Type"), Wert(Werte, "Description")}
            Dim Rückgabe As UInteger = WmiDaten.Methode(DatenOrdner, Klasse, methodName, Me, Liste)
            Return New ManagementBaseObject("__PARAMETERS", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"ReturnValue", Rückgabe}}, DatenOrdner)
        End Function

        Private Shared Function Wert(Werte As Dictionary(Of String, Object), Name As String) As Object
            Dim w As Object = Nothing
            Werte.TryGetValue(Name, w)
            Return w
        End Function
    End Class

    Public Class ManagementClass
        Inherits ManagementObject

        ''' <summary>A class of this computer, e.g. "Win32_Share".</summary>
        Public Sub New(path As String)
            ' Any computer or namespace in the path is dropped and this computer's folder is
            ' always used, unlike System.Management, which binds to the computer that the path
            ' names.
            MyBase.New(path.Substring(path.LastIndexOf(":"c) + 1), New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), WmiDaten.Ordner("."))
        End Sub

        Public Function GetMethodParameters(methodName As String) As ManagementBaseObject
            Return New ManagementBaseObject("__PARAMETERS", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), DatenOrdner)
        End Function
    End Class

End Namespace
