' Runs three background-worker flows behind the wizard form frmWillkommen2: loading prepared
' update information into its lists, exporting a WSUS server's update list to a CSV in the temp
' folder and showing it, and building the list of missing update files after an online scan or,
' offline, straight from GWC.InfosTXT. Slow work runs in DoWork on a worker thread, and the
' completion handlers run on the UI thread to fill controls, release the start-menu lock, reset
' taskbar and progress bar and switch to a fixed tab. Worker and completion exchange data only
' through files (temp CSV/TXT, GWC.InfosTXT) and shared counters in Austausch and
' Austausch_Modulübergreifend. The online and offline missing-update paths apply the same row
' filter to GWC.InfosTXT before adding names to lbGefundenNeu.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.UpdateServices.Administration
Imports System.Runtime.CompilerServices

Namespace WindowsApplication1
Partial Class BGW_Funktionen


#Region "Suchen Infos und WSUS"
    ''' <summary>
    ''' Completion handler of the info-reading worker, running on the UI thread. Its three handlers
    ''' are detached first, so a later AddHandler on the same worker does not make them fire twice.
    ''' </summary>
    Private Sub bgw_UpdateInfos_Einlesen_Ende(ByVal sender_UpdateInfos_einlesen As Object,
                                             ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'Async Task Ende
        Dim bgw As BackgroundWorker = CType(sender_UpdateInfos_einlesen, BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf bgw_UpdateInfos_Einlesen
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_UpdateInfos_Einlesen_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_UpdateInfos_Einlesen_Ende


        Dim Wua_Instanz As New WUA
        ' Runs before the two temp files are read below.
        Wua_Instanz.AufbereitungInfoDatei()

        ' Each file is read in its own Try: a missing or unreadable file leaves its control as it
        ' was and does not stop the other file or the UI steps that follow. If TEMP is unset,
        ' GetEnvironmentVariable yields Nothing, ToString throws and the Catch absorbs it.
        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\" + "Updateinfos_Schlüssel" & ".txt")
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                'Loop through the fields in the file.
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    ' Only the first ';'-separated field of each row is used; items are appended
                    ' here without clearing the list first.
                    frmWillkommen2.lbVerstecktUpdateInfos.Items.Add(currentRow(0))
                End While
            End Using
        Catch ex As Exception
        End Try

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\" + "Updateinfos_KBs" & ".txt")
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                'Loop through the fields in the file.
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    ' Same pattern as above: the first field of each row of the KB file fills the
                    ' combo box.
                    frmWillkommen2.cmbKB.Items.Add(currentRow(0))
                End While
            End Using
        Catch ex As Exception
        End Try


        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
        Try
            ' Items.Item(0) is read only when a KB was loaded, so the subtitle and computer-name
            ' lines below still run.
            If frmWillkommen2.cmbKB.Items.Count > 0 Then frmWillkommen2.cmbKB.Text = frmWillkommen2.cmbKB.Items.Item(0).ToString
            ' The subtitle shows when GWC.InfosTXT was last written.
            Dim fi As New FileInfo(GWC.InfosTXT)
            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGUI.GetText(SpracheDiesesSystem, 329) & " " & fi.LastWriteTime.ToString
            frmWillkommen2.txtComputer.Text = LCase(My.Computer.Name)
        Catch
        End Try
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        ' Switching to tab 18 comes last, after the lists and labels are filled.
        frmWillkommen2.TabControl1.SelectTab(18)
    End Sub

    ''' <summary>
    ''' DoWork handler on the worker thread: it asks WSUS for not-approved and
    ''' latest-revision-approved updates with no date limit, writes one CSV row per update and
    ''' rethrows any error, so the worker ends with e.Error set for bgw_WSUS_Ende.
    ''' </summary>
    Private Sub bgw_Updateinfos_WSUS(ByVal sender_WSUS_UpdateInfos As Object,
                                  ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Auswahl As UpdateCollection
        Dim Feld_Updates_Summary As UpdateSummaryCollection = New UpdateSummaryCollection()
        Dim sw As StreamWriter
        Dim bgw As BackgroundWorker = CType(sender_WSUS_UpdateInfos, BackgroundWorker)
        Try
            ' The CSV is overwritten on each run. Fields are read back by position in
            ' bgw_WSUS_Ende; title and description are quoted so that a ';' or line break inside
            ' them stays in its column.
            sw = New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Updateinformationen" & ".csv", False, System.Text.Encoding.UTF8)
            Dim ap As New AdminProxy()
            Dim usServer As IUpdateServer = AdminProxy.GetUpdateServer()
            Auswahl = usServer.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.LatestRevisionApproved, DateTime.MinValue, DateTime.MaxValue, Nothing, Nothing)
            ' Both counters are reset, and GesamtAnzahl gets the total before the first
            ' ReportProgress, because the progress handler computes the bar from these shared
            ' fields.
            Austausch_Modulübergreifend.Anzahl = 0
            Austausch_Modulübergreifend.GesamtAnzahl = 0
            Austausch_Modulübergreifend.GesamtAnzahl = Auswahl.Count

            For Each u As IUpdate In Auswahl
                Austausch_Modulübergreifend.Anzahl += 1
                ' The value passed here is not read by the progress handler; it uses
                ' Austausch_Modulübergreifend.Anzahl directly.
                bgw.ReportProgress(Austausch_Modulübergreifend.Anzahl)
                Feld_Updates_Summary = u.GetSummaryPerComputerTargetGroup
                ' The column order here (title, classification, first product, approved, declined,
                ' description, update ID) is the order bgw_WSUS_Ende reads. An update with no
                ' product titles throws here; the Catch passes the error on to bgw_WSUS_Ende, which
                ' shows it instead of the list.
                sw.WriteLine(CsvFeld(u.Title) & ";" & u.UpdateClassificationTitle.ToString & ";" & u.ProductTitles(0).ToString & ";" & u.IsApproved & ";" & u.IsDeclined & ";" & CsvFeld(u.Description.ToString) & ";" & u.Id.UpdateId.ToString)
            Next

        Catch
            'Error WSUS Daten lesen
            Throw
        Finally
            ' sw is still Nothing if the StreamWriter constructor threw, so the check keeps
            ' Finally from raising a second error that would hide the first.
            If sw IsNot Nothing Then
                sw.Dispose()
                sw.Close()
            End If
        End Try
        Auswahl = Nothing
        Feld_Updates_Summary = Nothing
    End Sub

    ''' <summary>
    ''' Quotes a CSV field and doubles any embedded quote so TextFieldParser reads it back as one
    ''' field; Nothing becomes an empty quoted field. Example: ab"c becomes "ab""c".
    ''' </summary>
    Private Shared Function CsvFeld(ByVal Wert As String) As String
        Return """" & If(Wert, "").Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Sets the bar so the filled share equals Anzahl/GesamtAnzahl: Maximum−Minimum is GesamtAnzahl
    ''' and Value−Minimum is Anzahl. Example: GesamtAnzahl 10, Anzahl 3 gives Minimum 7, Maximum 17,
    ''' Value 10, so 3 of 10 is filled. At Anzahl 0 the Value equals Minimum (empty); at Anzahl =
    ''' GesamtAnzahl, Minimum is 0 and Value equals Maximum (full).
    ''' </summary>
    Private Sub bgw_UpdateInfos_WSUS_Fortschritt(ByVal sender_WSUS_UpdateInfos As Object,
                                                 ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch_Modulübergreifend.GesamtAnzahl + (Austausch_Modulübergreifend.GesamtAnzahl - Austausch_Modulübergreifend.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch_Modulübergreifend.GesamtAnzahl - Austausch_Modulübergreifend.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch_Modulübergreifend.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Completion handler of the WSUS export, on the UI thread. It detaches DoWork and
    ''' RunWorkerCompleted, fills lvBerichtWSUS from the CSV, then unlocks the wizard and shows tab
    ''' 25.
    ''' </summary>
    Private Sub bgw_WSUS_Ende(ByVal sender_WSUS_UpdateInfos As Object,
                          ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw As BackgroundWorker = CType(sender_WSUS_UpdateInfos, BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf bgw_Updateinfos_WSUS
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_WSUS_Ende
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        ' A worker error, or a missing or locked CSV, is shown in a message, and the steps below
        ' that clear IsRunnningTask and re-enable the buttons still run.
        Try
            ' Rethrowing the worker's error sends it to the same Catch as file errors, so the CSV
            ' is not read after a failed export.
            If e.Error IsNot Nothing Then Throw e.Error
        ' TextFieldParser handles quoted fields by default, so the quotes and doubled quotes added
        ' by CsvFeld are removed and a ';' inside title or description stays in its column.
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Updateinformationen" & ".csv")
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()
            'Loop through the fields in the file.
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                ' Column 0 (title) becomes the item text; columns 1 to 6 become subitems in the
                ' order bgw_Updateinfos_WSUS wrote them.
                Dim x As ListViewItem = frmWillkommen2.lvBerichtWSUS.Items.Add(currentRow(0))
                ' Each subitem has its own Try: a row with fewer fields throws
                ' IndexOutOfRangeException at the first missing column, and the item stays in the
                ' list with the subitems added so far.
                Try
                    x.SubItems.Add(currentRow(1))
                Catch
                End Try

                Try
                    x.SubItems.Add(currentRow(2))

                Catch
                End Try

                Try
                    x.SubItems.Add(currentRow(3))
                Catch
                End Try

                Try
                    x.SubItems.Add(currentRow(4))
                Catch
                End Try

                Try
                    x.SubItems.Add(currentRow(5))
                Catch
                End Try

                Try
                    x.SubItems.Add(currentRow(6))
                Catch
                End Try
            End While
        End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)
        ' Clearing IsRunnningTask and enabling the navigation buttons lets the user leave the page
        ' again.
        GWC.IsRunnningTask = False
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        frmWillkommen2.Label131.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & GWC.WSUSServer
        frmWillkommen2.Label130.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1000)    'Liste der Einträge in der WSUS-Datenbank nur gelesen
        frmWillkommen2.Button61.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1448)
        frmWillkommen2.Button62.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1447)

        frmWillkommen2.Button61.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1448)
        frmWillkommen2.Button62.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1447)
        ' The result page is tab 25.
        frmWillkommen2.TabControl1.SelectTab(25)
    End Sub
