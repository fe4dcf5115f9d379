' Drives several background jobs from a partial form-helper class and reflects their progress and
' results on the frmWillkommen2 wizard and the taskbar. Sequence writing reports through a
' progress handler that reads the shared Austausch counters, and its completion handler detaches
' itself, resets the sequence-file controls and informs the user. Reading earlier-recorded updates
' parses GWC.UpdatesCSV on a worker thread into GWC.UpdatesBisherErfasst. Starting the component
' download first validates custom proxy settings and only then launches its worker with a
' three-step progress bar.
Imports Microsoft.UpdateServices.Administration
Imports System.Management
Imports System.Globalization
Imports Microsoft.WindowsAPICodePack

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

    Private Sub bgw_Sequenz_schreiben_ProzessFortschritt(ByVal sender_Sequenz_schreiben As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        ' While counts differ, the bar spans GesamtAnzahl with its value fixed at GesamtAnzahl, so
        ' the filled share is Anzahl/GesamtAnzahl; e.g. G=10, A=4 gives Min 6, Max 16, Value 10,
        ' i.e. 4 of 10.
        If Austausch.Anzahl <> Austausch.GesamtAnzahl Then
            ' An out-of-range Value, for example when Anzahl exceeds GesamtAnzahl, throws; the
            ' empty Catch discards it and leaves the bar as it was.
            Try
                frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
                frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
            Catch ex As Exception

            End Try
        End If

        ' On completion the bar is reset to a plain 0..GesamtAnzahl range and shown full, followed
        ' by a 10 ms pause.
        If Austausch.Anzahl = Austausch.GesamtAnzahl Then
            frmWillkommen2.pgrHauptContinous.Minimum = 0
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
            Threading.Thread.Sleep(10)
        End If

        ' The taskbar always gets the raw counts, whichever branch above ran.
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    Private Sub bgw_Sequenz_schreiben_Ende(ByVal sender_Sequenz_schreiben As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_Sender As System.ComponentModel.BackgroundWorker
        bgw_Sender = DirectCast(sender_Sequenz_schreiben, System.ComponentModel.BackgroundWorker)

        ' Handlers are detached from the worker passed as sender, so this job's handlers no longer
        ' fire if that worker raises events again.
        RemoveHandler bgw_Sender.DoWork, AddressOf bgw_Sequenz_schreiben
        RemoveHandler bgw_Sender.ProgressChanged, AddressOf bgw_Sequenz_schreiben_ProzessFortschritt
        RemoveHandler bgw_Sender.RunWorkerCompleted, AddressOf bgw_Sequenz_schreiben_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        Austausch_Modulübergreifend.Einlesen = Nothing

        frmWillkommen2.lbReihenfolge.Items.Clear()
        frmWillkommen2.txtSequenzDatei.Text = ""
        frmWillkommen2.cmbSpracheSequenzdatei.Items.Clear()
        frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Clear()
        frmWillkommen2.txtBeschreibungSequenzdatei.Text = ""


        ' The localized text 533 is added as an entry and then shown as the selection; Sorted is
        ' set after filling, so that entry is sorted in with every culture's DisplayName.
        frmWillkommen2.cmbSpracheSequenzdatei.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
        For Each Sprache As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
            frmWillkommen2.cmbSpracheSequenzdatei.Items.Add(Sprache.DisplayName.ToString())
        Next
        frmWillkommen2.cmbSpracheSequenzdatei.Sorted = True
        frmWillkommen2.cmbSpracheSequenzdatei.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)

        ' This list is not sorted, so entries keep the order text 533, "Service Pack", text 387,
        ' "Update".
        frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
        frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add("Service Pack")
        frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add(SpracheGuiArray(387))
        frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add("Update")
        frmWillkommen2.cmbInstallationsphaseSequenzdatei.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)

        Austausch_Modulübergreifend.Einlesen = ""
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        Dim Antwort As String
        ' The message box is shown only after all controls are reset and the Start-menu lock is
        ' lifted.
        Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1359), MsgBoxStyle.Information, "Information")
    End Sub


    ''' <summary>
    ''' A new worker is built on each call; its handlers are removed again in
    ''' bgw_Bisher_Erfasste_Upates_Einlesen_Ende.
    ''' </summary>
    Public Sub BisherErfassteUpatesEinlesen()
        Dim bgwEinlesen = New System.ComponentModel.BackgroundWorker
        AddHandler bgwEinlesen.DoWork, AddressOf bgw_Bisher_Erfasste_Upates_Einlesen
        AddHandler bgwEinlesen.ProgressChanged, AddressOf bgw_Bisher_Erfasste_Upates_Einlesen_ProzessFortschritt
        AddHandler bgwEinlesen.RunWorkerCompleted, AddressOf bgw_Bisher_Erfasste_Upates_Einlesen_Ende
        bgwEinlesen.WorkerReportsProgress = True
        bgwEinlesen.WorkerSupportsCancellation = True
        bgwEinlesen.RunWorkerAsync()
    End Sub

    Private Sub bgw_Bisher_Erfasste_Upates_Einlesen(ByVal sender_Bisher_Erfasste_Upates_Einlesen As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ' Each semicolon-delimited record is reduced to its first six fields, rejoined with
            ' ";" and terminated by vbCr; e.g. "a;b;c;d;e;f;g" appends "a;b;c;d;e;f" plus vbCr.
            ' The result is appended to GWC.UpdatesBisherErfasst without clearing it first.
            Using parser As FileIO.TextFieldParser = New FileIO.TextFieldParser(GWC.UpdatesCSV)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")
                Dim sp() As String
                While parser.EndOfData = False
                    ' A record with fewer than six fields throws on indexing, which ends the loop;
                    ' lines already appended remain.
                    sp = parser.ReadFields()
                    GWC.UpdatesBisherErfasst = GWC.UpdatesBisherErfasst & sp(0) & ";" & sp(1) & ";" & sp(2) & ";" & sp(3) & ";" & sp(4) & ";" & sp(5) & vbCr
                End While
            End Using
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The DoWork handler above never calls ReportProgress, so this handler is not raised by it.
    ''' </summary>
    Private Sub bgw_Bisher_Erfasste_Upates_Einlesen_ProzessFortschritt(ByVal sender_Bisher_Erfasste_Upates_Einlesen As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub

    Private Sub bgw_Bisher_Erfasste_Upates_Einlesen_Ende(ByVal sender_Bisher_Erfasste_Upates_Einlesen As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_Sender As System.ComponentModel.BackgroundWorker
        bgw_Sender = DirectCast(sender_Bisher_Erfasste_Upates_Einlesen, System.ComponentModel.BackgroundWorker)
        RemoveHandler bgw_Sender.DoWork, AddressOf bgw_Bisher_Erfasste_Upates_Einlesen
        RemoveHandler bgw_Sender.ProgressChanged, AddressOf bgw_Bisher_Erfasste_Upates_Einlesen_ProzessFortschritt
        RemoveHandler bgw_Sender.RunWorkerCompleted, AddressOf bgw_Bisher_Erfasste_Upates_Einlesen_Ende
    End Sub


    ''' <summary>
    ''' Proxy fields are checked only for a proxy setup without default settings, in the order
    ''' address, port, user name, password. The first empty one shows its localized message,
    ''' re-enables Weiter, Zurück and Ende, and returns without starting the download.
    ''' </summary>
    Public Sub KomponentenHerunterladen()
        Dim Meldung As String
        If GWC.IsProxySetup = True Then
            If GWC.ProxyEinstellungenStandard = False Then
                If GWC.SetupProxyAdresse = "" Then
                    Meldung = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 86), MsgBoxStyle.Information, "Information")
                    frmWillkommen2.btnWeiter.Enabled = True
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnEnde.Enabled = True
                    Exit Sub
                End If
                If GWC.SetupProxyPort = "" Then
                    Meldung = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 87), MsgBoxStyle.Information, "Information")
                    frmWillkommen2.btnWeiter.Enabled = True
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnEnde.Enabled = True
                    Exit Sub
                End If
                If GWC.SetupProxyBenutzername = "" Then
                    Meldung = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1353), MsgBoxStyle.Information, "Information")
                    frmWillkommen2.btnWeiter.Enabled = True
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnEnde.Enabled = True
                    Exit Sub
                End If
                If GWC.SetupProxyKennwort = "" Then
                    Meldung = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1354), MsgBoxStyle.Information, "Information")
                    frmWillkommen2.btnWeiter.Enabled = True
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnEnde.Enabled = True
                    Exit Sub
                End If
            End If
        End If

        Dim bgwHerunterladen = New System.ComponentModel.BackgroundWorker
        AddHandler bgwHerunterladen.DoWork, AddressOf bgw_Komponenten_Herunterladen
        AddHandler bgwHerunterladen.ProgressChanged, AddressOf bgw_Komponenten_Herunterladen_Fortschritt
        AddHandler bgwHerunterladen.RunWorkerCompleted, AddressOf bgw_Komponenten_Herunterladen_Ende
        bgwHerunterladen.WorkerReportsProgress = True
        bgwHerunterladen.WorkerSupportsCancellation = True
        ' GesamtAnzahl must be set before the bar and taskbar calls that read it; RunWorkerAsync
        ' comes last so both show 0 of 3 before any progress arrives.
        Austausch_Modulübergreifend.GesamtAnzahl = 3
        Tool.ProgressbarAuswählen("continuous", True, Austausch_Modulübergreifend.GesamtAnzahl, 0)
        TaskbarAnzeige("wua", "fortschritt", 0, Austausch_Modulübergreifend.GesamtAnzahl)
        bgwHerunterladen.RunWorkerAsync()
    End Sub
End Class
End Namespace
