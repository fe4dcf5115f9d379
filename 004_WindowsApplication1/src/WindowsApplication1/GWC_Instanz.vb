' Holds one flat record of shared values as read-write auto-implemented properties, with no
' methods, validation or logic of its own. Any code holding a reference to an instance reads and
' changes the same values, so the order in which callers set and read them decides what each
' caller sees.
Namespace WindowsApplication1
''' <summary>
''' The implicit public parameterless constructor leaves every String as Nothing, every Boolean as
''' False and every Byte, Integer and Double as zero until a caller assigns them.
''' </summary>
Public Class GWC_Instanz
	''' <summary>
	''' As a Byte this holds only 0 to 255; assigning a larger number, such as an Integer 256,
	''' throws an OverflowException under Visual Basic's default integer overflow checking instead
	''' of wrapping.
	''' </summary>
	Public Property BitversionWindowsLokal As Byte
	Public Property KürzelWindowsLokal As String
	Public Property SpracheKurztextLokal As String
	Public Property WindowsversionLokal As String
	Public Property SpracheLangtextLokal As String
	Public Property UpdateverzeichnisMitBackShlash As String
	Public Property Aktion As String
	''' <summary>
	''' Nothing in the class copies Aktion into this property, so any before-and-after pairing
	''' depends on callers assigning both themselves.
	''' </summary>
	Public Property AktionVorher As String
    Public Property Backupverzeichnis As String
    Public Property InfosTXT As String
    Public Property InstallierteProdukte As String
    Public Property UpdatesCSV As String
    Public Property ExcludeTXT As String
    Public Property ExcludeKillTXT As String
    Public Property SpracheOS As String
    Public Property SpracheOSVerwaltung As String
    Public Property IsGermanOS As Boolean
    Public Property SpracheDiesesOS As String
    Public Property LinkDesktop As String
    Public Property KulturVorher As String
    ''' <summary>
    ''' This and KulturVorher are independent stores; setting one never changes the other.
    ''' </summary>
    Public Property KulturNachher As String
    Public Property IsPortable As Boolean
    Public Property Betafeatures As Boolean
    Public Property IsRemoteInstallation As Boolean
    Public Property Verfahren As String
    Public Property Startauswahl As String
    Public Property Installationsart As String
    Public Property IsAltesZielsystem As Boolean
    Public Property Systemtyp As String
    Public Property BSVersionWMI As String
    Public Property IsVistaUndHöher As Boolean
    Public Property Updateverlauf As String
    Public Property UpdateServer As String
    Public Property AuflistungWSUS As String
    Public Property SpracheDiesesSystem As String
    Public Property Sonstiges As String
    Public Property PortableTXT As String
    Public Property FehlendTXT As String
    Public Property DownloadTXT As String
    Public Property UpdateDaten As String
    Public Property UpdatesBisherErfasst As String
	''' <summary>
	''' An Integer count starting at 0; the class accepts negative values because it performs no
	''' range check.
	''' </summary>
	Public Property AnzahlHerunterzuladenderUpdates As Integer
	Public Property WindowsDVDLokal As String
	Public Property WindowsDVDQuelleFestplatte As String
    Public Property WAIKSystem As String
    ''' <summary>
    ''' A Byte like BitversionWindowsLokal, so it is limited to 0 through 255 and reads 0 until it
    ''' is assigned.
    ''' </summary>
    Public Property OSMajorVersion As Byte
    Public Property ComputernameLokal As String
    Public Property AutomatischeErfassung As Boolean
    Public Property SysinternalsPsExecEulaBestätigt As Boolean
    Public Property PfadWindowsImage As String
    Public Property PfadMountVerzeichnis As String
    Public Property WUAVersion As String
    Public Property WillkommensbildschirmAnzeigen As Boolean
    Public Property ExcludeKBTXT As String
    Public Property OfficeDVDQuelleFestplatte As String
    Public Property OfficeDVDLokal As String
    Public Property UntertitelVorher As String
    ''' <summary>
    ''' Paired by name with UntertitelVorher, but each value changes only when assigned directly.
    ''' </summary>
    Public Property UntertitelNachher As String
    Public Property WSUSHauptversion As Byte
    Public Property WSUSServer As String
    Public Property IsSetupPhase As Boolean
    Public Property IsPortableSetup As Boolean
    Public Property SetupProgrammverzeichnis As String
    Public Property SetupUpdateverzeichnis As String
    Public Property IsHotkeySetup As Boolean
    Public Property IsLinkDesktop As Boolean
    Public Property IsLinkSystemsteuerung As Boolean
    Public Property IsNeustartNachSetup As Boolean
    Public Property IsZusätzlicheKomponentenSetup As Boolean
    Public Property IsProxySetup As Boolean
    Public Property SetupProxyAdresse As String
    ''' <summary>
    ''' Kept as a String, so any text, including an empty string or Nothing, is accepted; any
    ''' conversion to a number is left to the code that reads it.
    ''' </summary>
    Public Property SetupProxyPort As String
    Public Property Modus As String
    Public Property HideUpdates As Boolean
    Public Property UnhideUpdates As Boolean
    Public Property HideAndUnhideUpdates As Boolean
    Public Property ZusatzinformationZurückButton As String
    Public Property ZusätzlicheKomponentenBereitsVorhanden As Boolean
    Public Property ZusätzlicheKomponentenBereitsVorhandenPfad As String
    Public Property PortableSettings As String
    Public Property IsZusätzlicheKomponentenBereitsVorhanden As Boolean
    Public Property IsLokalesDISM As Boolean
    Public Property IsSuchbegriffVerwenden As Boolean
    Public Property AktionEinstiegsbild As String
    Public Property IsDieserComputerWSUSServer As Boolean
    Public Property KürzelFürWSUS As String
    Public Property IsRunnningTask As Boolean
    Public Property Debug As Boolean
    Public Property IsBeta As Boolean
    ''' <summary>
    ''' This value is stored separately from UpdateverzeichnisMitBackShlash; assigning either one
    ''' leaves the other unchanged, so callers must keep the two consistent.
    ''' </summary>
    Public Property UpdateverzeichnisOhneBackshlash As String
    Public Property WSUSVersionIntern As String
    Public Property ProxyEinstellungenStandard As Boolean
    Public Property Admin As Boolean
    Public Property SetupProxyBenutzername As String
    Public Property SetupProxyKennwort As String
    Public Property ReleaseID As String
    Public Property OfflineScanVerwenden As Boolean
    Public Property FavoritenTag As String
    ''' <summary>
    ''' Both this and FavoritenIndexTag are Bytes, so each is limited to values from 0 through 255.
    ''' </summary>
    Public Property FavoritenEbeneKnoten As Byte
    Public Property FavoritenIndexTag As Byte
    Public Property PfadQuelleWindowsDVD As String
    Public Property IsOfflineScanMode As Boolean
    Public Property InfosTXTwsussc2n As String
    Public Property InfosTXTBackup As String
    ''' <summary>
    ''' Defaults to 0.0, so a reader that multiplies a size by it before it is set gets zero; for
    ''' example, 800 * 0.0 = 0.
    ''' </summary>
    Public Property SkalierungsFaktorFenster As Double
    Public Property SkalierungAufDesingerwerteZurücksetzen As Boolean
    Public Property HybridModus As Boolean
    Public Property InfosTXTOnline As String
    Public Property InfosTXTOffline As String
    Public Property AktionSonstiges As String
    ''' <summary>
    ''' The last stored String; like the others, it reads Nothing until a caller assigns it.
    ''' </summary>
    Public Property WSUS_Unterordner_Updateverzeichnis As String
End Class
End Namespace
