' Runs two WSUS jobs for a wizard form through background workers: each DoWork handler does the
' server or file work, and each RunWorkerCompleted handler detaches the handlers, updates the form
' on the UI thread and sets GWC.Aktion. The download job reads source and target pairs from a temp
' file and passes each pair to Tool.DownloadFormatieren; when items are pending it goes on to
' WSUS_Kopieren. Declining updates runs in three steps called in order. Step 1 loads saved
' patterns and product names into list boxes, step 2 matches unapproved update titles against
' them, and step 3 declines the matched titles on the server. The Gefundene… lists carry results
' from each worker to its completion handler and into the next step.
Option Explicit On
Imports System.Security.Principal
Imports System.ServiceProcess
Imports System.IO
Imports Microsoft.UpdateServices.Administration

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "WSUS Updates herunterladen und administrieren"
    ''' <summary>
    ''' ZielPfad goes in as the worker argument, so the DoWork handler reads it without touching
    ''' shared fields. The bars are set to marquee because the worker never reports a percentage.
    ''' </summary>
    Public Sub DownloadFormatieren(ByVal ZielPfad As String)
        Dim bgw_Download As New System.ComponentModel.BackgroundWorker

        AddHandler bgw_Download.DoWork, AddressOf bgw_Download_Formatieren
        AddHandler bgw_Download.ProgressChanged, AddressOf bgw_Download_formatieren_Fortschritt
        AddHandler bgw_Download.RunWorkerCompleted, AddressOf bgw_Download_Formatieren_Ende
        bgw_Download.WorkerReportsProgress = True
        bgw_Download.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, Austausch.GesamtAnzahl, 0)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        bgw_Download.RunWorkerAsync(ZielPfad)
    End Sub
    Private Sub bgw_Download_Formatieren(ByVal sender As Object,
                                          ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim ZielPfad As String = CStr(e.Argument)

        ' Each line of the list file has the form "source;target", with the target relative to
        ' ZielPfad. For example, "a/b.cab;x\b.cab" with ZielPfad "D:\W" gives the target
        ' "D:\W\x\b.cab". A missing file throws here and nothing in this method catches it, so the
        ' error reaches the completion handler as e.Error.
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\tmpWSUS.txt")

            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(";")
            Dim currentRow As String()

            ' Loop through all fields in the file.
            Do While Not parser.EndOfData

                'Quell- und Zielpfad stehen in der Textdatei je Zeile in zwei Feldern
                currentRow = parser.ReadFields()
                ' Only the first two fields are read, so extra fields are ignored and a line with
                ' a single field throws. The six empty strings fill the remaining parameters.
                Tool.DownloadFormatieren(currentRow(0).ToString, IO.Path.Combine(ZielPfad, currentRow(1).ToString), "", "", "", "", "", "")
            Loop
        End Using

        ' The delete runs only after the Using block has closed the parser, since the open reader
        ' could keep the file locked. A failed delete is swallowed, so the worker still ends
        ' normally.
        Try
            File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\tmpWSUS.txt")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Left empty because nothing in the worker calls ReportProgress, so this event never fires.
    ''' </summary>
    Private Sub bgw_Download_formatieren_Fortschritt(ByVal sender As Object,
                                                     ByVal e As System.ComponentModel.ProgressChangedEventArgs)
    End Sub
    ''' <summary>
    ''' Runs on the UI thread whether the worker finished or threw. e.Error is not checked, so the
    ''' next step depends only on the shared count.
    ''' </summary>
    Private Sub bgw_Download_Formatieren_Ende(ByVal sender As Object,
                                 ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        'Selbstständiges beenden des Reports
        Dim rp As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        ' Each call to DownloadFormatieren creates a new worker, and detaching its three handlers
        ' drops the worker's references back to this object.
        RemoveHandler rp.DoWork, AddressOf bgw_Download_Formatieren
        RemoveHandler rp.ProgressChanged, AddressOf bgw_Download_formatieren_Fortschritt
        RemoveHandler rp.RunWorkerCompleted, AddressOf bgw_Download_Formatieren_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)
        ' A count of zero means there is nothing to copy: the user is told, the running-task flag
        ' is cleared and navigation is enabled again.
        If Austausch_Modulübergreifend.GesamtAnzahl = 0 Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1152).ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
        End If
        ' With items pending, navigation stays locked while WSUS_Kopieren carries on the job, so
        ' the user cannot leave the page partway through.
        If Austausch_Modulübergreifend.GesamtAnzahl > 0 Then
            frmWillkommen2.btnZurück.Enabled = False
            frmWillkommen2.btnWeiter.Enabled = False
            WSUS_Kopieren()
        End If
    End Sub
#End Region

#Region "WSUS Updates ablehnen und administrieren"
    ''' <summary>
    ''' Clears the found-items list first so a rerun shows no stale titles, then collects the data
    ''' in the background.
    ''' </summary>
    Public Sub WSUS_Updates_ablehnen_Schritt_1()
        Dim bgw_Ablehnen_Schritt_1 As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_Ablehnen_Schritt_1.DoWork, AddressOf bgw_WSUS_Updates_ablehnen_schritt_1
        AddHandler bgw_Ablehnen_Schritt_1.ProgressChanged, AddressOf bgw_WSUS_Updates_ablehnen__Schritt_1_Fortschritt
        AddHandler bgw_Ablehnen_Schritt_1.RunWorkerCompleted, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_1_Ende
        bgw_Ablehnen_Schritt_1.WorkerReportsProgress = True
        bgw_Ablehnen_Schritt_1.WorkerSupportsCancellation = True

        frmWillkommen2.pgrVerzeichnisAufbereiten.Style = ProgressBarStyle.Continuous
        frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 817)
        frmWillkommen2.lbAblehnungGefunden.Items.Clear()

        bgw_Ablehnen_Schritt_1.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Collects data for the selection page: the saved decline patterns from the registry, plus the
    ''' product names of every update that is not approved or has stale approvals, across the whole
    ''' date range.
    ''' </summary>
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_1(ByVal sender_wsus_updates_ablehnen As Object,
                                ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim FilterZeichenkette As String() = Nothing
            Dim Tool As New Tools
            Dim updates As IUpdateServer
            Dim updateListe As UpdateCollection
            Dim ZählerElemente As Integer
            Dim SummaryCollection As New UpdateSummaryCollection
            Dim DatenbankAbfrage As New WSUSDatenbankAbfrage
            Dim FilterZeichenkette_kompl As String
            ZählerElemente = 1
            ' Registry or server errors are shown and logged here. Items added before the failure
            ' are still shown by the completion handler, but in that case the deduplication below
            ' is skipped.
            Try
                updates = AdminProxy.GetUpdateServer()
                updateListe = updates.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.HasStaleUpdateApprovals, DateTime.MinValue, DateTime.MaxValue, Nothing, Nothing)

                ' The registry value holds patterns separated by semicolons, so "preview;beta"
                ' gives two patterns.
                FilterZeichenkette = Split(Tool.RegLesen("Software\Solvaren\GWC.NET\", "DeclineString"), ";")
                For Each FilterZeichenkette_kompl In FilterZeichenkette
                    GefundeneElementeSuchmuster.Add(FilterZeichenkette_kompl.ToString)
                Next

                ' Only the first entry of each title collection is used. An update with an empty
                ' collection throws, which ends the scan through the catch below.
                For Each iupdate As IUpdate In updateListe
                    GefundeneElementeProdukte.Add(iupdate.ProductFamilyTitles(0))
                    GefundeneElementeProduktfamilie.Add(iupdate.ProductTitles(0))
                Next
                ' Many updates share one product, so duplicates are removed before the names fill
                ' the list boxes.
                GefundeneElementeProdukte = Tool.DeleteDoublicates(GefundeneElementeProdukte)
                GefundeneElementeProduktfamilie = Tool.DeleteDoublicates(GefundeneElementeProduktfamilie)
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                Tool.EventLog(ex.Message.ToString)
            Finally

            End Try
            updateListe = Nothing
        Catch ex As Exception
            ' Reached only for failures outside the inner Try, such as creating the helper
            ' objects, and shows a generic localized message.
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 437), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.EventLog(ex.Message.ToString)
        End Try
    End Sub
    Private Sub bgw_WSUS_Updates_ablehnen__Schritt_1_Fortschritt(ByVal sender_wsus_updates_ablehnen As Object,
                                 ByVal e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub
    ''' <summary>
    ''' The worker cannot touch controls, so this handler copies the three collected lists into
    ''' their list boxes. It then records the new action and switches the wizard to the selection
    ''' tab.
    ''' </summary>
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_1_Ende(ByVal sender_wsus_updates_ablehnen As Object,
                                 ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'Selbstständiges beenden des Reports
        Dim rp As System.ComponentModel.BackgroundWorker = CType(sender_wsus_updates_ablehnen, System.ComponentModel.BackgroundWorker)
        RemoveHandler rp.DoWork, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_1
        RemoveHandler rp.ProgressChanged, AddressOf bgw_WSUS_Updates_ablehnen__Schritt_1_Fortschritt
        RemoveHandler rp.RunWorkerCompleted, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_1_Ende
        ' GefundeneElementeSuchmuster holds the saved patterns at this point. Step 2 runs on a new
        ' BGW_Funktionen (AufgabeStarten makes one per step), so its list of titles starts empty.
        For Each i In GefundeneElementeSuchmuster
            frmWillkommen2.lbGespeicherteSuchkriterien.Items.Add(i.ToString)
        Next
        For Each i In GefundeneElementeProdukte
            frmWillkommen2.lbProdukteAblehnung.Items.Add(i.ToString)
        Next
        For Each i In GefundeneElementeProduktfamilie
            frmWillkommen2.lbProduktAusnahme.Items.Add(i.ToString)
        Next

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.ProgressbarAuswählen("marquee", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)
        ' AktionVorher keeps the action that was current before this step.
        GWC.AktionVorher = GWC.Aktion
        GWC.Aktion = "wsus_updates_ablehnen"
        frmWillkommen2.TabControl1.SelectTab(53)
    End Sub

    ''' <summary>
    ''' Turns the patterns and product choices held in Module1 into a list of matching update
    ''' titles.
    ''' </summary>
    Public Sub WSUS_Updates_ablehnen_Schritt_2()
        Dim bgw_Ablehnen_Schritt_2 As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_Ablehnen_Schritt_2.DoWork, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_2
        AddHandler bgw_Ablehnen_Schritt_2.ProgressChanged, AddressOf bgw_WSUS_Updates_ablehnen__Schritt_2_Fortschritt
        AddHandler bgw_Ablehnen_Schritt_2.RunWorkerCompleted, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_2_Ende
        bgw_Ablehnen_Schritt_2.WorkerReportsProgress = True
        bgw_Ablehnen_Schritt_2.WorkerSupportsCancellation = True

        frmWillkommen2.pgrVerzeichnisAufbereiten.Style = ProgressBarStyle.Continuous
        frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 817)
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        frmWillkommen2.lbAblehnungGefunden.Items.Clear()

        bgw_Ablehnen_Schritt_2.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' An update matches only if three things hold, all compared without regard to case. Its first
    ''' product title must not be in ProdukteFürAblehnungAusnahme, its title must contain a pattern
    ''' from Ablehnung, and its first product family title must be in ProdukteFürAblehnung. For
    ''' example, with pattern "preview", title "Preview build X", family F selected and product P
    ''' not excluded, the title is added; if P is excluded, it is skipped whatever the title.
    ''' </summary>
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_2(ByVal sender_wsus_updates_ablehnen_schritt_2 As Object,
                                ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim Tool As New Tools
            Dim updates As IUpdateServer
            Dim updateListe As UpdateCollection
            Dim ZählerElemente As Integer
            Dim SummaryCollection As New UpdateSummaryCollection
            Dim DatenbankAbfrage As New WSUSDatenbankAbfrage
            Dim gefunden As Boolean

            ZählerElemente = 1
            Try
                updates = AdminProxy.GetUpdateServer()
                updateListe = updates.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.HasStaleUpdateApprovals, DateTime.MinValue, DateTime.MaxValue, Nothing, Nothing)

                For Each iupdate As IUpdate In updateListe
                    gefunden = False
                    ' The exclusion check runs first and overrides every pattern.
                    For Each s In Module1.ProdukteFürAblehnungAusnahme
                        If LCase(s) = LCase(iupdate.ProductTitles(0)) Then
                            gefunden = True
                        End If
                    Next
                    If gefunden Then
                    Else
                        For Each s In Module1.Ablehnung
                            ' CompareMethod.Text ignores case, so the saved patterns need not be
                            ' lowercase.
                            If InStr(LCase(iupdate.Title), s.ToString, CompareMethod.Text) > 0 Then
                                ' A title that matches several patterns is added once per pattern;
                                ' the duplicates are removed after the loop.
                                For Each q In Module1.ProdukteFürAblehnung
                                    If LCase(q.ToString) = LCase(iupdate.ProductFamilyTitles(0)) Then
                                        If gefunden = False Then
                                            GefundeneElementeSuchmuster.Add(iupdate.Title)
                                        Else
                                            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1441) & iupdate.Title)
                                        End If
                                    End If
                                Next

                            End If
                        Next
                    End If
                Next
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                Tool.EventLog(ex.Message.ToString)
            Finally

            End Try
            ' This sits outside the inner Try, so it runs even when the server query failed.
            GefundeneElementeSuchmuster = Tool.DeleteDoublicates(GefundeneElementeSuchmuster)
            updateListe = Nothing
        Catch ex As Exception
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 437), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.EventLog(ex.Message.ToString)
        End Try
    End Sub
    Private Sub bgw_WSUS_Updates_ablehnen__Schritt_2_Fortschritt(ByVal sender_wsus_updates_ablehnen_schritt_2 As Object,
                                 ByVal e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub

    ''' <summary>
    ''' Lists the matched titles for the user to confirm, and copies them into
    ''' GefundeneElementeAblehnung, the list that step 3 declines.
    ''' </summary>
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_2_Ende(ByVal sender_wsus_updates_ablehnen_schritt_2 As Object,
                             ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'Selbstständiges beenden des Reports
        Dim rp As System.ComponentModel.BackgroundWorker = CType(sender_wsus_updates_ablehnen_schritt_2, System.ComponentModel.BackgroundWorker)
        RemoveHandler rp.DoWork, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_2
        RemoveHandler rp.ProgressChanged, AddressOf bgw_WSUS_Updates_ablehnen__Schritt_2_Fortschritt
        RemoveHandler rp.RunWorkerCompleted, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_2_Ende

        For Each i In GefundeneElementeSuchmuster
            frmWillkommen2.lbAblehnungGefunden.Items.Add(i.ToString)
            GefundeneElementeAblehnung.Add(i.ToString)
        Next
        'Deklarationsspeicher löschen
        Ablehnung = Nothing
        GWC.AktionVorher = GWC.Aktion
        GWC.Aktion = "wsus_updates_ablehnen_durchführen"
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.ProgressbarAuswählen("marquee", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)
        frmWillkommen2.TabControl1.SelectTab(52)
    End Sub

    ''' <summary>
    ''' With nothing to decline, no worker is started: the user is told and navigation is enabled
    ''' again so they can go back.
    ''' </summary>
    Public Sub WSUS_Updates_ablehnen_Schritt_3()
        If GefundeneElementeAblehnung.Count = 0 Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1426), MsgBoxStyle.SystemModal, "Information")
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub
        End If
        Dim bgw_Ablehnen_Schritt_3 As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_Ablehnen_Schritt_3.DoWork, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_3
        AddHandler bgw_Ablehnen_Schritt_3.ProgressChanged, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_3_Fortschritt
        AddHandler bgw_Ablehnen_Schritt_3.RunWorkerCompleted, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_3_Ende
        bgw_Ablehnen_Schritt_3.WorkerReportsProgress = True
        bgw_Ablehnen_Schritt_3.WorkerSupportsCancellation = True

        frmWillkommen2.pgrVerzeichnisAufbereiten.Style = ProgressBarStyle.Continuous
        frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 817)

        bgw_Ablehnen_Schritt_3.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Reloads the unapproved updates from the server instead of keeping objects from step 2. It
    ''' declines each one whose title equals an entry of GefundeneElementeAblehnung, so two updates
    ''' sharing one title are both declined. The work grows as updates times entries.
    ''' </summary>
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_3(ByVal sender_wsus_updates_ablehnen_Schritt_3 As Object,
                                ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim updates As IUpdateServer
        Dim updateListe As UpdateCollection
        Dim SummaryCollection As New UpdateSummaryCollection
        Dim DatenbankAbfrage As New WSUSDatenbankAbfrage

        Try
            updates = AdminProxy.GetUpdateServer()
            updateListe = updates.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.HasStaleUpdateApprovals, DateTime.MinValue, DateTime.MaxValue, Nothing, Nothing)

            For Each iupdate As IUpdate In updateListe
                For Each s In GefundeneElementeAblehnung
                    If iupdate.Title = s.ToString Then
                        iupdate.Decline()
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.EventLog(ex.Message.ToString)
            ' Rethrowing passes the error to the completion handler as e.Error. Updates declined
            ' before the failure stay declined on the server.
            Throw
        Finally

        End Try
    End Sub
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_3_Fortschritt(ByVal sender_wsus_updates_ablehnen_Schritt_3 As Object,
                                ByVal e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub
    ''' <summary>
    ''' On success, the found titles and their list box are cleared; after an error they stay in
    ''' place for another attempt, and the success message is skipped.
    ''' </summary>
    Private Sub bgw_WSUS_Updates_ablehnen_Schritt_3_Ende(ByVal sender_wsus_updates_ablehnen_Schritt_3 As Object,
                             ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'Selbstständiges beenden des Reports
        Dim rp As System.ComponentModel.BackgroundWorker = CType(sender_wsus_updates_ablehnen_Schritt_3, System.ComponentModel.BackgroundWorker)
        RemoveHandler rp.DoWork, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_3
        RemoveHandler rp.ProgressChanged, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_3_Fortschritt
        RemoveHandler rp.RunWorkerCompleted, AddressOf bgw_WSUS_Updates_ablehnen_Schritt_3_Ende

        If e.Error Is Nothing Then
            GefundeneElementeSuchmuster = Nothing
            frmWillkommen2.lbAblehnungGefunden.Items.Clear()
        End If

        'Deklarationsspeicher löschen
        Ablehnung = Nothing
        ' Only AktionVorher changes here; GWC.Aktion keeps the value that step 2 set.
        GWC.AktionVorher = GWC.Aktion
        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)
        ' The start menu lock is lifted in every case, after success or failure.
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
        Tool.SperreStartmenüAufheben()
        If e.Error Is Nothing Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1425), MsgBoxStyle.SystemModal, "Information")
        End If
    End Sub
#End Region
End Class
End Namespace
