Module Module1

    Public Austausch_Modulübergreifend As New BGW_Austausch

    Public SpracheDiesesSystem As String
    Public SpracheDiesesSystemVorher As String
    Public SpracheDiesesOS As String
    Public Sprache As String
    Public DiesesOS As String
    Public BSVersionWMI As String

    Public IsPassiveInstallation As Boolean
    Public VistaUndHöher As Boolean
    Public VerwendungDISM As Boolean

    Public AnzSP As Integer
    Public AnzPrereq As Integer
    Public AnzUpdate As Integer

    Sub Main()

        Application.EnableVisualStyles()

        ' Language of the installed system; GUI.txt ("ENU;1033", written by the main program
        ' beside the installer) names the language of the texts.
        SpracheDiesesOS = My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName
        SpracheDiesesSystemVorher = SpracheDiesesOS
        SpracheDiesesSystem = SpracheDiesesOS
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\GUI.txt") Then
            SpracheDiesesSystem = Split(IO.File.ReadAllText(My.Application.Info.DirectoryPath & "\GUI.txt").Trim, ";")(0)
        End If

        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0) Then
            VistaUndHöher = True
        End If

        ' Remote.txt (computer;user;password for the restarts) is shipped only for the network
        ' installation, which runs without the overview.
        IsPassiveInstallation = IO.File.Exists(My.Application.Info.DirectoryPath & "\Remote.txt")

        ' Tools.RegLesen needs the key to exist.
        My.Computer.Registry.LocalMachine.CreateSubKey("Software\Solvaren\GWC.NET").Close()

        Dim Initialisierung As New MyPrograminitialization(New frmBegrüßung, frmÜbersicht)
    End Sub
End Module
