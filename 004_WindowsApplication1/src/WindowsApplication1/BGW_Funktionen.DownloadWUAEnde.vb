' Drives the one-at-a-time update download and three background jobs for frmWillkommen2. Each time
' ClientWUA finishes a file, DownloadEnde_WUA stamps it with its release date and starts the next
' entry of the shared arrays Downloads, Links, Titel, Beschreibungen, Veröffentlicht and ID, using
' the shared index Zähler. After the last file it resets those arrays and hands control on.
' UpdatedienstNeustart, BerichtsdatenExportieren and WimInfo each run their work on a
' BackgroundWorker off the UI thread. DownloadStarten must record the current culture before the
' first download, because the completion handler restores it.
Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports System.Security.AccessControl
Imports System.ComponentModel
Imports Microsoft.UpdateServices.Administration
Imports System.Text
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Management
Imports System.Threading
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

#Region "Update Download"

#Region "Download Ende"
    ''' <summary>
    ''' Ab hier wird es ausgelöst, wenn eine Datei heruntergeladen ist.
    ''' </summary>
    Private Sub DownloadEnde_WUA() Handles ClientWUA.DownloadFileCompleted

        ' Runs once per finished file and drives the whole download chain. On entry Zähler already
        ' points one past the file that just finished, so Zähler - 1 indexes it. Example with
        ' three downloads (upper bound 2): after file 0 finishes, Zähler is 1, so file 1 is
        ' started and Zähler becomes 2. After file 2 finishes, Zähler is 3; 3 - 1 equals the upper
        ' bound, so the completion branch runs instead.
        Try
            ' A fresh BGW_Funktionen instance is used only to call DownloadVerwalten once all
            ' files are done.
            Dim BGW As New BGW_Funktionen

            Dim Updateverzeichnis As String

            Dim strÜbergabewert As String
            Dim strÜbergabewert2 As String
            Dim strÜbergabewert3 As String

            ' Text pieces fetched by number from SpracheGUI.GetText are joined with counters below
            ' into the form title and labels. For the second of five files the title reads piece
            ' 611, then "2", then piece 612, then "5".
            strÜbergabewert = SpracheGUI.GetText(SpracheDiesesSystem, 611)
            strÜbergabewert2 = SpracheGUI.GetText(SpracheDiesesSystem, 612)
            strÜbergabewert3 = SpracheGUI.GetText(SpracheDiesesSystem, 613)

            ' Marks a task as running while the chain continues.
            GWC.IsRunnningTask = True

            ' Logs the name of the file that just finished, taken from the last segment of its
            ' download address.
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 747) + System.IO.Path.GetFileName(Downloads(Zähler - 1)))

            Try
                ' Driver downloads keep the current culture; all others switch to KulturNachher
                ' while the chain runs. If CultureInfo rejects the culture name, the empty Catch
                ' ignores it and the chain still continues.
                If Austausch_Modulübergreifend.Art <> "treiber" Then
                    System.Threading.Thread.CurrentThread.CurrentCulture = _
                         New System.Globalization.CultureInfo(Austausch_Modulübergreifend.KulturNachher)
                End If

            Catch ex As Exception

            End Try

            ' Files are looked up in this directory plus a backslash and the file name, the same
            ' place the download calls below write them to.
            Updateverzeichnis = GWC.UpdateverzeichnisMitBackShlash


            ' For WUA the saved file is named after the last segment of its download address. Its
            ' three timestamps are set to the release date at the same index, so the update
            ' directory shows publication dates rather than download times.
            If Verfahren = "WUA" Then
                If Austausch_Modulübergreifend.Art <> "treiber" Then
                    Dim fiWUA1 = New FileInfo(Updateverzeichnis & "\" & System.IO.Path.GetFileName(Downloads(Zähler - 1)))

                    fiWUA1.LastWriteTime = Veröffentlicht(Zähler - 1)
                    fiWUA1.CreationTime = Veröffentlicht(Zähler - 1)
                    fiWUA1.LastAccessTime = Veröffentlicht(Zähler - 1)
                End If


            End If

            ' For WSUS the file name comes from Titel instead of Downloads, matching the target
            ' path that the WSUS download call below uses.
            If Verfahren = "WSUS" Then
                If Austausch_Modulübergreifend.Art <> "treiber" Then
                    Dim fiWSUS1 = New FileInfo(Updateverzeichnis & "\" & System.IO.Path.GetFileName(Titel(Zähler - 1)))
                    fiWSUS1.LastWriteTime = Veröffentlicht(Zähler - 1)
                    fiWSUS1.CreationTime = Veröffentlicht(Zähler - 1)
                    fiWSUS1.LastAccessTime = Veröffentlicht(Zähler - 1)
                End If
            End If

            'Wenn alle Downloads abgeschlossen sind....
            '_____________________________________
            If (Zähler - 1 = Downloads.GetUpperBound(0)) Then
                ' Reached only when the finished file was the last index. For WUA non-driver runs,
                ' the timestamps are set and the six arrays are reset. The culture saved by
                ' DownloadStarten is then restored and DownloadVerwalten takes over. Finally the
                ' form's labels and both progress bars are cleared.
                If Verfahren = "WUA" Then

                    If Austausch_Modulübergreifend.Art <> "treiber" Then
                        Dim fiWUA = New FileInfo(Updateverzeichnis & "\" & System.IO.Path.GetFileName(Downloads(Zähler - 1)))
                        fiWUA.LastWriteTime = Veröffentlicht(Zähler - 1)
                        fiWUA.CreationTime = Veröffentlicht(Zähler - 1)
                        fiWUA.LastAccessTime = Veröffentlicht(Zähler - 1)
                        fiWUA = Nothing
                    End If

                    ' ReDim Preserve keeps existing values and fills new slots with defaults, so
                    ' the arrays hold 999 entries (indexes 0 to 998) and
                    ' Downloads.GetUpperBound(0) reads 998 until something resizes them again.
                    ReDim Preserve Downloads(998)
                    ReDim Preserve Links(998)
                    ReDim Preserve Titel(998)
                    ReDim Preserve Beschreibungen(998)
                    ReDim Preserve Veröffentlicht(998)
                    ReDim Preserve ID(998)
                    Zähler = 0
                    If Austausch_Modulübergreifend.Art <> "treiber" Then
                        System.Threading.Thread.CurrentThread.CurrentCulture = _
                            New System.Globalization.CultureInfo(Austausch_Modulübergreifend.KulturVorher)


                        BGW.DownloadVerwalten()
                        frmWillkommen2.lblText.Text = SpracheGuiArray(166)
                        frmWillkommen2.lblTitel2.Text = ""
                        frmWillkommen2.rtbText.Text = ""

                        frmWillkommen2.pgrAktulleDatei.Value = 0
                        frmWillkommen2.pgrAlleDateien.Value = 0
                        ' Leaving here skips the Else branch below, so DownloadVerwalten is called
                        ' once for WUA non-driver runs.
                        Exit Sub

                    End If
                End If

                ' For WSUS no follow-up call is made. The culture is restored for non-driver runs,
                ' the arrays and Zähler are reset, and the handler ends.
                If Verfahren = "WSUS" Then



                    If Austausch_Modulübergreifend.Art <> "treiber" Then
                        Dim fiWSUS = New FileInfo(Updateverzeichnis & "\" & System.IO.Path.GetFileName(Titel(Zähler - 1)))
                        fiWSUS.LastWriteTime = Veröffentlicht(Zähler - 1)
                        fiWSUS.CreationTime = Veröffentlicht(Zähler - 1)
                        fiWSUS.LastAccessTime = Veröffentlicht(Zähler - 1)
                        fiWSUS = Nothing

                        System.Threading.Thread.CurrentThread.CurrentCulture = _
                        New System.Globalization.CultureInfo(Austausch_Modulübergreifend.KulturVorher)
                    End If

                    ReDim Preserve Downloads(998)
                    ReDim Preserve Links(998)
                    ReDim Preserve Titel(998)
                    ReDim Preserve Beschreibungen(998)
                    ReDim Preserve Veröffentlicht(998)
                    ReDim Preserve ID(998)
                    Zähler = 0

                    Exit Sub
                Else
                    ' Any other Verfahren takes this branch. That includes WUA driver runs, which
                    ' do not leave at the Exit Sub above. The arrays and Zähler are reset, and
                    ' non-driver runs then call DownloadVerwalten.
                    ReDim Preserve Downloads(998)
                    ReDim Preserve Links(998)
                    ReDim Preserve Titel(998)
                    ReDim Preserve Beschreibungen(998)
                    ReDim Preserve Veröffentlicht(998)
                    ReDim Preserve Veröffentlicht(998)
                    ReDim Preserve ID(998)
                    Zähler = 0

                    If Austausch_Modulübergreifend.Art <> "treiber" Then
                        BGW.DownloadVerwalten()
                    End If

                    ReDim Preserve Downloads(998)
                    ReDim Preserve Links(998)
                    ReDim Preserve Titel(998)
                    ReDim Preserve Beschreibungen(998)
                    ReDim Preserve Veröffentlicht(998)
                    Zähler = 0
                    ' For driver runs the overall progress bar is shown full, using GesamtAnzahl
                    ' as both maximum and value, and then TreiberEntpacken is called.
                    If Austausch_Modulübergreifend.Art = "treiber" Then
                        frmWillkommen2.pgrAlleDateien.Maximum = Austausch.GesamtAnzahl
                        frmWillkommen2.pgrAlleDateien.Value = Austausch.GesamtAnzahl

                        TreiberEntpacken()

                    End If
                    Exit Sub
                End If
            End If


            ' When this was not the last file, the next one at index Zähler is started. For WUA
            ' non-driver runs the counters are 1-based: Zähler 1 with upper bound 4 gives Anzahl 2
            ' and GesamtAnzahl 5. The info link, description, title and labels then show the entry
            ' about to be downloaded.
            If Verfahren = "WUA" Then
                If Austausch_Modulübergreifend.Art <> "treiber" Then
                    Austausch.Anzahl = Zähler + 1
                    Austausch.GesamtAnzahl = Downloads.GetUpperBound(0) + 1

                    frmWillkommen2.lnkInfos.Text = Links(Zähler)

                    frmWillkommen2.rtbText.Text = Beschreibungen(Zähler)
                    frmWillkommen2.Text = strÜbergabewert & Zähler + 1 & strÜbergabewert2 _
                                          & Downloads.GetUpperBound(0) + 1 & ": " + Titel(Zähler)
                    frmWillkommen2.lblTitel2.Text = strÜbergabewert & Zähler + 1 & strÜbergabewert2 _
                                          & Downloads.GetUpperBound(0) + 1 & ": " + Titel(Zähler)
                    frmWillkommen2.lblText.Text = strÜbergabewert3 & Zähler + 1 & strÜbergabewert2 _
                                          & Downloads.GetUpperBound(0) + 1 & ")"

                    ' DownloadFileAsync returns at once. Its completion raises
                    ' DownloadFileCompleted and runs this handler again, so only one file
                    ' downloads at a time.
                    ClientWUA.DownloadFileAsync(New Uri(Downloads(Zähler)), Updateverzeichnis & "\" & System.IO.Path.GetFileName(Downloads(Zähler)))

                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 609) & System.IO.Path.GetFileName(Downloads(Zähler)) & SpracheGUI.GetText(SpracheDiesesSystem, 610))


                    Tool.EventLog(Austausch.Anzahl & " von " & Austausch.GesamtAnzahl)


                End If

                ' Driver files are saved one folder deeper, under Treiber and then the entry's ID,
                ' as Updateverzeichnis\Treiber\ID(Zähler)\file name. Here Anzahl is set to the
                ' 0-based Zähler rather than Zähler + 1.
                If Austausch_Modulübergreifend.Art = "treiber" Then


                    Austausch.Anzahl = Zähler

                    frmWillkommen2.lnkInfos.Text = Links(Zähler)

                    frmWillkommen2.rtbText.Text = Beschreibungen(Zähler)
                    frmWillkommen2.Text = strÜbergabewert & Zähler + 1 & strÜbergabewert2 _
                                          & Downloads.GetUpperBound(0) + 1 & ": " + Titel(Zähler)

                    frmWillkommen2.lblTitel2.Text = strÜbergabewert3 & Zähler + 1 & strÜbergabewert2 _
                                          & Downloads.GetUpperBound(0) + 1 & ")"

                    ClientWUA.DownloadFileAsync(New Uri(Downloads(Zähler)), Updateverzeichnis & "\" & Treiber & "\" & ID(Zähler) & "\" & System.IO.Path.GetFileName(Downloads(Zähler)))


                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 609) & System.IO.Path.GetFileName(Downloads(Zähler)) & SpracheGUI.GetText(SpracheDiesesSystem, 610))
                End If
            End If

            ' WSUS downloads name the target after Titel, the same name the timestamp step above
            ' reads back when this file completes.
            If Verfahren = "WSUS" Then

                ClientWUA.DownloadFileAsync(New Uri(Downloads(Zähler)), Updateverzeichnis & "\" & System.IO.Path.GetFileName(Titel(Zähler)))
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 609) & System.IO.Path.GetFileName(Titel(Zähler)) & SpracheGUI.GetText(SpracheDiesesSystem, 610))

            End If

            ' Advanced only after the next download has been queued, so on the next completion
            ' Zähler - 1 points at that file.
            Zähler = Zähler + 1
        Catch Err As Exception


            ' Any failure in the chain is shown as a system-modal message. No new download is
            ' started in this Catch, so the chain halts, though the index is still advanced.
            MsgBox(Err.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            ' For WUA the wizard form is closed; for WSUS it is shown again.
            If Verfahren = "WUA" Then
                frmWillkommen2.Close()
            End If

            If Verfahren = "WSUS" Then
                frmWillkommen2.Show()
            End If

            Zähler = Zähler + 1
        End Try

    End Sub


#End Region


    Public Sub DownloadStarten()

        ' Starts a download run. It marks a task as running, records the culture and disables the
        ' wizard's back and next buttons before Download_WUA starts the first file.
        GWC.IsRunnningTask = True
        ' The culture that DownloadEnde_WUA restores after the last update.
        Austausch_Modulübergreifend.KulturVorher = CultureInfo.CurrentCulture.ToString

        frmWillkommen2.btnZurück.Enabled = False
        frmWillkommen2.btnWeiter.Enabled = False

        Download_WUA()

    End Sub

    ''' <summary>
    ''' Ab hier wird die Downloadgeschwindigkeit angezeigt.
    ''' </summary>
    Private Shared Sub ClientWUA_Fortschritt(sender As Object, e As DownloadProgressChangedEventArgs)
        ' Creates a short-lived BGW_Funktionen to reach TaskbarAnzeige on each progress event.
        Dim BGW As New BGW_Funktionen
        ' Byte counts are Int64, so the percentage is passed to stay within the Integer range.
        BGW.TaskbarAnzeige("download", "fortschritt", e.ProgressPercentage, 100)

    End Sub

    Private Shared Sub ClientWUA_Ende(sender As Object, e As AsyncCompletedEventArgs)
        Dim BGW As New BGW_Funktionen

        ' Resets the taskbar display with zero values when a download completes.
        BGW.TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub
