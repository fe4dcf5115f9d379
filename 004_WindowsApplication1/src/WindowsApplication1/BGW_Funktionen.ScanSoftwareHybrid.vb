' Runs a two-pass update scan of this computer on background workers, then merges, deduplicates
' and shows the results. ScanVeralteteUpdatesHybrid starts the first pass. Its completion handler
' prepares the info file, saves it as GWC.InfosTXTOnline, and starts the offline pass through
' VeralteteSoftwareHybridOffline for the local machine name. bgw_ScanSoftwareHybridOffline_Ende
' adds online rows whose second field is missing from the offline result, removes duplicate lines,
' and fills the lists of frmWillkommen2 according to GWC.Aktion. Each step reads state left by the
' one before it in Austausch, GWC and the form.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Imports System.IO.Compression
Imports System.Security.AccessControl


Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

    ''' <summary>
    ''' RunWorkerCompleted is raised on the thread that started the worker when it has a
    ''' synchronization context, which is why form controls are changed directly here. It reads
    ''' GWC.InfosTXTOnline, so the online pass must already have written that file.
    ''' </summary>
    Private Sub bgw_ScanSoftwareHybridOffline_Ende(ByVal sender_scan As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Holds the DefUpdateNeuHerunterladen answer for the row being read.
        Dim NutzerAbfrage As Boolean
        Dim ClsWua As New WUA
        ' Prepares the info and product data, then copies InfosTXT as the offline result. The
        ' merge below appends to that copy, not to InfosTXT.
        ClsWua.AufbereitungInfoDatei()
        Tool.InstallierteProdukte()
        FileCopy(GWC.InfosTXT, GWC.InfosTXTOffline)

        Dim bgw_ScanSoftware As System.ComponentModel.BackgroundWorker = CType(sender_scan, System.ComponentModel.BackgroundWorker)
        ' Detaches both handlers so the worker keeps no references into this instance after it
        ' finishes.
        RemoveHandler bgw_ScanSoftware.DoWork, AddressOf Me.bgw_ScanSoftware
        RemoveHandler bgw_ScanSoftware.RunWorkerCompleted, AddressOf Me.bgw_ScanSoftwareHybridOffline_Ende

        TaskbarAnzeige("wua", "ende", 0, 0)

        Dim writer As StreamWriter = Nothing
        Dim List As New List(Of String)
        Dim sr1 As StreamReader = Nothing
        Dim SonstigesSplit() As String = Split(Austausch.Sonstiges, ";")
        Try
            ' Opened in append mode, so the offline rows stay first and missing online rows are
            ' added after them.
            writer = New StreamWriter(GWC.InfosTXTOffline, True, Encoding.UTF8)
            sr1 = New StreamReader(GWC.InfosTXTOnline, System.Text.Encoding.Default)
            ' Reads the whole online file into memory so its reader is closed before the merge
            ' starts.
            While Not sr1.EndOfStream
                List.Add(sr1.ReadLine())
            End While
            sr1.Close()
            sr1.Dispose()
            ' For each online line, the offline file is parsed again from the top. Example: online
            ' "a;KB5;…" is dropped if any offline row has field 1 = "KB5", and appended otherwise.
            For Each line_Abgleich In List
                Dim line_Abgleich_Split() As String = Split(line_Abgleich, ";")
                Using parser As New FileIO.TextFieldParser(GWC.InfosTXTOffline)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    Dim currentRow As String()
                    While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        ' Only field 1 is compared, so rows that differ elsewhere still count as
                        ' the same update. Any row with fewer than two fields throws here, and the
                        ' exception stops the merge for the remaining lines.
                        If currentRow(1) = line_Abgleich_Split(1) Then
                            ' Jumps past WriteLine to the next online line. Leaving the Using
                            ' block this way still disposes the parser.
                            GoTo weiter
                        End If
                    End While
                End Using
                writer.WriteLine(line_Abgleich)
weiter:
            Next

        Catch ex As Exception
            ' A failure is only logged. Lines already appended stay in the offline file.
            Tool.EventLog(ex.Message.ToString)
        Finally
            If sr1 IsNot Nothing Then sr1.Dispose()
            If writer IsNot Nothing Then
                writer.Flush()
                writer.Dispose()
                writer.Close()
            End If
        End Try
        ' Empties the list so it can be reused for the duplicate pass.
        List.Clear()

        ' The merged offline file becomes the working InfosTXT for everything below.
        FileCopy(GWC.InfosTXTOffline, GWC.InfosTXT)

        ' Errors from deleting the intermediate files are ignored, because later steps read only
        ' InfosTXT.
        Try
            File.Delete(GWC.InfosTXTOnline)
            File.Delete(GWC.InfosTXTwsussc2n)
        Catch ex As Exception

        End Try

        Dim sr As New StreamReader(GWC.InfosTXT, System.Text.Encoding.Default)
        ' Temporary output in %TEMP%, opened in append mode.
        Dim writer1 As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_no_duplicates.txt", True, Encoding.UTF8)
        Dim DuplikatOK As Boolean = True
        Try
            While Not sr.EndOfStream
                List.Add(sr.ReadLine())
            End While
            sr.Close()
            sr.Dispose()
            ' Duplicates are removed by whole line, after the key-based merge above.
            List = Tool.DeleteDoublicates(List)
            For Each line In List
                writer1.WriteLine(line)
            Next
        Catch ex As Exception
            DuplikatOK = False
        Finally
            sr.Dispose()
            writer1.Flush()
            writer1.Dispose()
            writer1.Close()
        End Try
        ' InfosTXT is replaced only when reading and writing succeeded. Otherwise the merged file
        ' stays as it is and the temporary file is deleted.
        If DuplikatOK Then
            My.Computer.FileSystem.MoveFile(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_no_duplicates.txt", GWC.InfosTXT, True)
        Else
            File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_no_duplicates.txt")
        End If

        AnzEinträge = 0
        ' Download folder, used to test whether an update's file is already present.
        Dim Pfad As String = GWC.UpdateverzeichnisMitBackShlash & "\"
        ' Fills lbAusschluss with the first field of each exclusion row, without clearing it
        ' first. The updates_ausschließen branch compares against these entries.
        Using parser As New FileIO.TextFieldParser(GWC.ExcludeKBTXT)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(";")
            Dim currentRow As String()
            While Not parser.EndOfData
                currentRow = parser.ReadFields()
                frmWillkommen2.lbAusschluss.Items.Add(currentRow(0))
            End While
        End Using
        ' Columns used here: 1 is the key matched against exclusions, 3 the title, 5 a path whose
        ' file name is used, 7 a date, 12 and 13 compared with text 547, and 16 compared with
        ' texts 759 and 760.
        Using parser As New FileIO.TextFieldParser(GWC.InfosTXT)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(";")
            Dim currentRow As String()
            While Not parser.EndOfData
                currentRow = parser.ReadFields()

                ' Column 7 must parse with CDate under the current culture. There is no Try around
                ' this loop.
                If currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                    NutzerAbfrage = ClsWua.DefUpdateNeuHerunterladen(Path.GetFileName(currentRow(5)), CDate(currentRow(7)))
                    ' On true, the file name and title are listed only if the file is not yet in
                    ' Pfad. On either answer, the row skips all the Aktion handling below.
                    If NutzerAbfrage Then
                        If Not File.Exists(Pfad & Path.GetFileName(currentRow(5))) Then
                            frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))
                            frmWillkommen2.lbUpdatesGefundenTitel.Items.Add(currentRow(3))
                        End If
                        Continue While
                    ElseIf Not NutzerAbfrage Then
                        Continue While
                    End If
                End If

                ' Rows that matched text 547 already continued, so this condition holds for every
                ' row that reaches it.
                If Not currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or Not currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                    If GWC.Aktion = "updates_ausschließen" Then
                        Dim i As Integer
                        Dim UpdateUebernommen As Boolean = False

                        ' Every exclusion entry is checked. A row matching several entries is
                        ' handled once per match.
                        For i = 0 To frmWillkommen2.lbAusschluss.Items.Count - 1
                            If frmWillkommen2.lbAusschluss.Items(i).ToString = currentRow(1) Then
                                UpdateUebernommen = True
                                Dim AusschlussKBinAnzeigeliste As Boolean
                                ' When NichtAnzuzeigendeDateien returns true for the file name,
                                ' nothing is written to ExcludeTXT.
                                AusschlussKBinAnzeigeliste = NichtAnzuzeigendeDateien(Path.GetFileName(currentRow(5)))
                                If Not AusschlussKBinAnzeigeliste Then
                                    ' Appends one file name per match, so duplicate exclusion
                                    ' entries write the same name more than once.
                                    Using w1 As StreamWriter = File.AppendText(GWC.ExcludeTXT)
                                        w1.WriteLine(Path.GetFileName(currentRow(5)))
                                        w1.Close()
                                    End Using
                                End If
                            End If
                        Next
                        ' Rows not found in the exclusion list are offered by title.
                        If Not UpdateUebernommen Then
                            frmWillkommen2.lbUpdatesGefundenTitel.Items.Add(currentRow(3))
                        End If
                    End If

                    If GWC.Aktion = "updates_ausblenden" Then                       'Nur die aktuell sichtbaren Updates im WSUS Server
                        ' Only rows whose column 16 equals text 760 are listed for this action.
                        If currentRow(16) = SpracheGUI.GetText(SpracheDiesesSystem, 760) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(currentRow(3))
                        End If
                    End If

                    If GWC.Aktion = "updates_einblenden" Then                       'Nur die aktuell ausgeblendeten Updates im WSUS Server
                        ' Only rows whose column 16 equals text 759 are listed for this action.
                        If currentRow(16) = SpracheGUI.GetText(SpracheDiesesSystem, 759) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(currentRow(3))
                        End If
                    End If

                    ' Runs for every row that gets here, whatever the Aktion. A missing file
                    ' becomes a download candidate unless NichtAnzuzeigendeDateien hides it.
                    ' GWC.Admin overrides that filter.
                    If Not File.Exists(Pfad & Path.GetFileName(currentRow(5))) Then
                        Dim AusschlussKBinAnzeigeliste As Boolean
                        AusschlussKBinAnzeigeliste = NichtAnzuzeigendeDateien(Path.GetFileName(currentRow(5)))
                        If GWC.Admin Then
                            AusschlussKBinAnzeigeliste = False
                        End If
                        If Not AusschlussKBinAnzeigeliste Then
                            frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))
                        End If
                    End If
                End If
            End While
        End Using
        ' The final view is chosen in order: the three Aktion values first, then the
        ' HideAndUnhideUpdates flag, then the report view.
        If GWC.Aktion = "updates_ausschließen" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            Tool.SperreStartmenüAufheben()
            TaskbarAnzeige("wua", "ende", 0, 0)
            frmWillkommen2.Label200.Text = SpracheGuiArray(663)
            frmWillkommen2.Label201.Text = SpracheGuiArray(664)
            frmWillkommen2.GroupBox46.Text = SpracheGuiArray(665)
            frmWillkommen2.lblGefundeneUpdatesfürAusschluss.Text = SpracheGuiArray(666)
            frmWillkommen2.lblKBAusschluss.Text = SpracheGuiArray(667)
            frmWillkommen2.Label4.Text = SpracheGuiArray(668)
            frmWillkommen2.TabControl1.SelectTab(37)       'Vorbereitet das Setzen des Bereiches Index in eine .txt Datei - Methode Updates_ausschließen() im FilterTaste1_Click
        ElseIf GWC.Aktion = "updates_ausblenden" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            TaskbarAnzeige("wua", "ende", 0, 0)
            ' Moves Aktion to its collecting state, so a later run of this handler no longer takes
            ' the updates_ausblenden branch.
            GWC.Aktion = "updates_ausblenden_sammeln"
            'START 29012019
            frmWillkommen2.TreeView1.Enabled = True
            'ENDE 29012019
            frmWillkommen2.Label139.Text = SpracheGuiArray(171)
            frmWillkommen2.TabControl1.SelectTab(39)    'Vorbereitet das Setzen des Bereiches Liste in eine .txt Datei - Methode Updates_ausblenden_sammeln() FilterTaste1_Click
        ElseIf GWC.Aktion = "updates_einblenden" Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            TaskbarAnzeige("wua", "ende", 0, 0)
            ' Same change for showing updates: the next run will not take the updates_einblenden
            ' branch.
            GWC.Aktion = "updates_einblenden_sammeln"
            Tool.SperreStartmenüAufheben()
            frmWillkommen2.Label139.Text = SpracheGuiArray(171)
            frmWillkommen2.TabControl1.SelectTab(39)    'Vorbereitet das Setzen des Bereiches Liste in eine .txt Datei - Methode Updates_ausblenden_sammeln() FilterTaste1_Click

        ElseIf GWC.HideAndUnhideUpdates Then            'Wird nach einem Einbzw Ausblenden aufgerufen, um keine bereits einoder ausgeblendeten Updates mehr anzeigen zu lassen
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            ' The flag is cleared first, so each hide or unhide causes only one refresh.
            GWC.HideAndUnhideUpdates = False
            TaskbarAnzeige("wua", "ende", 0, 0)
            ' HideUpdates and UnhideUpdates are tested separately. If both are set, the list is
            ' filled twice, the second fill (text 759) remains, and two messages appear.
            If GWC.HideUpdates Then          'Nur die aktuell sichtbaren Updates im WSUS Server
                frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Clear()
                Using parser As New FileIO.TextFieldParser(GWC.InfosTXT)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    Dim currentRow As String()
                    While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        If currentRow(16) = SpracheGUI.GetText(SpracheDiesesSystem, 760) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(currentRow(3))
                        End If
                    End While
                End Using
                Tool.SperreStartmenüAufheben()
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1025), MsgBoxStyle.Information, "Information")
            End If
            If GWC.UnhideUpdates Then        'Nur die aktuell ausgeblendeten Updates im WSUS Server
                frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Clear()
                Using parser As New FileIO.TextFieldParser(GWC.InfosTXT)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(";")
                    Dim currentRow As String()
                    While Not parser.EndOfData
                        currentRow = parser.ReadFields()
                        If currentRow(16) = SpracheGUI.GetText(SpracheDiesesSystem, 759) Then
                            frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Add(currentRow(3))
                        End If
                    End While
                End Using
                Tool.SperreStartmenüAufheben()
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1029), MsgBoxStyle.Information, "Information")
            End If
        Else
            ' Default path after a plain scan: sets the report tab texts from SpracheGuiArray.
            frmWillkommen2.Text = SpracheGuiArray(91)
            frmWillkommen2.GroupBox1.Text = SpracheGuiArray(94)
            frmWillkommen2.lblUrsprünglich.Text = SpracheGuiArray(96) ' Text vom Label Ursprünglich wird durch Aufzählungen ergänzt, ausgegeben in von Methode "Check-Is-It-Zipped-or-cab-then-lade-BinMitNuancenDatei-danach-Report()"
            frmWillkommen2.lblErstellt.Text = SpracheGuiArray(97) ' Text vom Label Erstellt wird durch Aufzählungen ergänzt, ausgegeben in von Methode "Check-Is-It-Zipped-or-cab-then-lade-BinMitNuancenDatei-danach-Report()"
            frmWillkommen2.Label11.Text = SpracheGuiArray(352)      'Verschoben
            frmWillkommen2.Label3.Text = SpracheGuiArray(99)
            frmWillkommen2.Label5.Text = SpracheGuiArray(100)
            frmWillkommen2.Label81.Text = SpracheGuiArray(102)
            frmWillkommen2.Label9.Text = SpracheGuiArray(104)
            frmWillkommen2.Label10.Text = SpracheGuiArray(105)
            ' Shows the number of file names collected into lbGefunden above.
            frmWillkommen2.Label13.Text = SpracheGuiArray(92) & " (" & frmWillkommen2.lbGefunden.Items.Count & ")"
            frmWillkommen2.Label12.Text = SpracheGuiArray(93)
            frmWillkommen2.txtSuchKopieren.Text = SpracheGuiArray(245)
            frmWillkommen2.txtSuchGefunden.Text = SpracheGuiArray(245)
            frmWillkommen2.lblZiel.Text = GWC.UpdateverzeichnisOhneBackshlash
            frmWillkommen2.lblComputer.Text = Austausch.Computer
            frmWillkommen2.TabControl1.SelectTab(1)     'Öffnet die Datei Report
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            ' Marks the next step as downloading the found updates.
            GWC.Aktion = "download_wua"
            'START 29012019
            frmWillkommen2.TreeView1.Enabled = True
            'ENDE 29012019
        End If
    End Sub

    ''' <summary>
    ''' Starts the first pass. Updateserver comes from the class. The Offline value is set to True
    ''' again when the second pass starts in VeralteteSoftwareHybridOffline.
    ''' </summary>
    Public Sub ScanVeralteteUpdatesHybrid(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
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
        Dim bgw_ScanSoftware As New BackgroundWorker
        AddHandler bgw_ScanSoftware.DoWork, AddressOf Me.bgw_ScanSoftware
        AddHandler bgw_ScanSoftware.RunWorkerCompleted, AddressOf Me.bgw_WUASCanDieserPCHybridOnline_Ende
        bgw_ScanSoftware.WorkerSupportsCancellation = True
        ' The marquee progress runs until a completion handler switches it back to continuous.
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGuiArray(634)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        ' Returns at once. The result arrives in bgw_WUASCanDieserPCHybridOnline_Ende.
        bgw_ScanSoftware.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Completion of the first pass. It writes the online copy the merge later reads, and must do
    ''' so before the second pass starts.
    ''' </summary>
    Private Sub bgw_WUASCanDieserPCHybridOnline_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_ScanSoftware As BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        RemoveHandler bgw_ScanSoftware.DoWork, AddressOf Me.bgw_ScanSoftware
        RemoveHandler bgw_ScanSoftware.RunWorkerCompleted, AddressOf Me.bgw_WUASCanDieserPCHybridOnline_Ende
        Dim ClsWua As New WUA
        ClsWua.AufbereitungInfoDatei()
        ' Resets the entry counter before the second pass.
        AnzEinträge = 0
        ' This copy is the GWC.InfosTXTOnline file that bgw_ScanSoftwareHybridOffline_Ende merges
        ' and then deletes.
        FileCopy(GWC.InfosTXT, GWC.InfosTXTOnline)
        ' The second pass always uses the local machine name, whatever computer was passed to
        ' ScanVeralteteUpdatesHybrid.
        VeralteteSoftwareHybridOffline(My.Computer.Name.ToString)
    End Sub
    ''' <summary>
    ''' Starts the offline pass with OfflineScan and OfflineScanVerwenden forced to True. It changes
    ''' no progress display, so the marquee from the first pass keeps running.
    ''' </summary>
    Public Sub VeralteteSoftwareHybridOffline(ByVal Computer As String)
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        Austausch.OfflineScan = True
        GWC.OfflineScanVerwenden = True
        Dim bgw_ScanSoftware As New BackgroundWorker
        bgw_ScanSoftware.WorkerSupportsCancellation = True
        AddHandler bgw_ScanSoftware.DoWork, AddressOf Me.bgw_ScanSoftware
        ' Completion of this pass goes to bgw_WUASCanDieserPCHybridOffline_Ende.
        AddHandler bgw_ScanSoftware.RunWorkerCompleted, AddressOf Me.bgw_WUASCanDieserPCHybridOffline_Ende
        bgw_ScanSoftware.RunWorkerAsync()
    End Sub

End Class
End Namespace
