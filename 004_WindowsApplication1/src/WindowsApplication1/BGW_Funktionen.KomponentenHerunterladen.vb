Imports System
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Management
Imports System.Drawing.Color
Imports System.Drawing
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Lang
Imports System.Windows
Imports System.Windows.Forms
Imports System.Windows.Interop
Imports WindowsApplication1.ListViewEx
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

#Region "Background Worker - Komponenten herunterladen"
    ''' <summary>
    ''' Der Background_Worker lädt Komponenten, die bei der Installation des Programms gebraucht werden, auf den lokalen Computer herunter. 
    ''' </summary>
    ''' <param name="sender_komponenten">System.ComponentModel.BackgroundWorker: Instanz des Background-Worker-Objektes für Komponenten.</param>
    ''' <param name="e">System.ComponentModel.DoWorkEventArgs: enthält den Ereignisdaten.</param>
    ''' <remarks>
    '''  1. Proxy-Einstellungen werden probiert abzurufen.
    '''  2. Vereichnis wird erstellt, in dem die Updates heruntergeladen werden.
    '''  3. Wenn kein Proxy verwendet wird, werden die Updates mittels WebClient heruntergeladen.
    '''  4. Wenn ein Proxy verwendet wird, werden entweder die Standard-Proxy-Einstellungen oder die angegebenen Proxy-Einstellungen genommen. 
    '''     Die Updates werden mittels Proxy-Client heruntergeladen.
    '''  5. Die Komponenten-Installer werden ausgeführt und führen die Zielsystemaufbereitungen aus.
    '''  6. Die Dateien werden in das Programm- und Updateverzeichnis kopiert.
    ''' </remarks>
    Private Sub bgw_Komponenten_Herunterladen(ByVal sender_komponenten As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

#Region "1. Proxy-Einstellungen werden probiert abzurufen."
        ' The sender is the BackgroundWorker object we need it to report progress and check
        ' for cancellation.
        Dim sender As System.ComponentModel.BackgroundWorker = CType(sender_komponenten, System.ComponentModel.BackgroundWorker)

        ' The four proxy values are read once here. Only the explicit-proxy calls
        ' (Tool.DownloadProxy) use them. With the standard-proxy setting, download.exe is started
        ' with /proxy, and these values are never passed on.
        Dim var_proxy_adresse_x86 As String = GWC.SetupProxyAdresse
        Dim var_proxy_port_x86 As String = GWC.SetupProxyPort
        Dim var_proxy_username_x86 As String = GWC.SetupProxyBenutzername
        Dim var_proxy_password_x86 As String = GWC.SetupProxyKennwort

        ' Austausch_Modulübergreifend.Anzahl is the shared step counter. It is set to 1 here, 2
        ' before the component installers run and 3 before copying into the program directory. The
        ' same number also goes to ReportProgress, so the counter and the reported progress always
        ' agree.
        Austausch_Modulübergreifend.Anzahl = 1
        sender.ReportProgress(Austausch_Modulübergreifend.Anzahl)
#End Region

        ' Create temp directory with random name
        Dim dirTemp As DirectoryInfo = New DirectoryInfo(System.Environment.GetEnvironmentVariable("temp").ToString & "\" & System.IO.Path.GetRandomFileName)
        ' Every download, copy, rename and extraction below targets this one directory.
        ' GetRandomFileName yields a fresh name on each run, so files from an earlier run are
        ' never picked up. Nothing in this method deletes the directory afterwards.
        dirTemp.Create()

        ' fields is shared by all parser loops. Only fields(0), the text before the first
        ' semicolon, is ever read, so further columns in the list files have no effect.
        Dim fields As String()


#Region "2. Schleife, um alle Updates in der Textdatei zu überprüfen und herunterzuladen"
        ' Direct-connection branch. It runs the main list, then the suite ZIP, then the
        ' old-systems list. The proxy branch below repeats the same sequence with proxy-aware
        ' calls, so a change to list handling has to be made in both branches.
        If GWC.IsProxySetup = False Then
            ' The list is read from the setup's own directory, not the target directory. Each line
            ' is a semicolon-delimited record whose first field is the download address.
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031.txt"))
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")

                While Not parser.EndOfData

                    fields = parser.ReadFields()
                    ' Each entry has its own Try, so one failed download does not stop the rest of
                    ' the list. The failure is dropped silently. It only shows up later, when an
                    ' installer, the ZIP extraction or the old-systems check finds the file
                    ' missing.
                    Try
                        Tool.Download(fields(0), dirTemp.ToString())
                    Catch ex As Exception

                    End Try
                End While
            End Using

            Try
                ' The suite ZIP is fetched outside the text list and saved under a fixed name.
                ' Step 4 extracts exactly that file name, so the two names must match.
                ClientWUA.DownloadFile(New Uri("https://download.sysinternals.com/files/SysinternalsSuite.zip"), Path.Combine(dirTemp.ToString, "SysinternalsSuite.zip"))
            Catch ex As Exception
            End Try

            ' AlteZielsysteme is set to 1 before anything is fetched. The check after the registry
            ' block sets it back to 0 as soon as one file from the old-systems list is missing
            ' from the program directory.
            If GWC.IsZusätzlicheKomponentenSetup = True Then
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "1")
                ' The extra components are either downloaded from the old-systems list or copied
                ' from ZusätzlicheKomponentenBereitsVorhandenPfad. The two If blocks test the same
                ' flag for False and True, so exactly one of them runs.
                If GWC.ZusätzlicheKomponentenBereitsVorhanden = False Then
                    Using parser1 As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
                        parser1.TextFieldType = FileIO.FieldType.Delimited
                        parser1.SetDelimiters(";")

                        While Not parser1.EndOfData

                            fields = parser1.ReadFields()
                            Try
                                Tool.Download(fields(0), dirTemp.ToString())
                            Catch ex As Exception
                            End Try
                        End While
                    End Using
                End If

                If GWC.ZusätzlicheKomponentenBereitsVorhanden = True Then

                    ' These are the renamed target names (dotnet_x86.exe, langpack_x86.exe,
                    ' WinInstaller31.exe), so the source directory must already hold the files
                    ' under these names. DEU adds langpack_x86.exe and uses SCRIPTDE.CAB; ENU has
                    ' no language pack and uses SCRIPTEN.CAB. A name listed twice is simply copied
                    ' again with overwrite.
                    Dim var_kopie_sprache_deu As String() = New String() {"BRANDING.CAB", "CRLUPD.CAB", "dotnet_x86.exe", "ie6setup.exe", "IEEXINST.CAB", "IEEXINST.CAB", "IEW2K_1.CAB", "IEW2K_2.CAB", _
                        "IEW2K_2.CAB", "IEW2K_3.CAB", "IEW2K_4.CAB", "langpack_x86.exe", "MAILNEWS.CAB", "MPLAY2U.CAB", "msvcp60.dll", "OEEXCEP.CAB", _
                        "README.CAB", "SCRIPTDE.CAB", "WAB.CAB", "windowsupdateagent30-x64.exe", "WindowsUpdateAgent30-x86.exe", "WinInstaller31.exe", "qchain.exe"}
                    Dim var_kopie_sprache_enu As String() = New String() {"BRANDING.CAB", "CRLUPD.CAB", "dotnet_x86.exe", "ie6setup.exe", "IEEXINST.CAB", "IEEXINST.CAB", "IEW2K_1.CAB", "IEW2K_2.CAB", _
                        "IEW2K_2.CAB", "IEW2K_3.CAB", "IEW2K_4.CAB", "MAILNEWS.CAB", "MPLAY2U.CAB", "msvcp60.dll", "OEEXCEP.CAB", _
                        "README.CAB", "SCRIPTEN.CAB", "WAB.CAB", "windowsupdateagent30-x64.exe", "WindowsUpdateAgent30-x86.exe", "WinInstaller31.exe", "qchain.exe"}

                    ' One Try covers both loops. The first missing source file ends all remaining
                    ' copies. The error is shown and logged, and the setup then continues with
                    ' whatever was copied so far.
                    Try

                        ' Only "DEU" and "ENU" are handled. Any other SpracheDiesesSystem value
                        ' copies nothing and shows no message.
                        If GWC.SpracheDiesesSystem = "DEU" Then
                            For Each var_text As String In var_kopie_sprache_deu
                                File.Copy(Path.Combine(GWC.ZusätzlicheKomponentenBereitsVorhandenPfad, var_text.ToString), Path.Combine(dirTemp.ToString, var_text.ToString), True)
                            Next
                        End If
                        If GWC.SpracheDiesesSystem = "ENU" Then
                            For Each var_text As String In var_kopie_sprache_enu
                                File.Copy(Path.Combine(GWC.ZusätzlicheKomponentenBereitsVorhandenPfad, var_text.ToString), Path.Combine(dirTemp.ToString, var_text.ToString), True)
                            Next
                        End If

                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, vbInformation + vbSystemModal, "Information")
                        Tool.EventLog(ex.Message.ToString)
                    End Try

                End If

            End If
        End If

        ' Proxy branch. When ProxyEinstellungenStandard is True, each entry is handed to
        ' download.exe from the setup directory with /proxy and an /output folder. When it is
        ' False, Tool.DownloadProxy receives the address, port and credentials read at the start.
        If GWC.IsProxySetup = True Then
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031.txt"))
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")

                While Not parser.EndOfData

                    fields = parser.ReadFields()
                    If GWC.ProxyEinstellungenStandard = True Then
                        Try
                            ' """" is a single literal quote character. It wraps the executable
                            ' path and the output folder so that paths with spaces stay one
                            ' argument each. The address fields(0) is passed without quotes.
                            Tool.ProgrammAusführen("""" & My.Application.Info.DirectoryPath & "\download.exe""", fields(0) & " /proxy /output:""" & dirTemp.ToString & """")
                        Catch ex As Exception
                        End Try
                    End If

                    If GWC.ProxyEinstellungenStandard = False Then
                        Try
                            Tool.DownloadProxy(var_proxy_adresse_x86, var_proxy_port_x86, fields(0), dirTemp.ToString(), var_proxy_username_x86, var_proxy_password_x86)
                        Catch ex As Exception
                        End Try
                    End If

                End While
            End Using

            ' The same suite ZIP as in the direct branch. It is fetched through download.exe or
            ' through the explicit proxy settings, matching how the list entries above were
            ' fetched.
            If GWC.ProxyEinstellungenStandard = True Then
                Try
                    Tool.ProgrammAusführen("""" & My.Application.Info.DirectoryPath & "\download.exe""", "https://download.sysinternals.com/files/SysinternalsSuite.zip /proxy /output:""" & dirTemp.ToString & """")
                Catch ex As Exception
                End Try
            Else
                Try
                    Tool.DownloadProxy(var_proxy_adresse_x86, var_proxy_port_x86, "https://download.sysinternals.com/files/SysinternalsSuite.zip", dirTemp.ToString(), var_proxy_username_x86, var_proxy_password_x86)
                Catch ex As Exception
                End Try
            End If

            ' In this branch, the already-present case walks the old-systems list itself instead
            ' of the fixed DEU/ENU name arrays. File names therefore come from the last segment of
            ' each list entry.
            If GWC.IsZusätzlicheKomponentenSetup = True Then
                ' Berücksichtigt alle Windows-Versionen
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "1")
                If GWC.ZusätzlicheKomponentenBereitsVorhanden = False Then
                    Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
                        parser.TextFieldType = FileIO.FieldType.Delimited
                        parser.SetDelimiters(";")

                        While Not parser.EndOfData
                            fields = parser.ReadFields()
                            Try
                                ' Old-systems downloads here always go through Tool.DownloadProxy
                                ' with the explicit settings. This holds even when
                                ' ProxyEinstellungenStandard is True.
                                Tool.DownloadProxy(var_proxy_adresse_x86, var_proxy_port_x86, fields(0), dirTemp.ToString(), var_proxy_username_x86, var_proxy_password_x86)
                            Catch ex As Exception

                            End Try
                        End While
                    End Using
                End If

                If GWC.ZusätzlicheKomponentenBereitsVorhanden = True Then
                    Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
                        parser.TextFieldType = FileIO.FieldType.Delimited
                        parser.SetDelimiters(";")

                        While Not parser.EndOfData
                            fields = parser.ReadFields()
                            ' Path.GetFileName keeps the last segment of the entry, so an entry
                            ' ending in /dotnetfx.exe looks up dotnetfx.exe in the local source
                            ' directory. This copy has no Try. A missing file propagates out of
                            ' DoWork, and the BackgroundWorker reports it as the completion error,
                            ' so no later step runs.
                            File.Copy(Path.Combine(GWC.ZusätzlicheKomponentenBereitsVorhandenPfad, Path.GetFileName(fields(0))), Path.Combine(dirTemp.ToString, Path.GetFileName(fields(0))), True)
                            ' Three copied names are renamed to the names used later and in the
                            ' DEU/ENU lists: WindowsInstaller-KB893803-v2-x86.exe becomes
                            ' WinInstaller31.exe, dotnetfx.exe becomes dotnet_x86.exe and
                            ' langpack.exe becomes langpack_x86.exe. File.Move throws if the
                            ' target already exists in the temp directory.
                            If Path.GetFileName(fields(0)) = "WindowsInstaller-KB893803-v2-x86.exe" Then

                                ' Problem der Umbenennung beim Kopieren aus dem vorhandenen Verzeichnis beheben
                                File.Move(Path.Combine(dirTemp.ToString, "WindowsInstaller-KB893803-v2-x86.exe"), Path.Combine(dirTemp.ToString, "WinInstaller31.exe"))

                            End If
                            If Path.GetFileName(fields(0)) = "dotnetfx.exe" Then

                                ' Problem der Umbenennung beim Kopieren aus dem vorhandenen Verzeichnis beheben
                                File.Move(Path.Combine(dirTemp.ToString, "dotnetfx.exe"), Path.Combine(dirTemp.ToString, "dotnet_x86.exe"))

                            End If
                            If Path.GetFileName(fields(0)) = "langpack.exe" Then

                                ' Problem der Umbenennung beim Kopieren aus dem vorhandenen Verzeichnis beheben
                                File.Move(Path.Combine(dirTemp.ToString, "langpack.exe"), Path.Combine(dirTemp.ToString, "langpack_x86.exe"))

                            End If
                        End While
                    End Using
                End If

            End If

        End If

#End Region

        ' Im Temp-Ordner umbenennen
        Try
            ' The download branches leave dotnetfx.exe and langpack.exe under their list names, so
            ' they are renamed here. If a file was already renamed above, File.Exists is False and
            ' nothing happens. A Move that fails because the target exists is swallowed.
            If File.Exists(Path.Combine(dirTemp.ToString, "dotnetfx.exe")) = True Then
                File.Move(Path.Combine(dirTemp.ToString, "dotnetfx.exe"), Path.Combine(dirTemp.ToString, "dotnet_x86.exe"))
            End If
        Catch ex As Exception
        End Try

        Try
            If File.Exists(Path.Combine(dirTemp.ToString, "langpack.exe")) = True Then
                File.Move(Path.Combine(dirTemp.ToString, "langpack.exe"), Path.Combine(dirTemp.ToString, "langpack_x86.exe"))
            End If
        Catch ex As Exception
        End Try

#Region "3. Die Komponenten-Installer werden ausgeführt und führen die Zielsystemaufbereitungen aus."
        ' Step 2 is reported just before the component installers start.
        Austausch_Modulübergreifend.Anzahl = 2
        sender.ReportProgress(Austausch_Modulübergreifend.Anzahl)
        ' Die Komponenten-Installer werden ausgeführt und führen die Zielsystemaufbereitungen aus.

        Try
            ' Both packages run with /q /c /t:<temp>, so whatever they unpack also lands in
            ' dirTemp and is later copied into the program directory. All three calls share one
            ' Try, so a failure in the first skips the others. The third package is started from
            ' the setup directory, not from dirTemp.
            Tool.ProgrammAusführen(dirTemp.ToString & "\vc6redistsetup_deu.exe", "/q /c /t:""" & dirTemp.ToString & """")
            Tool.ProgrammAusführen(dirTemp.ToString & "\vcredist.exe", "/q /c /t:""" & dirTemp.ToString & """")

            If GWC.IsZusätzlicheKomponentenSetup = True Then
                Tool.ProgrammAusführen(My.Application.Info.DirectoryPath.ToString & "\Q815062_W2K_spl_X86_EN.exe", "")
            End If
        Catch ex As Exception
        End Try
#End Region

#Region "4. ZIP-Archiv wird entpackt."
        ' ZIP-Archiv wird entpackt.
        Try
            ' The archive is extracted into dirTemp, next to the downloaded files. If the ZIP is
            ' missing, or an extracted file already exists there, ExtractToDirectory throws. The
            ' error is then shown and the setup continues.
            System.IO.Compression.ZipFile.ExtractToDirectory(Path.Combine(dirTemp.ToString, "SysinternalsSuite.zip"), dirTemp.ToString)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, vbInformation + vbSystemModal, "Information")
        End Try
#End Region

        ' Verzeichnisse erstellen, wenn sie nicht schon vorhanden sind
        Dim di_erstellen_prog As New DirectoryInfo(GWC.SetupProgrammverzeichnis)
        ' DirectoryInfo.Create does nothing when the directory already exists, so a repeated setup
        ' over an existing installation does not fail here.
        di_erstellen_prog.Create()
        di_erstellen_prog = Nothing

        Dim di_update_prog As New DirectoryInfo(GWC.SetupUpdateverzeichnis)
        di_update_prog.Create()
        di_update_prog = Nothing

        ' Dateien vom Temp-Verzeichnis ins Programm-Verzeichnis kopieren
        Austausch_Modulübergreifend.Anzahl = 3
        sender.ReportProgress(Austausch_Modulübergreifend.Anzahl)
        Try
            ' Copying the temp contents is the only step whose failure cancels the work. e.Cancel
            ' is set and the method returns, so no registry values, shortcuts or shell entries are
            ' written.
            Tool.VerzeichnisinhaltKopieren(dirTemp.ToString, GWC.SetupProgrammverzeichnis)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, vbInformation + vbSystemModal, "Information")
            Tool.EventLog(ex.Message.ToString)
            e.Cancel = True
            Exit Sub
        End Try

        Try
            ' The setup's own directory is copied after the temp contents, and any error here is
            ' ignored.
            Tool.VerzeichnisinhaltKopieren(My.Application.Info.DirectoryPath, GWC.SetupProgrammverzeichnis)
        Catch ex As Exception
        End Try

        ' Kopiert die Lang.dll und den Deinstaller ins PATH-Verzeichnis und macht sie somit systemweit für die Kommandozeilen verfügbar.
        If GWC.IsPortableSetup = False Then
            ' These copies have no Try, so a failure writing to the Windows directory propagates
            ' out of DoWork. The uninstaller is stored as GWC_Deinstaller.exe, which the uninstall
            ' shortcut further down points at.
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "Deinstaller.exe"), Path.Combine(Environment.GetEnvironmentVariable("windir"), "GWC_Deinstaller.exe"), True)
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "Lang.dll"), Path.Combine(Environment.GetEnvironmentVariable("windir"), "Lang.dll"), True)
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "Microsoft.WindowsAPICodePack.Shell.dll"), Path.Combine(Environment.GetEnvironmentVariable("windir"), "Microsoft.WindowsAPICodePack.Shell.dll"), True)
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "Microsoft.WindowsAPICodePack.dll"), Path.Combine(Environment.GetEnvironmentVariable("windir"), "Microsoft.WindowsAPICodePack.dll"), True)
        End If

        Try
            ' msvcp60.dll is taken from the setup directory, not from dirTemp. A missing source
            ' file is ignored.
            System.IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "msvcp60.dll"), Path.Combine(GWC.SetupUpdateverzeichnis, "msvcp60.dll"), True)
        Catch ex As Exception
        End Try

        ' The exclude lists and the sequence files below are overwritten on every run. Updates.csv
        ' is the only file in the update directory that is kept when already present.
        System.IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Exclude.txt"), Path.Combine(GWC.SetupUpdateverzeichnis, "Exclude.txt"), True)
        System.IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Exclude_KB.txt"), Path.Combine(GWC.SetupUpdateverzeichnis, "Exclude_KB.txt"), True)

        ' Update-Sequenzdateien
        System.IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Windows_7_Update_Agent_x86.seq"), Path.Combine(GWC.SetupUpdateverzeichnis, "Windows_7_Update_Agent_x86.seq"), True)
        System.IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Windows_7_Update_Agent_x64.seq"), Path.Combine(GWC.SetupUpdateverzeichnis, "Windows_7_Update_Agent_x64.seq"), True)

        ' An existing Updates.csv is kept. The user is shown texts 90 and 91 with the update
        ' directory between them. The default file is copied only when none exists.
        If System.IO.File.Exists(Path.Combine(GWC.SetupUpdateverzeichnis, "Updates.csv")) = True Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 90) & GWC.SetupUpdateverzeichnis & " " & SpracheGUI.GetText(SpracheDiesesSystem, 91), vbInformation + vbSystemModal, "Information")
        Else
            System.IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Updates.csv"), Path.Combine(GWC.SetupUpdateverzeichnis, "Updates.csv"), True)
        End If

        ' Optionale Registry-Werte schreiben
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", GWC.SetupUpdateverzeichnis & "\")
        ' Both path values are stored with a trailing backslash, for example C:\Prog becomes
        ' C:\Prog\.
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Installationspfad", GWC.SetupProgrammverzeichnis & "\")
        ' These defaults are written unconditionally, so a repeated setup resets any values
        ' changed since the last run.
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Sprachen", "DEU;ENU")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "1")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "Default")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "0")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteInfos", "0")

        ' Berücksichtigt alle Windows-Versionen
        If GWC.IsZusätzlicheKomponentenSetup = True Then
            ' Verification pass over the program directory: every list entry's file name must
            ' exist there. The first missing name sets AlteZielsysteme to 0, and Exit While ends
            ' the scan. The value stays 1 only if every listed file is present, including when the
            ' list is empty.
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")

                While Not parser.EndOfData

                    fields = parser.ReadFields()
                    Dim var_k_download_name As String = System.IO.Path.GetFileName(fields(0))

                    ' Fehlt eine Komponente, werden alte Zielsysteme nicht unterstützt
                    If System.IO.File.Exists(Path.Combine(GWC.SetupProgrammverzeichnis, var_k_download_name)) = False Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
                        Exit While
                    End If

                End While
            End Using
        End If

        ' Ende der Installation
        If GWC.IsPortableSetup = False Then
            ' Everything up to the matching End If runs only for a non-portable installation:
            ' Start-menu and desktop shortcuts, the rewritten tasks XML and the CLSID
            ' registration.
            Dim di_common_programs As DirectoryInfo
            Dim var_handbuch As String = "https://handbuch.example/"
            Dim var_readme As String = GWC.SetupProgrammverzeichnis & "\1031.pdf"

            ' The "Common Programs" shell folder is read from the registry, and a fixed subfolder
            ' is appended. Create also succeeds when that folder already exists.
            di_common_programs = New DirectoryInfo(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET")
            di_common_programs.Create()

            ' Several link names and descriptions come from SpracheGUI text ids (722 and 837 to
            ' 843), so the .lnk file names depend on the UI language. Targets include installed
            ' files, the web address var_handbuch and the uninstaller copied to the Windows
            ' directory.
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\Handbuch.lnk", GWC.SetupProgrammverzeichnis & "\Handbuch.pdf", "", "Ausführliches Handbuch", GWC.SetupProgrammverzeichnis)
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\" & SpracheGUI.GetText(SpracheDiesesSystem, 722) & ".lnk", var_handbuch, "", SpracheGUI.GetText(SpracheDiesesSystem, 838), GWC.SetupProgrammverzeichnis)
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\Get WSUS Content .NET.lnk", GWC.SetupProgrammverzeichnis & "\GWC.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 837), GWC.SetupProgrammverzeichnis)
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\Readme.lnk", var_readme, "", SpracheGUI.GetText(SpracheDiesesSystem, 839), GWC.SetupProgrammverzeichnis)
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\Changelog.lnk", GWC.SetupProgrammverzeichnis & "\Changelog.txt", "", "Changelog", GWC.SetupProgrammverzeichnis)
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\Credits.lnk", GWC.SetupProgrammverzeichnis & "\Credits.txt", "", "Credits", GWC.SetupProgrammverzeichnis)
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\" & SpracheGUI.GetText(SpracheDiesesSystem, 840) & ".lnk", Environment.GetEnvironmentVariable("windir") & "\GWC_Deinstaller.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 841), Environment.GetEnvironmentVariable("windir"))
            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Programs") & "\Get WSUS Content .NET\" & SpracheGUI.GetText(SpracheDiesesSystem, 842) & " .lnk", "http://technet.microsoft.com/en-us/library/cc720442%28WS.10%29.aspx", "", SpracheGUI.GetText(SpracheDiesesSystem, 843), GWC.SetupProgrammverzeichnis)

            Tool.CreateShortcut(Tool.RegLesen("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\", "Common Desktop") & "\Get WSUS Content .NET.lnk", GWC.SetupProgrammverzeichnis & "\GWC.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 837), GWC.SetupProgrammverzeichnis)

            ' GWC.CplAppletTasks.xml-Datei verändern und in das Programmverzeichnis kopieren
            Dim list_GWC_CplAppletTasks_xml_Speichern As New List(Of String)
            ' The whole template is read into memory first, because the original file is renamed
            ' further down.
            Dim GWC_CplAppletTasks_xml As New IO.StreamReader(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"))
            Do While GWC_CplAppletTasks_xml.EndOfStream = False
                list_GWC_CplAppletTasks_xml_Speichern.Add(GWC_CplAppletTasks_xml.ReadLine)
            Loop
            GWC_CplAppletTasks_xml.Close()
            GWC_CplAppletTasks_xml.Dispose()

            ' Leftovers from an earlier run are deleted first, because MoveFile below throws if
            ' the _old or the 2 file already exists.
            If System.IO.File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks_old.xml")) = True Then
                System.IO.File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks_old.xml"))
            End If
            If System.IO.File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml")) = True Then
                System.IO.File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml"))
            End If

            Dim StreamWriter_GWC_CplAppletTasks2_xml As New System.IO.StreamWriter(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml"), False, System.Text.Encoding.UTF8)
            For Each var_xml_datei_bearbeitung As String In list_GWC_CplAppletTasks_xml_Speichern
                ' A line containing "yy" is written with it replaced by text 837. A line
                ' containing "xx" is written with it replaced by the full GWC.exe path. All other
                ' lines are copied unchanged. A line holding both markers is written twice, once
                ' for each substitution.
                If InStr(1, var_xml_datei_bearbeitung, "yy", CompareMethod.Text) > 0 Then StreamWriter_GWC_CplAppletTasks2_xml.WriteLine(Replace(var_xml_datei_bearbeitung, "yy", SpracheGUI.GetText(SpracheDiesesSystem, 837)))
                If InStr(1, var_xml_datei_bearbeitung, "xx", CompareMethod.Text) > 0 Then StreamWriter_GWC_CplAppletTasks2_xml.WriteLine(Replace(var_xml_datei_bearbeitung, "xx", GWC.SetupProgrammverzeichnis & "\GWC.exe"))
                If Not InStr(1, var_xml_datei_bearbeitung, "xx", CompareMethod.Text) > 0 AndAlso Not InStr(1, var_xml_datei_bearbeitung, "yy", CompareMethod.Text) > 0 Then StreamWriter_GWC_CplAppletTasks2_xml.WriteLine(var_xml_datei_bearbeitung)
            Next
            ' Flush and Dispose must run before the MoveFile calls below, so the new file is
            ' complete and no longer locked when it is renamed.
            StreamWriter_GWC_CplAppletTasks2_xml.Flush()
            StreamWriter_GWC_CplAppletTasks2_xml.Dispose()
            StreamWriter_GWC_CplAppletTasks2_xml.Close()

            ' The original is renamed to _old, the rewritten file takes its name, and the result
            ' is copied into the program directory. The setup directory's template then no longer
            ' contains the markers, so a later run copies the already filled file unchanged.
            My.Computer.FileSystem.MoveFile(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"), Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks_old.xml"))
            My.Computer.FileSystem.MoveFile(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks2.xml"), Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"))
            My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "GWC.CplAppletTasks.xml"), Path.Combine(GWC.SetupProgrammverzeichnis, "GWC.CplAppletTasks.xml"), True)

            ' Registry mit CLSID-Eintrag füllen
            Dim sb As New System.Text.StringBuilder("", 0, 0, 0)
            ' Each StringBuilder only builds the quoted path of a .reg file in the setup
            ' directory. regedit /s imports it without prompting. The imports run in this order:
            ' HKLM_CLSID, HKCR_CLSID, HKLM_Namespace.
            sb.Append("""")
            sb.Append(My.Application.Info.DirectoryPath.ToString)
            sb.Append("\HKLM_CLSID.reg")
            sb.Append("""")
            Tool.ProgrammAusführen("regedit.exe", "/s " & sb.ToString)
            sb = Nothing

            Dim sb1 As New System.Text.StringBuilder("", 0, 0, 0)
            sb1.Append("""")
            sb1.Append(My.Application.Info.DirectoryPath.ToString)
            sb1.Append("\HKCR_CLSID.reg")
            sb1.Append("""")
            Tool.ProgrammAusführen("regedit.exe", "/s " & sb1.ToString)
            sb1 = Nothing

            Dim sb2 As New System.Text.StringBuilder("", 0, 0, 0)
            sb2.Append("""")
            sb2.Append(My.Application.Info.DirectoryPath.ToString)
            sb2.Append("\HKLM_Namespace.reg")
            sb2.Append("""")
            Tool.ProgrammAusführen("regedit.exe", "/s " & sb2.ToString)
            sb2 = Nothing

            ' Registry mit CLSID-Eintrag füllen
            ' Für Benutzer beschreiben (nötig für Windows8)
            Dim strKeyPath As String
            Dim rk As Microsoft.Win32.RegistryKey
            strKeyPath = "CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}"
            ' After the .reg imports, the same CLSID key is written directly, once under
            ' HKEY_CLASSES_ROOT and once under HKLM\SOFTWARE\Classes. Values written here replace
            ' same-named values from the imported files and point at the chosen program directory.
            rk = My.Computer.Registry.ClassesRoot.CreateSubKey(strKeyPath)
            rk.SetValue("System.Software.TasksFileUrl", GWC.SetupProgrammverzeichnis & "\GWC.CplAppletTasks.xml")
            rk.SetValue("InfoTip", SpracheGUI.GetText(SpracheDiesesSystem, 837))

            ' Each key is closed before rk is reassigned to the next CreateSubKey result, so every
            ' opened handle is released.
            rk.Close()
            strKeyPath = "CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\DefaultIcon"
            rk = My.Computer.Registry.ClassesRoot.CreateSubKey(strKeyPath)
            rk.SetValue("", GWC.SetupProgrammverzeichnis & "\GWC.exe")

            rk.Close()
            strKeyPath = "CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\Shell\Open\Command"
            rk = My.Computer.Registry.ClassesRoot.CreateSubKey(strKeyPath)
            rk.SetValue("", GWC.SetupProgrammverzeichnis & "\GWC.exe")

            ' Für Alle Benutzer beschreiben - Registry-Schlüssel HKEY_LOCAL_Machine unter Software\Classes\CLSID
            rk.Close()
            strKeyPath = "SOFTWARE\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}"
            rk = My.Computer.Registry.LocalMachine.CreateSubKey(strKeyPath)
            rk.SetValue("System.Software.TasksFileUrl", GWC.SetupProgrammverzeichnis & "\GWC.CplAppletTasks.xml")
            rk.SetValue("InfoTip", SpracheGUI.GetText(SpracheDiesesSystem, 837))

            rk.Close()
            strKeyPath = "SOFTWARE\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\DefaultIcon"
            rk = My.Computer.Registry.LocalMachine.CreateSubKey(strKeyPath)
            rk.SetValue("", GWC.SetupProgrammverzeichnis & "\GWC.exe")

            rk.Close()
            strKeyPath = "SOFTWARE\Classes\CLSID\{13cbb86c-1f3c-478f-9898-c378e011d954}\Shell\Open\Command"
            rk = My.Computer.Registry.LocalMachine.CreateSubKey(strKeyPath)
            rk.SetValue("", GWC.SetupProgrammverzeichnis & "\GWC.exe")

            ' NameSpace-Erweiterung für die Systemsteuerung
            ' Für Alle Benutzer beschreiben
            rk.Close()
            ' The CLSID is listed under the Control Panel NameSpace key. Its default value holds
            ' the fixed display name, which is not taken from the language texts.
            strKeyPath = "SOFTWARE\Microsoft\Windows\CurrentVersion\explorer\ControlPanel\NameSpace\{13cbb86c-1f3c-478f-9898-c378e011d954}"
            rk = My.Computer.Registry.LocalMachine.CreateSubKey(strKeyPath)
            rk.SetValue("", "Get WSUS Content .NET")
            rk.Close()
        End If

        If GWC.IsPortableSetup = True Then
            ' Desktop-Verknüpfungen für portable Version anlegen

            ' Hier verkürzen maximal bis zu GWC.NET-Verzeichnis, um immer auf das Programmverzeichnis zugreifen zu können
            Dim strSplitString() As String
            ' These are Byte variables. CByte throws OverflowException above 255, so a path with
            ' more than 256 segments, or a last folder name longer than 255 characters, ends the
            ' worker with an error.
            Dim byteZählHilfe As Byte
            Dim bytePos As Byte
            Dim strTempSplitString As String

            ' Hindurchsuchen bis Backslash kommt
            strSplitString = Split(My.Application.Info.DirectoryPath.ToString, "\")
            ' Example: for C:\Tools\GWC.NET, the split gives {C:, Tools, GWC.NET}. The upper bound
            ' is 2 and the last segment has 7 characters. Left then keeps C:\Tools\, the parent
            ' folder including its trailing backslash.
            byteZählHilfe = CByte(Val(strSplitString.GetUpperBound(0)))
            bytePos = CByte(Len(strSplitString(byteZählHilfe)))

            ' Text kürzen
            strTempSplitString = Left(My.Application.Info.DirectoryPath, Len(My.Application.Info.DirectoryPath) - bytePos)
            strSplitString = Nothing

            strTempSplitString = Left(My.Application.Info.DirectoryPath, Len(My.Application.Info.DirectoryPath) - bytePos)
            ' The portable shortcut is created in the parent folder of the application directory,
            ' not on the desktop. It points at GWC.exe inside the application directory and uses
            ' that directory as the working directory.
            Tool.CreateShortcut(strTempSplitString & "Get WSUS Content .NET Portable.lnk", My.Application.Info.DirectoryPath & "\GWC.exe", "", "", My.Application.Info.DirectoryPath)
        End If

    End Sub
#End Region

End Class
End Namespace
