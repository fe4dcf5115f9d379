Imports System.IO
Imports System.Globalization

Namespace WindowsApplication1
''' <summary>
''' Helper routines of the main program, used through the field Tool (Module1, BGW_Funktionen)
''' and through local instances. The copies of this class in the setup (006), the installer (005)
''' and the updater (002) cannot be compiled here: their files also use that part's own forms and
''' globals (frmSchritt1, GWCHotkey, frmÜbersicht, LangInstaller, a second Module1). RegLesen,
''' RegSchreiben, ProgrammAusführen, DeleteDoublicates, Download, EventLog, IsAdmin and
''' GetProcessOwnerByName therefore follow those copies here; CreateShortcut hands on to
''' Module1.CreateShortcut.
''' </summary>
Public Class Tools

    ''' <summary>
    ''' Value of the program's registry key under HKEY_LOCAL_MACHINE. A missing key or value gives
    ''' Nothing, which the callers treat as "not set yet" (first start).
    ''' </summary>
    Public Function RegLesen(ByVal Schlüssel As String, ByVal Zeichenfolge As String) As String
        Dim RegSchlüssel As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(Schlüssel)
        If RegSchlüssel Is Nothing Then Return Nothing
        Using RegSchlüssel
            Dim Wert As Object = RegSchlüssel.GetValue(Zeichenfolge)
            If Wert Is Nothing Then Return Nothing
            Return Wert.ToString
        End Using
    End Function

    ''' <summary>
    ''' Writes the value as a string, creating the key under HKEY_LOCAL_MACHINE when it is absent.
    ''' </summary>
    Public Function RegSchreiben(ByVal Schlüssel As String, ByVal Zeichenfolge As String, ByVal Wert As String) As Boolean
        Using RegSchlüssel As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey(Schlüssel)
            RegSchlüssel.SetValue(Zeichenfolge, Wert)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Writes a line to the Application event log under the program's source, the source that the
    ''' event log listing (BGW_Funktionen.EreignisprotokollAuflisten) reads back.
    ''' </summary>
    Public Function EventLog(ByVal Text As String) As Boolean
        Const Quelle As String = "Get WSUS Content .NET"
        Try
            If Not System.Diagnostics.EventLog.SourceExists(Quelle) Then System.Diagnostics.EventLog.CreateEventSource(Quelle, "Application")
            Dim Protokoll As New System.Diagnostics.EventLog("Application")
            Protokoll.Source = Quelle
            Protokoll.WriteEntry(Text)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IsAdmin() As Boolean
        Try
            Dim Identität As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent())
            Return Identität.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the program without a window and waits until it ends. A quoted program path
    ''' ("C:\Pfad mit Leerzeichen\download.exe") is accepted as the callers pass it; the batch
    ''' files the jobs write (%TEMP%\WIM.bat, ...) run through cmd.exe /c, as the shell runs them.
    ''' </summary>
    Function ProgrammAusführen(ByVal FileName As String, ByVal Arguments As String) As Boolean
        Dim ProcInfo As New ProcessStartInfo
        ProcInfo.FileName = FileName.Trim(Chr(34))
        ProcInfo.Arguments = Arguments
        If ProcInfo.FileName.ToLower.EndsWith(".bat") Or ProcInfo.FileName.ToLower.EndsWith(".cmd") Then
            ProcInfo.Arguments = "/c " & Chr(34) & ProcInfo.FileName & Chr(34) & " " & Arguments
            ProcInfo.FileName = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32\cmd.exe")
        End If
        ProcInfo.CreateNoWindow = True
        ProcInfo.UseShellExecute = False
        ProcInfo.WindowStyle = ProcessWindowStyle.Hidden

        Using Proc As Process = Process.Start(ProcInfo)
            Proc.WaitForExit()
            Return Proc.ExitCode = 0
        End Using
    End Function

    ''' <summary>
    ''' Starts the program in a visible window (e.g. psexec's licence prompt) and returns at once;
    ''' the callers wait on their own.
    ''' </summary>
    Function ProgrammAusführenSichtbar(ByVal FileName As String, ByVal Arguments As String) As Boolean
        Dim ProcInfo As New ProcessStartInfo
        ProcInfo.FileName = FileName.Trim(Chr(34))
        ProcInfo.Arguments = Arguments
        ProcInfo.UseShellExecute = False
        ProcInfo.WindowStyle = ProcessWindowStyle.Normal
        Process.Start(ProcInfo)
        Return True
    End Function

    ''' <summary>
    ''' Keeps the first occurrence of each item in its original order.
    ''' </summary>
    Function DeleteDoublicates(Of Type)(ByVal oList As List(Of Type)) As List(Of Type)
        Dim oNewList As New List(Of Type)
        Dim dicEntries As New Dictionary(Of Type, Type)
        For Each oEntry As Type In oList
            If Not dicEntries.ContainsKey(oEntry) Then
                dicEntries.Add(oEntry, Nothing)
                oNewList.Add(oEntry)
            End If
        Next
        Return oNewList
    End Function

    Function CreateShortcut(ByVal sLinkFile As String, ByVal sTargetFile As String, Optional ByVal sArguments As String = "", Optional ByVal sDescription As String = "", Optional ByVal sWorkingDir As String = "") As Boolean
        Return Module1.CreateShortcut(sLinkFile, sTargetFile, sArguments, sDescription, sWorkingDir)
    End Function

    ''' <summary>
    ''' Fetches the URL into the folder Ort through download.exe in the program folder.
    ''' </summary>
    Function Download(ByVal URL As String, ByVal Ort As String) As Boolean
        Return ProgrammAusführen(Path.Combine(My.Application.Info.DirectoryPath, "download.exe"), URL & " /output:" & Chr(34) & Ort & Chr(34))
    End Function

    ''' <summary>
    ''' Like Download, through the proxy host:port; user name and password go along when set.
    ''' </summary>
    Function DownloadProxy(ByVal Proxy As String, ByVal Port As String, ByVal URL As String, ByVal Ort As String, ByVal Benutzername As String, ByVal Kennwort As String) As Boolean
        Dim Argumente As String = URL & " /proxy:" & Proxy & ":" & Port
        If Benutzername <> "" Then Argumente &= " /proxyuser:" & Benutzername & " /proxypassword:" & Kennwort
        Return ProgrammAusführen(Path.Combine(My.Application.Info.DirectoryPath, "download.exe"), Argumente & " /output:" & Chr(34) & Ort & Chr(34))
    End Function

    ''' <summary>
    ''' Name of the user who runs the first process of that name (WMI Win32_Process.GetOwner);
    ''' Nothing when no such process runs.
    ''' </summary>
    Function GetProcessOwnerByName(ByVal ProcessName As String) As String
        Using searcher As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_Process")
            For Each currentObject As System.Management.ManagementObject In searcher.Get()
                If currentObject("Name").ToString.ToLower = ProcessName.ToLower Then
                    Dim owner(1) As String
                    currentObject.InvokeMethod("GetOwner", owner)
                    Return owner(0)
                End If
            Next
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows one of the two main progress bars of frmWillkommen2 ("marquee" or "continuous") or
    ''' hides it. Showing one hides the other. Maximum and Wert set the continuous bar (0 to
    ''' Maximum); callers also pass Nothing or 0/1 for Anzeigen.
    ''' </summary>
    Sub ProgressbarAuswählen(ByVal Art As String, ByVal Anzeigen As Boolean, ByVal Maximum As Object, ByVal Wert As Object)
        Select Case LCase(Art)
            Case "marquee"
                frmWillkommen2.pgrHauptMarquee.Style = ProgressBarStyle.Marquee
                frmWillkommen2.pgrHauptMarquee.Visible = Anzeigen
                If Anzeigen Then frmWillkommen2.pgrHauptContinous.Visible = False
            Case "continuous"
                Dim Obergrenze As Integer = Math.Max(CInt(Val(Maximum)), 0)
                With frmWillkommen2.pgrHauptContinous
                    .Style = ProgressBarStyle.Continuous
                    .Minimum = 0
                    .Maximum = Obergrenze
                    .Value = Math.Min(Math.Max(CInt(Val(Wert)), 0), Obergrenze)
                    .Visible = Anzeigen
                End With
                If Anzeigen Then frmWillkommen2.pgrHauptMarquee.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Releases the task tree (AufgabeInitialisieren locks it), the Back/Next buttons and the
    ''' running-task flag that AufgabeStarten sets (Back refuses while it is set).
    ''' </summary>
    Sub SperreStartmenüAufheben()
        GWC.IsRunnningTask = False
        frmWillkommen2.TreeView1.Enabled = True
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the selection of every list box of frmWillkommen2.
    ''' </summary>
    Sub MarkierungenListboxenAufheben()
        MarkierungenAufheben(frmWillkommen2)
    End Sub

    Private Sub MarkierungenAufheben(ByVal Behälter As Control)
        For Each Element As Control In Behälter.Controls
            If TypeOf Element Is ListBox Then CType(Element, ListBox).ClearSelected()
            MarkierungenAufheben(Element)
        Next
    End Sub

    ''' <summary>
    ''' True when the file name (the callers pass it in lower case) contains one of the entries of
    ''' GWC.ExcludeKBTXT (Exclude_KB.txt, field 0 of each line), e.g. "kb2267602". Empty entries
    ''' and a missing file exclude nothing.
    ''' </summary>
    Function KBAusgeschlossen(ByVal Datei As String) As Boolean
        If Not File.Exists(GWC.ExcludeKBTXT) Then Return False
        Using Parser As New FileIO.TextFieldParser(GWC.ExcludeKBTXT)
            Parser.TextFieldType = FileIO.FieldType.Delimited
            Parser.SetDelimiters(";")
            While Not Parser.EndOfData
                Dim Felder() As String = Parser.ReadFields()
                If Felder.Length = 0 OrElse Felder(0).Trim = "" Then Continue While
                If InStr(1, Datei, Felder(0).Trim, CompareMethod.Text) > 0 Then Return True
            End While
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Appends one entry to the download queue Austausch_Modulübergreifend.Downloadeintrag: the
    ''' fields "URL;Ziel;Info;Titel;Beschreibung;Veröffentlicht;ID;Zusatz", after a vbCr when the
    ''' queue holds entries, so that the download and copy jobs, which split it on vbCr, get one
    ''' piece per entry. Ziel is the local file: a folder that exists gets the file name of the URL
    ''' appended, any other path is taken as the file itself.
    ''' </summary>
    Sub DownloadFormatieren(ByVal URL As String, ByVal Ziel As String, ByVal Info As String, ByVal Titel As String, ByVal Beschreibung As String, ByVal Veröffentlicht As String, ByVal Kennung As String, ByVal Zusatz As String)
        Dim LokaleDatei As String = Ziel
        If Directory.Exists(Ziel) Then LokaleDatei = Path.Combine(Ziel, Path.GetFileName(URL))
        If Austausch_Modulübergreifend.Downloadeintrag <> "" Then Austausch_Modulübergreifend.Downloadeintrag &= vbCr
        Austausch_Modulübergreifend.Downloadeintrag &= String.Join(";", New String() {URL, LokaleDatei, Info, Titel, Beschreibung, Veröffentlicht, Kennung, Zusatz})
    End Sub

    ''' <summary>
    ''' Reads the program's settings from the registry (HKLM\Software\Solvaren\GWC.NET) into GWC
    ''' and the Module1 globals, and derives the paths of the program's files from them: the
    ''' update folder (value Ziel, ending in "\"; in portable mode &lt;program&gt;\Updates\ when
    ''' unset) holds Updates.csv, Exclude.txt, Exclude_KB.txt, Download.txt and Backup; scan
    ''' results go to %TEMP%. Missing values leave empty text or False.
    ''' </summary>
    Sub VariablenEinlesen()
        Const Schlüssel As String = "Software\Solvaren\GWC.NET"
        Dim Programmverzeichnis As String = My.Application.Info.DirectoryPath
        Dim TempVerzeichnis As String = Environment.GetEnvironmentVariable("temp")
        If TempVerzeichnis = "" Then TempVerzeichnis = Path.GetTempPath

        GWC.PortableTXT = Path.Combine(Programmverzeichnis, "Portable.txt")
        IsPortable = File.Exists(GWC.PortableTXT) Or RegWert(Schlüssel, "Portable") = "1"
        GWC.IsPortable = IsPortable
        ' The start mode that End keeps beside the program for the next portable start, where
        ' frmWillkommen_Load writes it back as Startauswahl.
        Dim StartauswahlTXT As String = Path.Combine(Programmverzeichnis, "Portable_Startauswahl.txt")
        PortableVerfahren = If(File.Exists(StartauswahlTXT), File.ReadAllText(StartauswahlTXT).Trim, "")

        Dim Ziel As String = RegWert(Schlüssel, "Ziel")
        If Ziel = "" And IsPortable Then Ziel = Path.Combine(Programmverzeichnis, "Updates")
        If Ziel <> "" And Not Ziel.EndsWith("\") Then Ziel &= "\"
        GWC.UpdateverzeichnisMitBackShlash = Ziel
        GWC.UpdateverzeichnisOhneBackshlash = Ziel.TrimEnd("\"c)
        GWC.UpdatesCSV = Ziel & "Updates.csv"
        GWC.ExcludeTXT = Ziel & "Exclude.txt"
        GWC.ExcludeKBTXT = Ziel & "Exclude_KB.txt"
        GWC.DownloadTXT = Ziel & "Download.txt"
        GWC.Backupverzeichnis = Ziel & "Backup"
        GWC.PfadMountVerzeichnis = Ziel & "Mount"
        GWC.PfadQuelleWindowsDVD = Ziel & "DVD"
        GWC.WindowsDVDLokal = Ziel & "DVD\"
        GWC.OfficeDVDLokal = Ziel & "Office\"
        GWC.WSUS_Unterordner_Updateverzeichnis = "WSUS"
        Treiber = "Treiber"

        Dim Installationspfad As String = RegWert(Schlüssel, "Installationspfad")
        If Installationspfad = "" Then Installationspfad = Programmverzeichnis & "\"
        GWC.ExcludeKillTXT = Installationspfad & "ExcludeKill.txt"

        GWC.InfosTXT = Path.Combine(TempVerzeichnis, "Infos.txt")
        GWC.InfosTXTOnline = Path.Combine(TempVerzeichnis, "Infos_Online.txt")
        GWC.InfosTXTOffline = Path.Combine(TempVerzeichnis, "Infos_Offline.txt")
        GWC.InfosTXTwsussc2n = Path.Combine(TempVerzeichnis, "Infos_wsusscn2.txt")
        GWC.InfosTXTBackup = Path.Combine(TempVerzeichnis, "Infos_Backup.txt")

        ' "ENU;1033": language of the interface; without a value the user's culture decides (LANG
        ' under Mono): German gives DEU, any other ENU, the two languages of Lang.Translation.
        Dim GUI() As String = Split(RegWert(Schlüssel, "GUI"), ";")
        If GUI(0) <> "" Then
            SpracheDiesesSystem = GUI(0)
        ElseIf CultureInfo.CurrentUICulture.ThreeLetterWindowsLanguageName = "DEU" Then
            SpracheDiesesSystem = "DEU"
        Else
            SpracheDiesesSystem = "ENU"
        End If
        GWC.SpracheDiesesSystem = SpracheDiesesSystem
        GWC.SpracheDiesesOS = CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
        SpracheOS = CultureInfo.InstalledUICulture.LCID.ToString
        GWC.SpracheOS = SpracheOS
        GWC.LinkDesktop = SpracheGUI.GetText(SpracheDiesesSystem, 749) & ".lnk"
        LnkDesktop = GWC.LinkDesktop

        Verfahren = RegWert(Schlüssel, "Verfahren")
        GWC.Verfahren = Verfahren
        GWC.Modus = Verfahren
        Startauswahl = RegWert(Schlüssel, "Startauswahl")
        GWC.Startauswahl = Startauswahl
        InstArt = RegWert(Schlüssel, "KeineCD")
        GWC.Installationsart = InstArt
        IsRemoteInstallation = RegWert(Schlüssel, "Netzwerkinstallation") = "1"
        GWC.IsRemoteInstallation = IsRemoteInstallation
        AltesZielsystem = RegWert(Schlüssel, "AlteZielsysteme")
        GWC.IsAltesZielsystem = AltesZielsystem = "1"
        Updateserver = RegWert(Schlüssel, "Server")
        GWC.UpdateServer = Updateserver
        GWC.WSUSServer = RegWert(Schlüssel, "WSUS-Server")
        GWC.OfflineScanVerwenden = RegWert(Schlüssel, "OfflineScan") = "1"
        GWC.HybridModus = RegWert(Schlüssel, "OfflineScan") = "2"
        GWC.SysinternalsPsExecEulaBestätigt = RegWert(Schlüssel, "SysinternalsPsexec") = "1" Or RegWert(Schlüssel, "PsExecEULA") = "1"
        GWC.WillkommensbildschirmAnzeigen = RegWert(Schlüssel, "WelcomeScreen") <> "0"

        GWC.WSUSVersionIntern = RegWert("SOFTWARE\Microsoft\Update Services\Server\Setup", "VersionString")
        GWC.IsDieserComputerWSUSServer = GWC.WSUSVersionIntern <> ""

        GWC.OSMajorVersion = CByte(Math.Min(Environment.OSVersion.Version.Major, 255))
        VistaUndHöher = GWC.OSMajorVersion >= 6
        GWC.IsVistaUndHöher = VistaUndHöher
        GWC.WindowsversionLokal = My.Computer.Info.OSVersion
        GWC.BitversionWindowsLokal = If(Environment.Is64BitOperatingSystem, 64, 32)
        GWC.Admin = IsAdmin()
    End Sub

    ''' <summary>
    ''' RegLesen for VariablenEinlesen: "" for a missing key or value.
    ''' </summary>
    Private Function RegWert(ByVal Schlüssel As String, ByVal Name As String) As String
        Try
            Dim Wert As String = RegLesen(Schlüssel, Name)
            If Wert Is Nothing Then Return ""
            Return Wert
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The products that an update package can be built for, each a Case of
    ''' OS_Erkennung.ProduktZuKürzel, into the lists of available products: frmWillkommen2 tab 10
    ''' (all updates), tab 14 (installation sequence), tab 34 (clean-up) and frmInstallationAuswahl.
    ''' </summary>
    Sub InstallationsAuswahl()
        Dim Produkte As New List(Of String) From {
            "Office",
            SpracheGUI.GetText(SpracheDiesesSystem, 748),
            SpracheGUI.GetText(SpracheDiesesSystem, 719),
            SpracheGUI.GetText(SpracheDiesesSystem, 720),
            SpracheGUI.GetText(SpracheDiesesSystem, 785),
            SpracheGUI.GetText(SpracheDiesesSystem, 844),
            SpracheGUI.GetText(SpracheDiesesSystem, 845),
            "Windows 11", "Windows 11 64bit", "Windows Server 2025", "Windows Server 2022", "Windows Server 2019",
            "Windows Server 2016", "Windows 10", "Windows 10 64bit", "Windows 8.1", "Windows 8.1 64bit",
            "Windows Server 2012 R2", "Windows 8", "Windows 8 64bit", "Windows Server 2012", "Windows 7",
            "Windows 7 64bit", "Windows Server 2008 R2", "Windows Home Server", "Windows Server 2008",
            "Windows Server 2008 64bit", "Windows Vista", "Windows Vista 64bit", "Windows Server 2003",
            "Windows Server 2003 64bit", "Windows XP", "Windows XP 64bit", "Windows 2000", "Windows Server 2000"}

        For Each Liste As ListBox In New ListBox() {frmWillkommen2.lbVorhandenNeu, frmWillkommen2.lbVorhandenSequenz, frmWillkommen2.lbUnterstütztBereinigung, frmInstallationAuswahl.lbVorhanden}
            Liste.Items.Clear()
            For Each Produkt As String In Produkte
                Liste.Items.Add(Produkt)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shows the products found by the last scan (Module1.Produkte) in frmWillkommen2.lbProdukte,
    ''' sorted and without repeats; text 428 ("not scanned yet") when there are none, text 427 in
    ''' WSUS mode.
    ''' </summary>
    Sub InstallierteProdukte()
        frmWillkommen2.lbProdukte.Items.Clear()
        If Verfahren = "WSUS" Then
            frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 427))
            Exit Sub
        End If
        Produkte = DeleteDoublicates(Produkte)
        Produkte.Sort()
        For Each Produkt As String In Produkte
            frmWillkommen2.lbProdukte.Items.Add(Produkt)
        Next
        If Produkte.Count = 0 Then frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 428))
    End Sub

    ''' <summary>
    ''' Removes the installation set of an earlier package (registry Temp = its folder, TempFile =
    ''' its desktop shortcut) and marks both "Keine Angabe" again. Remote installations keep them.
    ''' </summary>
    Sub AlteInstallationEntfernen()
        Const Schlüssel As String = "Software\Solvaren\GWC.NET"
        If GWC.IsRemoteInstallation Then Exit Sub
        Dim Temp As String = RegWert(Schlüssel, "Temp")
        If Temp = "" Or Temp = "Keine Angabe" Then Exit Sub
        Try
            Dim TempFile As String = RegWert(Schlüssel, "TempFile")
            If TempFile <> "" AndAlso File.Exists(TempFile) Then File.Delete(TempFile)
            If Directory.Exists(Temp) Then Directory.Delete(Temp, True)
        Catch ex As Exception
            EventLog(ex.Message)
        End Try
        RegSchreiben(Schlüssel, "Temp", "Keine Angabe")
        RegSchreiben(Schlüssel, "TempFile", "Keine Angabe")
    End Sub

    ''' <summary>
    ''' Jump lists are tasks of the Windows 7 taskbar (the Code Pack's JumpList), which no stand-in
    ''' here holds; nothing is registered, and the tasks stay reachable through the task tree.
    ''' </summary>
    Sub Jumplists()
    End Sub

    ''' <summary>
    ''' Copies the installer's program files that exist in the program folder into the folder of the
    ''' installation set.
    ''' </summary>
    Sub DateienFürInstallationKopieren(ByVal Quelle As String, ByVal Ziel As String)
        Dim Dateien() As String = {"Autologon.exe", "Autorun.inf", "Installer.exe", "Installer.exe.manifest", "Installer2.exe",
                                   "Starter.exe", "Starter.exe.manifest", "Interop.WUApiLib.dll", "TaskbarLib.dll", "Lang.dll",
                                   "LangInstaller.dll", "qchain.exe", "GWC_Neustart.cmd", "1031.txt", "1033.txt", "GUI.txt", "LangUpdate.txt"}
        Directory.CreateDirectory(Ziel)
        For Each Datei As String In Dateien
            If File.Exists(Path.Combine(Quelle, Datei)) Then File.Copy(Path.Combine(Quelle, Datei), Path.Combine(Ziel, Datei), True)
        Next
    End Sub

    ''' <summary>
    ''' True when the files of the folder Quelle fit into the free space of the drive of Ziel.
    ''' </summary>
    Function AusreichendSpeicherplatz(ByVal Quelle As String, ByVal Ziel As String) As Boolean
        Try
            Dim Bedarf As Long = 0
            For Each Datei As FileInfo In New DirectoryInfo(Quelle).GetFiles("*", IO.SearchOption.AllDirectories)
                Bedarf += Datei.Length
            Next
            Dim Laufwerk As New DriveInfo(Path.GetPathRoot(Path.GetFullPath(Ziel)))
            Return Bedarf < Laufwerk.AvailableFreeSpace
        Catch ex As Exception
            EventLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' SHA1 of the file as 40 hex digits (upper case).
    ''' </summary>
    Function SHA1(ByVal Datei As String) As String
        Using Hash As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create(),
              Strom As FileStream = File.OpenRead(Datei)
            Return BitConverter.ToString(Hash.ComputeHash(Strom)).Replace("-", "")
        End Using
    End Function

    ''' <summary>
    ''' Step "SHA1_werte": the SHA1 of the file chosen on tab 38 against the one its name carries
    ''' (Windows Update names end in "_&lt;sha1&gt;", the value Infos.txt keeps in field 21).
    ''' </summary>
    Sub SHA1_Ausgewählte_Dateien()
        Dim Datei As String = frmWillkommen2.txtDateiSHA1.Text
        Try
            Dim Lokal As String = SHA1(Datei)
            Dim Name As String = Path.GetFileNameWithoutExtension(Datei)
            Dim Download As String = ""
            If InStr(Name, "_") > 0 Then Download = Mid(Name, InStrRev(Name, "_") + 1)
            frmWillkommen2.lbLokaleDateiHA1.Text = Lokal
            frmWillkommen2.lblDownloadSHA1.Text = If(Download = "", SpracheGUI.GetText(SpracheDiesesSystem, 0), Download)
            frmWillkommen2.lblIdentischSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, If(String.Equals(Lokal, Download, StringComparison.OrdinalIgnoreCase), 400, 401))
            EventLog(Datei & ": " & Lokal)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
        SperreStartmenüAufheben()
    End Sub

    ''' <summary>
    ''' Opens the USB stick page (tab 8) with the ready removable drives in cmbUSB; Next then runs
    ''' "stick_erstellen".
    ''' </summary>
    Sub USBStick_erstellen()
        WechsellaufwerkeEintragen(frmWillkommen2.cmbUSB)
        GWC.AktionVorher = GWC.Aktion
        GWC.Aktion = "stick_erstellen"
        frmWillkommen2.TabControl1.SelectTab(8)
        SperreStartmenüAufheben()
    End Sub

    ''' <summary>
    ''' Lists the ready removable drives in a combo box and chooses the first of them.
    ''' </summary>
    Sub WechsellaufwerkeEintragen(ByVal Auswahl As ComboBox)
        Auswahl.Items.Clear()
        For Each Laufwerk As DriveInfo In DriveInfo.GetDrives()
            If Laufwerk.DriveType = DriveType.Removable AndAlso Laufwerk.IsReady Then Auswahl.Items.Add(Laufwerk.Name)
        Next
        If Auswahl.Items.Count > 0 Then Auswahl.Text = Auswahl.Items(0).ToString
    End Sub

    ''' <summary>
    ''' Creates the update folder (&lt;program&gt;\Updates\ in portable mode) with the base files from
    ''' the program folder, without progress display; the same files as
    ''' BGW_Funktionen.UpdateverzeichnisNeuAnlegen.
    ''' </summary>
    Sub UpdateverzeichnisStillAnlegen()
        Dim Programmverzeichnis As String = My.Application.Info.DirectoryPath
        Dim Ziel As String = GWC.UpdateverzeichnisMitBackShlash
        If File.Exists(Path.Combine(Programmverzeichnis, "Portable.txt")) Then Ziel = Path.Combine(Programmverzeichnis, "Updates")
        Directory.CreateDirectory(Ziel)
        For Each Datei As String In New String() {"Exclude.txt", "msvcp60.dll", "Updates.csv", "Exclude_KB.txt", "Windows_7_Update_Agent_x64.seq", "Windows_7_Update_Agent_x86.seq"}
            If File.Exists(Path.Combine(Programmverzeichnis, Datei)) Then File.Copy(Path.Combine(Programmverzeichnis, Datei), Path.Combine(Ziel, Datei), True)
        Next
    End Sub

    ''' <summary>
    ''' Task "create a new update directory": the job with progress display in BGW_Funktionen.
    ''' </summary>
    Sub UpdateverzeichnisAnlegen()
        Dim Wrapper As New BGW_Funktionen
        Wrapper.UpdateverzeichnisNeuAnlegen()
    End Sub

    Sub VerzeichnisinhaltKopieren(ByVal Quelle As String, ByVal Ziel As String)
        My.Computer.FileSystem.CopyDirectory(Quelle, Ziel, True)
    End Sub

    ''' <summary>
    ''' Deletes the program's working files (Module1.GWCOutputDateien) from %TEMP% on exit.
    ''' </summary>
    Sub NichtNotwendigeDateienAufräumen()
        Dim TempVerzeichnis As String = Environment.GetEnvironmentVariable("temp")
        For Each Datei As String In GWCOutputDateien
            Try
                If File.Exists(Path.Combine(TempVerzeichnis, Datei)) Then File.Delete(Path.Combine(TempVerzeichnis, Datei))
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Window size back to the designer values: scaling 0 % (registry Skalierung and the slider).
    ''' </summary>
    Sub SkalierungAufStandardwerte()
        RegSchreiben("Software\Solvaren\GWC.NET", "Skalierung", "0")
        frmWillkommen2.trckSkalierung.Value = 0
        frmWillkommen2.lblSkalierung.Text = "0%"
        GWC.SkalierungAufDesingerwerteZurücksetzen = False
    End Sub

    ''' <summary>
    ''' UEFI boot of a Windows 7 x64 stick: efi\boot\bootx64.efi is the bootmgfw.efi of the image
    ''' (mounted read-only under &lt;update folder&gt;Mount with DISM, then discarded).
    ''' </summary>
    Sub Win7x64UEFI_kopieren(ByVal Stick As String, ByVal WimDatei As String, ByVal Index As Integer)
        Dim Dism As String = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32\dism.exe")
        Dim Mount As String = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Mount")
        Directory.CreateDirectory(Mount)
        ProgrammAusführen(Dism, "/Mount-Wim /WimFile:" & Chr(34) & WimDatei & Chr(34) & " /index:" & Index & " /MountDir:" & Chr(34) & Mount & Chr(34) & " /ReadOnly")
        Try
            Directory.CreateDirectory(Path.Combine(Stick, "efi\boot"))
            File.Copy(Path.Combine(Mount, "Windows\Boot\EFI\bootmgfw.efi"), Path.Combine(Stick, "efi\boot\bootx64.efi"), True)
        Finally
            ProgrammAusführen(Dism, "/Unmount-Wim /MountDir:" & Chr(34) & Mount & Chr(34) & " /discard")
        End Try
    End Sub

End Class
End Namespace
