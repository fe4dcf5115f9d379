' Holds program-wide state as public module fields that any code in the project can read or
' change, plus one helper that writes a Windows shortcut file. The helper drives the WScript.Shell
' COM object late-bound: it creates the object, sets the shortcut's properties, then saves.
Namespace WindowsApplication1
Module Module1

    Public Status As Boolean
    Public Ablehnung(), ProdukteFürAblehnung(), ProdukteFürAblehnungAusnahme() As String
    Public GefundeneElementeAblehnung As New List(Of String)
    Public Status_Ablehnung, Status_Ablehnung_Produkt As Boolean
    Public GWCOutputDateien() As String = {"Output.csv", "UpdateInfo.txt", "Beschreibung.csv", "Inventar.csv", "Veraltet.txt", "Download.txt", "Auflistung_WSUS.txt", "WIM.bat", "WIM2.bat", "WIM_Problem.bat", "Integration.bat", "Integration.txt", "WimInfo.bat", "WimInfo.txt", "DVD-ISO.bat", "Kill.txt", "Updateinfos_KBs.txt", "Updateinfos_Schlüssel.txt", "Partition.txt", "WIM_Cleanup.bat", "Computer.txt", "WSUS_Dateien.txt", "Protokoll.txt"}
    Public Passwort, RemoteComputer, RemoteOS, RemoteVersion, OSArchitektur As String
    Public TB_Status As Boolean
    Public SpracheGUI As New Lang.Translation
    ''' <summary>
    ''' Each array is declared with upper bound 999, so it holds 1000 elements at indices 0 to 999;
    ''' index 1000 throws IndexOutOfRangeException.
    ''' </summary>
    Public Downloads(999), Links(999), Titel(999), ID(999), Beschreibungen(999), Veröffentlicht(999) As String
    Public Zähler As Integer = 0, AnzEinträge As Integer = 0
    Public Produkte As New List(Of String)
    Public Einträge As New List(Of String)
    Public InfoText As String
    Public Updateserver As String
    Public GefundeneElementeProdukte As New List(Of String)
    Public GefundeneElementeProduktfamilie As New List(Of String)
    Public SpracheDiesesSystem As String
    Public Updateverlauf, AuflistungWSUS, Verfahren, AltesZielsystem, SystemTyp, Startauswahl, InstArt As String
    Public VistaUndHöher As Boolean
    Public IsPortable As Boolean
    Public PortableVerfahren, PortablePaket As String
    Public LnkDesktop As String
    Public BetaFeatures As Boolean
    Public Is64bitProdukt As Boolean
    Public ProduktAufDVD As String
    Public BSVersionWMI As String
    Public BSBitVersion As Byte
    Public Treiber As String
    Public IsRemoteInstallation As Boolean
    Public DebugSprache As String
    Public SpracheOSFürUpdatesEinlesen As String
    Public SpracheOS, SpracheOSFürVerwaltungsdialog As String
    Public Austausch_Modulübergreifend As New BGW_Austausch
    Public GWC As New GWC_Instanz
    Public StartMenue As New Startmenue_Instanz
    ''' <summary>
    ''' Upper bound 9999 gives 10000 slots, indices 0 to 9999.
    ''' </summary>
    Public SpracheGuiArray(9999) As String
    Public WindowsVistaUpdateUndHöher As String
    Public Tool As New Tools


    ''' <summary>
    ''' Returns True once Save succeeds; with no error handling, a failed COM call raises an
    ''' exception instead of returning False.
    ''' </summary>
    Public Function CreateShortcut(sLinkFile As String, sTargetFile As String, Optional sArguments As String = "", Optional sDescription As String = "", Optional sWorkingDir As String = "") As Boolean

        Dim oWShell As Object
        Dim oShortcut As Object

        oWShell = CreateObject("WScript.Shell")
        ' WScript.Shell's CreateShortcut only returns a shortcut object for the path; nothing is
        ' written to disk until Save is called.
        oShortcut = oWShell.CreateShortcut(sLinkFile)

        oShortcut.TargetPath = sTargetFile
        oShortcut.Arguments = sArguments
        oShortcut.Description = sDescription
        ' In WScript.Shell shortcuts, 1 means a normal window, 3 maximized and 7 minimized.
        oShortcut.WindowStyle = 1
        ' Takes icon index 0 from the target itself, for example "C:\App\x.exe,0".
        oShortcut.IconLocation = sTargetFile & ",0"
        oShortcut.WorkingDirectory = sWorkingDir
        oShortcut.Save()
        CreateShortcut = True

    End Function

End Module
End Namespace