#End Region


#Region "Update-Dienst anhalten und neu starten"
    Public Sub UpdatedienstNeustart()

        ' Each call creates its own worker and wires its own pair of handlers;
        ' bgw_UpdatedienstNeustart_Ende removes them again.
        Dim BGW As New BackgroundWorker
        AddHandler BGW.DoWork, AddressOf bgw_UpdatedienstNeustart
        AddHandler BGW.RunWorkerCompleted, AddressOf bgw_UpdatedienstNeustart_Ende

        BGW.WorkerSupportsCancellation = True
        ' The progress bar and taskbar switch to marquee mode before the worker starts, because
        ' the job reports no progress.
        Tool.ProgressbarAuswählen("marquee", True, Nothing, Nothing)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1009)
        TaskbarAnzeige("wua", "marquee", Nothing, Nothing)
        BGW.RunWorkerAsync()
    End Sub

    Private Sub bgw_UpdatedienstNeustart(ByVal sender_Updatedienst_anhalten As Object, ByVal e As DoWorkEventArgs)
        ' Runs on the worker thread. It stops the update-related services with net.exe, removes
        ' the SoftwareDistribution folder under the Windows directory with all its contents, and
        ' starts the services again in roughly reverse order. The WSUS service is stopped and
        ' started only when this computer is a WSUS server.
        Dim UpdverzStarten As New IO.DirectoryInfo(Environment.GetEnvironmentVariable("windir").ToString() + "\SoftwareDistribution")

        If GWC.IsDieserComputerWSUSServer = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "stop WsusService")

        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "stop wuauserv")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "stop bits")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "stop applockerfltr")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "stop appidsvc")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "stop cryptsvc")

        ' The services are stopped before this step so the folder can be deleted. Any failure to
        ' delete, such as a file still in use, is swallowed, and the services are restarted
        ' regardless.
        Try
            UpdverzStarten.Delete(True)

        Catch Err As Exception

        End Try

        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "start appidsvc")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "start applockerfltr")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "start cryptsvc")

        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "start bits")
        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "start wuauserv")

        If GWC.IsDieserComputerWSUSServer = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString() + "\system32\net.exe", "start WsusService")

        UpdverzStarten = Nothing
        Tool = Nothing

    End Sub

    Private Sub bgw_UpdatedienstNeustart_Ende(ByVal sender_Updatedienst_anhalten As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' Runs after the worker finishes. It unhooks both handlers from this worker, switches the
        ' progress bar back to continuous and restores the window title. It then lifts the start
        ' menu lock, resets the taskbar and informs the user with a system-modal message.
        Dim BGW As BackgroundWorker = DirectCast(sender_Updatedienst_anhalten, BackgroundWorker)
        RemoveHandler BGW.DoWork, AddressOf bgw_UpdatedienstNeustart
        RemoveHandler BGW.RunWorkerCompleted, AddressOf bgw_UpdatedienstNeustart_Ende

        ' This local Tools instance shadows the Tool field, which bgw_UpdatedienstNeustart sets to
        ' Nothing.
        Dim Tool As New Tools

        Tool.ProgressbarAuswählen("continuous", False, Nothing, Nothing)

        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", Nothing, Nothing)
        Dim Wiederaufnahme As String
        Wiederaufnahme = SpracheGUI.GetText(SpracheDiesesSystem, 1101)
        MsgBox(Wiederaufnahme, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
    End Sub
#End Region

#Region "Berichtsdaten exportieren"

    Public Sub BerichtsdatenExportieren()
        ' First pass over GWC.InfosTXT. It counts the semicolon-separated records so GesamtAnzahl
        ' holds the total before the worker writes the report; the fields themselves are
        ' discarded.
        Dim AnzahlStub As Integer = 0
        Using bgwExportiereBericht = New FileIO.TextFieldParser(GWC.InfosTXT)
            bgwExportiereBericht.TextFieldType = FileIO.FieldType.Delimited
            bgwExportiereBericht.SetDelimiters(";")

            While Not bgwExportiereBericht.EndOfData
                Dim Inhalt = bgwExportiereBericht.ReadFields
                AnzahlStub = AnzahlStub + 1
            End While
        End Using

        Austausch.GesamtAnzahl = 0
        Austausch.GesamtAnzahl = AnzahlStub

        ' The export runs on this worker, so the method returns right after starting it.
        Dim BGW As New BackgroundWorker
        AddHandler BGW.DoWork, AddressOf bgw_BerichtsdatenExportieren

        BGW.WorkerReportsProgress = True
        BGW.WorkerSupportsCancellation = True

        BGW.RunWorkerAsync()


    End Sub

    Private Sub bgw_BerichtsdatenExportieren(ByVal sender_Berichtsdaten As Object, ByVal e As DoWorkEventArgs)
        Dim BGW As BackgroundWorker = DirectCast(sender_Berichtsdaten, BackgroundWorker)

        Dim Status As String
        Dim objWriter As System.IO.StreamWriter = Nothing
        Try
            Dim Updateverzeichnis = GWC.UpdateverzeichnisMitBackShlash
            ' Datei im angegeben Verzeichnis öffnen oder neu erstellen
            objWriter = New System.IO.StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString() + "\Bericht_Export.csv", False, System.Text.Encoding.UTF8)

            ' The report starts with a header: program version, computer and user name in lower
            ' case, and today's short date in the current culture. The record total from the
            ' counting pass follows, then two blank lines and a column heading text.
            objWriter.WriteLine("Get WSUS Content .NET " & My.Application.Info.Version.ToString)
            objWriter.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 620) + Austausch_Modulübergreifend.Computer.ToLower)
            objWriter.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 621) + My.User.Name.ToLower)
            objWriter.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 622) & DateTime.Now.ToShortDateString)
            objWriter.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 623) & Austausch.GesamtAnzahl)
            objWriter.WriteLine("")
            objWriter.WriteLine("")
            objWriter.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 624))


            ' Second pass over the same file, writing one output line per record in the same
            ' order.
            Using bgwExportiereBericht = New FileIO.TextFieldParser(GWC.InfosTXT)
                bgwExportiereBericht.TextFieldType = FileIO.FieldType.Delimited
                bgwExportiereBericht.SetDelimiters(";")

                While Not bgwExportiereBericht.EndOfData
                    Dim Inhalt = bgwExportiereBericht.ReadFields
                    ' Anzahl goes up by one per record and is passed to ReportProgress. The 5 ms
                    ' pause adds about one second per 200 records.
                    Austausch.Anzahl += 1

                    BGW.ReportProgress(Austausch.Anzahl)
                    System.Threading.Thread.Sleep(5)

                    ' Field 5 holds a path or address, and only its last segment is looked up in
                    ' the update directory; for "a\b\x.cab" the check is Updateverzeichnis &
                    ' "x.cab". Status gets text 400 when that file exists and text 401 when it
                    ' does not.
                    If System.IO.File.Exists(Updateverzeichnis & System.IO.Path.GetFileName(Inhalt(5))) = True Then
                        Status = SpracheGUI.GetText(SpracheDiesesSystem, 400)
                    End If

                    If System.IO.File.Exists(Updateverzeichnis & System.IO.Path.GetFileName(Inhalt(5))) = False Then
                        Status = SpracheGUI.GetText(SpracheDiesesSystem, 401)
                    End If


                    ' Each record needs at least 8 fields (index 7). A shorter line throws, which
                    ' ends the export in the Catch below.
                    objWriter.WriteLine(Inhalt(1) & ";" & Inhalt(3) & ";" & Inhalt(6) & ";" _
                                        & System.IO.Path.GetFileName(Inhalt(5)) _
                                        & ";" & Status & ";" & Inhalt(5) & ";" _
                                        & Inhalt(7) & ";" & Austausch_Modulübergreifend.Computer _
                                        & ";" & Austausch_Modulübergreifend.OS _
                                        & ";" & Austausch_Modulübergreifend.OSVersion)

                End While
            End Using

            ' Flushing, closing and disposing complete the CSV before it is opened below; in the
            ' Catch the writer is only disposed.
            objWriter.Flush()
            objWriter.Close()
            objWriter.Dispose()


        Catch Err As Exception
            If objWriter IsNot Nothing Then objWriter.Dispose()
        End Try

        ' The report is opened with its associated application whether or not the export above ran
        ' to the end.
        System.Diagnostics.Process.Start(System.Environment.GetEnvironmentVariable("temp").ToString() + "\Bericht_Export.csv")

    End Sub

