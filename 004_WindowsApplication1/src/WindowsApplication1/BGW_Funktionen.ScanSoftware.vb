' Runs a Windows Update Agent search for software updates on the local or a remote computer,
' optionally against a freshly downloaded offline scan package, and turns every download file of
' each found update into one semicolon-separated line. Each line is written to the info text file
' and appended to GWC.UpdateDaten. When automatic capture is on, qualifying entries are also
' appended to the updates CSV. With CFC_verwenden, all updates are downloaded first and then
' copied from the agent's cache into per-KB folders. Settings are read once from Austausch and GWC
' at the start, and the Finally block runs on both success and failure to close the info file, log
' the duration, back up the result files and write the language file.
Imports WUApiLib
Imports System.IO
Imports System.Globalization
Imports System.Text
Imports System.Management

Namespace WindowsApplication1
    Partial Class BGW_Funktionen

        ''' <summary>
        ''' BackgroundWorker DoWork handler. e.Argument is used as the computer name only for the
        ''' remote OS query; Austausch.Computer decides between local and remote and is the server
        ''' passed to the update session.
        ''' </summary>
        Private Sub bgw_ScanSoftware(sender_scan As Object, e As System.ComponentModel.DoWorkEventArgs)

            Dim WUAFunktionen As New WUA
            Dim OSAbfrage As New OS_Erkennung
            ' These settings are copied once into locals, so changes made to Austausch while the
            ' scan runs have no effect on it.
            Dim Updateserver As String = Austausch.Updateserver  'Updateserver
            Dim Computer As String = Austausch.Computer  'Computer
            Dim CFC_verwenden As Boolean = Austausch.CFC_verwenden
            ' The value read here is replaced straight away by GWC.OfflineScanVerwenden in the If
            ' block below.
            Dim OfflineScan As Boolean = Austausch.OfflineScan
            ' The offline package is deleted, downloaded and then registered under this one path
            ' in the application directory.
            Dim CabDownloadPfad As String = My.Application.Info.DirectoryPath & "\wsusscn2.cab"
            Dim Computername As String
            ' The current culture name is stored here and written into every info line as its own
            ' field.
            Austausch_Modulübergreifend.KulturNachher = Globalization.CultureInfo.CurrentCulture.ToString

            If GWC.OfflineScanVerwenden = True Then
                OfflineScan = True
            Else
                OfflineScan = False
            End If

            Dim InfoSW As StreamWriter
            Dim intExcludeupd As Integer = 0

            ' Textdateien anlegen
            Try
                ' The info file is overwritten on each scan. If it can't be created, a message is
                ' shown and InfoSW stays Nothing; every later write checks for Nothing, so the
                ' scan still runs without the file.
                InfoSW = New StreamWriter(GWC.InfosTXT, False, Encoding.UTF8)
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")

            End Try

            Dim strUpdVerz As String = GWC.UpdateverzeichnisMitBackShlash
            Dim TimeStamp As DateTime = DateTime.Now
            ' TimeStamp is also the start point for the duration logged in the Finally block.
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1017) + " " + TimeStamp.ToLongTimeString())

            If OfflineScan = True Then
                ' The old package is removed before the download so the scan cannot pick up a
                ' package left over from an earlier run.
                If File.Exists(My.Application.Info.DirectoryPath & "\wsusscn2.cab") = True Then File.Delete(My.Application.Info.DirectoryPath & "\wsusscn2.cab")
                Tool.EventLog(SpracheGuiArray(817))
                Dim DownloadParameter As String = "http://go.microsoft.com/fwlink/?LinkID=74689 /output:" & Chr(34) & My.Application.Info.DirectoryPath & Chr(34)
                ' download.exe from the application directory is started with the link and a
                ' quoted output folder, which is the folder CabDownloadPfad points into.
                Tool.ProgrammAusführen(Chr(34) & My.Application.Info.DirectoryPath & "\download.exe" & Chr(34), DownloadParameter)
                Tool.EventLog(SpracheGuiArray(818))
            End If

            ' OS abfragen
            'OSAbfrage nur wenn der Computer lokal oder remote gefunden wird
            Dim strOSBlock As String
            ' Local and remote are told apart by a case-insensitive comparison of names. The
            ' resulting OS block is split on semicolons, and fields 0, 1 and 3 are used later.
            If Computer.ToLower = My.Computer.Name.ToLower Then
                strOSBlock = OSAbfrage.OSLokalBestimmen(My.Computer.Name)
            End If
            If Computer.ToLower <> My.Computer.Name.ToLower Then
                strOSBlock = OSAbfrage.OSRemoteBestimmen(e.Argument.ToString)
            End If

            Dim strOSBlockArray(2) As String
            ' Split replaces the declared three-element array with however many fields the block
            ' has. Reading index 3 below needs at least four fields.
            strOSBlockArray = Split(strOSBlock, ";")
            ' All three values start as text 819. Only strBetriebSystem is overwritten per line,
            ' and strBetriebSystemRev is replaced in the Finally block if it still holds text 819.
            Dim strBetriebSystem As String = SpracheGUI.GetText(SpracheDiesesSystem, 819)
            Dim strBetriebSystemRev As String = SpracheGUI.GetText(SpracheDiesesSystem, 819)
            Dim strBetriebSystemLang As String = SpracheGUI.GetText(SpracheDiesesSystem, 819)
            Dim strServicePacketnummer As String = strOSBlockArray(3)

            Dim objSession
            Dim objSearcher
            Dim objResults

            Dim KBArtikelnummer As String
            Dim HID As String
            Dim strProdukte As String
            Dim strProduktBetriebSystem As String
            Dim strDownloadName As String
            Dim strDescriptionToCalculate As String

            Try
                ' Passing Computer as the server name creates the update session on that machine.
                ' Every search and download below goes through this session.
                objSession = CreateObject("Microsoft.Update.Session", Computer)
                objSearcher = objSession.CreateUpdateSearcher()

                ' Produkte is cleared so categories from an earlier scan don't carry over into
                ' this one.
                Produkte.Clear()

                If Computer.ToLower = My.Computer.Name.ToLower Then
                    Try
                        Dim wmiO As New WMIQuery
                        ' OSArchitecture returns text such as "64-bit". Left(…, 2) gives "64", and
                        ' CByte turns that into 64. Any value whose first two characters are not a
                        ' number throws, which sends control to the registry fallback.
                        BSBitVersion = CByte(Left(wmiO.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture"), 2))
                    Catch ex As Exception
                        Try  'DIRTY
                            ' Fallback check. If Wow6432Node is missing, OpenSubKey returns
                            ' Nothing, reading SubKeyCount throws, and the result becomes 32. If
                            ' the key opens, the result is 64.
                            Dim test32_64_lokal As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("software\Wow6432Node")
                            Dim anzahl_name_wow6464node As Byte = CByte(test32_64_lokal.SubKeyCount)
                            BSBitVersion = 64
                        Catch
                            BSBitVersion = 32
                        End Try
                    End Try
                End If

                If Computer.ToLower <> My.Computer.Name.ToLower Then
                    Try
                        Dim wmiO As New WMIQuery
                        BSBitVersion = CByte(Left(wmiO.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", Computer, "OSArchitecture"), 2))
                    Catch ex As Exception
                        Try  'DIRTY
                            ' Same fallback as the local case, but through the remote registry of
                            ' Computer. This branch also publishes the computer name in
                            ' WSUS_Computer.
                            Austausch_Modulübergreifend.WSUS_Computer = Computer
                            Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Computer)
                                Using test32_64 As Microsoft.Win32.RegistryKey = Key.OpenSubKey("software\Wow6432Node")
                                    Dim anzahl_name_wow6464node As Byte = CByte(test32_64.SubKeyCount)
                                    BSBitVersion = 64
                                End Using
                            End Using
                        Catch
                            BSBitVersion = 32
                        End Try
                    End Try
                End If

                If OfflineScan = True Then
                    Dim objSrvMgr As Object
                    ' In offline mode the downloaded package is registered as a scan service. The
                    ' searcher is pointed at that service ID with ssOthers, and each Updateserver
                    ' branch below leaves the settings alone while OfflineScan is True.
                    objSrvMgr = CreateObject("Microsoft.Update.ServiceManager", "")
                    Dim objSrv As Object
                    objSrv = objSrvMgr.AddScanPackageService("Offline Sync Service", CabDownloadPfad)
                    objSearcher.ServiceID = objSrv.ServiceID
                    objSearcher.ServerSelection = ServerSelection.ssOthers
                End If

                ' Only the three exact strings "WindowsUpdate", "Default" and "ManagedServer"
                ' change the searcher. Any other value keeps the searcher's own defaults.
                If Updateserver = "WindowsUpdate" Then
                    If OfflineScan = False Then
                        objSearcher.ServerSelection = ServerSelection.ssWindowsUpdate
                        objSearcher.Online = True
                    End If
                End If

                If Updateserver = "Default" Then
                    If OfflineScan = False Then
                        objSearcher.ServerSelection = ServerSelection.ssDefault
                        objSearcher.Online = True
                    End If
                End If

                If Updateserver = "ManagedServer" Then
                    If OfflineScan = False Then
                        objSearcher.ServerSelection = ServerSelection.ssManagedServer
                        objSearcher.Online = True
                    End If
                End If

                ' The criterion has no IsInstalled condition, so both installed and missing
                ' software updates are returned. Field 6 of each line records which one it is.
                objResults = objSearcher.Search("Type='Software'")

                'Hier wird der Download von CFC abgehandelt
                '---------------------------------------------------------
                Dim Sammlung As UpdateCollection = New UpdateCollection
                Dim Zaehler As Integer = 0
                Dim Zaehler2 As Integer = 0
                ' AnzEinträge receives the number of updates found, which also bounds both loops
                ' below.
                AnzEinträge = objResults.Updates.Count
                If CFC_verwenden = True Then
                    ' The EULA of every found update is accepted and all updates are downloaded in
                    ' one Download call. The per-update CopyFromCache below can only copy what is
                    ' already in the agent's cache.
                    Dim DownloadObjekt As WUApiLib.UpdateDownloader = objSession.CreateUpdateDownloader
                    Dim Collection As Object = CreateObject("Microsoft.Update.UpdateColl", "")

                    For Zaehler = 0 To (objResults.Updates.Count - 1)
                        Dim tmpUpdate As IUpdate = objResults.Updates.Item(Zaehler)
                        Sammlung = tmpUpdate.BundledUpdates
                        tmpUpdate.AcceptEula()
                        Collection.add(tmpUpdate)
                    Next

                    DownloadObjekt.Updates = Collection
                    DownloadObjekt.Download()

                    Try
                        Dim dDirInfo As System.IO.DirectoryInfo
                        ' The whole CopyFromCache folder is deleted so each scan starts with fresh
                        ' per-KB subfolders. The error is ignored, for example when the folder
                        ' does not exist yet.
                        dDirInfo = New System.IO.DirectoryInfo(strUpdVerz & "CopyFromCache")
                        dDirInfo.Delete(True)
                    Catch ex As Exception
                    End Try
                End If

                'Infos der Updates gewinnen
                '---------------------------------------------------------
                For Zaehler = 0 To (objResults.Updates.Count - 1)
                    Dim Found_Update As IUpdate = objResults.Updates.Item(Zaehler)
                    ' The same item is also viewed as IUpdate4 because PerUser, written as field
                    ' 15, is only available on that interface.
                    Dim Found_Update_2 As IUpdate4 = objResults.Updates.Item(Zaehler)

                    Dim UpdateCategories As WUApiLib.ICategoryCollection = Found_Update.Categories

                    Try
                        ' Updates without a KB ID get "0". That value then names the cache folder
                        ' and appears in the log.
                        KBArtikelnummer = objResults.Updates.Item(Zaehler).KBArticleIDs(0).ToString
                    Catch ex As Exception
                        KBArtikelnummer = "0"
                    End Try

                    Dim blnCopyFromCache_OK As Boolean
                    ' Only the first bundled update is examined. Reading
                    ' Sammlung(0).DownloadContents throws when there is no bundled update; that
                    ' case is logged with text 1388 and the update produces no lines.
                    Sammlung = Found_Update.BundledUpdates 'immer Sammlung 1
                    Try
                        For Zaehler2 = 0 To Sammlung(0).DownloadContents.Count - 1
                            blnCopyFromCache_OK = True
                        Next
                    Catch ex As Exception
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1388) & " " & KBArtikelnummer)
                        blnCopyFromCache_OK = False
                    End Try

                    If blnCopyFromCache_OK = True Then
                        ' One line is built per download content, so an update with three files
                        ' yields three lines that differ only in the URL-derived fields. An update
                        ' with no contents yields no line.
                        For Zaehler2 = 0 To Sammlung(0).DownloadContents.Count - 1
                            Dim oContent As IUpdateDownloadContent = Sammlung(0).DownloadContents(Zaehler2)
                            If Path.GetExtension(oContent.DownloadUrl) = ".psf" Then
                            End If
                            If InStr(1, Path.GetFileName(oContent.DownloadUrl), "express", CompareMethod.Text) > 0 Then
                            End If
                            If CFC_verwenden = True Then
                                Dim DownloadVerzeichnis As System.IO.DirectoryInfo
                                ' Each KB number gets its own subfolder, and updates sharing a KB
                                ' number share that folder.
                                DownloadVerzeichnis = New System.IO.DirectoryInfo(strUpdVerz & "CopyFromCache" & "\" & KBArtikelnummer)
                                If DownloadVerzeichnis.Exists = False Then DownloadVerzeichnis.Create()

                                Try
                                    ' False passes toExtractCabFiles, so the files are copied as
                                    ' they are and not unpacked.
                                    Sammlung(0).CopyFromCache(DownloadVerzeichnis.ToString, False)  'destfile=downloadpath\Filename

                                    ' Ordner nach 0 kb untersuchen und ggf. löschen
                                    Dim dir As New DirectoryInfo(DownloadVerzeichnis.ToString)
                                    Dim iFilesLength As Long

                                    ' Sums the sizes of all files in the folder and its
                                    ' subfolders. An empty folder also sums to 0, so both an empty
                                    ' folder and one with only zero-byte files are deleted.
                                    iFilesLength = (From d In dir.EnumerateFiles("*.*", SearchOption.AllDirectories) Select d.Length).Sum

                                    If iFilesLength = 0 Then
                                        DownloadVerzeichnis.Delete(True)
                                    End If

                                    DownloadVerzeichnis = Nothing
                                    iFilesLength = 0
                                Catch ex As Exception
                                    ' If the copy or the size check fails, the folder is removed
                                    ' so no partial copy stays behind.
                                    DownloadVerzeichnis.Delete(True)
                                    DownloadVerzeichnis = Nothing
                                End Try
                            End If

                            Dim oTextWriter As StringBuilder = New StringBuilder("", 0, 0, 0)
                            Dim oTextWriter2 As StringBuilder = New StringBuilder("", 0, 0, 0)

                            'HideUpdates
                            If GWC.HideAndUnhideUpdates = True Then
                                ' GWC.Sonstiges is a semicolon list of KB numbers, compared
                                ' exactly against the update's first KB ID. Hide is applied before
                                ' unhide, so with both flags set a matching update ends up
                                ' visible. This runs before field 14 is written, so the line shows
                                ' the new state.
                                Dim HidingSplitArray() As String = Split(GWC.Sonstiges.ToString, ";")

                                For z = 0 To HidingSplitArray.GetUpperBound(0)
                                    If Found_Update.KBArticleIDs.Count > 0 AndAlso Found_Update.KBArticleIDs(0) = HidingSplitArray(z) Then
                                        If GWC.HideUpdates = True Then Found_Update.IsHidden = True
                                        If GWC.UnhideUpdates = True Then Found_Update.IsHidden = False
                                    End If
                                Next
                            End If

                            Try
                                ' Each field block appends either the value or text 0 as a
                                ' placeholder, and a separator either way, so a failing property
                                ' still keeps a field in its place.
                                oTextWriter.Append(objResults.Updates.Item(Zaehler).Identity.UpdateID.ToString)   'UpdateID, elemnt 0
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try
                                oTextWriter.Append(objResults.Updates.Item(Zaehler).KBArticleIDs(0).ToString)     'KB-Nummer, element 1
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try
                                oTextWriter.Append(objResults.Updates.Item(Zaehler).MoreInfoUrls(0).ToString)     'MoreInfo, element 2
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try
                                ' Semicolons in the title become colons so the title can't split
                                ' into extra fields.
                                oTextWriter.Append(objResults.Updates.Item(Zaehler).Title.ToString.Replace(";", ":"))     'Title, element 3
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try
                                Dim strJCP_Description As String = objResults.Updates.Item(Zaehler).Description.ToString.Replace(vbCr, "").Replace(";", ":")   'Description, element 4
                                ' Line breaks are removed and semicolons become colons, as in the
                                ' title, so the description doesn't break the one-line-per-entry
                                ' layout of the info file or its fields. The same text goes to the
                                ' CSV entries.
                                oTextWriter.Append(strJCP_Description.Replace(vbLf, ""))
                                strDescriptionToCalculate = strJCP_Description.Replace(vbLf, "")
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                strDescriptionToCalculate = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                                oTextWriter.Append(";")
                            End Try

                            ' The priority's enum name becomes the last field of the info line,
                            ' with no separator after it.
                            Dim strDownloadprio As String = Found_Update.DownloadPriority.ToString

                            Try  'Downloadurl, element 5
                                oTextWriter.Append(oContent.DownloadUrl)
                                oTextWriter.Append(";")
                                ' The file name is the last path segment of the URL, for example
                                ' ".../abc_def.cab" gives "abc_def.cab". It drives the install
                                ' parameter lookup and the CSV entries.
                                strDownloadName = Path.GetFileName(oContent.DownloadUrl)
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                                strDownloadName = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                            End Try

                            Try   'Installed, element 6
                                ' IsInstalled is either True or False, so exactly one of text 400
                                ' and text 401 is appended.
                                If Found_Update.IsInstalled = True Then
                                    oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                                    oTextWriter.Append(";")
                                End If
                                If Found_Update.IsInstalled = False Then
                                    oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                                    oTextWriter.Append(";")
                                End If
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try  'DateInstalled, element 7
                                ' The date is formatted with the current culture's short date
                                ' pattern.
                                oTextWriter.Append(Found_Update.LastDeploymentChangeTime.ToShortDateString)
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try  'Updatesize in MB, element 8
                                ' Bytes are converted to megabytes and rounded to two places. For
                                ' example, 1,572,864 bytes gives 1.5; the decimal separator
                                ' follows the current culture.
                                oTextWriter.Append(Math.Round(((Found_Update.MaxDownloadSize / 1024) / 1024), 2))     'Updatesize, element 8
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Dim strDoppelteSprache As String
                            Try  'Language, element 9
                                ' The language comes from the UI culture installed on the machine
                                ' running this code, not from the scanned computer. The
                                ' three-letter name is reused in every CSV entry.
                                strDoppelteSprache = My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToString
                                oTextWriter.Append(strDoppelteSprache)
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                strDoppelteSprache = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                                oTextWriter.Append(";")
                            End Try

                            Try  'Language, element 10
                                oTextWriter.Append(My.Computer.Info.InstalledUICulture.DisplayName.ToString)
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try   'MsrcSecurity
                                ' An empty severity string is replaced by text 0, just as a
                                ' failure would be.
                                If Found_Update.MsrcSeverity = "" Then
                                    oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                Else
                                    oTextWriter.Append(Found_Update.MsrcSeverity.ToString)
                                End If
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try


                            Dim blUltmateProdukt As Boolean = False

                            Try 'feld Produktkategory, element 11
                                strProdukte = ""
                                ' Categories are read in order. Each non-Windows category appends
                                ' its name as a field, and the first name beginning with "windows"
                                ' appends its name and ends the loop. So this block adds as many
                                ' fields as there are categories up to and including the first
                                ' Windows one, none if there are no categories, and every later
                                ' field shifts to match.
                                For Ane = 0 To UpdateCategories.Count - 1
                                    If Left(LCase(UpdateCategories(Ane).Name), 7) = "windows" Then
                                        oTextWriter.Append(UpdateCategories(Ane).Name)
                                        oTextWriter.Append(";")
                                        ' A Windows category goes into Produkte with the bit
                                        ' count, for example "Windows 10 (64-Bit)". Unless it
                                        ' contains "Defender", it also becomes
                                        ' strProduktBetriebSystem, which keeps the last such value
                                        ' across all updates and names the backup files.
                                        Produkte.Add(UpdateCategories(Ane).Name & " (" & BSBitVersion & "-Bit)")
                                        If InStr(1, UpdateCategories(Ane).Name, "Defender", CompareMethod.Text) = 0 Then
                                            strProduktBetriebSystem = UpdateCategories(Ane).Name & " (" & BSBitVersion & "-Bit)"
                                        End If
                                        Exit For
                                    End If

                                    If Left(LCase(UpdateCategories(Ane).Name), 7) <> "windows" Then
                                        ' strProdukte keeps the last non-Windows category name.
                                        ' That name later decides whether the non-Office CSV entry
                                        ' is written.
                                        strProdukte = UpdateCategories(Ane).Name
                                        oTextWriter.Append(strProdukte)
                                        oTextWriter.Append(";")
                                    End If

                                    ' Names equal to texts 750 to 756 are still written to the
                                    ' line, but they are neither added to Produkte nor checked for
                                    ' Office.
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 750) Then Continue For
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 751) Then Continue For
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 752) Then Continue For
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 753) Then Continue For
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 754) Then Continue For
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 755) Then Continue For
                                    If UpdateCategories(Ane).Name = SpracheGUI.GetText(SpracheDiesesSystem, 756) Then Continue For

                                    ' "office" anywhere in a category name marks the update as an
                                    ' Office product. This switches the CSV output to the .msp and
                                    ' .msi entries.
                                    If InStr(1, LCase(UpdateCategories(Ane).Name), "office", CompareMethod.Text) > 0 Then blUltmateProdukt = True

                                    If Left(LCase(UpdateCategories(Ane).Name), 7) = "windows" Then
                                        Produkte.Add(UpdateCategories(Ane).Name & " (" & BSBitVersion & "-Bit)")
                                        If InStr(1, UpdateCategories(Ane).Name, "Defender", CompareMethod.Text) = 0 Then
                                            strProduktBetriebSystem = UpdateCategories(Ane).Name & " (" & BSBitVersion & "-Bit)"
                                        End If
                                    Else
                                        Produkte.Add(UpdateCategories(Ane).Name)
                                    End If

                                Next
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                            End Try

                            Try  'HandlerID, element 11
                                ' The handler ID of the first bundled update is passed together
                                ' with the file name to InstParameterBestimmen below. On failure
                                ' both use text 0.
                                HID = Found_Update.BundledUpdates(0).HandlerID
                                If HID <> "" Then
                                    oTextWriter.Append(HID)
                                Else
                                    oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                End If
                                oTextWriter.Append(";")
                            Catch
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")
                                HID = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                            End Try

                            ' Each flag is either True or False, so exactly one text from each
                            ' pair below is appended: 757 or 758, 759 or 760, 771 or 772.
                            If Found_Update.IsMandatory = True Then  'Mandatory, element 12
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 757))
                                oTextWriter.Append(";")
                            End If

                            If Found_Update.IsMandatory = False Then  'Optional, element 13
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 758))
                                oTextWriter.Append(";")
                            End If

                            If Found_Update.IsHidden = True Then  'IsHidden, element 14
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 759))
                                oTextWriter.Append(";")
                            End If

                            If Found_Update.IsHidden = False Then  'Is not Hidden, element 14
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 760))
                                oTextWriter.Append(";")
                            End If

                            If Found_Update_2.PerUser = True Then  'Per User or Computer, element 15
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 771))
                                oTextWriter.Append(";")
                            End If

                            If Found_Update_2.PerUser = False Then  'Per User or Computer, element 15
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 772))
                                oTextWriter.Append(";")
                            End If

                            Try  'Supersede, element 16
                                Dim Count As Integer = 1
                                ' IDs are joined with commas, with none after the last. With three
                                ' IDs, Count runs 1, 2 and 3, and only 1 and 2 are at most Count−1
                                ' = 2, giving "a,b,c". An empty list becomes text 0.
                                For Each UpdateID As String In Found_Update.SupersededUpdateIDs
                                    oTextWriter2.Append(UpdateID.ToString)
                                    If Count <= Found_Update.SupersededUpdateIDs.Count - 1 Then oTextWriter2.Append(",")
                                    Count += 1
                                Next

                                If oTextWriter2.ToString = "" Then oTextWriter2.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(oTextWriter2.ToString)
                                oTextWriter.Append(";")   'superseede
                                oTextWriter2 = Nothing
                                Count = 1
                            Catch ex As Exception
                                oTextWriter2.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(SpracheGUI.GetText(SpracheDiesesSystem, 0))
                                oTextWriter.Append(";")   'superseede
                            End Try

                            ' The scanned computer name and the culture stored at the start are
                            ' added as the next two fields.
                            oTextWriter.Append(Computer)
                            oTextWriter.Append(";")
                            oTextWriter.Append(Austausch_Modulübergreifend.KulturNachher)
                            oTextWriter.Append(";")

                            ' The file name is split on "_" and the last piece is kept without its
                            ' extension, for example "abc_def.cab" gives "def". A name without "_"
                            ' keeps the whole name minus its extension.
                            Dim splitArray() As String = Split(Path.GetFileName(oContent.DownloadUrl), "_")  'LocalName, element 20
                            oTextWriter.Append(Path.GetFileNameWithoutExtension(splitArray(splitArray.Length - 1)))
                            oTextWriter.Append(";")


                            ' strBetriebSystem holds OS block field 0 on every line.
                            ' strBetriebSystemRev and strBetriebSystemLang stay at text 819 for
                            ' every line.
                            strBetriebSystem = strOSBlockArray(0)
                            oTextWriter.Append(strBetriebSystem)
                            oTextWriter.Append(";")
                            oTextWriter.Append(strBetriebSystemRev)
                            oTextWriter.Append(";")
                            oTextWriter.Append(strBetriebSystemLang)
                            oTextWriter.Append(";")
                            oTextWriter.Append(strServicePacketnummer)
                            oTextWriter.Append(";")

                            strBetriebSystem = strOSBlockArray(0)

                            ' The OS field is written a second time here, after the service pack
                            ' number.
                            oTextWriter.Append(strBetriebSystem)
                            oTextWriter.Append(";")

                            'InstParameterBestimmen
                            Dim InstParameter As String = OSAbfrage.InstParameterBestimmen(HID, strDownloadName)

                            ' The checks run in order and later matches overwrite earlier ones. An
                            ' OS name beginning "win" first gets "/u /q /z" and is then
                            ' overwritten with the OS name itself, so "/u /q /z" remains only for
                            ' names beginning "w" but not "win".
                            If InstParameter = "" Then
                                If GWC.IsDieserComputerWSUSServer = True Then
                                    If Left(strBetriebSystem, 1) = "w" Then InstParameter = "/u /q /z"
                                    If Left(strBetriebSystem, 1) = "v" Then InstParameter = strBetriebSystem
                                    If Left(strBetriebSystem, 3) = "win" Then InstParameter = strBetriebSystem
                                    If strBetriebSystem = "office" Then InstParameter = strBetriebSystem
                                End If
                            End If

                            oTextWriter.Append(InstParameter)   'Parameterbalock
                            oTextWriter.Append(";")
                            oTextWriter.Append(strDownloadprio)
                            ' Every info line ends with the download priority. The same text is
                            ' appended to GWC.UpdateDaten next.
                            If InfoSW IsNot Nothing Then InfoSW.WriteLine(oTextWriter.ToString)

                            ' Lines are joined with vbCr, with none before the first line or
                            ' after the last.
                            If GWC.UpdateDaten <> "" Then GWC.UpdateDaten = GWC.UpdateDaten & vbCr
                            GWC.UpdateDaten = GWC.UpdateDaten & oTextWriter.ToString

                            'schreiben für updatecsv pfad
                            'updates.csv, Without Headerline, with separator

                            If GWC.AutomatischeErfassung = True Then
                                Dim blinclude As Boolean = False
                                Dim blexclude As Boolean = True
                                Dim eintragPositiv As Boolean = False

                                ' Entries go to the CSV only when both of these checks return
                                ' False for the file name.
                                blinclude = WUAFunktionen.NichtAnzuzeigendeDateien(strDownloadName)
                                blexclude = WUAFunktionen.ErfassteDateien(strDownloadName)

                                ' Text 0 from SchwesterSystem means there is no related system
                                ' name, and then the OS entry below is skipped.
                                Dim strNameAusDesktopini As String = OSAbfrage.SchwesterSystem(strBetriebSystem)

                                If blexclude = False Then
                                    If blinclude = False Then

                                        ' Applies only when the last non-Windows category name
                                        ' does not contain "office". Every entry has six fields:
                                        ' file, parameter or system, system, language, "update",
                                        ' description.
                                        If InStr(LCase(strProdukte), "office", CompareMethod.Text) = 0 Then
                                            Dim eintrag As New System.Text.StringBuilder("", 0, 0, 0)

                                            ' For file names beginning "windows", the OS name
                                            ' fills field 2 in place of the install parameter.
                                            If Left(strDownloadName, 7).ToLower = "windows" Then
                                                eintrag.Append(strDownloadName)
                                                eintrag.Append(";")
                                                eintrag.Append(strBetriebSystem)
                                                eintrag.Append(";")
                                                eintrag.Append(strBetriebSystem)
                                                eintrag.Append(";")
                                                eintrag.Append(strDoppelteSprache)
                                                eintrag.Append(";")
                                                eintrag.Append("update")
                                                eintrag.Append(";")
                                                eintrag.Append(strDescriptionToCalculate)
                                                eintragPositiv = True
                                            End If

                                            ' Other file names get the install parameter in field
                                            ' 2, unless the update carries an Office category.
                                            If Left(strDownloadName, 7).ToLower <> "windows" And blUltmateProdukt = False Then
                                                eintrag.Append(strDownloadName)
                                                eintrag.Append(";")
                                                eintrag.Append(InstParameter)
                                                eintrag.Append(";")
                                                eintrag.Append(strBetriebSystem)
                                                eintrag.Append(";")
                                                eintrag.Append(strDoppelteSprache)
                                                eintrag.Append(";")
                                                eintrag.Append("update")
                                                eintrag.Append(";")
                                                eintrag.Append(strDescriptionToCalculate)
                                                eintragPositiv = True
                                            End If

                                            If eintragPositiv = True Then
                                                ' AppendText creates the CSV if it is missing. The
                                                ' file is opened and closed separately for each
                                                ' entry.
                                                Using SW As System.IO.StreamWriter = System.IO.File.AppendText(GWC.UpdatesCSV)
                                                    SW.WriteLine(eintrag.ToString)
                                                    SW.Close()
                                                End Using
                                            End If

                                            eintrag = Nothing
                                        End If

                                        'eintrag für Betriebssystemupdates
                                        If strNameAusDesktopini <> SpracheGUI.GetText(SpracheDiesesSystem, 0) Then
                                            Dim windowssystem As New System.Text.StringBuilder("", 0, 0, 0)
                                            windowssystem.Append(strDownloadName)   '1
                                            windowssystem.Append(";")

                                            If Path.GetExtension(strDownloadName) = ".exe" Then
                                                windowssystem.Append(InstParameter)    '2
                                            Else
                                                windowssystem.Append(strNameAusDesktopini)
                                            End If

                                            windowssystem.Append(";")
                                            windowssystem.Append(strNameAusDesktopini)  '3
                                            windowssystem.Append(";")
                                            windowssystem.Append(strDoppelteSprache)  '4
                                            windowssystem.Append(";")
                                            windowssystem.Append("update")  '5
                                            windowssystem.Append(";")
                                            windowssystem.Append(strDescriptionToCalculate)

                                            If blUltmateProdukt = False Then
                                                Using SW As System.IO.StreamWriter = System.IO.File.AppendText(GWC.UpdatesCSV)
                                                    SW.WriteLine(windowssystem.ToString)
                                                    SW.Close()
                                                End Using
                                            End If

                                            windowssystem = Nothing
                                        End If

                                        'für Office
                                        If blUltmateProdukt = True Then
                                            Dim eintragmsp As New System.Text.StringBuilder("", 0, 0, 0)
                                            eintragmsp.Append(Path.GetFileNameWithoutExtension(strDownloadName) & ".msp")
                                            eintragmsp.Append(";")
                                            eintragmsp.Append("office")
                                            eintragmsp.Append(";")
                                            eintragmsp.Append("office")
                                            eintragmsp.Append(";")
                                            eintragmsp.Append(strDoppelteSprache)
                                            eintragmsp.Append(";")
                                            eintragmsp.Append("update")
                                            eintragmsp.Append(";")
                                            eintragmsp.Append(strDescriptionToCalculate)

                                            Using SW As System.IO.StreamWriter = System.IO.File.AppendText(GWC.UpdatesCSV)
                                                SW.WriteLine(eintragmsp.ToString)
                                                SW.Close()
                                            End Using

                                            eintragmsp = Nothing

                                            Dim eintragmsi As New System.Text.StringBuilder("", 0, 0, 0)
                                            eintragmsi.Append(Path.GetFileNameWithoutExtension(strDownloadName) & ".msi")
                                            eintragmsi.Append(";")
                                            eintragmsi.Append("office")
                                            eintragmsi.Append(";")
                                            eintragmsi.Append("office")
                                            eintragmsi.Append(";")
                                            eintragmsi.Append(strDoppelteSprache)
                                            eintragmsi.Append(";")
                                            eintragmsi.Append("update")
                                            eintragmsi.Append(";")
                                            eintragmsi.Append(strDescriptionToCalculate)
                                            Using SW As System.IO.StreamWriter = System.IO.File.AppendText(GWC.UpdatesCSV)
                                                SW.WriteLine(eintragmsi.ToString)
                                                SW.Close()
                                            End Using

                                            eintragmsi = Nothing
                                        End If
                                    End If
                                End If
                            End If

                            oTextWriter = Nothing
                        Next
                    End If

                    intExcludeupd = intExcludeupd + 1
                Next

            Catch ex As Exception
                ' Any failure in the session, the search or the per-update work ends the scan
                ' here. A message is shown and a help page opens in the default browser, while
                ' lines already written to the info file and the CSV stay.
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                Diagnostics.Process.Start("http://technet.microsoft.com/en-us/library/cc720442.aspx")
            Finally
                ' The info file is flushed and closed here on both paths, so the backup copies
                ' below read the complete file.
                If InfoSW IsNot Nothing Then
                    InfoSW.Flush()
                    InfoSW.Dispose()
                    InfoSW.Close()
                End If

                Dim TimeStamp_2 As DateTime = DateTime.Now
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1018) & TimeStamp_2.ToLongTimeString())

                Try
                    ' The duration is logged in minutes, rounded to two places; for example, 90
                    ' seconds gives 1.5.
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1019) & CStr(Math.Round(DateTime.Now.Subtract(TimeStamp).TotalMinutes, 2)) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1020))
                Catch ex As Exception
                End Try

                Try
                    ' Backups are made only when no Portable.txt exists in the application
                    ' directory. The backup folder is created if needed, and existing backup files
                    ' are overwritten.
                    If File.Exists(My.Application.Info.DirectoryPath.ToString & "\Portable.txt") = False Then
                        Dim BackupDirectoryInfo As New System.IO.DirectoryInfo(GWC.Backupverzeichnis)
                        If BackupDirectoryInfo.Exists = False Then BackupDirectoryInfo.Create()

                        If strBetriebSystemRev = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                            ' The revision for the backup name comes from OS block field 1.
                            strBetriebSystemRev = strOSBlockArray(1)
                        End If

                        ' Example: "pc01", "Windows 10 (64-Bit)" and "6.1" become "PC01_Windows 10
                        ' (64-Bit)_6.1". After spaces are replaced and parentheses removed, this
                        ' gives "PC01_Windows_10_64-Bit_6.1".
                        Computername = Computer.ToUpper & "_" & strProduktBetriebSystem & "_" & strBetriebSystemRev
                        Computername = Replace(Computername, " ", "_")
                        Computername = Replace(Computername, "(", "")
                        Computername = Replace(Computername, ")", "")
                        ' If any copy fails, the copies after it are skipped.
                        My.Computer.FileSystem.CopyFile(GWC.InfosTXT, Path.Combine(GWC.Backupverzeichnis, "Infos_" & Computername & ".txt"), True)
                        My.Computer.FileSystem.CopyFile(GWC.UpdatesCSV, Path.Combine(GWC.Backupverzeichnis, "Updates_" & Computername & ".csv"), True)
                        My.Computer.FileSystem.CopyFile(GWC.ExcludeTXT, Path.Combine(GWC.Backupverzeichnis, "Exclude_" & Computername & ".txt"), True)
                    End If
                Catch ex As Exception
                    Computername = My.Computer.Name.ToUpper
                End Try

                'Infodatei der genutzten Sprache in GUI schreiben
                Try
                    ' The GUI language setting read from the registry is written into
                    ' LangUpdate.txt, which is overwritten each time.
                    Dim SW As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, Encoding.UTF8)
                    SW.WriteLine(Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI"))
                    SW.Flush() : SW.Dispose() : SW.Close()
                Catch ex As Exception
                    Dim SW As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, Encoding.UTF8)
                    ' A fixed fallback value is written if reading the setting or writing the file
                    ' fails.
                    SW.WriteLine("ENU;1033")
                    SW.Flush() : SW.Dispose() : SW.Close()
                End Try

                ' The info file is copied to one of two destinations, chosen by the offline flag.
                ' Copy errors are only logged.
                If GWC.OfflineScanVerwenden = True Then
                    Try
                        FileCopy(GWC.InfosTXT, GWC.InfosTXTwsussc2n)
                    Catch ex As Exception
                        Tool.EventLog(ex.Message.ToString)
                    End Try
                End If

                If GWC.OfflineScanVerwenden = False Then
                    Try
                        FileCopy(GWC.InfosTXT, GWC.InfosTXTBackup)
                    Catch ex As Exception
                        Tool.EventLog(ex.Message.ToString)
                    End Try
                End If
            End Try

        End Sub

    End Class
End Namespace
