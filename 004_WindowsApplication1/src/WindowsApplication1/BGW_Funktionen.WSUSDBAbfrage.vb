' Runs WSUS database lookups, update scans and file copies on BackgroundWorker threads, and
' updates the form frmWillkommen2 from their completion handlers. For an update ID lookup,
' WSUS_UpdateID_Abfrage deletes the old temp file Auflistung_WSUS.txt and starts a worker that
' passes the ID to WSUSDatenbankAbfrage.DateienErmitteln. The completion handler then reads that
' file, fills two list boxes, sets localized texts, switches to tab 26 and sets GWC.Aktion to
' "wsus_dateien_kopieren". State moves between the threads through the shared Austausch and GWC
' objects rather than through worker results.
Imports System.ComponentModel

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

    ''' <summary>
    ''' Completion handler for a worker running bgw_DBAbfrage. Any exception while reading the file,
    ''' such as a missing file or a row with fewer than two fields, is caught and ignored, so the UI
    ''' reset below still runs.
    ''' </summary>
    Private Sub bgw_DBAbfrage_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Each worker is created per request, so both handlers are detached through the same
        ' AddressOf delegates that were attached, leaving nothing that points back to this class.
        RemoveHandler worker.DoWork, AddressOf bgw_DBAbfrage
        RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_DBAbfrage_Ende

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.  _
            TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")

                ' Field 0 of each row goes to the hidden list and field 1 to the visible one, so
                ' the two lists stay index-aligned. For example, the row "x;y" shows "y" and
                ' stores "x" at the same index.
                Do While Not MyReader.EndOfData
                    Dim CurrentRow As String() = MyReader.ReadFields()
                    With frmWillkommen2

                        .lbGefundenWSUS.Items.Add(CurrentRow(1))
                        .lbVerstecktKopierenWSUS.Items.Add(CurrentRow(0))

                    End With
                Loop
            End Using
        Catch ex As Exception

        End Try

        ' Returns the progress bar from marquee to a normal, hidden state with zero values.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0) 'Progressbar auf "Fertig" setzen
        TaskbarAnzeige("wua", "ende", 0, 0) 'TaskBar 'Done'

        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer

        frmWillkommen2.Text = SpracheGuiArray(231)

        frmWillkommen2.Label145.Text = SpracheGuiArray(446)
        frmWillkommen2.Label144.Text = SpracheGuiArray(736)

        frmWillkommen2.GroupBox30.Text = SpracheGuiArray(133)
        frmWillkommen2.GroupBox29.Text = SpracheGuiArray(133)

        frmWillkommen2.Label143.Text = SpracheGuiArray(113)
        frmWillkommen2.Label142.Text = SpracheGuiArray(114)
        frmWillkommen2.Label141.Text = SpracheGuiArray(115)
        frmWillkommen2.Label140.Text = SpracheGuiArray(116)
        frmWillkommen2.Label138.Text = SpracheGuiArray(118)

        frmWillkommen2.Label137.Text = (SpracheGUI.GetText(SpracheDiesesSystem, 446))
        frmWillkommen2.Label136.Text = (SpracheGUI.GetText(SpracheDiesesSystem, 714))
        frmWillkommen2.Label132.Text = SpracheGuiArray(122)

        frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
        frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)

        ' Shows the page at index 26, which displays the lists just filled.
        frmWillkommen2.TabControl1.SelectTab(26)

        ' Clears the busy flag and enables navigation only after all UI updates are done.
        GWC.IsRunnningTask = False

        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True

        GWC.Aktion = "wsus_dateien_kopieren"

    End Sub

    ''' <summary>
    ''' Copies the target computer, update server and the two switches into Austausch, where the
    ''' scan worker reads them, then starts bgw_ScanSoftware with the KB number as its argument.
    ''' </summary>
    Sub WUA_KB_Abfrage(ByVal Computer As String, ByVal KB As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)

        Dim paramstring As String = KB
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

        ' Together, these two checks copy CopyFromCache into CFC_verwenden unchanged. The Offline
        ' checks below do the same for OfflineScan.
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

        Dim bgw_direkt As New BackgroundWorker
        AddHandler bgw_direkt.DoWork, _
            AddressOf bgw_ScanSoftware
        AddHandler bgw_direkt.RunWorkerCompleted, _
            AddressOf bgw_ScanSoftware_Ende

        ' Allows cancellation, but the worker does not enable progress reports.
        bgw_direkt.WorkerSupportsCancellation = True

        TaskbarAnzeige("wsus", "marquee", 0, 0)
        bgw_direkt.RunWorkerAsync(paramstring)

        KBNr = paramstring

    End Sub

    ''' <summary>
    ''' Starts the lookup of the files that belong to one WSUS update ID on a background worker. The
    ''' finished result is read in bgw_DBAbfrage_UpdateID_Ende.
    ''' </summary>
    Public Sub WSUS_UpdateID_Abfrage(ByVal UpdateID As String)

        Dim paramstring As String = UpdateID

        Dim bgw_DBAbfrage As New BackgroundWorker
        AddHandler bgw_DBAbfrage.DoWork, _
            AddressOf bgw_DBAbfrage_UpdateID
        AddHandler bgw_DBAbfrage.RunWorkerCompleted, _
            AddressOf bgw_DBAbfrage_UpdateID_Ende

        ' ReportProgress on this worker would throw InvalidOperationException without this flag.
        bgw_DBAbfrage.WorkerReportsProgress = True
        bgw_DBAbfrage.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        TaskbarAnzeige("wsus", "marquee", 0, 0)

        ' Removes a list left from an earlier run, so the existence check in the completion
        ' handler cannot read stale rows.
        If System.IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
            System.IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")

        End If

        bgw_DBAbfrage.RunWorkerAsync(paramstring) 'Hintergrundabfrage starten

    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread. e.Argument is the update ID string passed to RunWorkerAsync.
    ''' </summary>
    Private Sub bgw_DBAbfrage_UpdateID(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim DB_Abfrage As New WSUSDatenbankAbfrage
        DB_Abfrage.DateienErmitteln(CType(e.Argument, String))

    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker, so it can update controls directly.
    ''' </summary>
    Private Sub bgw_DBAbfrage_UpdateID_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        RemoveHandler worker.DoWork, AddressOf bgw_DBAbfrage_UpdateID
        RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_DBAbfrage_UpdateID_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        ' The file is read only if DoWork threw no exception and the file exists. This read has no
        ' Try block, so a row with fewer than two fields raises an exception here.
        If e.Error Is Nothing AndAlso System.IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
        Using MyReader As New Microsoft.VisualBasic.FileIO.  _
        TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")

            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")

            Do While Not MyReader.EndOfData
                Dim CurrentRow As String() = MyReader.ReadFields()
                With frmWillkommen2

                    ' Keeps the visible and hidden lists index-aligned, in the same way as
                    ' bgw_DBAbfrage_Ende.
                    .lbGefundenWSUS.Items.Add(CurrentRow(1))
                    .lbVerstecktKopierenWSUS.Items.Add(CurrentRow(0))

                End With
            Loop
        End Using
        End If

        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer

        frmWillkommen2.Text = SpracheGuiArray(231)

        frmWillkommen2.Label145.Text = SpracheGuiArray(446)
        frmWillkommen2.Label144.Text = SpracheGuiArray(736)

        frmWillkommen2.GroupBox30.Text = SpracheGuiArray(133)
        frmWillkommen2.GroupBox29.Text = SpracheGuiArray(133)

        frmWillkommen2.Label143.Text = SpracheGuiArray(113)
        frmWillkommen2.Label142.Text = SpracheGuiArray(114)
        frmWillkommen2.Label141.Text = SpracheGuiArray(115)
        frmWillkommen2.Label140.Text = SpracheGuiArray(116)
        frmWillkommen2.Label138.Text = SpracheGuiArray(118)

        frmWillkommen2.Label137.Text = (SpracheGUI.GetText(SpracheDiesesSystem, 446))
        frmWillkommen2.Label136.Text = (SpracheGUI.GetText(SpracheDiesesSystem, 714))

        frmWillkommen2.Label132.Text = SpracheGuiArray(122)

        frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
        frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)

        ' These final steps match bgw_DBAbfrage_Ende. The taskbar state is reset last.
        GWC.IsRunnningTask = False

        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True

        frmWillkommen2.TabControl1.SelectTab(26)

        GWC.Aktion = "wsus_dateien_kopieren"

        TaskbarAnzeige("wsus", "ende", 0, 0)

    End Sub
    ''' <summary>
    ''' Resets the shared copy counters, sets the total, wires the progress and completion handlers,
    ''' and starts bgw_Kopieren without an argument.
    ''' </summary>
    Sub Dateien_Kopieren(ByVal GesamtAnzahl As Int32)

        Dim paramstring As Integer = GesamtAnzahl

        ' Zeroing Anzahl makes each copy run count from 0 up to the new GesamtAnzahl. For example,
        ' a second call with 40 after a run of 25 starts again at 0 of 40.
        Austausch.GesamtAnzahl = 0
        Austausch.Anzahl = 0

        Austausch.GesamtAnzahl = paramstring

        Dim bgw_Copy As New BackgroundWorker

        'Hintergrundprozess definieren
        AddHandler bgw_Copy.DoWork, _
            AddressOf bgw_Kopieren
        'Progressänderung durch Hintergrundprozess zulassen
        AddHandler bgw_Copy.ProgressChanged, _
        AddressOf bgw_Kopieren_Fortschritt
        'Wenn Hintergrundprozess erledigt -> wiederum Vorderrundprozess aufrufen und diesen Schließen
        AddHandler bgw_Copy.RunWorkerCompleted, _
            AddressOf bgw_Kopieren_Ende

        'Weitere Worker Einstellungen
        bgw_Copy.WorkerReportsProgress = True
        ' WorkerReportsProgress must be set before the start, or bgw_Kopieren_Fortschritt would
        ' never be called.
        bgw_Copy.WorkerSupportsCancellation = True

        ' Passes the total count as the third argument, unlike the marquee calls, which pass 0.
        Tool.ProgressbarAuswählen("continuous", True, paramstring, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 411) 'Daten werden kopiert\verschoben

        'Hintergrundprozess starten
        bgw_Copy.RunWorkerAsync()

    End Sub

End Class
End Namespace