#End Region

#Region "WIM-Dateien mounten, unmounten, Informationen lesen"
    ''' <summary>
    ''' Nur diese Sub hier wird aufgerufen.
    ''' </summary>
    Public Sub WimInfo()

        ' Copies the status label and image path from the form into Austausch, where the worker
        ' can read them without touching form controls.
        Austausch.Status = 0
        Austausch.Status = frmWillkommen2.lblStatus.Text
        Austausch.Image = ""
        Austausch.Image = frmWillkommen2.txtImage.Text.ToString




        ' The worker receives the DISM path as its argument, and the completion handler runs after
        ' it finishes.
        Dim BGW As New BackgroundWorker
        AddHandler BGW.DoWork, AddressOf bgw_WimInfo
        AddHandler BGW.RunWorkerCompleted, AddressOf bgw_WimInfo_Ende

        BGW.WorkerSupportsCancellation = True
        Tool.ProgressbarAuswählen("marquee", True, Nothing, Nothing)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 626)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 627)
        TaskbarAnzeige("wua", "marquee", Nothing, Nothing)
        ' GWC.WAIKSystem selects which DISM is used. Text 819 selects the system's own dism.exe in
        ' system32. The Windows 8 to 11 entries use the x86 DISM of the Assessment and Deployment
        ' Kit under the folder in txtWAIK, and Windows 7 and Vista use the Tools\Servicing copy
        ' there. If no entry matches, the worker is never started and no DISM run takes place.
        If GWC.WAIKSystem = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            BGW.RunWorkerAsync(System.IO.Path.Combine(Environment.GetEnvironmentVariable("windir").ToString(), "system32\dism.exe"))
        End If

        If GWC.WAIKSystem = "Windows 11 / Server 2022" Then
            BGW.RunWorkerAsync(frmWillkommen2.txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe")
        End If

        If GWC.WAIKSystem = "Windows 10 / Server 2016" Then
            BGW.RunWorkerAsync(frmWillkommen2.txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe")
        End If

        If GWC.WAIKSystem = "Windows 8.1 / Server 2012 R2" Then
            BGW.RunWorkerAsync(frmWillkommen2.txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe")
        End If

        If GWC.WAIKSystem = "Windows 8 / Server 2012" Then
            BGW.RunWorkerAsync(frmWillkommen2.txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe")
        End If

        If GWC.WAIKSystem = "Windows 7 / Server 2008 R2" Then
            BGW.RunWorkerAsync(frmWillkommen2.txtWAIK.Text + "\Tools\Servicing\Dism.exe")
        End If

        If GWC.WAIKSystem = "Windows Vista / Server 2008" Then
            BGW.RunWorkerAsync(frmWillkommen2.txtWAIK.Text + "\Tools\Servicing\Dism.exe")
        End If

    End Sub

#End Region


End Class
End Namespace
