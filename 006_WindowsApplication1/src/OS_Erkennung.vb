' Converts between ways of naming a Windows release: an update handler URI plus a file name
' becomes an OS abbreviation or an install switch set, a display name becomes an abbreviation, and
' an abbreviation becomes its client or server counterpart. It also fills a form list and detects
' the local system through WMI. Unmatched inputs return translated texts from SpracheGUI.GetText,
' chosen by the shared SpracheDiesesSystem language value and an index, so callers get text rather
' than an exception. InstallationsAuswahl and ProduktZuKürzel must use identical strings, because
' the list entries it adds are later mapped back by exact match.
Imports System.Security.Permissions
Imports VB = Microsoft.VisualBasic

Public Class OS_Erkennung
    ''' <summary>
    ''' One translator per instance. Every fallback result and every localized list entry comes from
    ''' GetText(SpracheDiesesSystem, index), so the same language value must be in effect when
    ''' entries are added and when they are compared.
    ''' </summary>
    Dim SpracheGUI As New Lang.Translation

    ''' <summary>
    ''' Picks the handler URI first, then searches the file name. The If blocks run one after
    ''' another with no early exit, so a later match overwrites an earlier one, and block order
    ''' matters.
    ''' </summary>
    Public Function OSAbleiten(ByVal Handler As String, ByVal DateiName As String) As String
        Dim Workstation As String = Handler
        Dim p_DateiName As String = DateiName

        Select Case Workstation
            ' Visual Basic cases do not fall through, so these two handler URIs assign nothing and
            ' the caller receives Nothing.
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/CommandLineInstallation"
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsInstaller"
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsPatch"
                ' InStr with CompareMethod.Text ignores case and matches anywhere in the name. For
                ' example, "WindowsXP-KB123-x86-ENU.exe" contains "windowsxp" and "-x86", giving
                ' "wxp". If a name holds both "-x86" and "-x64", the -x64 test runs later and
                ' wins.
                If InStr(1, p_DateiName, "windows2000", CompareMethod.Text) > 0 Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "w2k"
                    End If
                End If
                If InStr(1, p_DateiName, "windowsxp", CompareMethod.Text) > 0 Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "wxp"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "wxp64"
                    End If
                End If
                If InStr(1, p_DateiName, "windowsserver2003", CompareMethod.Text) > 0 Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "w2k3s"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "w2k3s64"
                    End If
                End If
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/Cbs"
                ' Cbs names are tested by prefix using Left and "=", not InStr. So the family text
                ' must sit at the start, and case handling follows the project's Option Compare
                ' setting.
                If Left(p_DateiName, 10) = "windows6.0" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "vista"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "vista64"
                    End If
                End If
                If Left(p_DateiName, 10) = "windows6.1" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win7"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win764"
                    End If
                End If
                If Left(p_DateiName, 10) = "windows6.2" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win8"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win864"
                    End If
                End If
                ' An eight-character "windows8" prefix also matches "windows8.1" names. For
                ' example, "windows8.1-kb100-x64.msu" gets "win864" here, and the next block then
                ' overwrites it with "win8164". This block must stay before the 8.1 block.
                If Left(p_DateiName, 8) = "windows8" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win8"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win864"
                    End If
                End If
                If Left(p_DateiName, 10) = "windows8.1" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win81"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win8164"
                    End If
                End If
                ' Eleven characters are used because "windows10.0" is one longer than the other
                ' version prefixes.
                If Left(p_DateiName, 11) = "windows10.0" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win10"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        OSAbleiten = "win1064"
                    End If
                End If

            Case Else
                ' Any handler URI not listed returns translated text index 0 instead of an
                ' abbreviation.
                OSAbleiten = SpracheGUI.GetText(SpracheDiesesSystem, 0)
        End Select
    End Function

    ''' <summary>
    ''' Uses the same dispatch as OSAbleiten but returns command-line switches. Param starts as
    ''' Nothing, so a WindowsPatch or Cbs file name that matches no block returns Nothing.
    ''' </summary>
    Public Function InstParameterBestimmen(ByVal Handler As String, ByVal DateiName As String) As String
        Dim Workstation As String = Handler
        Dim p_DateiName As String = DateiName
        Dim Param As String

        Select Case Workstation
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/CommandLineInstallation"
                Param = "/q"
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsInstaller"
                Param = "/passive /quiet /norestart"
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsPatch"
                ' Every legacy family and architecture yields the same "/u /q /z". Only a name
                ' containing none of the three family texts leaves Param unset.
                If InStr(1, p_DateiName, "windows2000", CompareMethod.Text) > 0 Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "/u /q /z"
                    End If
                End If
                If InStr(1, p_DateiName, "windowsxp", CompareMethod.Text) > 0 Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "/u /q /z"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "/u /q /z"
                    End If
                End If
                If InStr(1, p_DateiName, "windowsserver2003", CompareMethod.Text) > 0 Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "/u /q /z"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "/u /q /z"
                    End If
                End If
            ' This branch returns the same abbreviations OSAbleiten gives for these names. It uses
            ' the same overwrite order, where "windows8" is replaced by "windows8.1".
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/Cbs"
                If Left(p_DateiName, 10) = "windows6.0" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "vista"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "vista64"
                    End If
                End If
                If Left(p_DateiName, 10) = "windows6.1" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "win7"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "win764"
                    End If
                End If
                If Left(p_DateiName, 10) = "windows6.2" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "win8"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "win864"
                    End If
                End If
                If Left(p_DateiName, 8) = "windows8" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "win8"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "win864"
                    End If
                End If
                If Left(p_DateiName, 10) = "windows8.1" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "win81"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "win8164"
                    End If
                End If
                If Left(p_DateiName, 11) = "windows10.0" Then
                    If InStr(1, p_DateiName, "-x86", CompareMethod.Text) > 0 Then
                        Param = "win10"
                    End If
                    If InStr(1, p_DateiName, "-x64", CompareMethod.Text) > 0 Then
                        Param = "win1064"
                    End If
                End If
            Case Else
                ' Unknown handler URIs return translated text index 0, like OSAbleiten.
                Param = SpracheGUI.GetText(SpracheDiesesSystem, 0)
        End Select
        Return Param
    End Function

    ''' <summary>
    ''' Maps only the plain 32-bit display names. Names ending in "64bit", and servers other than
    ''' 2003, fall through to translated text index 97, not index 0.
    ''' </summary>
    Public Function ProduktErmitteln(ByVal Produkt As String) As String
        Select Case Produkt
            Case "Windows 2000"
                Return "w2k"
            Case "Windows Server 2003"
                Return "w2k3s"
            Case "Windows XP"
                Return "wxp"
            Case "Windows Vista"
                Return "vista"
            Case "Windows 7"
                Return "win7"
            Case "Windows 8"
                Return "win8"
            Case "Windows 8.1"
                Return "win81"
            Case "Windows 10"
                Return "win10"
            Case Else
                Return SpracheGUI.GetText(SpracheDiesesSystem, 97)
        End Select
    End Function

    ''' <summary>
    ''' The two arrays are parallel. The position of System in FarbUngleich selects the entry at the
    ''' same position in FarbGleich. For example, "win764" sits at index 2, so the result is
    ''' FarbGleich(2) = "w2k8R264", and "w2k8R264" at index 7 maps back to "win764". Both lists must
    ''' keep the same length and pairing.
    ''' </summary>
    Public Function SchwesterSystem(ByVal System As String) As String
        ' Starts at 0 and tracks the current index into FarbUngleich. A Byte is enough for the
        ' twelve entries.
        Dim TmpCounter As Byte
        Dim FarbUngleich(), FarbGleich() As String

        FarbUngleich = {"vista", _
                        "vista64", _
                        "win764", _
                        "win864", _
                        "win8164", _
                        "w2k8s", _
                        "w2k8s64", _
                        "w2k8R264", _
                        "w2k12s64", _
                        "w2k12r2", _
                        "win1064", _
                        "win10s"}
        FarbGleich = {"w2k8s", _
                      "w2k8s64", _
                      "w2k8R264", _
                      "w2k12s64", _
                      "w2k12r2", _
                      "vista", _
                      "vista64", _
                      "win764", _
                      "win864", _
                      "win8164", _
                      "win10s", _
                      "win1064"}

        ' The first exact match returns at once. If no entry matches, the loop ends and translated
        ' text index 0 is returned.
        For Each Farbe In FarbUngleich
            If Farbe.ToString = System Then
                Return FarbGleich(TmpCounter)
            End If
            TmpCounter = TmpCounter + 1
        Next
        Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
    End Function

    ''' <summary>
    ''' Turns a list entry from InstallationsAuswahl into the short code used elsewhere. Cases are
    ''' checked in order and the first equal one wins.
    ''' </summary>
    Public Function ProduktZuKürzel(Produkt As String) As String
        Select Case Produkt
            Case "Windows 2000"
                Return "w2k"
            Case "Windows Server 2000"
                Return "w2ks"
            Case "Windows XP"
                Return "wxp"
            Case "Windows XP 64bit"
                Return "wxp64"
            Case "Windows Server 2003"
                Return "w2k3s"
            Case "Windows Server 2003 64bit"
                Return "w2k3s64"
            Case "Windows Vista"
                Return "vista"
            Case "Windows Vista 64bit"
                Return "vista64"
            Case "Windows Server 2008"
                Return "w2k8s"
            Case "Windows Server 2008 64bit"
                Return "w2k8s64"
            ' Home Server shares "w2k3s" with Server 2003, so this code cannot be mapped back to a
            ' single display name.
            Case "Windows Home Server"
                Return "w2k3s"
            Case "Windows 7"
                Return "win7"
            Case "Windows 7 64bit"
                Return "win764"
            Case "Windows Server 2008 R2"
                Return "w2k8R264"
            Case "Windows 8"
                Return "win8"
            Case "Windows 8 64bit"
                Return "win864"
            Case "Windows Server 2012"
                Return "w2k12s64"
            Case "Windows 8.1"
                Return "win81"
            Case "Windows 8.1 64bit"
                Return "win8164"
            Case "Windows Server 2012 R2"
                Return "w2k12r2"
            Case "Windows 10"
                Return "win10"
            Case "Windows 10 64bit"
                Return "win1064"
            Case "Windows Server 10"
                Return "win10s"
            ' Localized cases call GetText at comparison time, so the input must be in the current
            ' SpracheDiesesSystem language. Index 98 returns translated text 99, not a fixed code.
            ' Because the literal cases come first, a translation equal to one of those names
            ' would hit the literal case instead.
            Case SpracheGUI.GetText(SpracheDiesesSystem, 98)
                Return SpracheGUI.GetText(SpracheDiesesSystem, 99)
            Case "Office"
                Return "office"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 719)
                Return "reg"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 720)
                Return "bat"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 785)
                Return "fixit"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 845)
                Return "powershell"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 844)
                Return "vbs"
            Case Else
                ' Unrecognized names, including a list entry added in another language, return
                ' translated text index 0.
                Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
        End Select
    End Function

    ''' <summary>
    ''' Appends, in this order, every product name that ProduktZuKürzel recognizes to
    ''' frmSchritt7.lbVorhanden. The list is not cleared first, so calling this twice duplicates all
    ''' entries. Each string must equal its Select Case label exactly.
    ''' </summary>
    Public Sub InstallationsAuswahl()
        frmSchritt7.lbVorhanden.Items.Add("Office")
        frmSchritt7.lbVorhanden.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 98))
        frmSchritt7.lbVorhanden.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 719))
        frmSchritt7.lbVorhanden.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 720))
        frmSchritt7.lbVorhanden.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 785))
        frmSchritt7.lbVorhanden.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 844))
        frmSchritt7.lbVorhanden.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 845))
        frmSchritt7.lbVorhanden.Items.Add("Windows 10")
        frmSchritt7.lbVorhanden.Items.Add("Windows 10 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 10")
        frmSchritt7.lbVorhanden.Items.Add("Windows 8.1")
        frmSchritt7.lbVorhanden.Items.Add("Windows 8.1 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2012 R2")
        frmSchritt7.lbVorhanden.Items.Add("Windows 8")
        frmSchritt7.lbVorhanden.Items.Add("Windows 8 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2012")
        frmSchritt7.lbVorhanden.Items.Add("Windows 7")
        frmSchritt7.lbVorhanden.Items.Add("Windows 7 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2008 R2")
        frmSchritt7.lbVorhanden.Items.Add("Windows Home Server")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2008")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2008 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows Vista")
        frmSchritt7.lbVorhanden.Items.Add("Windows Vista 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2003")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2003 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows XP")
        frmSchritt7.lbVorhanden.Items.Add("Windows XP 64bit")
        frmSchritt7.lbVorhanden.Items.Add("Windows 2000")
        frmSchritt7.lbVorhanden.Items.Add("Windows Server 2000")
    End Sub


    ''' <summary>
    ''' Reads the OS version, language and architecture of the local machine through WMIQuery. It
    ''' returns "abbreviation;language;version;culture name". For example, version "6.1.7601" on a
    ''' 64-bit system gives "win764;" followed by the language fields, then ";6.1.7601;" and the
    ''' display name.
    ''' </summary>
    Public Function OSLokalBestimmen(ByVal Computer As String) As String
        ' LCIDO receives the OS abbreviation, LCIDX the three-letter Windows language name, and
        ' BitVersion the culture display name.
        Dim p_Workstation, MajVersion, BSMUIACP, LCIDX, LCIDO, BitVersion As String
        Dim WMIConnection As New WMIQuery
        Dim LandeKulli As System.Globalization.CultureInfo
        Dim Optors As New OS_Erkennung
        Try
            p_Workstation = Computer
            Try
                ' OSArchitecture is cut to two characters, so "64-bit" gives "64". If any of the
                ' three reads throws, the registry fallback below runs.
                MajVersion = WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
                BSMUIACP = WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSLanguage")
                BSBitVersion = Left(WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2)
            Catch ex As Exception
                Try
                    MajVersion = WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
                    BSMUIACP = WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSLanguage")
                    ' Computer is used only here, as the machine name passed to OpenRemoteBaseKey
                    ' with a "\\" prefix.
                    Using regBase As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" + p_Workstation)
                        Using regKey64Bit As Microsoft.Win32.RegistryKey = regBase.OpenSubKey("software\Wow6432Node")
                            ' OpenSubKey returns Nothing when Wow6432Node is absent, so reading
                            ' SubKeyCount throws and control jumps to the inner Catch, which sets
                            ' 32. Reaching the next line means the key exists, which sets 64.
                            ' BitCounter is not read again.
                            Dim BitCounter As Byte = regKey64Bit.SubKeyCount
                        End Using
                    End Using
                    BSBitVersion = 64
                Catch exs As Exception
                    ' This last attempt repeats only the WMI reads. If they fail here, the
                    ' exception reaches the outer Catch and is rethrown.
                    MajVersion = WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
                    BSMUIACP = WMIConnection.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSLanguage")
                    BSBitVersion = 32
                End Try
            End Try
            ' The version is cut to three characters, so "10.0.19045" becomes "10.". The 64-bit
            ' case appends the architecture, making "win10" into "win1064". A value other than 32
            ' or 64 leaves LCIDO unset, and it concatenates as empty.
            Select Case BSBitVersion
                Case 32
                    LCIDO = Optors.OSGrobErmitteln(Left(MajVersion, 3))
                Case 64
                    LCIDO = Optors.OSGrobErmitteln(Left(MajVersion, 3)) & BSBitVersion
            End Select
            ' Searches every culture for one whose LCID, as a string, equals OSLanguage. For
            ' example, OSLanguage 1033 matches the culture whose LCID is 1033. Only the first
            ' match is used. If none matches, LCIDX and BitVersion stay Nothing and appear as
            ' empty fields.
            For Each LandeKulli In System.Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
                If LandeKulli.LCID.ToString = BSMUIACP.ToString Then
                    LCIDX = LandeKulli.ThreeLetterWindowsLanguageName.ToUpper
                    BitVersion = LandeKulli.DisplayName.ToString
                    Exit For
                End If
            Next
            ' The four fields are joined with ";" in a fixed order, so callers splitting on ";"
            ' rely on this position order.
            OSLokalBestimmen = LCIDO & ";" & LCIDX & ";" & MajVersion & ";" & BitVersion

        Catch Ex As Exception
            ' Every failure that escapes the inner handlers reaches the caller as an exception.
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' This receives the first three characters of the version. 5.0 to 6.3 are known, and "10.0.x"
    ''' arrives as "10." and gives "win10"; any other version returns the index-0 text. The caller
    ''' appends the 64-bit suffix.
    ''' </summary>
    Public Function OSGrobErmitteln(ByVal Version As String) As String
        Try
            ' A Nothing version compares as an empty string here and matches no case.
            Select Case Version
                Case "5.0"
                    Return "w2k"
                Case "5.1"
                    Return "wxp"
                Case "5.2"
                    Return "w2k3s"
                Case "5.2"
                    Return "w2k3s"
                Case "6.0"
                    Return "vista"
                Case "6.1"
                    Return "win7"
                Case "6.2"
                    Return "win8"
                Case "6.3"
                    Return "win81"
                Case "10."
                    Return "win10"
            End Select
        Catch ex As Exception
        End Try
        ' Reached for every unmatched version. For a 64-bit system, OSLokalBestimmen appends "64"
        ' to this translated text as well.
        Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
    End Function

End Class