#End Region

#Region "Fehlende Updates suchen"

    ''' <summary>
    ''' Starts the missing-update search. The branch is picked by the form's chkOffline box, not by
    ''' the Offline parameter, which only sets Austausch.OfflineScan for the online worker. The two
    ''' Ifs test opposite checkbox states, so exactly one branch runs per call.
    ''' </summary>
    Public Sub FehlendeUpdates(ByVal Computer As String, CopyFromCache As Boolean, Offline As Boolean)
        If frmWillkommen2.chkOffline.Checked = False Then
            Austausch.Computer = Computer
            Austausch.Updateserver = Updateserver

            ' CFC_verwenden and OfflineScan simply mirror the two Boolean parameters for the
            ' worker to read.
            If CopyFromCache = True Then
                Austausch.CFC_verwenden = True
            End If

            If CopyFromCache = False Then
                Austausch.CFC_verwenden = False
            End If

            If Offline = False Then
                Austausch.OfflineScan = False
            End If

            If Offline = True Then
                Austausch.OfflineScan = True
            End If

            ' A new worker is created per call. No ProgressChanged handler is attached, so the bar
            ' runs as a marquee while the scan has no known total.
            Dim worker As BackgroundWorker = New BackgroundWorker()
            AddHandler worker.DoWork, AddressOf bgw_ScanSoftware
            AddHandler worker.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_Online_Ende
            worker.WorkerReportsProgress = True
            worker.WorkerSupportsCancellation = True
            Tool.ProgressbarAuswählen("marquee", True, 0, 0)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1131) & " " & Austausch.Computer.ToUpper '"Suche fehlende Updates..."
            TaskbarAnzeige("wua", "marquee", 0, 0)
            TaskbarAnzeige("wua", "marquee", 0, 0)
            ' The computer name is passed to bgw_ScanSoftware as e.Argument as well as through
            ' Austausch.Computer.
            worker.RunWorkerAsync(Computer)
        End If

        ' Offline branch: filtering and filling lbGefundenNeu happen synchronously on the UI
        ' thread, and the worker started afterwards only paces the progress bar.
        If frmWillkommen2.chkOffline.Checked = True Then
            Austausch.GesamtAnzahl = 0
            Dim i As Integer = 0

            Dim WUA_Instanz As New WUA

            Austausch.GesamtAnzahl = 0
            Austausch.Sonstiges = ""
            Dim Updateverzeichnis As String
            Dim Office_Datei_nicht_anzeigen As Boolean
            Dim Office_akzeptierte_Datei As Boolean
            Dim Office_irrelevante_Datei As Boolean
            Dim Office_Möglichkeit_vorhanden As Boolean


            Dim Vorbereitung As StringBuilder = New StringBuilder("", 0, 0, 0)

            Try
                Updateverzeichnis = GWC.UpdateverzeichnisMitBackShlash & "\"

                ' Fields are read by position: 5 is the update file path, 6 the type compared with
                ' text 401, 12 and 13 are compared with text 547, and 19 is the computer. A row
                ' with fewer than 20 fields throws at column 19; the Catch ends reading there, the
                ' rows already listed stay, and the worker still starts.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(";")
                    Dim currentRow As String()
                    'Loop through the fields in the file.
                    While Not MyReader.EndOfData
                        currentRow = MyReader.ReadFields()
                        ' GesamtAnzahl counts every row, listed or not, and becomes the progress
                        ' total.
                        Austausch.GesamtAnzahl += 1
                        ' Austausch.Computer is overwritten per row, so after the loop it holds
                        ' the last row's value.
                        Austausch.Computer = currentRow(19)

                        If currentRow(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then 'dateien 
                            ' Only rows whose file name exists in the update directory are
                            ' considered.
                            If System.IO.File.Exists(Updateverzeichnis & System.IO.Path.GetFileName(currentRow(5))) Then
                                ' The flags decide visibility in order, and the last assignment
                                ' wins: NichtAnzuzeigendeDateien sets the start value, text 547 in
                                ' column 12 or 13 or a true DateienOffice result clears it, and a
                                ' true KBAusgeschlossen hides the file regardless of the others.
                                Office_Datei_nicht_anzeigen = NichtAnzuzeigendeDateien(System.IO.Path.GetFileName(currentRow(5)))
                                Office_akzeptierte_Datei = Tool.KBAusgeschlossen(System.IO.Path.GetFileName(currentRow(5)).ToLower)

                                Office_irrelevante_Datei = False
                                Office_Möglichkeit_vorhanden = False
                                Office_Möglichkeit_vorhanden = WUA_Instanz.DateienOffice(currentRow(5))
                                If currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then Office_irrelevante_Datei = True '"alle"
                                If Office_irrelevante_Datei = True Then Office_Datei_nicht_anzeigen = False
                                If Office_Möglichkeit_vorhanden = True Then Office_Datei_nicht_anzeigen = False
                                If Office_akzeptierte_Datei = True Then Office_Datei_nicht_anzeigen = True

                                If Office_Datei_nicht_anzeigen = False Then

                                    ' If the update directory holds a .msp or .msi with the same
                                    ' base name, those names are listed instead of the original.
                                    ' Example: for kb123.exe with kb123.msp present, "kb123.msp"
                                    ' is added and "kb123.exe" is not; with neither present,
                                    ' "kb123.exe" is added.
                                    If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")) Then
                                        If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")) Then frmWillkommen2.lbGefundenNeu.Items.Add(System.IO.Path.GetFileName(currentRow(5)))
                                    End If

                                    If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")) Then frmWillkommen2.lbGefundenNeu.Items.Add(System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")
                                    If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")) Then frmWillkommen2.lbGefundenNeu.Items.Add(System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")

                                End If

                            End If
                        End If
                    End While
                End Using
            Catch

            End Try

            Austausch.Sonstiges = Vorbereitung.ToString
            Vorbereitung = Nothing


            ' This worker reports progress, so the continuous bar is sized with GesamtAnzahl from
            ' the loop above.
            Dim worker As BackgroundWorker = New BackgroundWorker()
            AddHandler worker.DoWork, AddressOf bgw_Scan_fehlend_Offline
            AddHandler worker.ProgressChanged, AddressOf bgw_Fehlende_Updates_Offline_Fortschritt
            AddHandler worker.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_Offline_Ende
            worker.WorkerReportsProgress = True
            worker.WorkerSupportsCancellation = True
            Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
            worker.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Completion handler of the online scan, on the UI thread. It applies the same GWC.InfosTXT
    ''' filter as the offline branch of FehlendeUpdates, so the two paths fill lbGefundenNeu alike.
    ''' It then tidies Produkte, detaches its handlers, sets the copy page's texts and shows tab 13.
    ''' </summary>
    Private Sub bgw_Fehlende_Updates_Online_Ende(ByVal sender_online_fehlend As Object,
                                                 ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim WUA_Instanz As New WUA


        Dim Office_Datei_nicht_anzeigen As Boolean
        Dim Office_akzeptierte_Datei As Boolean
        Dim Office_irrelevante_Datei As Boolean
        Dim Office_Möglichkeit_vorhanden As Boolean

        Dim Updateverzeichnis As String
        Updateverzeichnis = GWC.UpdateverzeichnisMitBackShlash & "\"

        Try
            ' Any error, including a missing file or a row shorter than 20 fields, ends the
            ' reading silently with the rows already added kept.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                'Loop through the fields in the file.
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    Austausch.Computer = currentRow(19)

                    If currentRow(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then 'dateien 
                        If System.IO.File.Exists(Updateverzeichnis & System.IO.Path.GetFileName(currentRow(5))) Then
                            Office_Datei_nicht_anzeigen = NichtAnzuzeigendeDateien(System.IO.Path.GetFileName(currentRow(5)))
                            Office_akzeptierte_Datei = Tool.KBAusgeschlossen(System.IO.Path.GetFileName(currentRow(5)).ToLower)

                            Office_irrelevante_Datei = False
                            Office_Möglichkeit_vorhanden = False
                            Office_Möglichkeit_vorhanden = WUA_Instanz.DateienOffice(currentRow(5))
                            If currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then Office_irrelevante_Datei = True '"alle"
                            If Office_irrelevante_Datei = True Then Office_Datei_nicht_anzeigen = False
                            If Office_Möglichkeit_vorhanden = True Then Office_Datei_nicht_anzeigen = False
                            If Office_akzeptierte_Datei = True Then Office_Datei_nicht_anzeigen = True

                            If Office_Datei_nicht_anzeigen = False Then

                                If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")) Then
                                    If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")) Then frmWillkommen2.lbGefundenNeu.Items.Add(System.IO.Path.GetFileName(currentRow(5)))
                                End If

                                If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")) Then frmWillkommen2.lbGefundenNeu.Items.Add(System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")
                                If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")) Then frmWillkommen2.lbGefundenNeu.Items.Add(System.IO.Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")

                            End If

                        End If
                    End If
                End While
            End Using
        Catch

        End Try

        ' Duplicates are removed before sorting, so Produkte leaves here sorted with each entry
        ' once.
        Produkte = Tool.DeleteDoublicates(Produkte)

        Produkte.Sort()
        Tool.InstallierteProdukte()
        Try
            Dim i As Integer
            For i = 0 To Produkte.Count - 1

            Next
        Catch ex As Exception
            If Verfahren = "WSUS" Then
            End If

            If Verfahren = "WUA" Then
            End If
        End Try

        ' Only DoWork and RunWorkerCompleted were attached in FehlendeUpdates, so only those two
        ' are removed.
        Dim bgw As BackgroundWorker = CType(sender_online_fehlend, BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_Fehlende_Updates_Online_Ende
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"


        ' This title replaces the one set just above.
        frmWillkommen2.Text = SpracheGuiArray(231)       'Fehlende Updates
        frmWillkommen2.Label59.Text = SpracheGuiArray(232)        'Fehlende Updates kopieren
        frmWillkommen2.Label57.Text = SpracheGuiArray(233)        '1.Auf dem System <UserName> bei <Computername> mit der angemeldet
        frmWillkommen2.GroupBox4.Text = SpracheGuiArray(234)       'Anwendungsgebiet
        frmWillkommen2.GroupBox5.Text = SpracheGuiArray(235)        'Kopiervorgang
        frmWillkommen2.Label70.Text = SpracheGuiArray(236)         '4.USB-Stick auffrischen --> Dateien die auf dem USB-Stick vorhanden sind, werden geprüft
        frmWillkommen2.Label69.Text = SpracheGuiArray(237)        '3.WSUS-Dateien suchen(mehrere Computer)
        frmWillkommen2.Label68.Text = SpracheGuiArray(238)        '2.WSUS-Dateien suchen --> Dateien suchen
        frmWillkommen2.Label65.Text = SpracheGuiArray(239)        'Dateien werden entpackt in ein temporäres Verzeichnis und das letzte Update für das Betriebsystem <Windowsversion x64> anzeigen
        frmWillkommen2.Label64.Text = SpracheGuiArray(240)        '2.Für alle Updates ein Unterverzeichnis anlegen
        frmWillkommen2.Label63.Text = SpracheGuiArray(241)        '1.Version neuer als
        frmWillkommen2.Label60.Text = SpracheGuiArray(46)      'Nicht anzeigen
        frmWillkommen2.lnkAuffrischenUSBStick.Text = SpracheGuiArray(453)        'USB Auffrischen
        ' The combo box width depends on the UI language, with "ENU" getting the wider size.
        If GWC.SpracheDiesesSystem = "ENU" Then
            frmWillkommen2.cmbAuswahlUSBStick.Width = 129
        Else
            frmWillkommen2.cmbAuswahlUSBStick.Width = 57
        End If


        frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245)       'Suche
        frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245)       'Suche


        ' Installationsart 0 and 1 append online or offline wording to the subtitle, 2 restores
        ' the earlier subtitle, and any other value leaves it unchanged.
        If GWC.Installationsart = 0 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(Module1.SpracheDiesesSystem, 439) '"auf diesem Computer (online)"
        If GWC.Installationsart = 1 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(Module1.SpracheDiesesSystem, 440) '"auf diesem Computer (offline)"
        If GWC.Installationsart = 2 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher

        ' GWC.Aktion records that the next step is copying files.
        GWC.Aktion = "dateien_kopieren"
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)


        ' The copy page is tab 13.
        frmWillkommen2.TabControl1.SelectTab(13)
    End Sub


    ''' <summary>
    ''' Scans nothing; it only steps Austausch.Anzahl with short pauses so the progress bar moves
    ''' after the list was filled on the UI thread. Trace with GesamtAnzahl 6: i=0 sets Anzahl 1;
    ''' i=1 sets 2; i=3 sets 4; i=5 sets 6; the next i is 7 and the loop ends.
    ''' </summary>
    Private Sub bgw_Scan_fehlend_Offline(ByVal sender_offline_fehlend As Object,
                                         ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim bgw As BackgroundWorker = CType(sender_offline_fehlend, BackgroundWorker)
        Austausch.Anzahl = 0
        Dim i As Integer
        For i = 0 To Austausch.GesamtAnzahl - 1
            If i = 0 Then
                bgw.ReportProgress(1)
                Austausch.Anzahl = 1
                ' The first step pauses 500 ms and later steps 50 ms.
                System.Threading.Thread.Sleep(500)
            End If

            If i > 0 Then
                bgw.ReportProgress(i)
                ' Raising i inside the For body, on top of Next's own increment, makes every step
                ' after the first advance by two.
                i += 1
                Austausch.Anzahl = i
                System.Threading.Thread.Sleep(50)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same formula as the WSUS progress handler: the filled share is Anzahl/GesamtAnzahl. Example:
    ''' GesamtAnzahl 6, Anzahl 4 gives Minimum 2, Maximum 8, Value 6, so 4 of 6 is filled.
    ''' </summary>
    Private Sub bgw_Fehlende_Updates_Offline_Fortschritt(ByVal sender_offline_fehlend As Object,
                                             ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

#End Region

End Class
End Namespace
