''' <summary>
''' Holds one exchange record as plain settable properties over private backing fields, with no
''' validation or cross-field logic, so callers fill and read it in any order. Most values are
''' stored exactly as passed. The two count properties are exposed as strings but kept as integers,
''' converting on every read and write.
''' </summary>
Public Class BGW_Austausch
    Private _Phase As String
    ''' <summary>
    ''' Kept as Integer even though the Anzahl property is typed String; the conversion happens in
    ''' the property accessors.
    ''' </summary>
    Private _anzahl As Integer
    Private _gesamtanzahl As Integer
    Private _datei As String
    Private _produkt1 As String
    Private _produkt2 As String
    Private _exkldatei As String
    Private _beschreibung As String
    Private _sonstiges As String
    Private _instart As String
    Private _killinst As String
    ''' <summary>
    ''' Stays False until the property is set, because the class gives no initial value.
    ''' </summary>
    Private _wiederherstellungspunkt As Boolean
    ''' <summary>
    ''' Until assigned this holds the minimum Date value; VB's Date and the DateTime used by the
    ''' property are the same type.
    ''' </summary>
    Private _veröffentlicht As Date

    Public Property Phase As String
        Get
            Return _Phase
        End Get
        Set(value As String)
            _Phase = value
        End Set
    End Property

    Public Property Produkt1 As String
        Get
            Return _produkt1
        End Get
        Set(value As String)
            _produkt1 = value
        End Set
    End Property

    Public Property Produkt2 As String
        Get
            Return _produkt2
        End Get
        Set(value As String)
            _produkt2 = value
        End Set
    End Property

    ''' <summary>
    ''' The setter parses with CInt, so "12" stores 12, "2.5" rounds to 2 and a non-numeric text
    ''' throws InvalidCastException. The getter formats the stored integer back with CStr, so "007"
    ''' reads back as "7".
    ''' </summary>
    Public Property Anzahl As String
        Get
            Return CStr(_anzahl)
        End Get
        Set(value As String)
            _anzahl = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same String-to-Integer round trip as Anzahl, with the same rounding and the same
    ''' exception on non-numeric input.
    ''' </summary>
    Public Property Gesamtanzahl As String
        Get
            Return CStr(_gesamtanzahl)
        End Get
        Set(value As String)
            _gesamtanzahl = CInt(value)
        End Set
    End Property

    Public Property Datei As String
        Get
            Return _datei
        End Get
        Set(value As String)
            _datei = value
        End Set
    End Property

    Public Property ExklusiveDatei As String
        Get
            Return _exkldatei
        End Get
        Set(value As String)
            _exkldatei = value
        End Set
    End Property

    Public Property Beschreibung As String
        Get
            Return _beschreibung
        End Get
        Set(value As String)
            _beschreibung = value
        End Set
    End Property

    Public Property Sonstiges As String
        Get
            Return _sonstiges
        End Get
        Set(value As String)
            _sonstiges = value
        End Set
    End Property

    Public Property Installationsart As String
        Get
            Return _instart
        End Get
        Set(value As String)
            _instart = value
        End Set
    End Property

    Public Property KillProzess As String
        Get
            Return _killinst
        End Get
        Set(value As String)
            _killinst = value
        End Set
    End Property

    Public Property WiederherstellungspunktAnlegen As Boolean
        Get
            Return _wiederherstellungspunkt
        End Get
        Set(value As Boolean)
            _wiederherstellungspunkt = value
        End Set
    End Property

    Public Property Veröffentlichungsdatum As DateTime
        Get
            Return _veröffentlicht
        End Get
        Set(value As DateTime)
            _veröffentlicht = value
        End Set
    End Property
End Class
