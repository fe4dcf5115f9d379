' Works out which Windows version and bitness the installer runs on, stores a short code for it in
' the shared DiesesOS, and logs the result. It also maps product display names to the same kind of
' code. OSErmitteln reads the version from My.Computer.Info. From version 6.0 on it also queries
' WMI once, filling BSVersionWMI and an architecture string that the later blocks test. The
' version blocks are separate If statements with no early exit, so if more than one matched, the
' last one to assign DiesesOS would win. qChainAusführen reads DiesesOS, so OSErmitteln has to run
' before it. UnterstützteProdukte lists the codes as one semicolon-separated string.
#Region "Imports"

Imports System
Imports System.Management
Imports System.Diagnostics

#End Region

Public Class OS_Erkennung
    'Klasse: Installation
    Dim Tool As Tools = New Tools
    ''' <summary>
    ''' Supplies localized texts through GetText(SpracheDiesesSystem, index). The 32-bit branches
    ''' log text 80 and the 64-bit branches log text 82; both are followed by text 81 with the new
    ''' code appended.
    ''' </summary>
    Dim SpracheGUI As LangInstaller.TranslationOfflineInstaller = New LangInstaller.TranslationOfflineInstaller

    'Funktion: qChainAusführen
    'Funktionsbeschreibung: Diese Funktion gibt ein Boolean zurück, welches Betriebssystem ausgeführt wird. Dies wird benötigt um die Vorgänge zu prüfen und auszuführen, welche in dem Methodestring hinterlegt sind.
    'Parameter: Keine
    Public Function qChainAusführen() As Boolean
        'Initalisiere den String
        Dim ChainString As String = LCase("w2k;w2ks;wxp;w2k3s"), sExecOS As Byte

        'Kann dieses Betriebssystem mit der Methodenchain ausgeführt werden
        If (InStr(ChainString, DiesesOS, CompareMethod.Text) > 0) Then
            ' The chain string is lowercased and InStr uses CompareMethod.Text, so the membership
            ' test ignores case. It is a substring search: DiesesOS only has to occur somewhere in
            ' "w2k;w2ks;wxp;w2k3s". InStr returns 1 for an empty search string, so an empty
            ' DiesesOS also passes this test and goes on to the service pack check.
            Try
                'Laufen wir unter Win2000
                If (DiesesOS = "w2k" Or DiesesOS = "w2ks") Then
                    ' Both Windows 2000 codes return True straight away, without the WMI service
                    ' pack query.
                    Return True
                End If
                'Laufen wir mit einem Service Pack kleiner als 2?
                Dim sCSDVersion As String = Tool.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "CSDVersion")
                ' An empty CSDVersion means WMI reports no service pack, which counts as below 2.
                If (sCSDVersion = "") Then
                    Return True
                End If
                ' Only the last character of CSDVersion is used, converted implicitly from String
                ' to Byte. For example, "Service Pack 1" gives 1 and the function returns True,
                ' while "Service Pack 3" gives 3 and it returns False. If the last character is
                ' not a digit, the conversion throws and the Catch below returns False.
                sExecOS = Microsoft.VisualBasic.Right(sCSDVersion, 1)
                If (sExecOS < 2) Then
                    Return True
                End If
                ' Reached for XP or Server 2003 with service pack 2 or higher.
                Return False
            Catch ex As Exception
                ' Any failure, whether from the WMI query or the Byte conversion, counts as
                ' "cannot run".
                Return False
            End Try
        Else
            ' Any code outside the chain, including every version from Vista on, is rejected.
            Return False
        End If
    End Function

    'Funktion: OSErmitteln
    'Funktionsbeschreibung: Diese Funktion gibt das OS inkl. Version und Architektur zurück und setzt es in die jeweilige Variable      
    'Parameter: Keine
    Public Sub OSErmitteln()
        'Lokale Variablen
        Dim sArc As String

        'Betriebssystem
        If (New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0)) Then
            ' Runs only when the version is 6.0 or higher. sArc takes the first two characters of
            ' OSArchitecture plus "-Bit", so "64-bit" becomes "64-Bit". This is the exact form the
            ' branches below compare against. On 5.x systems sArc stays unassigned and
            ' BSVersionWMI keeps its earlier value; the 5.x branches use IntPtr.Size instead.
            Dim WMIAbfrage As WMIQuery = New WMIQuery

            'Ermittlung der Architektur
            sArc = Microsoft.VisualBasic.Left(WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2) & "-Bit"

            'Setze den BS-Versionsstring (nötig für spätere Query und um mehrmaliges Abfragen zu vermeiden)
            BSVersionWMI = WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
        End If

        'Versionserkennung
        'WIN2000
        If (Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString, 3) = "5.0") Then
            ' A client Windows 2000 is recognized only in a 32-bit process (IntPtr.Size = 4). In
            ' any other case this branch leaves DiesesOS unchanged.
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                If (System.IntPtr.Size = 4) Then
                    DiesesOS = "w2k"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            ' Server editions are recognized by "Server" in OSFullName (case-insensitive) and get
            ' "w2ks" whatever the process bitness.
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                DiesesOS = "w2ks"
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
            End If
        End If

        'Versionserkennung
        'WINXP
        If (Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString, 3) = "5.1") Then
            ' IntPtr.Size is the pointer size of the running process: 4 means a 32-bit process and
            ' 8 means a 64-bit process. It picks between the 32-bit and 64-bit XP codes.
            If (System.IntPtr.Size = 4) Then
                DiesesOS = "wxp"
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
            End If
            If (System.IntPtr.Size = 8) Then
                DiesesOS = "wxp64"
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
            End If
        End If

        'Versionserkennung
        'WIN2003
        If (Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString, 3) = "5.2") Then
            ' Same bitness test as XP, but for version 5.2. Both results are server codes, and no
            ' check against OSFullName is made here.
            If (System.IntPtr.Size = 4) Then
                DiesesOS = "w2k3s"
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
            End If
            If (System.IntPtr.Size = 8) Then
                DiesesOS = "w2k3s64"
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
            End If
        End If

        'Versionserkennung
        'Vista/Server 2008
        If (Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString, 3) = "6.0") Then
            'Vista
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' sArc must equal "32-Bit" or "64-Bit" exactly. After a match it is overwritten
                ' with OSFullName plus the architecture in brackets, for example "... (32-Bit)".
                ' Any later comparison against the bare values in this call then fails.
                If (sArc = "32-Bit") Then
                    DiesesOS = "vista"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "vista64"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2008
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' For 6.0 server editions, "Server" in OSFullName selects the server codes; the
                ' 32-bit or 64-bit variant follows sArc.
                If (sArc = "32-Bit") Then
                    DiesesOS = "w2k8s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "w2k8s64"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS 7
        If (Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString, 3) = "6.1") Then
            'Windows 7
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' Version 6.1 client editions, still detected from My.Computer.Info.OSVersion like
                ' all the blocks above.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win7"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win764"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2008 R2
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Only a 64-bit 6.1 server gets a code. A server reporting "32-Bit" leaves
                ' DiesesOS unchanged.
                If (sArc = "64-Bit") Then
                    'Server 2008 R2
                    DiesesOS = "w2k8R264"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS 8
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 3) = "6.2") Then
            'Windows 8
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' From this block on, the version prefix comes from BSVersionWMI (WMI) rather than
                ' My.Computer.Info.OSVersion. For example, a WMI version starting "6.2" leads
                ' here.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win8"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win864"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2012
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' As with 6.1, only the 64-bit server case assigns a code.
                If (sArc = "64-Bit") Then
                    'Server 2012
                    DiesesOS = "w2k12s64"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS 8.1
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 3) = "6.3") Then
            'Windows 8.1
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' Version 6.3 from WMI. Clients get the 32-bit or 64-bit code according to sArc.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win81"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win8164"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2012 R2
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Only a 64-bit 6.3 server gets "w2k12r2"; a 32-bit server is left unchanged.
                If (sArc = "64-Bit") Then
                    'Server 2012 R2
                    DiesesOS = "w2k12r2"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS 10/Server 2016/2019
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 3) = "6.4") Then
            'Windows 10
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' A WMI version starting "6.4" uses the same codes as the 10.0 prefix list below.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win10"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win1064"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2019
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Server editions with prefix 6.4 are recognized only on 64-bit and get "win10s".
                If (sArc = "64-Bit") Then
                    DiesesOS = "win10s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS 10/Server 2016/2019
        If {"10.0.19", "10.0.10", "10.0.15", "10.0.16", "10.0.18"}.Contains(Microsoft.VisualBasic.Left(BSVersionWMI, 7)) Then
            'Windows 10
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' Matches the first seven characters of the WMI version against a fixed list. For
                ' example, "10.0.19045" gives "10.0.19", which is in the list, so the result is
                ' win10 or win1064. The prefixes 10.0.14, 10.0.17, 10.0.20, 10.0.22 and 10.0.26
                ' and above are not in this list; blocks further down handle them.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win10"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win1064"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2019
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' A server edition with a listed prefix gets "win10s" on 64-bit only.
                If (sArc = "64-Bit") Then
                    'Server 2019
                    DiesesOS = "win10s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS Server 2016
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 7) = "10.0.14") Then
            ' Reads OSArchitecture again into sArc, so this block does not depend on what earlier
            ' blocks wrote to it. The blocks for 10.0.17, 10.0.20, 10.0.26 and above, and 10.0.22
            ' do the same.
            Dim WMIAbfrage As WMIQuery = New WMIQuery

            'Ermittlung der Architektur
            sArc = Microsoft.VisualBasic.Left(WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2) & "-Bit"

            'Server 2016
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                If (sArc = "32-Bit") Then
                    DiesesOS = "win16"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                ' On prefix 10.0.14, a 64-bit non-server edition gets "win16s", the same code the
                ' server branch below assigns. A 32-bit non-server edition gets "win16".
                If (sArc = "64-Bit") Then
                    DiesesOS = "win16s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2016
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Server editions with prefix 10.0.14 get a code only when sArc is "64-Bit".
                If (sArc = "64-Bit") Then
                    'Server 2016
                    DiesesOS = "win16s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS Server 2019
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 7) = "10.0.17") Then
            Dim WMIAbfrage As WMIQuery = New WMIQuery

            'Ermittlung der Architektur
            sArc = Microsoft.VisualBasic.Left(WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2) & "-Bit"

            'Server 2019
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' Prefix 10.0.17 follows the same pattern: "win19" for 32-bit non-server, and
                ' "win19s" for 64-bit whether or not OSFullName contains "Server".
                If (sArc = "32-Bit") Then
                    DiesesOS = "win19"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win19s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2019
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Server editions with prefix 10.0.17 get a code only on 64-bit.
                If (sArc = "64-Bit") Then
                    'Server 2019
                    DiesesOS = "win19s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS Server 2022
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 7) = "10.0.20") Then
            Dim WMIAbfrage As WMIQuery = New WMIQuery

            'Ermittlung der Architektur
            sArc = Microsoft.VisualBasic.Left(WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2) & "-Bit"

            'Windows 11
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' Prefix 10.0.20 maps client editions to the win11 codes, by bitness.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win11"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win1164"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2022
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Server editions with prefix 10.0.20 get "win11s", 64-bit only.
                If (sArc = "64-Bit") Then
                    'Server 2022
                    DiesesOS = "win11s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS Server 2025
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 3) = "10." AndAlso Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(BSVersionWMI, 7), 2) >= 26) Then
            ' The second condition takes two characters from the seven-character prefix and
            ' compares them numerically with 26. For example, "10.0.26100" gives "26", which
            ' matches, while "10.0.22631" gives "22", which falls through to the next block.
            ' AndAlso keeps the numeric conversion from running unless the version starts with
            ' "10.".
            Dim WMIAbfrage As WMIQuery = New WMIQuery

            'Ermittlung der Architektur
            sArc = Microsoft.VisualBasic.Left(WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2) & "-Bit"

            'Windows 11
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' Client editions in this range get the same win11 codes as the 10.0.20 and
                ' 10.0.22 blocks.
                If (sArc = "32-Bit") Then
                    DiesesOS = "win11"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win1164"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2025
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Server editions in the 26-and-above range get "win2564", 64-bit only.
                If (sArc = "64-Bit") Then
                    'Server 2025
                    DiesesOS = "win2564"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If

        'Versionserkennung
        'WINDOWS 11/Server 2022
        If (Microsoft.VisualBasic.Left(BSVersionWMI, 7) = "10.0.22") Then
            ' Prefix 10.0.22 gives the win11 codes for clients and "win11s" for 64-bit servers.
            ' This block comes after the 26-and-above block, but the two ranges never overlap.
            Dim WMIAbfrage As WMIQuery = New WMIQuery

            'Ermittlung der Architektur
            sArc = Microsoft.VisualBasic.Left(WMIAbfrage.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2) & "-Bit"

            'Windows 11
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0) Then
                ' 32-bit client editions with prefix 10.0.22 get "win11".
                If (sArc = "32-Bit") Then
                    DiesesOS = "win11"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 80))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
                If (sArc = "64-Bit") Then
                    DiesesOS = "win1164"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
            'Server 2022
            If (InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0) Then
                ' Server editions with prefix 10.0.22 get a code only when sArc is "64-Bit".
                If (sArc = "64-Bit") Then
                    'Server 2022
                    DiesesOS = "win11s"
                    sArc = My.Computer.Info.OSFullName & " " & "(" & sArc & ")"
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 82))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 81) & DiesesOS)
                End If
            End If
        End If
    End Sub

    'Funktion: ProduktZuKürzel
    'Funktionsbeschreibung: Diese Funktion gibt das Produktkürzel für ein Produkt zurück. Dies wird später verwendet um eine Rundes Design und Farbschema zu erstellen.
    'Parameter 01: Produkt
    Public Function ProduktZuKürzel(ByVal Produkt As String) As String
        'Variablendeklarierung
        Dim Vergleich As String = Produkt

        'Vergleich
        Select Case Vergleich
            ' Compares the whole product name against each Case in order and returns the first
            ' match. Most results use the same codes that OSErmitteln writes to DiesesOS.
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
            ' "Windows Home Server" shares the Server 2003 code.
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
            Case "Windows 11"
                Return "win11"
            Case "Windows 11 64bit"
                Return "win1164"
            Case "Windows Server 2022"
                Return "win11s"
            Case "Windows Server 2025"
                Return "win2564"
            ' Server 2019 and Server 2016 both map to "win10s". OSErmitteln instead assigns
            ' "win19s" or "win16s" for the 10.0.17 and 10.0.14 prefixes.
            Case "Windows Server 2019"
                Return "win10s"
            Case "Windows Server 2016"
                Return "win10s"
            ' This Case value is the localized text 83, looked up at run time, so it matches the
            ' name in the current GUI language. The result is the localized text 84.
            Case SpracheGUI.GetText(SpracheDiesesSystem, 83)
                Return SpracheGUI.GetText(SpracheDiesesSystem, 84)
            ' Non-OS entries return a fixed lowercase tag: "Office" becomes "office", and the
            ' script types come back unchanged.
            Case "Office"
                Return "office"
            Case "bat"
                Return "bat"
            Case "reg"
                Return "reg"
            Case "vbs"
                Return "vbs"
            Case "powershell"
                Return "powershell"
            ' Any unknown name, including an empty string, returns the localized text 0 instead of
            ' a code.
            Case Else
                Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
        End Select
    End Function

    'Funktion: UnterstützteProdukte
    'Funktionsbeschreibung: Diese Funktion sagt aus, welche Betriebssysteme unterstützt werden. 
    'Parameter: Keine
    Public Function UnterstützteProdukte() As String
        ' Joins 25 lowercase codes with semicolons. LCase turns "w2k8R264" into "w2k8r264", while
        ' OSErmitteln writes "w2k8R264", so this list must be compared case-insensitively.
        ' "win16s" and "win19s", which OSErmitteln can set, are not in the list.
        Return LCase("w2k") & ";" & LCase("w2ks") & ";" & LCase("wxp") & ";" & LCase("wxp64") & ";" & LCase("w2k3s") & ";" & LCase("w2k3s64") & ";" & LCase("vista") & ";" & LCase("vista64") & ";" & LCase("w2k8s") & ";" & LCase("w2k8s64") & ";" & LCase("win7") & ";" & LCase("win764") & ";" & LCase("w2k8R264") & ";" & LCase("win8") & ";" & LCase("win864") & ";" & LCase("w2k12s64") & ";" & LCase("win81") & ";" & LCase("win8164") & ";" & LCase("w2k12r2") & ";" & LCase("win10") & ";" & LCase("win1064") & ";" & LCase("win10s") & ";" & LCase("win11") & ";" & LCase("win11s") & ";" & LCase("win2564")
    End Function

End Class
