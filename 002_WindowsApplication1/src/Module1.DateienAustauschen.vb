''' <summary>
''' Holds the values that describe one file exchange as a plain data holder with no logic of its
''' own: two counts, a file name, old and new version strings, a no-overwrite flag, an install
''' folder and free text. Callers set and read the properties directly. The two counts are exposed
''' as strings but stored as integers.
''' </summary>
Public Class BGW_Austausch
 Private _anzahl As Integer
    ''' <summary>
    ''' The setter turns the string into the Integer field: setting "12" stores 12 and reading
    ''' returns "12". Text that is not a number throws when it is set. Before any set, the getter
    ''' returns "0".
    ''' </summary>
    Property Anzahl() As String
        Set(value As String)
            _anzahl = value
        End Set
        Get
            Return _anzahl
        End Get
    End Property

    Private _gesamtanzahl As Integer
    ''' <summary>
    ''' Uses the same string-to-Integer conversion as Anzahl, so non-numeric text throws when it is
    ''' set. The getter returns "0" until a value is assigned.
    ''' </summary>
    Property Gesamtanzahl() As String
        Set(value As String)
            _gesamtanzahl = value
        End Set
        Get
            Return _gesamtanzahl
        End Get
    End Property

    Private _datei As String
    Property Datei() As String
        Set(value As String)
            _datei = value
        End Set
        Get
            Return _datei
        End Get
    End Property

    Private _versionAlt As String
    Property VersionAlt() As String
        Set(value As String)
            _versionAlt = value
        End Set
        Get
            Return _versionAlt
        End Get
    End Property

    Private _versionNeu As String
    Property VersionNeu() As String
        Set(value As String)
            _versionNeu = value
        End Set
        Get
            Return _versionNeu
        End Get
    End Property

    Private _überschreiben As Boolean
    ''' <summary>
    ''' Reads and writes the field unchanged, so the value is False until it is set.
    ''' </summary>
    Property NichtÜberschreiben() As Boolean
        Set(value As Boolean)
            _überschreiben = value
        End Set
        Get
            Return _überschreiben
        End Get
    End Property

    Private _installationsordner As String
    Property Installationsordner() As String
        Set(value As String)
            _installationsordner = value
        End Set
        Get
            Return _installationsordner
        End Get
    End Property

    Private _sonstiges As String
    Property Sonstiges() As String
        Set(value As String)
            _sonstiges = value
        End Set
        Get
            Return _sonstiges
        End Get
    End Property

End Class   
