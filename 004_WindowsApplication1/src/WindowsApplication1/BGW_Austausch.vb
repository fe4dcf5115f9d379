Namespace WindowsApplication1
''' <summary>
''' Plain container in which every property reads or writes exactly one private field, with no
''' checks, events, copies or locking. Unset strings return Nothing rather than an empty string,
''' numbers start at 0 and Booleans at False. An instance written on one thread while read on
''' another can show a mix of old and new values. Values stay consistent only if the writer stops
''' changing an instance once another thread reads it.
''' </summary>
Public Class BGW_Austausch
    ''' <summary>
    ''' Each field below is written only by its own property setter and read only by its own getter.
    ''' Where a field name differs from its property name, the comments below give the pairing, so a
    ''' search for the property name still leads to the storage.
    ''' </summary>
    Private _text As String
    ''' <summary>
    ''' _anzahl and _gesamtanzahl back Anzahl and GesamtAnzahl. Both are 32-bit signed Integers, so
    ''' each holds -2,147,483,648 to 2,147,483,647, and negative counts are stored as given.
    ''' </summary>
    Private _anzahl As Integer
    Private _gesamtanzahl As Integer
    Private _datei As String
    Private _anteil As Decimal
    Private _pfad As String
    Private _quellewsus As String
    Private _zieldatei As String
    ''' <summary>
    ''' _größe is Decimal, so Größe can carry a fractional part. _freierspeicher and
    ''' _größedatenpartition are Long and hold only whole numbers.
    ''' </summary>
    Private _größe As Decimal
    ''' <summary>
    ''' _erstellt backs Erstelldatum, so a search for the property name will not reach this field.
    ''' </summary>
    Private _erstellt As String
    Private _sonstiges As String
    Private _beschreibung As String
    Private _links As String
    Private _titel As String
    Private _imageindex As Byte
    Private _pfadwaik As String
    Private _image As String
    Private _updates As String
    Private _waikversion As String
    ''' <summary>
    ''' _weiteredateien backs WAIKWeitereDateien. The WAIK prefix appears only in the property name,
    ''' not in the field name.
    ''' </summary>
    Private _weiteredateien As String
    Private _url As String
    Private _ort As String
    Private _link As String
    Private _status As Byte
    Private _wsusserver As String
    Private _statusserver As String
    Private _computergruppe As String
    Private _computerwsus As String
    Private _freierspeicher As Long
    Private _art As String
    Private _id As String
    ''' <summary>
    ''' _anztreiber backs AnzahlTreiber and _anzahltreiberimage backs AnzahlTreiberImage. The two
    ''' counts are kept apart, and neither is derived from or checked against the other.
    ''' </summary>
    Private _anztreiber As Integer
    Private _waik As String
    Private _updateserver As String
    Private _computer As String
    ''' <summary>
    ''' _cfc backs CFC_verwenden and _offline backs OfflineScan. Both property names differ from
    ''' their field names.
    ''' </summary>
    Private _cfc As Boolean
    Private _offline As Boolean
    Private _os As String
    Private _osversion As String
    Private _downloadeintrag As String
    Private _einlesen As String
    ''' <summary>
    ''' _optimierung backs PerformanceoptimierungVerwenden and _integration backs
    ''' KategorieIntegration.
    ''' </summary>
    Private _optimierung As Boolean
    Private _integration As String
    Private _officearchitektur As String
    Private _officeversion As String
    Private _nurupdates As Boolean
    ''' <summary>
    ''' _laufwerk backs LaufwerkStick only. LaufwerkFürFreigabe, LaufwerkDatenpartition and
    ''' LaufwerkGWCBoot each have their own field, so setting one drive string never fills the
    ''' others.
    ''' </summary>
    Private _laufwerk As String
    Private _anteilprimär As Byte
    Private _kulturvorher As String
    Private _kulturnachher As String
    ''' <summary>
    ''' _benutzerfreigabe and _passwortfreigabe back BenutzerFürFreigabe and PasswortFürFreigabe.
    ''' _benutzerverbindung and _passwortverbindung further down back the Verbindung pair. The two
    ''' pairs never share values, so each pair must be assigned on its own.
    ''' </summary>
    Private _benutzerfreigabe As String
    Private _passwortfreigabe As String
    Private _laufwerkfreigabe As String
    Private _pfadverzeichnislöschen As String
    Private _topdirectoryonly As Boolean
    ''' <summary>
    ''' _statushinweisfreigabe backs StatusHinweisZugriffsberechtigung, not Freigabe, which uses
    ''' _freigabe.
    ''' </summary>
    Private _statushinweisfreigabe As Boolean
    Private _freigabe As String
    Private _anzahltreiberimage As Integer
    Private _dateisystemstick As String
    Private _productkey As String
    ''' <summary>
    ''' _deutschessystem backs IsDeutschesOS and _übernahmeupdates backs ÜbernahmeDeutscheUpdates.
    ''' Neither setter sets or checks the other flag.
    ''' </summary>
    Private _deutschessystem As Boolean
    Private _übernahmeupdates As Boolean
    Private _datenquelleudpates As String
    Private _zweck As String
    ''' <summary>
    ''' _bitversion is a String behind BitVersion, while _bitversionsystem further down is a Byte
    ''' behind BitversionSystem. No conversion links the two, so they can disagree.
    ''' </summary>
    Private _bitversion As String
    Private _verzeichnisfürsuchbegriff As String
    Private _aufgabelokalausführen As Boolean
    Private _noautoupdate As Byte
    Private _auoptions As Byte
    Private _scheduledinstallday As Byte
    Private _scheduledinstalltime As Integer
    Private _rebootrelaunchtimeout As Byte
    Private _rebootrelaunchtimeoutenabled As Byte
    Private _deferupgrade As Byte
    Private _bitversionsystem As Byte
    Private _version As String
    Private _wuaauslieferungszustand As Boolean
    Private _wuasonderfall As Byte
    Private _updateaufwin10 As Boolean
    Private _wuawindowsversion As Byte
    ''' <summary>
    ''' _imageaufgabe backs AufgabeImagepflege, whose name shares no part with the field name.
    ''' </summary>
    Private _imageaufgabe As String
    ''' <summary>
    ''' _dateiextern through _löschenverhindernextern back the seven ExternesUpdate properties in
    ''' the same order they appear below: Datei, Beschreibung, Parameter, Betriebssystem,
    ''' Installationsphase, Sprache and LöschenVerhindern.
    ''' </summary>
    Private _dateiextern As String
    Private _beschreibungextern As String
    Private _parameterextern As String
    Private _produktextern As String
    Private _installationsphaseextern As String
    Private _spracheextern As String
    Private _löschenverhindernextern As Boolean
    Private _sequenzdatei As String
    Private _officepfadsetupEXE As String
    Private _officepfadfestplatte As String
    ''' <summary>
    ''' _officeprodukt is an Integer, while _officeversion and _officearchitektur are Strings.
    ''' Nothing here keeps the three consistent with each other.
    ''' </summary>
    Private _officeprodukt As Integer
    Private _untertitelvorher As String
    Private _informationenossp As String
    Private _informationenosarchitektur As String
    Private _informationenosprozessor As String
    Private _passwortremotewmi As String
    Private _remotecomputerwmi As String
    ''' <summary>
    ''' _usbstickpartionieren backs USBStickPartitionieren, and its spelling differs from the
    ''' property name. It and _usbsticknurkopieren are independent, so both can be True at once.
    ''' </summary>
    Private _usbstickpartionieren As Boolean
    Private _usbsticknurkopieren As Boolean
    Private _alternativerdownloadserver As String
    ''' <summary>
    ''' These three fields back WSUS_Produktfamilie_Produkt, WSUS_Produktfamilie_Produkt_Parameter
    ''' and WSUS_Produkt_Erfassung. The last property name drops the Produktfamilie part that its
    ''' Boolean field still carries.
    ''' </summary>
    Private _wsusproduktfamilieprodukt As String
    Private _wsusproduktfamilieproduktparameter As String
    Private _wsusproduktfamilieprodukterfassung As Boolean
    Private _benutzerverbindung As String
    Private _passwortverbindung As String
    Private _laufwerkdatenpartition As String
    Private _laufwerkgwcboot As String
    ''' <summary>
    ''' _größedatenpartition is a 64-bit signed Long like _freierspeicher. It holds whole numbers up
    ''' to 9,223,372,036,854,775,807 and also accepts negative values.
    ''' </summary>
    Private _größedatenpartition As Long
    ''' <summary>
    ''' Phase reads and writes _text. The field name does not follow the property name, so a search
    ''' for the property's name will not find its storage.
    ''' </summary>
    Public Property Phase As String
        Get
            ' Returns whatever was last assigned, including Nothing. In VB, a comparison such as
            ' Phase = "" is True for Nothing as well as for an empty string, while calling
            ' Phase.Length throws NullReferenceException when nothing was set. The same holds for
            ' every String property here.
            Return Me._text
        End Get
        Set(value As String)
            Me._text = value
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores what it receives, so a caller's sum that passes 2,147,483,647 fails
    ''' in the caller. With VB's default integer overflow checks it throws OverflowException there,
    ''' before this setter runs.
    ''' </summary>
    Public Property GesamtAnzahl As Integer
        Get
            Return Me._gesamtanzahl
        End Get
        Set(value As Integer)
            Me._gesamtanzahl = value
        End Set
    End Property

    ''' <summary>
    ''' No rule ties Anzahl to GesamtAnzahl. Anzahl may exceed the total, and a GesamtAnzahl of 0 is
    ''' stored as is. Any ratio computed from the two must handle a zero total, and Anteil is not
    ''' derived from them here.
    ''' </summary>
    Public Property Anzahl As Integer
        Get
            ' Example: Anzahl 7 with GesamtAnzahl 0 is stored exactly as given. A caller computing
            ' Anzahl / GesamtAnzahl with VB's / operator gets a Double of positive infinity, not
            ' an exception, and 0 / 0 gives NaN. Passing either result to Anteil then throws
            ' OverflowException.
            Return Me._anzahl
        End Get
        Set(value As Integer)
            Me._anzahl = value
        End Set
    End Property

    ''' <summary>
    ''' Anteil is Double but its field is Decimal. The setter converts Double to Decimal, which
    ''' keeps at most 15 significant digits, so 1/3 is stored as 0.333333333333333. The conversion
    ''' throws OverflowException for NaN, for either infinity and for magnitudes beyond the Decimal
    ''' range. The getter converts back to Double. This implicit narrowing only compiles with Option
    ''' Strict Off.
    ''' </summary>
    Public Property Anteil As Double
        Get
            ' The Decimal-to-Double read does not restore the Double that was written. Writing 1/3
            ' stores 0.333333333333333, and reading it back gives a Double that differs from 1/3
            ' by about 3.3e-16. An equality test against the original value therefore fails.
            Return Me._anteil
        End Get
        Set(value As Double)
            ' Example of the rounding on write: 0.5 and 100 are stored exactly, while
            ' 12.3456789012345678 is kept to 15 significant digits and stored as 12.3456789012346.
            Me._anteil = value
        End Set
    End Property

    Public Property Datei As String
        Get
            Return Me._datei
        End Get
        Set(value As String)
            Me._datei = value
        End Set
    End Property

    ''' <summary>
    ''' Pfad, Datei and Zieldatei are three independent strings. Nothing here joins a path with a
    ''' file name, adds or strips a separator, or checks that anything exists.
    ''' </summary>
    Public Property Pfad As String
        Get
            Return Me._pfad
        End Get
        Set(value As String)
            Me._pfad = value
        End Set
    End Property

    ''' <summary>
    ''' QuelleWSUS, WSUS_Server, Updateserver and WSUS_AlternativerDownloadserver are four separate
    ''' strings. Assigning one leaves the other three as they were.
    ''' </summary>
    Public Property QuelleWSUS As String
        Get
            Return Me._quellewsus
        End Get
        Set(value As String)
            Me._quellewsus = value
        End Set
    End Property

    Public Property Zieldatei As String
        Get
            Return Me._zieldatei
        End Get
        Set(value As String)
            Me._zieldatei = value
        End Set
    End Property

    ''' <summary>
    ''' Größe is Decimal, while FreierSpeicher and GrößeDatenpartition are Long. No unit or type
    ''' conversion between them happens here.
    ''' </summary>
    Public Property Größe As Decimal
        Get
            Return Me._größe
        End Get
        Set(value As Decimal)
            ' Any Decimal is stored, including negative and fractional values. When a caller
            ' assigns a Long such as FreierSpeicher, the widening to Decimal is exact.
            Me._größe = value
        End Set
    End Property

    ''' <summary>
    ''' Erstelldatum is kept as a String, not a date. No format is applied or checked, and no
    ''' parsing happens here.
    ''' </summary>
    Public Property Erstelldatum As String
        Get
            ' Comparisons on this value are plain string comparisons, so any ordering of instances
            ' by it depends only on the text as written.
            Return Me._erstellt
        End Get
        Set(value As String)
            Me._erstellt = value
        End Set
    End Property

    Public Property Sonstiges As String
        Get
            Return Me._sonstiges
        End Get
        Set(value As String)
            Me._sonstiges = value
        End Set
    End Property

    ''' <summary>
    ''' Beschreibung is separate from ExternesUpdateBeschreibung, which stores its value in
    ''' _beschreibungextern.
    ''' </summary>
    Public Property Beschreibung As String
        Get
            Return Me._beschreibung
        End Get
        Set(value As String)
            Me._beschreibung = value
        End Set
    End Property

    ''' <summary>
    ''' Links and Link use two separate fields, _links and _link. Their names differ only by a
    ''' trailing s, so a caller that picks the wrong one silently reads or writes the other value.
    ''' </summary>
    Public Property Links As String
        Get
            Return Me._links
        End Get
        Set(value As String)
            Me._links = value
        End Set
    End Property

    Public Property Titel As String
        Get
            Return Me._titel
        End Get
        Set(value As String)
            Me._titel = value
        End Set
    End Property

    ''' <summary>
    ''' Imageindex, like every Byte property in this class, holds only 0 to 255. Assigning a wider
    ''' number outside that range throws OverflowException in the caller's conversion, before the
    ''' setter runs. Nothing here narrows the range further.
    ''' </summary>
    Public Property Imageindex As Byte
        Get
            Return Me._imageindex
        End Get
        Set(value As Byte)
            Me._imageindex = value
        End Set
    End Property

    ''' <summary>
    ''' PfadWaik, WAIKVersion and WAIKWeitereDateien are independent strings. None is derived from
    ''' or checked against another.
    ''' </summary>
    Public Property PfadWaik As String
        Get
            Return Me._pfadwaik
        End Get
        Set(value As String)
            Me._pfadwaik = value
        End Set
    End Property

    ''' <summary>
    ''' Image is a String independent of the Byte Imageindex. Assigning Image neither resets nor
    ''' checks Imageindex.
    ''' </summary>
    Public Property Image As String
        Get
            Return Me._image
        End Get
        Set(value As String)
            Me._image = value
        End Set
    End Property

    Public Property Updates As String
        Get
            Return Me._updates
        End Get
        Set(value As String)
            Me._updates = value
        End Set
    End Property

    ''' <summary>
    ''' Because this is a String, comparisons on it are textual. Under ordinal comparison "10.0"
    ''' sorts before "6.1", since the character "1" comes before "6".
    ''' </summary>
    Public Property WAIKVersion As String
        Get
            Return Me._waikversion
        End Get
        Set(value As String)
            Me._waikversion = value
        End Set
    End Property

    Public Property WAIKWeitereDateien As String
        Get
            Return Me._weiteredateien
        End Get
        Set(value As String)
            Me._weiteredateien = value
        End Set
    End Property

    Public Property URL As String
        Get
            Return Me._url
        End Get
        Set(value As String)
            Me._url = value
        End Set
    End Property

    Public Property Ort As String
        Get
            Return Me._ort
        End Get
        Set(value As String)
            Me._ort = value
        End Set
    End Property

    Public Property Link As String
        Get
            Return Me._link
        End Get
        Set(value As String)
            Me._link = value
        End Set
    End Property

    ''' <summary>
    ''' Status is a Byte and is unrelated to WSUS_Statusserver and
    ''' StatusHinweisZugriffsberechtigung, each of which has its own field.
    ''' </summary>
    Public Property Status As Byte
        Get
            Return Me._status
        End Get
        Set(value As Byte)
            Me._status = value
        End Set
    End Property

    Public Property WSUS_Server As String
        Get
            Return Me._wsusserver
        End Get
        Set(value As String)
            Me._wsusserver = value
        End Set
    End Property

    Public Property WSUS_Statusserver As String
        Get
            Return Me._statusserver
        End Get
        Set(value As String)
            Me._statusserver = value
        End Set
    End Property

    Public Property WSUS_Computergruppe As String
        Get
            Return Me._computergruppe
        End Get
        Set(value As String)
            Me._computergruppe = value
        End Set
    End Property

    Public Property WSUS_Computer As String
        Get
            Return Me._computerwsus
        End Get
        Set(value As String)
            Me._computerwsus = value
        End Set
    End Property

    ''' <summary>
    ''' Negative values are stored unchanged. No unit conversion happens on read or write, so
    ''' callers must agree on the unit themselves.
    ''' </summary>
    Public Property FreierSpeicher As Long
        Get
            Return Me._freierspeicher
        End Get
        Set(value As Long)
            Me._freierspeicher = value
        End Set
    End Property

    Public Property Art As String
        Get
            Return Me._art
        End Get
        Set(value As String)
            Me._art = value
        End Set
    End Property

    ''' <summary>
    ''' ID is a String, so a numeric-looking value keeps any leading zeros as given, and two IDs are
    ''' equal only if their text matches.
    ''' </summary>
    Public Property ID As String
        Get
            Return Me._id
        End Get
        Set(value As String)
            Me._id = value
        End Set
    End Property

    Public Property AnzahlTreiber As Integer
        Get
            Return Me._anztreiber
        End Get
        Set(value As Integer)
            Me._anztreiber = value
        End Set
    End Property

    ''' <summary>
    ''' Computer, WSUS_Computer and RemoteComputer are three independent fields, and assigning one
    ''' never updates the others.
    ''' </summary>
    Public Property Computer As String
        Get
            Return Me._computer
        End Get
        Set(value As String)
            Me._computer = value
        End Set
    End Property

    Public Property Updateserver As String
        Get
            Return Me._updateserver
        End Get
        Set(value As String)
            Me._updateserver = value
        End Set
    End Property

    Public Property CFC_verwenden As Boolean
        Get
            Return Me._cfc
        End Get
        Set(value As Boolean)
            Me._cfc = value
        End Set
    End Property

    Public Property OfflineScan As Boolean
        Get
            Return Me._offline
        End Get
        Set(value As Boolean)
            Me._offline = value
        End Set
    End Property

    ''' <summary>
    ''' OS, OSVersion, OSArchitektur and SP are separate strings, and none is derived from the
    ''' others. A caller that changes OS must set the rest itself.
    ''' </summary>
    Public Property OS As String
        Get
            Return Me._os
        End Get
        Set(value As String)
            Me._os = value
        End Set
    End Property

    Public Property OSVersion As String
        Get
            Return Me._osversion
        End Get
        Set(value As String)
            Me._osversion = value
        End Set
    End Property

    Public Property Downloadeintrag As String
        Get
            Return Me._downloadeintrag
        End Get
        Set(value As String)
            Me._downloadeintrag = value
        End Set
    End Property

    Public Property Einlesen As String
        Get
            Return Me._einlesen
        End Get
        Set(value As String)
            Me._einlesen = value
        End Set
    End Property

    Public Property PerformanceoptimierungVerwenden As Boolean
        Get
            Return Me._optimierung
        End Get
        Set(value As Boolean)
            Me._optimierung = value
        End Set
    End Property

    Public Property KategorieIntegration As String
        Get
            Return Me._integration
        End Get
        Set(value As String)
            Me._integration = value
        End Set
    End Property

    Public Property OfficeVersion As String
        Get
            Return Me._officeversion
        End Get
        Set(value As String)
            Me._officeversion = value
        End Set
    End Property

    Public Property OfficeArchitektur As String
        Get
            Return Me._officearchitektur
        End Get
        Set(value As String)
            Me._officearchitektur = value
        End Set
    End Property

    Public Property NurUpdatesKopieren As Boolean
        Get
            Return Me._nurupdates
        End Get
        Set(value As Boolean)
            Me._nurupdates = value
        End Set
    End Property

    Public Property LaufwerkStick As String
        Get
            Return Me._laufwerk
        End Get
        Set(value As String)
            Me._laufwerk = value
        End Set
    End Property

    ''' <summary>
    ''' AnteilPrimärPartition is a Byte, so values up to 255 are accepted. Nothing here limits it
    ''' further.
    ''' </summary>
    Public Property AnteilPrimärPartition As Byte
        Get
            Return Me._anteilprimär
        End Get
        Set(value As Byte)
            Me._anteilprimär = value
        End Set
    End Property

    ''' <summary>
    ''' KulturVorher and KulturNachher are two independent Strings. Assigning one never copies into
    ''' the other, so a caller that needs both must set each one.
    ''' </summary>
    Public Property KulturVorher As String
        Get
            Return Me._kulturvorher
        End Get
        Set(value As String)
            Me._kulturvorher = value
        End Set
    End Property

    Public Property KulturNachher As String
        Get
            Return Me._kulturnachher
        End Get
        Set(value As String)
            Me._kulturnachher = value
        End Set
    End Property

    Public Property BenutzerFürFreigabe As String
        Get
            Return Me._benutzerfreigabe
        End Get
        Set(value As String)
            Me._benutzerfreigabe = value
        End Set
    End Property

    Public Property BenutzerFürVerbindung As String
        Get
            Return Me._benutzerverbindung
        End Get
        Set(value As String)
            Me._benutzerverbindung = value
        End Set
    End Property

    Public Property PasswortFürVerbindung As String
        Get
            Return Me._passwortverbindung
        End Get
        Set(value As String)
            Me._passwortverbindung = value
        End Set
    End Property

    Public Property PasswortFürFreigabe As String
        Get
            Return Me._passwortfreigabe
        End Get
        Set(value As String)
            Me._passwortfreigabe = value
        End Set
    End Property

    Public Property LaufwerkFürFreigabe As String
        Get
            Return Me._laufwerkfreigabe
        End Get
        Set(value As String)
            Me._laufwerkfreigabe = value
        End Set
    End Property

    Public Property PfadVerzeichnisZuLöschen As String
        Get
            Return Me._pfadverzeichnislöschen
        End Get
        Set(value As String)
            Me._pfadverzeichnislöschen = value
        End Set
    End Property

    ''' <summary>
    ''' This class only carries the flag. It does not apply TopDirectoryOnly to
    ''' PfadVerzeichnisZuLöschen or to any directory operation.
    ''' </summary>
    Public Property TopDirectoryOnly As Boolean
        Get
            Return Me._topdirectoryonly
        End Get
        Set(value As Boolean)
            Me._topdirectoryonly = value
        End Set
    End Property

    Public Property StatusHinweisZugriffsberechtigung As Boolean
        Get
            Return Me._statushinweisfreigabe
        End Get
        Set(value As Boolean)
            Me._statushinweisfreigabe = value
        End Set
    End Property

    Public Property Freigabe As String
        Get
            Return Me._freigabe
        End Get
        Set(value As String)
            Me._freigabe = value
        End Set
    End Property

    Public Property AnzahlTreiberImage As Integer
        Get
            Return Me._anzahltreiberimage
        End Get
        Set(value As Integer)
            Me._anzahltreiberimage = value
        End Set
    End Property

    Public Property DateisystemStick As String
        Get
            Return Me._dateisystemstick
        End Get
        Set(value As String)
            Me._dateisystemstick = value
        End Set
    End Property

    ''' <summary>
    ''' Produktschlüssel is backed by _productkey and is stored as given, without any format check.
    ''' </summary>
    Public Property Produktschlüssel As String
        Get
            Return Me._productkey
        End Get
        Set(value As String)
            Me._productkey = value
        End Set
    End Property

    Public Property IsDeutschesOS As Boolean
        Get
            Return Me._deutschessystem
        End Get
        Set(value As Boolean)
            Me._deutschessystem = value
        End Set
    End Property

    Public Property ÜbernahmeDeutscheUpdates As Boolean
        Get
            Return Me._übernahmeupdates
        End Get
        Set(value As Boolean)
            Me._übernahmeupdates = value
        End Set
    End Property

    ''' <summary>
    ''' DatenquelleUpdates is backed by _datenquelleudpates, whose spelling differs from the
    ''' property name.
    ''' </summary>
    Public Property DatenquelleUpdates As String
        Get
            Return Me._datenquelleudpates
        End Get
        Set(value As String)
            Me._datenquelleudpates = value
        End Set
    End Property

    Public Property Zweck As String
        Get
            Return Me._zweck
        End Get
        Set(value As String)
            Me._zweck = value
        End Set
    End Property

    Public Property BitVersion As String
        Get
            Return Me._bitversion
        End Get
        Set(value As String)
            Me._bitversion = value
        End Set
    End Property

    Public Property VerzeichnisFürSuchbegriff As String
        Get
            Return Me._verzeichnisfürsuchbegriff
        End Get
        Set(value As String)
            Me._verzeichnisfürsuchbegriff = value
        End Set
    End Property

    Public Property AufgabeLokalAusführen As Boolean
        Get
            Return Me._aufgabelokalausführen
        End Get
        Set(value As Boolean)
            Me._aufgabelokalausführen = value
        End Set
    End Property

    ''' <summary>
    ''' NoAutoUpdate is Boolean but its field is Byte, so every access converts. Under VB rules,
    ''' setting True stores 255 and setting False stores 0. The getter returns True for any non-zero
    ''' byte. Anything that reads the field directly sees 255, not 1. These implicit Boolean/Byte
    ''' conversions only compile with Option Strict Off.
    ''' </summary>
    Public Property NoAutoUpdate As Boolean
        Get
            Return Me._noautoupdate
        End Get
        Set(value As Boolean)
            Me._noautoupdate = value
        End Set
    End Property

    ''' <summary>
    ''' AuOptions, ScheduledInstallDay and ScheduledInstallTime are set one by one. Nothing here
    ''' checks them against NoAutoUpdate, so schedule values can be stored while NoAutoUpdate is
    ''' True.
    ''' </summary>
    Public Property AuOptions As Byte
        Get
            Return Me._auoptions
        End Get
        Set(value As Byte)
            Me._auoptions = value
        End Set
    End Property

    Public Property ScheduledInstallDay As Byte
        Get
            Return Me._scheduledinstallday
        End Get
        Set(value As Byte)
            Me._scheduledinstallday = value
        End Set
    End Property

    ''' <summary>
    ''' ScheduledInstallTime is Integer, while the neighbouring schedule and reboot settings are
    ''' Byte. It alone accepts values above 255 and negative values, and no range is enforced here.
    ''' </summary>
    Public Property ScheduledInstallTime As Integer
        Get
            Return Me._scheduledinstalltime
        End Get
        Set(value As Integer)
            Me._scheduledinstalltime = value
        End Set
    End Property

    Public Property RebootRelaunchTimeout As Byte
        Get
            Return Me._rebootrelaunchtimeout
        End Get
        Set(value As Byte)
            Me._rebootrelaunchtimeout = value
        End Set
    End Property

    ''' <summary>
    ''' RebootRelaunchTimeoutEnabled is a Byte, unlike the Boolean NoAutoUpdate. With Option Strict
    ''' Off, a caller assigning True stores 255 and False stores 0, and any value from 0 to 255
    ''' reads back unchanged.
    ''' </summary>
    Public Property RebootRelaunchTimeoutEnabled As Byte
        Get
            Return Me._rebootrelaunchtimeoutenabled
        End Get
        Set(value As Byte)
            Me._rebootrelaunchtimeoutenabled = value
        End Set
    End Property

    Public Property DeferUpgrade As Byte
        Get
            Return Me._deferupgrade
        End Get
        Set(value As Byte)
            Me._deferupgrade = value
        End Set
    End Property

    Public Property BitversionSystem As Byte
        Get
            Return Me._bitversionsystem
        End Get
        Set(value As Byte)
            Me._bitversionsystem = value
        End Set
    End Property

    ''' <summary>
    ''' WindowsVersion is backed by _version and is a String. It is separate from OSVersion, which
    ''' is backed by _osversion, and from the Byte WindowsVersionFürWUA. Setting one leaves the
    ''' others unchanged.
    ''' </summary>
    Public Property WindowsVersion As String
        Get
            Return Me._version
        End Get
        Set(value As String)
            Me._version = value
        End Set
    End Property

    ''' <summary>
    ''' WUADefaultEinstellung is backed by _wuaauslieferungszustand.
    ''' </summary>
    Public Property WUADefaultEinstellung As Boolean
        Get
            Return Me._wuaauslieferungszustand
        End Get
        Set(value As Boolean)
            Me._wuaauslieferungszustand = value
        End Set
    End Property

    Public Property WUASonderfall As Byte
        Get
            Return Me._wuasonderfall
        End Get
        Set(value As Byte)
            Me._wuasonderfall = value
        End Set
    End Property


    ''' <summary>
    ''' UpdateAufWindows10Verhindern is backed by _updateaufwin10.
    ''' </summary>
    Public Property UpdateAufWindows10Verhindern As Boolean
        Get
            Return Me._updateaufwin10
        End Get
        Set(value As Boolean)
            Me._updateaufwin10 = value
        End Set
    End Property

    Public Property WindowsVersionFürWUA As Byte
        Get
            Return Me._wuawindowsversion
        End Get
        Set(value As Byte)
            Me._wuawindowsversion = value
        End Set
    End Property

    Public Property AufgabeImagepflege As String
        Get
            Return Me._imageaufgabe
        End Get
        Set(value As String)
            Me._imageaufgabe = value
        End Set
    End Property

    Public Property ExternesUpdateDatei As String
        Get
            Return Me._dateiextern
        End Get
        Set(value As String)
            Me._dateiextern = value
        End Set
    End Property

    Public Property ExternesUpdateBeschreibung As String
        Get
            Return Me._beschreibungextern
        End Get
        Set(value As String)
            Me._beschreibungextern = value
        End Set
    End Property

    Public Property ExternesUpdateParameter As String
        Get
            Return Me._parameterextern
        End Get
        Set(value As String)
            Me._parameterextern = value
        End Set
    End Property

    ''' <summary>
    ''' ExternesUpdateBetriebssystem is backed by _produktextern.
    ''' </summary>
    Public Property ExternesUpdateBetriebssystem As String
        Get
            Return Me._produktextern
        End Get
        Set(value As String)
            Me._produktextern = value
        End Set
    End Property

    Public Property ExternesUpdateInstallationsphase As String
        Get
            Return Me._installationsphaseextern
        End Get
        Set(value As String)
            Me._installationsphaseextern = value
        End Set
    End Property

    Public Property ExternesUpdateSprache As String
        Get
            Return Me._spracheextern
        End Get
        Set(value As String)
            Me._spracheextern = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only Boolean among the ExternesUpdate properties. Nothing here stops
    ''' ExternesUpdateDatei or the other ExternesUpdate values from changing while it is True.
    ''' </summary>
    Public Property ExternesUpdateLöschenVerhindern As Boolean
        Get
            Return Me._löschenverhindernextern
        End Get
        Set(value As Boolean)
            Me._löschenverhindernextern = value
        End Set
    End Property

    Public Property SequenzDatei As String
        Get
            Return Me._sequenzdatei
        End Get
        Set(value As String)
            Me._sequenzdatei = value
        End Set
    End Property

    ''' <summary>
    ''' The field _officepfadsetupEXE mixes case, but VB identifiers are case-insensitive, so
    ''' _officepfadsetupexe names the same field.
    ''' </summary>
    Public Property OfficePfadSetupEXE As String
        Get
            Return Me._officepfadsetupEXE
        End Get
        Set(value As String)
            Me._officepfadsetupEXE = value
        End Set
    End Property

    ''' <summary>
    ''' OfficePfadUpdates is backed by _officepfadfestplatte.
    ''' </summary>
    Public Property OfficePfadUpdates As String
        Get
            Return Me._officepfadfestplatte
        End Get
        Set(value As String)
            Me._officepfadfestplatte = value
        End Set
    End Property

    ''' <summary>
    ''' A single Integer carries both product and bitness. This class neither splits nor validates
    ''' the value.
    ''' </summary>
    Public Property OfficeProduktUndBitversion As Integer
        Get
            Return Me._officeprodukt
        End Get
        Set(value As Integer)
            Me._officeprodukt = value
        End Set
    End Property
    ''' <summary>
    ''' SP, OSArchitektur and Prozessor are backed by the _informationenos fields. All three are
    ''' Strings stored exactly as given.
    ''' </summary>
    Public Property SP As String
        Get
            Return Me._informationenossp
        End Get
        Set(value As String)
            Me._informationenossp = value
        End Set
    End Property
    Public Property OSArchitektur As String
        Get
            Return Me._informationenosarchitektur
        End Get
        Set(value As String)
            Me._informationenosarchitektur = value
        End Set
    End Property
    Public Property Prozessor As String
        Get
            Return Me._informationenosprozessor
        End Get
        Set(value As String)
            Me._informationenosprozessor = value
        End Set
    End Property

    ''' <summary>
    ''' PasswortFürRemoteWMI and RemoteComputer are set independently. Neither setter checks or
    ''' clears the other.
    ''' </summary>
    Public Property PasswortFürRemoteWMI As String
        Get
            Return Me._passwortremotewmi
        End Get
        Set(value As String)
            Me._passwortremotewmi = value
        End Set
    End Property

    ''' <summary>
    ''' RemoteComputer is backed by _remotecomputerwmi.
    ''' </summary>
    Public Property RemoteComputer As String
        Get
            Return Me._remotecomputerwmi
        End Get
        Set(value As String)
            Me._remotecomputerwmi = value
        End Set
    End Property

    Public Property USBStickPartitionieren As Boolean
        Get
            Return Me._usbstickpartionieren
        End Get
        Set(value As Boolean)
            Me._usbstickpartionieren = value
        End Set
    End Property

    Public Property USBStickNurDatenKopieren As Boolean
        Get
            Return Me._usbsticknurkopieren
        End Get
        Set(value As Boolean)
            Me._usbsticknurkopieren = value
        End Set
    End Property

    Public Property WSUS_AlternativerDownloadserver As String
        Get
            Return Me._alternativerdownloadserver
        End Get
        Set(value As String)
            Me._alternativerdownloadserver = value
        End Set
    End Property

    Public Property WSUS_Produktfamilie_Produkt As String
        Get
            Return Me._wsusproduktfamilieprodukt
        End Get
        Set(value As String)
            Me._wsusproduktfamilieprodukt = value
        End Set
    End Property

    Public Property WSUS_Produktfamilie_Produkt_Parameter As String
        Get
            Return Me._wsusproduktfamilieproduktparameter
        End Get
        Set(value As String)
            Me._wsusproduktfamilieproduktparameter = value
        End Set
    End Property

    Public Property WSUS_Produkt_Erfassung As Boolean
        Get
            Return Me._wsusproduktfamilieprodukterfassung
        End Get
        Set(value As Boolean)
            Me._wsusproduktfamilieprodukterfassung = value
        End Set
    End Property

    Public Property LaufwerkDatenpartition As String
        Get
            Return Me._laufwerkdatenpartition
        End Get
        Set(value As String)
            Me._laufwerkdatenpartition = value
        End Set
    End Property

    Public Property LaufwerkGWCBoot As String
        Get
            Return Me._laufwerkgwcboot
        End Get
        Set(value As String)
            Me._laufwerkgwcboot = value
        End Set
    End Property

    ''' <summary>
    ''' GrößeDatenpartition is a Long while Größe is Decimal. Assigning Größe here needs a narrowing
    ''' conversion that, with Option Strict Off, rounds halves to the nearest even whole number, so
    ''' 2.5 becomes 2 and 3.5 becomes 4. Values beyond the Long range throw OverflowException.
    ''' </summary>
    Public Property GrößeDatenpartition As Long
        Get
            Return Me._größedatenpartition
        End Get
        Set(value As Long)
            Me._größedatenpartition = value
        End Set
    End Property
End Class
End Namespace
