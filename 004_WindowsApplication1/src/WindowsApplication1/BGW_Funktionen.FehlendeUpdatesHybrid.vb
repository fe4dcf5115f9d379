' Merges two update scans into one list and then sorts the update folder into files to keep, copy
' or delete, showing the results on the welcome form. FehlendeUpdatesHybrid and
' BerichtErstellenHybrid each start a first scan on a BackgroundWorker that runs bgw_ScanSoftware,
' and that worker's completion handler starts a second scan with GWC.OfflineScanVerwenden set.
' State passes between steps through the shared Austausch fields, which must be set before
' RunWorkerAsync because the worker reads them. Both the missing-updates and folder-cleanup passes
' parse the semicolon-separated GWC.InfosTXT, using column 5 as the update file path and column 6
' as its status text.
Imports System.IO
Imports Microsoft.UpdateServices.Administration
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Deployment.Compression.Cab
Imports Microsoft.Deployment.Compression
Imports System.Management
Imports Microsoft.Win32

Namespace WindowsApplication1
Partial Class BGW_Funktionen


    ''' <summary>
    ''' Completion handler for the hybrid offline scan: merges the online info file into the offline
    ''' copy, removes duplicate rows, builds the list of files that the info file still names, and
    ''' lists every other file in the update folder for removal. The handlers are unhooked first so
    ''' the finished worker no longer holds references into this class.
    ''' </summary>
    Private Sub bgw_WUASCanDieserPCHybridOffline_Ende(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim bgw_online_fehlend As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        RemoveHandler bgw_online_fehlend.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_online_fehlend.RunWorkerCompleted, AddressOf bgw_WUASCanDieserPCHybridOffline_Ende
        ' The prepared InfosTXT becomes the base of the merge; online rows are appended to
        ' InfosTXTOffline only when their key is not already there.
        Dim WSUS As New WUA
        WSUS.AufbereitungInfoDatei()
        FileCopy(GWC.InfosTXT, GWC.InfosTXTOffline)
        ' Opened in append mode so the rows copied from InfosTXT stay in front of the added online
        ' rows.
        Dim InfoDateiOffline As New StreamWriter(GWC.InfosTXTOffline, True, System.Text.Encoding.UTF8)
        Dim Infoeinträge As New List(Of String)
        Dim InfoDateiOnline As New StreamReader(GWC.InfosTXTOnline, System.Text.Encoding.Default)
        Dim SonstigesSplit As String() = Split(Austausch.Sonstiges, ";")
        Try
            Dim InfoOnlineSuchbegriff As String() = Nothing

            ' All online lines are read into memory and the reader is closed before the merge loop
            ' opens the offline file again.
            While Not InfoDateiOnline.EndOfStream
                Infoeinträge.Add(InfoDateiOnline.ReadLine())
            End While
            InfoDateiOnline.Close()
            InfoDateiOnline.Dispose()

            ' A row is matched on column 1 only. Example: if the online row "a;K1;..." finds an
            ' offline row whose second field is "K1", GoTo Label skips the WriteLine; otherwise
            ' the whole online line is appended unchanged.
            For Each line In Infoeinträge
                Dim Zeile As String = line
                InfoOnlineSuchbegriff = Split(line, ";")

                ' The offline file is parsed again from its start for each online line, so the
                ' cost grows with online rows times offline rows.
                Using parser As FileIO.TextFieldParser = New FileIO.TextFieldParser(GWC.InfosTXTOffline)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    While Not parser.EndOfData
                        Dim fields As String() = parser.ReadFields()
                        If fields(1) = InfoOnlineSuchbegriff(1) Then
                            GoTo Label
                        End If
                    End While
                End Using
                ' Reached only when the parser loop ran to its end without a column 1 match.
                InfoDateiOffline.WriteLine(Zeile)
Label:
            Next
        Catch ex As Exception
        Finally
            InfoDateiOffline.Flush()
            InfoDateiOffline.Dispose()
            InfoDateiOffline.Close()
        End Try

        Infoeinträge.Clear()

        ' The merged file replaces InfosTXT. Delete failures are swallowed so the cleanup still
        ' goes on when either source file is locked or missing.
        FileCopy(GWC.InfosTXTOffline, GWC.InfosTXT)
        Try
            File.Delete(GWC.InfosTXTOnline)
            File.Delete(GWC.InfosTXTwsussc2n)
        Catch ex As Exception
        End Try

        Dim InfoDateiOnlineNeu As New StreamReader(GWC.InfosTXT, System.Text.Encoding.Default)
        ' The unduplicated rows go to a temporary file in %TEMP% that is then moved over InfosTXT,
        ' so a partial write never replaces the info file.
        Dim OhneDoubletten As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_no_duplicates.txt", True, System.Text.Encoding.UTF8)
        Try
            'Doppelte Einträge entfernen'
            While Not InfoDateiOnlineNeu.EndOfStream
                Infoeinträge.Add(InfoDateiOnlineNeu.ReadLine())
            End While
            InfoDateiOnlineNeu.Close()
            InfoDateiOnlineNeu.Dispose()

            ' Whole lines are compared, so two rows that differ in any column are both kept.
            Infoeinträge = Tool.DeleteDoublicates(Of String)(Infoeinträge)

            For Each element In Infoeinträge
                OhneDoubletten.WriteLine(element)
            Next
        Catch ex As Exception
        Finally
            OhneDoubletten.Flush()
            OhneDoubletten.Dispose()
            OhneDoubletten.Close()
        End Try

        ' The final True lets the move overwrite the existing InfosTXT.
        My.Computer.FileSystem.MoveFile(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_no_duplicates.txt", GWC.InfosTXT, True)
        AnzEinträge = 0

        ' The install path is read from the registry and ExcludeKill.txt is copied in first, so
        ' its entries also count as files to keep; the True overwrites any old Veraltet.txt.
        My.Computer.FileSystem.CopyFile(Tool.RegLesen("Software\Solvaren\GWC.NET", "Installationspfad") & "ExcludeKill.txt", Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt", True)

        Dim Veraltet As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt", True, System.Text.Encoding.UTF8)
        Dim Kill As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Kill.txt", False, System.Text.Encoding.UTF8)

        ' Appends only the file name from column 5 of each info row, so Veraltet.txt ends up as
        ' one keep list of bare file names.
        Using parser As FileIO.TextFieldParser = New FileIO.TextFieldParser(GWC.InfosTXT)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(";")
            Dim Felder As String()
            While Not parser.EndOfData
                Felder = parser.ReadFields()
                Veraltet.WriteLine(Path.GetFileName(Felder(5)))
            End While
        End Using
        Veraltet.Dispose()
        Veraltet.Close()

        Dim Updateverzeichnis1 As New DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash)
        ' Only files directly in the update folder are checked; subfolders are not searched.
        Dim Dateien = From file In New DirectoryInfo(Updateverzeichnis1.ToString()).EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select file
        For Each Datei In Dateien
            Dim Vorhanden As Boolean = False
            ' For each folder file the keep list is read from its start, and the first match ends
            ' the scan. A file counts as kept if its name equals a list entry, or equals that
            ' entry's base name plus ".msp" or ".msi". Example: the entry "abc.cab" keeps
            ' "abc.cab", "abc.msp" and "abc.msi" but not "abc.exe".
            Using parser2 As FileIO.TextFieldParser = New FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt")
                parser2.TextFieldType = FileIO.FieldType.Delimited
                parser2.SetDelimiters(";")
                Dim Felder As String()
                While Not parser2.EndOfData
                    Try
                        ' The list is split on ";", so only the text before the first semicolon is
                        ' compared. A line that fails to parse is skipped and scanning goes on
                        ' with the next one.
                        Felder = parser2.ReadFields()
                        'Liste durchgehen'
                        If Felder(0) = Datei.Name Then
                            Vorhanden = True
                            Exit While
                        End If
                        'Liste durchgehen'
                        If Path.GetFileNameWithoutExtension(Felder(0)) & ".msp" = Datei.Name Then
                            Vorhanden = True
                            Exit While
                        End If
                        If Path.GetFileNameWithoutExtension(Felder(0)) & ".msi" = Datei.Name Then
                            Vorhanden = True
                            Exit While
                        End If
                    Catch exesdi As Exception
                    End Try
                End While
                parser2.Close()
            End Using
            ' Unmatched files are both written to Kill.txt and shown in lbEntfernen, so the file
            ' and the list box hold the same names.
            If Vorhanden = False Then
                Kill.WriteLine(Datei.Name)
                frmWillkommen2.lbEntfernen.Items.Add(Datei.Name)
            End If
        Next Datei
        Updateverzeichnis1 = Nothing

        TaskbarAnzeige("wua", "ende", 0, 0)
        ' Switches the shared action state to deletion before the form shows the removal page.
        GWC.Aktion = "dateien_löschen"
        Kill.Dispose()
        Kill.Close()

        frmWillkommen2.lbEntfernen.Enabled = True

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.SperreStartmenüAufheben()

        frmWillkommen2.Label52.Text = SpracheGuiArray(266)
        frmWillkommen2.Label55.Text = SpracheGuiArray(267)

        ' Shows the page that holds lbEntfernen with the headings set just above.
        frmWillkommen2.TabControl1.SelectTab(12)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(266)
        frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(267)
    End Sub

    ''' <summary>
    ''' Starts a missing-updates search. With chkOffline cleared it runs an online scan whose
    ''' completion chains into FehlendeUpdatesHybridOffline. With chkOffline checked it fills
    ''' lbGefundenNeu straight from InfosTXT and then starts the offline worker.
    ''' </summary>
    Public Sub FehlendeUpdatesHybrid(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        If frmWillkommen2.chkOffline.Checked = False Then 'Offline aus'
            Austausch.Computer = Computer
            Austausch.Updateserver = Updateserver
            ' Each flag is copied into Austausch because the worker takes its settings from there
            ' and not from the arguments.
            If CopyFromCache = True Then
                Austausch.CFC_verwenden = True
            End If
            If CopyFromCache = False Then
                Austausch.CFC_verwenden = False
            End If
            If Offline = False Then 'online'
                Austausch.OfflineScan = False
            End If
            If Offline = True Then 'Offline'
                Austausch.OfflineScan = True
            End If

            ' A new worker is created for each call. Its completion handler is the link that
            ' starts the second scan.
            Dim bgw_erneutePrüfung As New System.ComponentModel.BackgroundWorker
            AddHandler bgw_erneutePrüfung.DoWork, AddressOf bgw_ScanSoftware
            AddHandler bgw_erneutePrüfung.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_OnlineHybrid_Ende
            bgw_erneutePrüfung.WorkerReportsProgress = True
            bgw_erneutePrüfung.WorkerSupportsCancellation = True

            Tool.ProgressbarAuswählen("marquee", True, 0, 0)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1131) + " " + Austausch.Computer.ToUpper 'Lokale Updates suchen "+Computer'
            TaskbarAnzeige("wua", "marquee", 0, 0) 'wua_marquee_TH1'
            TaskbarAnzeige("wua", "marquee", 0, 0)

            bgw_erneutePrüfung.RunWorkerAsync()
        End If

        ' Tested separately from the branch above; the two branches cannot both run because
        ' chkOffline is only read on the UI thread.
        If frmWillkommen2.chkOffline.Checked = True Then 'Offline an'
            Austausch.GesamtAnzahl = 0
            Dim SNR As Integer = 0
            Dim WSUS As New WUA
            Austausch.GesamtAnzahl = 0
            Austausch.Sonstiges = ""

            Dim fileIstOfficeGuid As Boolean = False
            Dim zwischenspeicher As New Text.StringBuilder()

            Try
                Dim Updateverzeichnis As String = GWC.UpdateverzeichnisMitBackShlash + "\"
                ' Every parsed row raises GesamtAnzahl, and this count later becomes the progress
                ' bar maximum. A row with fewer than 20 fields throws, and the Catch ends the loop
                ' for the rows after it.
                Using parser As FileIO.TextFieldParser = New FileIO.TextFieldParser(GWC.InfosTXT)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    While Not parser.EndOfData
                        Dim fields As String()
                        fields = parser.ReadFields()
                        Austausch.GesamtAnzahl += 1
                        ' Overwritten on every row, so after the loop it holds column 19 of the
                        ' last row parsed.
                        Austausch.Computer = fields(19)
                        ' Only rows whose column 6 equals localized text 401 and whose file exists
                        ' in the update folder are considered.
                        If fields(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then
                            If IO.File.Exists(Updateverzeichnis & Path.GetFileName(fields(5))) Then
                                'ausblenden'
                                Dim istnichtanzuzeigen As Boolean = NichtAnzuzeigendeDateien(Path.GetFileName(fields(5)))
                                Dim istkbAusgeschlossen As Boolean = Tool.KBAusgeschlossen(Path.GetFileName(fields(5)).ToLower)
                                Dim fileIstGruen As Boolean = False
                                fileIstOfficeGuid = WSUS.DateienOffice(fields(5))

                                'überprüfen ob file nicht für anzuzeigen ist'
                                If fields(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or fields(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                                    fileIstGruen = True
                                End If
                                If fileIstGruen = True Then
                                    istnichtanzuzeigen = False
                                End If
                                If fileIstOfficeGuid = True Then
                                    istnichtanzuzeigen = False
                                End If
                                If istkbAusgeschlossen = True Then
                                    istnichtanzuzeigen = True
                                End If
                                If istnichtanzuzeigen = False Then
                                    ' A .msp or .msi twin in the folder is listed in place of the
                                    ' original name. Example: for "x.cab" with only "x.msp"
                                    ' present, lbGefundenNeu gets "x.msp"; with both twins, both
                                    ' names are added.
                                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msp")) = False Then
                                        If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msi")) = False Then
                                            frmWillkommen2.lbGefundenNeu.Items.Add(Path.GetFileName(fields(5)))
                                        End If
                                    End If
                                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msp")) = True Then
                                        frmWillkommen2.lbGefundenNeu.Items.Add(Path.GetFileNameWithoutExtension(fields(5)) + ".msp")
                                    End If
                                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msi")) = True Then
                                        frmWillkommen2.lbGefundenNeu.Items.Add(Path.GetFileNameWithoutExtension(fields(5)) + ".msi")
                                    End If
                                End If
                            End If
                        End If
                    End While
                End Using
            Catch ex As Exception
            End Try
            ' Nothing is appended to the builder on this path, so Sonstiges is reset to empty
            ' before the worker starts.
            Austausch.Sonstiges = zwischenspeicher.ToString
            zwischenspeicher = Nothing

            Dim System = New BackgroundWorker
            AddHandler System.DoWork, AddressOf bgw_Scan_fehlend_Offline
            AddHandler System.ProgressChanged, AddressOf bgw_Fehlende_Updates_Offline_Fortschritt
            AddHandler System.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_Offline_Ende
            System.WorkerReportsProgress = True
            System.WorkerSupportsCancellation = True

            ' The continuous bar gets GesamtAnzahl as its maximum, so the row count must be
            ' complete before the worker reports progress.
            Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
            System.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' After the online scan this starts the offline pass for the local machine, always with
    ''' copy-from-cache off and offline on.
    ''' </summary>
    Private Sub bgw_Fehlende_Updates_OnlineHybrid_Ende(sender_online_fehlend As Object, e As RunWorkerCompletedEventArgs)
        Dim bgw_online_fehlend As BackgroundWorker = DirectCast(sender_online_fehlend, BackgroundWorker)
        RemoveHandler bgw_online_fehlend.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_online_fehlend.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_OnlineHybrid_Ende

        FehlendeUpdatesHybridOffline(My.Computer.Name, False, True)
    End Sub

    ''' <summary>
    ''' Second stage of the hybrid missing-updates search. It sets the same Austausch fields as the
    ''' online stage plus GWC.OfflineScanVerwenden, and then runs bgw_ScanSoftware again with a
    ''' completion handler that fills the found-updates page.
    ''' </summary>
    Public Sub FehlendeUpdatesHybridOffline(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        ' This flag separates this scan from the first stage's bgw_ScanSoftware run, which used
        ' the same DoWork handler.
        GWC.OfflineScanVerwenden = True
        If CopyFromCache = True Then
            Austausch.CFC_verwenden = True
        End If
        If CopyFromCache = False Then
            Austausch.CFC_verwenden = False
        End If
        If Offline = False Then 'online'
            Austausch.OfflineScan = False
        End If
        If Offline = True Then 'Offline'
            Austausch.OfflineScan = True
        End If

        Dim bgw_erneutePrüfung As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_erneutePrüfung.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw_erneutePrüfung.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_OfflineHybrid_Ende
        bgw_erneutePrüfung.WorkerReportsProgress = True
        bgw_erneutePrüfung.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1131) + " " + Austausch.Computer.ToUpper 'Lokale Updates suchen "+Computer'
        TaskbarAnzeige("wua", "marquee", 0, 0) 'wua_marquee_TH1'
        TaskbarAnzeige("wua", "marquee", 0, 0)
        bgw_erneutePrüfung.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the offline scan. It fills lbGefundenNeu from InfosTXT,
    ''' refreshes the product lists, sets the page texts and moves the form to the copy page.
    ''' </summary>
    Private Sub bgw_Fehlende_Updates_OfflineHybrid_Ende(sender_online_fehlend As Object, e As RunWorkerCompletedEventArgs)
        Dim WSUS As New WUA
        Dim Updateverzeichnis As String = GWC.UpdateverzeichnisMitBackShlash + "\"
        Try
            ' Applies the same column 6 filter, visibility order and .msp or .msi substitution as
            ' the offline branch of FehlendeUpdatesHybrid, but without counting rows.
            Using parser As FileIO.TextFieldParser = New FileIO.TextFieldParser(GWC.InfosTXT)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")
                While Not parser.EndOfData
                    Dim fields As String()
                    fields = parser.ReadFields()
                    Austausch.Computer = fields(19)
                    If fields(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then
                        If IO.File.Exists(Updateverzeichnis & Path.GetFileName(fields(5))) Then

                            'ausblenden'
                            Dim istnichtanzuzeigen As Boolean = NichtAnzuzeigendeDateien(Path.GetFileName(fields(5)))
                            Dim istkbAusgeschlossen As Boolean = Tool.KBAusgeschlossen(Path.GetFileName(fields(5)).ToLower)
                            Dim fileIstGruen As Boolean = False
                            Dim fileIstOfficeGuid As Boolean = WSUS.DateienOffice(fields(5))

                            'überprüfen ob file nicht für anzuzeigen ist'
                            If fields(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or fields(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                                fileIstGruen = True
                            End If
                            If fileIstGruen = True Then
                                istnichtanzuzeigen = False
                            End If
                            If fileIstOfficeGuid = True Then
                                istnichtanzuzeigen = False
                            End If
                            If istkbAusgeschlossen = True Then
                                istnichtanzuzeigen = True
                            End If

                            If istnichtanzuzeigen = False Then
                                If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msp")) = False Then
                                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msi")) = False Then
                                        frmWillkommen2.lbGefundenNeu.Items.Add(Path.GetFileName(fields(5)))
                                    End If
                                End If
                                If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msp")) = True Then
                                    frmWillkommen2.lbGefundenNeu.Items.Add(Path.GetFileNameWithoutExtension(fields(5)) + ".msp")
                                End If
                                If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileNameWithoutExtension(fields(5)) + ".msi")) = True Then
                                    frmWillkommen2.lbGefundenNeu.Items.Add(Path.GetFileNameWithoutExtension(fields(5)) + ".msi")
                                End If
                            End If
                        End If
                    End If
                End While
            End Using
        Catch ex As Exception
        End Try

        'Line doppelt'
        Produkte = Tool.DeleteDoublicates(Of String)(Produkte)
        ' Produkte is deduplicated and then sorted before InstallierteProdukte runs.
        Produkte.Sort()
        'Line doppelt'
        Tool.InstallierteProdukte()

        ' Unhooked after the list is filled, so both scan handlers are released from the worker
        ' before the UI switches page.
        Dim bgw_online_fehlend As BackgroundWorker = DirectCast(sender_online_fehlend, BackgroundWorker)
        RemoveHandler bgw_online_fehlend.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_online_fehlend.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_OfflineHybrid_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.Text = SpracheGuiArray(231)
        frmWillkommen2.Label59.Text = SpracheGuiArray(232)
        frmWillkommen2.Label57.Text = SpracheGuiArray(233)
        frmWillkommen2.GroupBox4.Text = SpracheGuiArray(234)
        frmWillkommen2.GroupBox5.Text = SpracheGuiArray(235)
        frmWillkommen2.Label70.Text = SpracheGuiArray(236)
        frmWillkommen2.Label69.Text = SpracheGuiArray(237)
        frmWillkommen2.Label68.Text = SpracheGuiArray(238)
        frmWillkommen2.Label65.Text = SpracheGuiArray(239)
        frmWillkommen2.Label64.Text = SpracheGuiArray(240)
        frmWillkommen2.Label63.Text = SpracheGuiArray(241)
        frmWillkommen2.Label60.Text = SpracheGuiArray(46)
        frmWillkommen2.lnkAuffrischenUSBStick.Text = SpracheGuiArray(453)

        ' The USB stick combo box gets 129 pixels for the "ENU" language and 57 for any other.
        If GWC.SpracheDiesesSystem = "ENU" Then
            frmWillkommen2.cmbAuswahlUSBStick.Width = 129
        Else
            frmWillkommen2.cmbAuswahlUSBStick.Width = 57
        End If

        frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245)
        frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245)

        ' Values 0 and 1 add text 439 or 440 after text 242, 2 uses UntertitelVorher, and any
        ' other value leaves the subtitle unchanged.
        If GWC.Installationsart = 0 Then
            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher + SpracheGuiArray(242) + " " + SpracheGUI.GetText(SpracheDiesesSystem, 439)
        End If
        If GWC.Installationsart = 1 Then
            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher + SpracheGuiArray(242) + " " + SpracheGUI.GetText(SpracheDiesesSystem, 440)
        End If
        If GWC.Installationsart = 2 Then
            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
        End If
        ' Sets the shared action state to copying, matching the copy page selected below.
        GWC.Aktion = "dateien_kopieren"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
        frmWillkommen2.TabControl1.SelectTab(13)
    End Sub

    ''' <summary>
    ''' Starts report creation as two chained scans. The computer name goes both into Austausch and
    ''' into Austausch_Modulübergreifend, and the second is also handed to RunWorkerAsync as the
    ''' DoWork argument.
    ''' </summary>
    Public Sub BerichtErstellenHybrid(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Austausch_Modulübergreifend.Computer = Computer
        Austausch.Computer = Computer
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

        If CopyFromCache = True Then
            Austausch.CFC_verwenden = True
        End If
        If CopyFromCache = False Then
            Austausch.CFC_verwenden = False
        End If
        If Offline = False Then 'online'
            Austausch.OfflineScan = False
        End If
        If Offline = True Then 'Offline'
            Austausch.OfflineScan = True
        End If

        Dim bgw_erneutePrüfung As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_erneutePrüfung.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw_erneutePrüfung.RunWorkerCompleted, AddressOf bgw_BerichtErstellenOnline_Ende
        bgw_erneutePrüfung.WorkerSupportsCancellation = True
        'Berichtserstellen Online und Offline'
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1055) + Austausch.Computer
        TaskbarAnzeige("wua", "marquee", 0, 0) 'wua_marquee_TH1'

        ' WorkerReportsProgress is not set on this worker, so bgw_ScanSoftware cannot report
        ' progress for it.
        bgw_erneutePrüfung.RunWorkerAsync(Austausch_Modulübergreifend.Computer)
    End Sub

    ''' <summary>
    ''' Once the first report scan ends, the handlers are released and the second report scan starts
    ''' for the local machine.
    ''' </summary>
    Private Sub bgw_BerichtErstellenOnline_Ende(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim bgw_online_fehlend As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        RemoveHandler bgw_online_fehlend.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_online_fehlend.RunWorkerCompleted, AddressOf bgw_BerichtErstellenOnline_Ende
        ' Passes Offline as False, so Austausch.OfflineScan is cleared. The second stage still
        ' differs from the first through GWC.OfflineScanVerwenden.
        BerichtErstellenHybridOffline(My.Computer.Name.ToString, False, False)
    End Sub

    ''' <summary>
    ''' Second report stage. It repeats the setup of BerichtErstellenHybrid but sets
    ''' GWC.OfflineScanVerwenden and sends completion to bgw_BerichtErstellenOffline_Ende.
    ''' </summary>
    Public Sub BerichtErstellenHybridOffline(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Austausch_Modulübergreifend.Computer = Computer
        Austausch.Computer = Computer
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        GWC.OfflineScanVerwenden = True
        If CopyFromCache = True Then
            Austausch.CFC_verwenden = True
        End If
        If CopyFromCache = False Then
            Austausch.CFC_verwenden = False
        End If
        If Offline = False Then 'online'
            Austausch.OfflineScan = False
        End If
        If Offline = True Then 'Offline'
            Austausch.OfflineScan = True
        End If

        Dim bgw_erneutePrüfung As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_erneutePrüfung.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw_erneutePrüfung.RunWorkerCompleted, AddressOf bgw_BerichtErstellenOffline_Ende
        bgw_erneutePrüfung.WorkerSupportsCancellation = True
        'Berichtserstellen Online und Offline'
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1055) + Austausch.Computer
        TaskbarAnzeige("wua", "marquee", 0, 0) 'wua_marquee_TH1'

        bgw_erneutePrüfung.RunWorkerAsync(Austausch_Modulübergreifend.Computer)
    End Sub

End Class
End Namespace
