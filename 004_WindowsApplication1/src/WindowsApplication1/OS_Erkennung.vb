' Turns update metadata and system information into short OS codes such as "win764" or "w2k8R264",
' and into install switches for update files. OSAbleiten, InstParameterBestimmen and the two
' Boolean filters work on the file name, testing substrings or leading characters.
' OSRemoteBestimmen and OSLokalBestimmen query Win32_OperatingSystem through WMIQuery, fall back
' to a registry probe for bitness, and pass the version prefix to OSGrobErmitteln. Detection
' writes the shared BSBitVersion, and OSBestimmen reads the shared BSVersionWMI. The Registry and
' RegistryKey imports let OpenRemoteBaseKey and OpenBaseKey be called unqualified.
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32.RegistryKey
Namespace WindowsApplication1
''' <summary>
''' Holds no fields of its own. Methods share state only through the outside values BSBitVersion,
''' BSVersionWMI and SpracheDiesesSystem, so creating a fresh instance, as several methods here do,
''' loses nothing.
''' </summary>
Public Class OS_Erkennung

    ''' <summary>
    ''' Derives an OS code from an update's handler URI and file name. Inside a handler branch the
    ''' If blocks are not exclusive: each matching block overwrites the result, so the last match in
    ''' source order wins. For a name that contains both "-x86" and "-x64", the x64 test runs second
    ''' and its code is kept.
    ''' </summary>
    Public Function OSAbleiten(Handler As String, DateiName As String) As String
        Select Case Handler
            ' The CommandLineInstallation and WindowsInstaller branches assign nothing. For these
            ' handlers the function therefore returns Nothing, the default of an unassigned String
            ' result, rather than the Case Else text.
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/CommandLineInstallation"

            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsInstaller"

            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsPatch"
                ' WindowsPatch names are matched by substring anywhere in the name, ignoring case.
                ' Example: "WindowsServer2003-KB123-x64-ENU.exe" contains "windowsserver2003" and
                ' "-x64", giving "w2k3s64". Windows 2000 names get a code only with "-x86". A name
                ' matching no family keeps the Nothing result.
                If InStr(1, DateiName, "windows2000", vbTextCompare) > 0 Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "w2k"
                    End If
                End If
                If InStr(1, DateiName, "windowsxp", vbTextCompare) > 0 Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "wxp"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "wxp64"
                    End If
                End If
                If InStr(1, DateiName, "windowsserver2003", vbTextCompare) > 0 Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "w2k3s"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "w2k3s64"
                    End If
                End If

            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/Cbs"


                ' Strips a leading browser prefix so that the prefix tests below see the OS part
                ' at position 1. "ie9" drops four characters and "ie1" drops five, so
                ' "ie10-windows6.1-kb123-x64.msu" becomes "windows6.1-kb123-x64.msu". DateiName is
                ' passed ByVal, so only the local copy changes.
                If LCase(Microsoft.VisualBasic.Left(DateiName, 2)) = "ie" Then
                    If LCase(Microsoft.VisualBasic.Left(DateiName, 3)) = "ie9" Then
                        DateiName = Microsoft.VisualBasic.Right(DateiName, Len(DateiName) - 4)
                    End If
                    If LCase(Microsoft.VisualBasic.Left(DateiName, 3)) = "ie1" Then
                        DateiName = Microsoft.VisualBasic.Right(DateiName, Len(DateiName) - 5)
                    End If

                End If

                ' From here the OS family is decided by the leading characters, compared with the
                ' = operator, while the architecture is still found anywhere through InStr.
                ' Example: "windows6.1-kb123-x64.msu" gives "win764".
                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.0" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "vista"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "vista64"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.1" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "win7"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "win764"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.2" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "win8"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "win864"
                    End If
                End If

                ' "windows8" also matches every "windows8.1" name. A Windows 8.1 file first gets
                ' "win8" or "win864" here and is then overwritten by the next block, so that block
                ' must stay after this one. Example: "windows8.1-kb123-x64.msu" passes through
                ' "win864" and ends as "win8164".
                If Microsoft.VisualBasic.Left(DateiName, 8) = "windows8" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "win8"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "win864"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows8.1" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "win81"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "win8164"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.4" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "win10"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "win1064"
                    End If
                End If

                ' Eleven characters are compared because "windows10.0" is one character longer
                ' than the "windows6.x" prefixes. This block and the "windows6.4" block give the
                ' same Windows 10 codes.
                If Microsoft.VisualBasic.Left(DateiName, 11) = "windows10.0" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        OSAbleiten = "win10"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        OSAbleiten = "win1064"
                    End If
                End If


            ' Any other handler, including the OSInstaller URI handled in InstParameterBestimmen,
            ' returns the SpracheGUI text at index 0 in the current language.
            Case Else
                OSAbleiten = SpracheGUI.GetText(SpracheDiesesSystem, 0)

        End Select

    End Function


    ''' <summary>
    ''' Returns install switches for an update file, keyed like OSAbleiten on handler URI and file
    ''' name. Blocks inside a branch overwrite each other in source order. The result is Nothing
    ''' when no block in the matched branch fires.
    ''' </summary>
    Public Function InstParameterBestimmen(Handler As String, DateiName As String) As String
        Select Case Handler
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/CommandLineInstallation"
                InstParameterBestimmen = "/q"
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsInstaller"
                InstParameterBestimmen = "/passive /quiet /norestart"
            ' For OS installer packages the result is the first ';'-separated field of
            ' OSLokalBestimmen for this machine, which is the local OS code such as "win1164".
            ' This runs a full WMI detection and overwrites the shared BSBitVersion.
            Case "http://schemas.microsoft.com/msus/2016/01/UpdateHandlers/OSInstaller"
                Dim Spl() = Split(New OS_Erkennung().OSLokalBestimmen(My.Computer.Name), ";")
                InstParameterBestimmen = Spl(0)
            ' Every WindowsPatch family and architecture combination that matches yields the same
            ' "/u /q /z". The blocks here only decide whether a value is set at all.
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/WindowsPatch"
                If InStr(1, DateiName, "windows2000", vbTextCompare) > 0 Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "/u /q /z"

                    End If

                End If
                If InStr(1, DateiName, "windowsxp", vbTextCompare) > 0 Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "/u /q /z"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "/u /q /z"
                    End If
                End If
                If InStr(1, DateiName, "windowsserver2003", vbTextCompare) > 0 Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "/u /q /z"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "/u /q /z"
                    End If
                End If

                ' Any 44-character name gets "/u /q /z" regardless of the family tests above,
                ' because this check runs last in the branch.
                If Len(DateiName) = 44 Then
                    InstParameterBestimmen = "/u /q /z"
                End If
            ' Repeats the prefix stripping and prefix tests of OSAbleiten and returns the same OS
            ' codes, not command-line switches; for example "windows6.1-kb123-x86.msu" yields
            ' "win7". Keep this branch in step with OSAbleiten when editing either one.
            Case "http://schemas.microsoft.com/msus/2002/12/UpdateHandlers/Cbs"
                If LCase(Microsoft.VisualBasic.Left(DateiName, 2)) = "ie" Then
                    If LCase(Microsoft.VisualBasic.Left(DateiName, 3)) = "ie9" Then
                        DateiName = Microsoft.VisualBasic.Right(DateiName, Len(DateiName) - 4)
                    End If
                    If LCase(Microsoft.VisualBasic.Left(DateiName, 3)) = "ie1" Then
                        DateiName = Microsoft.VisualBasic.Right(DateiName, Len(DateiName) - 5)
                    End If

                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.0" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "vista"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "vista64"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.1" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win7"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win764"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.2" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win8"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win864"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 8) = "windows8" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win8"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win864"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows8.1" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win81"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win8164"
                    End If
                End If

                If Microsoft.VisualBasic.Left(DateiName, 10) = "windows6.4" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win10"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win1064"
                    End If
                End If

                If Left(DateiName, 11) = "windows10.0" Then
                    If InStr(1, DateiName, "-x86", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win10"
                    End If
                    If InStr(1, DateiName, "-x64", vbTextCompare) > 0 Then
                        InstParameterBestimmen = "win1064"
                    End If
                End If

                ' Checked after the prefix tests, on the possibly stripped name. A name that is 44
                ' characters long after stripping ends with an empty string even if a prefix block
                ' matched before.
                If Len(DateiName) = 44 Then
                    InstParameterBestimmen = ""
                End If
            Case Else
                InstParameterBestimmen = SpracheGUI.GetText(SpracheDiesesSystem, 0)

        End Select

    End Function

    ''' <summary>
    ''' Maps a short list of product names, plus localized category labels, to short codes. Unknown
    ''' names return the SpracheGUI text at index 97.
    ''' </summary>
    Public Function ProduktErmitteln(ByVal Produkt As String) As String
        Select Case Produkt
            Case "Windows 2000"
                ProduktErmitteln = "w2k"
            Case "Windows Server 2003"
                ProduktErmitteln = "w2k3s"
            Case "Windows XP"
                ProduktErmitteln = "wxp"
            Case "Windows Vista"
                ProduktErmitteln = "vista"
            Case "Windows 7"
                ProduktErmitteln = "win7"
            Case "Windows 8"
                ProduktErmitteln = "win8"
            Case "Windows 8.1"
                ProduktErmitteln = "win81"
            Case "Windows 10"
                ProduktErmitteln = "win10"
            ' Select Case tests the cases from top to bottom. These labels are fetched from
            ' SpracheGUI on each call and compared in the current language, so a label in another
            ' language falls to Case Else.
            Case SpracheGUI.GetText(SpracheDiesesSystem, 719)
                ProduktErmitteln = "reg"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 720)
                ProduktErmitteln = "bat"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 785)
                ProduktErmitteln = "fixit"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 845)
                ProduktErmitteln = "powershell"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 844)
                ProduktErmitteln = "vbs"
            Case Else
                ProduktErmitteln = SpracheGUI.GetText(SpracheDiesesSystem, 97)
        End Select


    End Function
    ''' <summary>
    ''' Derives an OS code from a version string and an OS caption. The steps run in sequence and
    ''' each matching step overwrites the result, so later steps win. Input that no step matches
    ''' returns Nothing. An example is version "6.0" with a caption lacking "vista" and "2008", when
    ''' BSVersionWMI also fits no block.
    ''' </summary>
    Public Function OSBestimmen(ByVal Version As String, ByVal OSTitel As String) As String
        Select Case Version
            Case "5.0"
                If InStr(1, OSTitel, "server", vbTextCompare) = 0 Then
                    OSBestimmen = "w2k"

                End If
                If InStr(1, OSTitel, "server", vbTextCompare) > 0 Then
                    OSBestimmen = "w2ks"

                End If
            Case "5.1"
                ' IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit one. The 64 suffix
                ' therefore follows the bitness of this process, which is not necessarily that of
                ' the examined OS.
                If IntPtr.Size = 4 Then
                    OSBestimmen = "wxp"

                End If
                If IntPtr.Size = 8 Then
                    OSBestimmen = "wxp64"

                End If
            Case "5.2"
                If IntPtr.Size = 4 Then
                    OSBestimmen = "w2k3s"

                End If
                If IntPtr.Size = 8 Then
                    OSBestimmen = "w2k3s64"

                End If

        End Select

        ' The caption tests run for every Version value. A "2008" caption turns any earlier result
        ' into a Server 2008 code.
        If InStr(1, OSTitel, "vista", vbTextCompare) > 0 Then
            If IntPtr.Size = 4 Then
                OSBestimmen = "vista"

            End If
            If IntPtr.Size = 8 Then
                OSBestimmen = "vista64"

            End If

        End If

        ' Trace for Version "6.1", caption "Windows Server 2008 R2 Standard" and a 64-bit process.
        ' This block sets "w2k8s64", the 6.1 case below sets "win764", and its "2008" test ends
        ' with "w2k8R264". The BSVersionWMI blocks then change nothing unless that value starts
        ' with "6.3", "6.4" or "10.0".
        If InStr(1, OSTitel, "2008", vbTextCompare) > 0 Then
            If IntPtr.Size = 4 Then
                OSBestimmen = "w2k8s"

            End If
            If IntPtr.Size = 8 Then
                OSBestimmen = "w2k8s64"

            End If

        End If

        Select Case Version
            Case "6.1"
                If IntPtr.Size = 4 Then
                    OSBestimmen = "win7"

                End If
                If IntPtr.Size = 8 Then
                    OSBestimmen = "win764"

                End If

                ' Server 2008 R2 gets its 64 code even in a 32-bit process, since this assignment
                ' ignores IntPtr.Size; the "2012" test in the 6.2 case works the same way.
                If InStr(1, OSTitel, "2008", vbTextCompare) > 0 Then
                    OSBestimmen = "w2k8R264"

                End If
            Case "6.2"
                If IntPtr.Size = 4 Then
                    OSBestimmen = "win8"

                End If
                If IntPtr.Size = 8 Then
                    OSBestimmen = "win864"

                End If

                If InStr(1, OSTitel, "2012", vbTextCompare) > 0 Then
                    OSBestimmen = "w2k12s64"

                End If
            Case "6.3"
                If IntPtr.Size = 4 Then
                    OSBestimmen = "win81"

                End If
                If IntPtr.Size = 8 Then
                    OSBestimmen = "win8164"

                End If

                If InStr(1, OSTitel, "2012", vbTextCompare) > 0 Then
                    OSBestimmen = "w2k12r2"

                End If
        End Select

        ' Reads the shared BSVersionWMI rather than the Version argument. A 6.3 system is thus
        ' recognized even when Version holds something else, and this block overrides any earlier
        ' result.
        If Left(BSVersionWMI, 3) = "6.3" Then
            If IntPtr.Size = 4 Then
                OSBestimmen = "win81"

            End If
            If IntPtr.Size = 8 Then
                OSBestimmen = "win8164"

            End If

            If InStr(1, OSTitel, "2012", vbTextCompare) > 0 Then
                OSBestimmen = "w2k12r2"

            End If
        End If

        Select Case Version
            Case "6.4"
                If IntPtr.Size = 4 Then
                    OSBestimmen = "win10"

                End If
                If IntPtr.Size = 8 Then
                    OSBestimmen = "win1064"

                End If
                ' A caption containing "Server" replaces the bitness code with "win10s" in both
                ' 32-bit and 64-bit processes.
                If InStr(1, OSTitel, "Server", vbTextCompare) > 0 Then
                    OSBestimmen = "win10s"

                End If
        End Select
        If Left(BSVersionWMI, 3) = "6.4" Then
            If IntPtr.Size = 4 Then
                OSBestimmen = "win10"

            End If
            If IntPtr.Size = 8 Then
                OSBestimmen = "win1064"

            End If
            If InStr(1, OSTitel, "Server", vbTextCompare) > 0 Then
                OSBestimmen = "win10s"

            End If
        End If

        ' Version "10.0" has no Select Case branch. For it, the Windows 10 codes depend on
        ' BSVersionWMI starting with "10.0" or "6.4".
        If Left(BSVersionWMI, 4) = "10.0" Then
            If IntPtr.Size = 4 Then
                OSBestimmen = "win10"
            End If
            If IntPtr.Size = 8 Then
                OSBestimmen = "win1064"
            End If
            If InStr(1, OSTitel, "Server", vbTextCompare) > 0 Then
                OSBestimmen = "win10s"
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the counterpart code of a system by its position in two parallel arrays, for example
    ''' a client's server sibling or the reverse. Unknown codes return the SpracheGUI index-0 text.
    ''' </summary>
    Public Function SchwesterSystem(ByVal System As String) As String
        Dim Quelle = System
        Dim px As Byte = 0
        ' DB0(i) maps to DB1(i), so both arrays must keep the same length and order. px is a Byte,
        ' which is enough for the 19 positions.
        Dim DB0() = {"vista", "vista64", "win764", "win864", "win8164", "w2k8s", "w2k8s64", "w2k8R264", "w2k12s64", "w2k12r2", "win1064", "win10s", "win1164", "win11s", "win16s", "win19s", "win1064", "win1064", "win2564"}
        Dim DB1() = {"w2k8s", "w2k8s64", "w2k8R264", "w2k12s64", "w2k12r2", "vista", "vista64", "win764", "win864", "win8164", "win10s", "win1064", "win11s", "win1164", "win1064", "win1064", "win16s", "win19s", "win1164"}

        ' The scan stops at the first hit, so a code listed more than once in DB0 uses its first
        ' position. "win1064" is found at index 10 and returns "win10s", "win10s" at index 11
        ' returns "win1064", and "vista" at index 0 returns "w2k8s".
        For Each p In DB0
            If p.ToString() = Quelle Then
                SchwesterSystem = Left(DB1(px).ToString, Len(DB1(px)))
                Exit Function
            End If
            px = px + 1
        Next p
        SchwesterSystem = SpracheGUI.GetText(SpracheDiesesSystem, 0)

    End Function

    ''' <summary>
    ''' Maps a full product label, including 64-bit and server editions, to its code. Unlike
    ''' ProduktErmitteln, unknown labels return the index-0 text instead of index 97.
    ''' </summary>
    Public Function ProduktZuKürzel(ByVal Produkt As String) As String
        Select Case Produkt
            Case "Windows 2000"
                ProduktZuKürzel = "w2k"
            Case "Windows Server 2000"
                ProduktZuKürzel = "w2ks"
            Case "Windows XP"
                ProduktZuKürzel = "wxp"
            Case "Windows XP 64bit"
                ProduktZuKürzel = "wxp64"
            Case "Windows Server 2003"
                ProduktZuKürzel = "w2k3s"
            Case "Windows Server 2003 64bit"
                ProduktZuKürzel = "w2k3s64"
            Case "Windows Vista"
                ProduktZuKürzel = "vista"
            Case "Windows Vista 64bit"
                ProduktZuKürzel = "vista64"
            Case "Windows Server 2008"
                ProduktZuKürzel = "w2k8s"
            Case "Windows Server 2008 64bit"
                ProduktZuKürzel = "w2k8s64"
            ' Windows Home Server shares the Server 2003 code, so two labels map to "w2k3s".
            Case "Windows Home Server"
                ProduktZuKürzel = "w2k3s"
            Case "Windows 7"
                ProduktZuKürzel = "win7"
            Case "Windows 7 64bit"
                ProduktZuKürzel = "win764"
            Case "Windows Server 2008 R2"
                ProduktZuKürzel = "w2k8R264"
            Case "Windows 8"
                ProduktZuKürzel = "win8"
            Case "Windows 8 64bit"
                ProduktZuKürzel = "win864"
            Case "Windows Server 2012"
                ProduktZuKürzel = "w2k12s64"
            Case "Windows 8.1"
                ProduktZuKürzel = "win81"
            Case "Windows 8.1 64bit"
                ProduktZuKürzel = "win8164"
            Case "Windows Server 2012 R2"
                ProduktZuKürzel = "w2k12r2"
            Case "Windows 10"
                ProduktZuKürzel = "win10"
            Case "Windows 10 64bit"
                ProduktZuKürzel = "win1064"
            Case "Windows 11"
                ProduktZuKürzel = "win11"
            Case "Windows 11 64bit"
                ProduktZuKürzel = "win1164"
            ' Server 2022 maps to "win11s" and Server 2025 to "win2564". These are the codes
            ' OSLokalBestimmen produces for 10.0.20 builds and for 64-bit server builds from 26
            ' on.
            Case "Windows Server 2022"
                ProduktZuKürzel = "win11s"
            Case "Windows Server 2025"
                ProduktZuKürzel = "win2564"
            Case "Windows Server 2019"
                ProduktZuKürzel = "win19s"
            Case "Windows Server 2016"
                ProduktZuKürzel = "win16s"
            ' Among the named cases, only this one returns a localized result: the label at
            ' SpracheGUI index 748 yields the text at index 99.
            Case SpracheGUI.GetText(SpracheDiesesSystem, 748)
                ProduktZuKürzel = SpracheGUI.GetText(SpracheDiesesSystem, 99)
            Case "Office"
                ProduktZuKürzel = "office"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 719)
                ProduktZuKürzel = "reg"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 720)
                ProduktZuKürzel = "bat"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 785)
                ProduktZuKürzel = "fixit"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 845)
                ProduktZuKürzel = "powershell"
            Case SpracheGUI.GetText(SpracheDiesesSystem, 844)
                ProduktZuKürzel = "vbs"
            Case Else
                ProduktZuKürzel = SpracheGUI.GetText(SpracheDiesesSystem, 0)
        End Select
    End Function


    ''' <summary>
    ''' Detects a remote computer's OS over WMI and returns "code;language;version;language
    ''' name;caption". Failures outside the fallback chain are rethrown to the caller. The method
    ''' overwrites the shared BSBitVersion.
    ''' </summary>
    Public Function OSRemoteBestimmen(Computer As String) As String
        Try
            Dim WMI As New WMIQuery
            Dim OS As New OS_Erkennung

            Dim PrüfenAufCom As String = Computer
            Dim WMIVersion As String
            Dim WMILanguage As String
            Dim WMICaption As String
            Try
                WMIVersion = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "Version")
                WMILanguage = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "OSLanguage")
                ' Takes the first two characters of OSArchitecture, so "64-bit" gives 64 and
                ' "32-bit" gives 32. Any other value matches neither Select Case branch below and
                ' leaves WindowsProdukt unset.
                BSBitVersion = Microsoft.VisualBasic.Left(WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "OSArchitecture"), 2)
                WMICaption = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "Caption")
            Catch ex As Exception
                Try
                    WMIVersion = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "Version")
                    WMILanguage = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "OSLanguage")
                    ' A readable remote HKLM "software\Wow6432Node" key marks the system as
                    ' 64-bit. A missing key makes OpenSubKey return Nothing and SubKeyCount throw.
                    ' A count above 255 does not fit the Byte. Both cases land in the Catch below
                    ' and give 32.
                    Using OSBasis = OpenRemoteBaseKey(RegistryHive.LocalMachine, "\\" & PrüfenAufCom), OSProgramm = OSBasis.OpenSubKey("software\Wow6432Node")
                        Dim OSAnzahlDateien As Byte
                        OSAnzahlDateien = OSProgramm.SubKeyCount
                        BSBitVersion = 64
                    End Using
                Catch ex1 As Exception
                    ' Last resort: bitness is set to 32 without checking. If these WMI queries
                    ' fail too, the exception reaches the outer Catch and is rethrown.
                    WMIVersion = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "Version")
                    WMILanguage = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", PrüfenAufCom, "OSLanguage")
                    BSBitVersion = 32
                End Try

            End Try


            Dim WindowsProdukt As String

            ' Example: Version "10.0.22631" with bitness 64. OSGrobErmitteln("10.") gives "win10"
            ' and the suffix makes "win1064". The build test below sees 22, which is less than 26,
            ' and the "10.0.22" rule ends with "win1164".
            Select Case BSBitVersion
                Case 32

                    ' Left(…, 3) of "10.0.19045" is "10.", which is why OSGrobErmitteln has a
                    ' "10." case; "6.1.7601" gives "6.1" and so "win7". 32-bit systems get no
                    ' suffix, and only the "10.0.22" rule refines the code.
                    WindowsProdukt = OS.OSGrobErmitteln(Left(WMIVersion, 3))
                    If Left(WMIVersion, 7) = "10.0.22" Then WindowsProdukt = "win11"
                Case 64
                    WindowsProdukt = OS.OSGrobErmitteln(Left(WMIVersion, 3)) & BSBitVersion
                    ' Takes characters 6 and 7 of a 10.0 version and compares them as a number.
                    ' "10.0.26100" gives "26", and the caption then selects the Windows 11 client
                    ' code or "win2564".
                    If Left(WMIVersion, 5) = "10.0." AndAlso Right(Left(WMIVersion, 7), 2) >= 26 Then
                        If InStr(WMICaption, "Server", vbTextCompare) = 0 Then
                            WindowsProdukt = "win11" & BSBitVersion
                        End If
                        If InStr(WMICaption, "Server", vbTextCompare) > 0 Then
                            WindowsProdukt = "win2564"
                        End If
                    End If

                    If Left(WMIVersion, 7) = "10.0.22" Then WindowsProdukt = "win11" & BSBitVersion
            End Select

            ' WMI reports OSLanguage as a decimal LCID, which is compared as text with each
            ' culture's LCID. The first match wins; for example "1033" gives "ENU" and its display
            ' name. With no match both fields stay Nothing and appear empty in the result.
            Dim ThreeLetterName As String = Nothing
            Dim DisplayName As String = Nothing
            For Each ci As System.Globalization.CultureInfo In _
                          System.Globalization.CultureInfo.GetCultures( _
                          System.Globalization.CultureTypes.AllCultures)
                If ci.LCID.ToString() = WMILanguage.ToString() Then
                    ThreeLetterName = ci.ThreeLetterWindowsLanguageName.ToUpper()
                    DisplayName = ci.DisplayName.ToString()
                    Exit For
                End If
            Next
            ' Callers that split on ';' depend on the field order, with the OS code in field 0.
            ' The fifth field is the caption here, while OSLokalBestimmen puts the bitness there.
            Return WindowsProdukt & ";" & ThreeLetterName & ";" & WMIVersion & ";" & DisplayName & ";" & WMICaption
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Local counterpart of OSRemoteBestimmen, using LokaleWMIAbfrage and adding mappings for
    ''' server builds. Its fifth result field is BSBitVersion instead of the caption.
    ''' </summary>
    Public Function OSLokalBestimmen(Computer As String) As String
        Try
            Dim WMI As New WMIQuery
            Dim OS As New OS_Erkennung

            Dim PrüfenAufCom As String = Computer
            Dim WMIVersion As String
            Dim WMILanguage As String
            Dim WMICaption As String
            Try
                WMIVersion = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
                WMILanguage = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSLanguage")
                ' Caption is read before OSArchitecture here. If only the architecture query
                ' fails, the caption survives into the fallback path and the "Server" tests still
                ' work.
                WMICaption = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Caption")
                BSBitVersion = Microsoft.VisualBasic.Left(WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2)
            Catch ex As Exception
                Try
                    WMIVersion = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
                    WMILanguage = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSLanguage")
                    ' Probes the local registry view. As in the remote method, a missing
                    ' Wow6432Node key or a failing read leads to the inner Catch and 32-bit.
                    Dim OSProgramm = OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Default).OpenSubKey("software\Wow6432Node")
                    Dim OSAnzahlDateien As Byte
                    OSAnzahlDateien = OSProgramm.SubKeyCount
                    BSBitVersion = 64
                Catch ex1 As Exception
                    WMIVersion = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
                    WMILanguage = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSLanguage")
                    BSBitVersion = 32
                End Try

            End Try

            Dim WindowsProdukt As String

            Select Case BSBitVersion
                Case 32

                    WindowsProdukt = OS.OSGrobErmitteln(Left(WMIVersion, 3))
                    If Left(WMIVersion, 7) = "10.0.22" Then WindowsProdukt = "win11"
                    ' Build prefixes 20, 17 and 14 are mapped to the server codes "win11s",
                    ' "win19s" and "win16s" without looking at the caption.
                    If Left(WMIVersion, 7) = "10.0.20" Then WindowsProdukt = "win11s"
                    If Left(WMIVersion, 7) = "10.0.17" Then WindowsProdukt = "win19s"
                    If Left(WMIVersion, 7) = "10.0.14" Then WindowsProdukt = "win16s"
                Case 64
                    WindowsProdukt = OS.OSGrobErmitteln(Left(WMIVersion, 3)) & BSBitVersion
                    If Left(WMIVersion, 5) = "10.0." AndAlso Right(Left(WMIVersion, 7), 2) >= 26 Then
                        If InStr(WMICaption, "Server", vbTextCompare) = 0 Then
                            WindowsProdukt = "win11" & BSBitVersion
                        End If
                        If InStr(WMICaption, "Server", vbTextCompare) > 0 Then
                            WindowsProdukt = "win2564"
                        End If
                    End If

                    If Left(WMIVersion, 7) = "10.0.22" Then WindowsProdukt = "win11" & BSBitVersion
                    ' These run after the test for build 26 and up, and they set codes without the
                    ' 64 suffix. For example, "10.0.17763" with bitness 64 ends as "win19s", not
                    ' "win1064".
                    If Left(WMIVersion, 7) = "10.0.20" Then WindowsProdukt = "win11s"
                    If Left(WMIVersion, 7) = "10.0.17" Then WindowsProdukt = "win19s"
                    If Left(WMIVersion, 7) = "10.0.14" Then WindowsProdukt = "win16s"

            End Select

            Dim ThreeLetterName As String = Nothing
            Dim DisplayName As String = Nothing
            For Each ci As System.Globalization.CultureInfo In _
                          System.Globalization.CultureInfo.GetCultures( _
                          System.Globalization.CultureTypes.AllCultures)
                If ci.LCID.ToString() = WMILanguage.ToString() Then
                    ThreeLetterName = ci.ThreeLetterWindowsLanguageName.ToUpper()
                    DisplayName = ci.DisplayName.ToString()
                    Exit For
                End If
            Next
            ' Returns "code;language;version;language name;bitness", and InstParameterBestimmen
            ' uses field 0.
            Return WindowsProdukt & ";" & ThreeLetterName & ";" & WMIVersion & ";" & DisplayName & ";" & BSBitVersion
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Maps a short version prefix to a rough client code without bitness. Callers here pass
    ''' Left(version, 3). Anything unmatched returns the SpracheGUI index-0 text.
    ''' </summary>
    Public Function OSGrobErmitteln(ByVal Version As String) As String
        Try
            Select Case Version
                Case "5.0"
                    Return "w2k"
                Case "5.1"
                    Return "wxp"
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
                Case "6.4"
                    Return "win10"
                Case "10.0"
                    Return "win10"
                ' "10." catches three-character prefixes of 10.x versions, which can never equal
                ' "10.0".
                Case "10."
                    Return "win10"


            End Select
        Catch ex As Exception

        End Try
        Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
    End Function

    ''' <summary>
    ''' True for a name that starts with "windows6", ignoring case, and has the extension ".cab".
    ''' "Windows6.1-KB123-x64.cab" gives True, and the same name ending in ".msu" gives False.
    ''' Without a Return the Boolean result defaults to False.
    ''' </summary>
    Public Function WindowsVistaUpdateundHöher(ByVal Datei As String) As Boolean
        If LCase(Left(Datei, 8)) = "windows6" And LCase(IO.Path.GetExtension(Datei)) = ".cab" Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True as soon as the name contains any listed marker, ignoring case and position, and
    ''' False, the Boolean default, otherwise. Every hit returns True, so the order of the tests
    ''' does not change the result.
    ''' </summary>
    Public Function NichtzuentpackendeSystemDateien(ByVal Dateiname As String) As Boolean
        If InStr(Dateiname, "windows6.0", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "windows6.1", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "windows6.2", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "windows8", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "windows6", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "windows10", vbTextCompare) > 0 Then
            Return True
        End If

        If InStr(Dateiname, "windows11", vbTextCompare) > 0 Then
            Return True
        End If


        If InStr(Dateiname, "imjp", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "wsus.aggregatedmetadata", vbTextCompare) > 0 Then
            Return True
        End If

        If InStr(Dateiname, "desktopdeployment", vbTextCompare) > 0 Then
            Return True
        End If

        If InStr(Dateiname, "dotnetservicingcompdb", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "dotnetservicingcompdb", vbTextCompare) > 0 Then
            Return True
        End If
        If InStr(Dateiname, "fodmetadata", vbTextCompare) > 0 Then
            Return True
        End If
        ' Short markers match anywhere, so any name that contains the letters "ssu" in sequence
        ' returns True.
        If InStr(Dateiname, "ssu", vbTextCompare) > 0 Then
            Return True
        End If
    End Function

End Class
End Namespace
