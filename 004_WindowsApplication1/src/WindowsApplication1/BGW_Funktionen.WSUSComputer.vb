' Runs the WSUS server queries on BackgroundWorker threads so the form stays responsive while they
' run. Each public starter creates a fresh worker, attaches its handlers, switches the progress
' bar and taskbar display to a busy state, and calls RunWorkerAsync. The DoWork side writes its
' results to a file in the %temp% folder, either directly or through WSUSDatenbankAbfrage. The
' completion handler then detaches the handlers, reads that file back with a TextFieldParser,
' fills controls on frmWillkommen2, resets the progress display and selects the next tab. The temp
' files and the Austausch and GWC fields are the only state passed between the worker thread and
' the UI thread.
Imports System.ComponentModel

Namespace WindowsApplication1
Partial Class BGW_Funktionen

    ''' <summary>
    ''' Writes one line per computer registered on the local WSUS server (GetUpdateServer with no
    ''' arguments) to %temp%\Computer.txt. bgw_ComputerErmitteln_Ende reads this file back.
    ''' </summary>
    Private Sub bgw_ComputerErmitteln(ByVal sender_computer As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ' Append is False, so each run overwrites the list. The completion handler then sees
            ' only the computers from this run.
            Dim SWTemp As New System.IO.StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\Computer.txt", False)

            Dim _Proxy As New Microsoft.UpdateServices.Administration.AdminProxy()
            Dim HauptServer As Microsoft.UpdateServices.Administration.IUpdateServer = Microsoft.UpdateServices.Administration.AdminProxy.GetUpdateServer()
            Austausch.Sonstiges = ""
            ' Stores the lower-cased name of the server for use by other code through Austausch.
            Austausch.Sonstiges = HauptServer.Name.ToLower

            Dim computertargetcoll As Microsoft.UpdateServices.Administration.ComputerTargetCollection
            computertargetcoll = HauptServer.GetComputerTargets()
            Dim ComputerTarget As Microsoft.UpdateServices.Administration.IComputerTarget
            Dim CompSP As String
            For Each ComputerTarget In computertargetcoll
                CompSP = ComputerTarget.OSInfo.Version.ServicePackMajor
                ' An empty service-pack value is written as "0", so that field is never blank in
                ' the record.
                If CompSP = "" Then CompSP = "0"
                ' Each record is a ";"-separated line. Field 0, the lower-cased full domain name,
                ' is the only field the completion handler reads back. A value that a computer has
                ' not reported yet (Nothing) is written as an empty field.
                SWTemp.WriteLine(ComputerTarget.FullDomainName.ToLower + ";" + Convert.ToString(ComputerTarget.IPAddress) + ";" + ComputerTarget.OSDescription + ";" + ComputerTarget.OSInfo.Version.Major.ToString + "." + ComputerTarget.OSInfo.Version.Minor.ToString + "." + ComputerTarget.OSInfo.Version.Build.ToString + ";" + CompSP + ";" + ComputerTarget.OSArchitecture + ";" + ComputerTarget.ClientVersion + ";" + ComputerTarget.Model)
            Next
            SWTemp.Close()
        Catch EX As Exception
            ' The exception is shown as a system-modal box and not rethrown. The worker therefore
            ' completes normally and the completion handler still runs.
            MsgBox(EX.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Finally

        End Try
    End Sub

    Private Sub bgw_ComputerErmitteln_Ende(ByVal sender_computer As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Counts the parsed rows so the first entry is selected only when the file produced at
        ' least one.
        Dim lngBGW_Computer As Integer = 0
        Try
            Dim bgw_Computer As BackgroundWorker = CType(sender_computer, BackgroundWorker)
            ' Each worker is created per run. Detaching both handlers here drops the worker's
            ' references to this class once the run has finished.
            RemoveHandler bgw_Computer.DoWork, AddressOf bgw_ComputerErmitteln
            RemoveHandler bgw_Computer.RunWorkerCompleted, AddressOf bgw_ComputerErmitteln_Ende

            Using parser As New FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString + "\Computer.txt")
                parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                parser.SetDelimiters(";")
                Dim currentRow As String()
                While Not parser.EndOfData
                    currentRow = parser.ReadFields()
                    lngBGW_Computer += 1
                    ' Only field 0, the lower-cased domain name, goes into the combo box. The
                    ' other fields are ignored here.
                    frmWillkommen2.cmdComputer.Items.Add(currentRow(0))
                End While
            End Using

            ' For example, three lines in Computer.txt give three items and a count of 3, and the
            ' combo box shows the first name. With an empty file, the text is left unchanged.
            If lngBGW_Computer > 0 Then frmWillkommen2.cmdComputer.Text = frmWillkommen2.cmdComputer.Items.Item(0).ToString
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            TaskbarAnzeige("wua", "ende", 0, 0)

            frmWillkommen2.TabControl1.SelectTab(24)
        Catch EX As Exception
            MsgBox(EX.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the per-computer update scan. The computer name travels to the worker as e.Argument,
    ''' so the background code never reads the form.
    ''' </summary>
    Public Sub Updates_pro_Computer(ByVal Computer As String)
        Dim WorkerUpdatesProComputer As New BackgroundWorker
        AddHandler WorkerUpdatesProComputer.DoWork, AddressOf bgw_Updates_pro_Computer
        AddHandler WorkerUpdatesProComputer.RunWorkerCompleted, AddressOf bgw_Updates_pro_Computer_Ende
        WorkerUpdatesProComputer.WorkerReportsProgress = True
        WorkerUpdatesProComputer.WorkerSupportsCancellation = True

        Dim parameter As String = Computer
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        WorkerUpdatesProComputer.RunWorkerAsync(parameter)
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub

    ''' <summary>
    ''' Scans every computer target and handles only those whose FullDomainName equals the passed
    ''' string. For each update whose installation state is anything but NotApplicable, passes the
    ''' update's GUID string to WSUSDatenbankAbfrage.DateienErmitteln.
    ''' </summary>
    Private Sub bgw_Updates_pro_Computer(ByVal sender_updates_computer As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim strComputer As String = CType(e.Argument, String)
        Dim WSUSDB As New WSUSDatenbankAbfrage
        Dim _Proxy As New Microsoft.UpdateServices.Administration.AdminProxy()
        Dim HauptServer As Microsoft.UpdateServices.Administration.IUpdateServer = Microsoft.UpdateServices.Administration.AdminProxy.GetUpdateServer()

        Dim computertargetcoll As Microsoft.UpdateServices.Administration.ComputerTargetCollection
        computertargetcoll = HauptServer.GetComputerTargets()
        Dim ComputerTarget As Microsoft.UpdateServices.Administration.IComputerTarget
        Dim Installationsinfos As Microsoft.UpdateServices.Administration.UpdateInstallationInfoCollection
        For Each ComputerTarget In computertargetcoll
            If ComputerTarget.FullDomainName = strComputer Then
                Installationsinfos = ComputerTarget.GetUpdateInstallationInfoPerUpdate
                Dim Installationsinfo As Microsoft.UpdateServices.Administration.IUpdateInstallationInfo
                For Each Installationsinfo In Installationsinfos
                    ' The state is compared by its enum name. So Installed, NotInstalled,
                    ' Downloaded, Failed and Unknown all pass, and only NotApplicable is skipped.
                    If Installationsinfo.UpdateInstallationState.ToString <> "NotApplicable" Then WSUSDB.DateienErmitteln(Installationsinfo.GetUpdate.Id.UpdateId.ToString)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Detaching happens before the Try, so the handlers are removed even if reading
    ''' Auflistung_WSUS.txt fails.
    ''' </summary>
    Private Sub bgw_Updates_pro_Computer_Ende(ByVal sender_updates_computer As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_UpdatesComputer As BackgroundWorker = CType(sender_updates_computer, BackgroundWorker)
        RemoveHandler bgw_UpdatesComputer.DoWork, AddressOf bgw_Updates_pro_Computer
        RemoveHandler bgw_UpdatesComputer.RunWorkerCompleted, AddressOf bgw_Updates_pro_Computer_Ende

        Try
            ' Each line must have at least two ";"-separated fields. Any parse or index error ends
            ' the loop silently, and the rows added so far remain.
            Using parserComputer As New FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString + "\Auflistung_WSUS.txt")
                parserComputer.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                parserComputer.SetDelimiters(";")
                Dim currentRow As String()
                While Not parserComputer.EndOfData
                    currentRow = parserComputer.ReadFields()
                    ' Field 0 goes to the hidden list and field 1 to the visible one. Both are
                    ' added in the same pass, so entries at the same index belong to the same
                    ' line.
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Add(currentRow(0))
                    frmWillkommen2.lbGefundenWSUS.Items.Add(currentRow(1))
                End While
            End Using
        Catch ex As Exception

        End Try

        Try
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Catch ex As Exception

        Finally


        End Try

        ' Labels come from SpracheGuiArray or SpracheGUI.GetText by index, so the page text
        ' follows the current system language.
        frmWillkommen2.Text = SpracheGuiArray(231)
        frmWillkommen2.Label145.Text = SpracheGuiArray(446)
        frmWillkommen2.Label144.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1284)
        frmWillkommen2.GroupBox30.Text = SpracheGuiArray(133)
        frmWillkommen2.GroupBox29.Text = SpracheGuiArray(133)
        frmWillkommen2.Label143.Text = SpracheGuiArray(113)
        frmWillkommen2.Label142.Text = SpracheGuiArray(114)
        frmWillkommen2.Label141.Text = SpracheGuiArray(115)
        frmWillkommen2.Label140.Text = SpracheGuiArray(116)
        frmWillkommen2.Label138.Text = SpracheGuiArray(118)
        frmWillkommen2.Label137.Text = SpracheGUI.GetText(SpracheDiesesSystem, 446)
        frmWillkommen2.Label136.Text = SpracheGUI.GetText(SpracheDiesesSystem, 714)
        frmWillkommen2.Label132.Text = SpracheGuiArray(122)
        frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
        frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)
        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer
        TaskbarAnzeige("wua", "ende", 0, 0)

        frmWillkommen2.Label134.Text = GWC.UpdateverzeichnisOhneBackshlash
        frmWillkommen2.lblWSUSServer.Text = GWC.WSUSServer
        ' Records the next action for the rest of the program before the copy page is shown.
        GWC.Aktion = "wsus_dateien_kopieren"
        frmWillkommen2.TabControl1.SelectTab(26)
    End Sub

    ''' <summary>
    ''' Must run on the UI thread: clipboard access needs an STA thread, which a BackgroundWorker
    ''' thread is not. So the clipboard is saved to %temp%\Output.csv here, before the worker
    ''' starts.
    ''' </summary>
    Public Sub Zwischenablage()
        Dim WorkerZwischenablage As New BackgroundWorker
        AddHandler WorkerZwischenablage.DoWork, AddressOf bgw_ZwischenablageWSUS
        AddHandler WorkerZwischenablage.ProgressChanged, AddressOf bgw_ZwischenablageWSUS_Fortschritt
        AddHandler WorkerZwischenablage.RunWorkerCompleted, AddressOf bgw_ZwischenablageWSUS_Ende
        WorkerZwischenablage.WorkerReportsProgress = True
        WorkerZwischenablage.WorkerSupportsCancellation = True

        Dim s As New System.IO.StreamWriter(My.Application.GetEnvironmentVariable("temp") & "\Output.csv", False, System.Text.Encoding.UTF8)
        s.WriteLine(My.Computer.Clipboard.GetText)
        s.Close()

        ' GesamtAnzahl becomes the number of tab-separated rows. For example, three copied rows
        ' give GesamtAnzahl = 3, which is also the progress-bar length passed below.
        Austausch.Anzahl = 1
        Austausch.GesamtAnzahl = 0
        Using parser As New FileIO.TextFieldParser(My.Application.GetEnvironmentVariable("temp") & "\Output.csv")
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            parser.SetDelimiters(vbTab)
            Dim currentRow As String()
            While Not parser.EndOfData
                currentRow = parser.ReadFields()
                Austausch.GesamtAnzahl += 1
            End While
        End Using

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        WorkerZwischenablage.RunWorkerAsync()
        TaskbarAnzeige("wua", "marquee", 0, 0)
    End Sub

    ''' <summary>
    ''' Copies each update file named in Output.csv from the WSUS content store into %temp%\GWC. The
    ''' target name is taken from field 0 of the row and the source name from field 1.
    ''' </summary>
    Private Sub bgw_ZwischenablageWSUS(ByVal sender_zwischenablage As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim bgw_Zwischenablage As BackgroundWorker = CType(sender_zwischenablage, BackgroundWorker)

        Dim strZielpfad As String = System.Environment.GetEnvironmentVariable("temp").ToString + "\GWC"
        Dim di As New System.IO.DirectoryInfo(strZielpfad)
        If di.Exists = False Then
            di.Create()
        End If
        di = Nothing

        ' The WSUS setup key's ContentDir value gives the root of the content store. Files sit
        ' under WsusContent in subfolders.
        Dim regWSUS As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")
        Dim strUpdatepfad As String = regWSUS.GetValue("ContentDir") & "\WsusContent\"
        Dim lngStand As Integer = 0

        ' Resets the counter that the progress handler compares with GesamtAnzahl.
        Austausch.Anzahl = 0
        Using parser As New FileIO.TextFieldParser(My.Application.GetEnvironmentVariable("temp") & "\Output.csv")
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            parser.SetDelimiters(vbTab)
            Dim currentRow As String()
            While Not parser.EndOfData
                currentRow = parser.ReadFields()
                Try
                    lngStand += 1
                    Austausch.Anzahl += 1
                    ' The progress handler ignores the reported number and reads Austausch.Anzahl
                    ' and GesamtAnzahl instead.
                    bgw_Zwischenablage.ReportProgress(lngStand)
                    Threading.Thread.Sleep(25)
                    ' The subfolder is the last two characters of the file name without its
                    ' extension. For example, field 1 "x\ABC1F.cab" gives the source
                    ' WsusContent\1F\ABC1F.cab. A row is skipped silently if that file is absent.
                    If System.IO.File.Exists(strUpdatepfad & Right(IO.Path.GetFileNameWithoutExtension(currentRow(1)), 2) & "\" & IO.Path.GetFileName(currentRow(1))) = True Then
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 641) & IO.Path.GetFileName(currentRow(1)))
                        My.Computer.FileSystem.CopyFile(strUpdatepfad & Right(IO.Path.GetFileNameWithoutExtension(currentRow(1)), 2) & "\" & IO.Path.GetFileName(currentRow(1)), strZielpfad & "\" & currentRow(0), True)
                        ' Holds the target path of the last file copied. The completion handler
                        ' shows it in txtDatei.
                        Austausch_Modulübergreifend.ExternesUpdateDatei = strZielpfad & "\" & currentRow(0)
                    End If
                Catch ex As Exception

                End Try

            End While
        End Using

        ' lngStand counts rows read, not files copied, so the logged total includes skipped rows.
        If lngStand = 0 Then Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 642))
        If lngStand = 1 Then Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 643))
        If lngStand > 1 Then Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 644) & CStr(lngStand))
    End Sub

    ''' <summary>
    ''' The bar's range is set so that its filled fraction equals Anzahl / GesamtAnzahl. For
    ''' example, with GesamtAnzahl 4 and Anzahl 1: Minimum 3, Maximum 7, Value 4, so one quarter is
    ''' filled. With Anzahl 4: Minimum 0, Maximum 4, Value 4, so the bar is full. Value stays inside
    ''' the range while 0 ≤ Anzahl ≤ GesamtAnzahl.
    ''' </summary>
    Private Sub bgw_ZwischenablageWSUS_Fortschritt(ByVal sender_zwischenablage As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    Private Sub bgw_ZwischenablageWSUS_Ende(ByVal sender_zwischenablage As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_Zwischenablage As BackgroundWorker = CType(sender_zwischenablage, BackgroundWorker)
        RemoveHandler bgw_Zwischenablage.DoWork, AddressOf bgw_ZwischenablageWSUS
        RemoveHandler bgw_Zwischenablage.ProgressChanged, AddressOf bgw_ZwischenablageWSUS_Fortschritt
        RemoveHandler bgw_Zwischenablage.RunWorkerCompleted, AddressOf bgw_ZwischenablageWSUS_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        ' Releases the start-menu lock as well as resetting the progress bar and taskbar display.
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        GWC.Aktion = "verwaltung"
        ' Shows the last copied file. If nothing was copied, this is whatever value
        ' ExternesUpdateDatei already held.
        frmWillkommen2.txtDatei.Text = Austausch_Modulübergreifend.ExternesUpdateDatei
        frmWillkommen2.Label49.Text = SpracheGuiArray(676)
        frmWillkommen2.Label48.Text = SpracheGuiArray(756)
        frmWillkommen2.GroupBox16.Text = SpracheGuiArray(678)
        frmWillkommen2.Label54.Text = SpracheGuiArray(679)
        frmWillkommen2.chkLöschenVerhindern.Text = SpracheGuiArray(680)
        frmWillkommen2.Label46.Text = SpracheGuiArray(681)
        frmWillkommen2.Label53.Text = SpracheGuiArray(682)
        frmWillkommen2.Label47.Text = SpracheGuiArray(683)
        frmWillkommen2.Label50.Text = SpracheGuiArray(684)
        frmWillkommen2.Label51.Text = SpracheGuiArray(685)
        frmWillkommen2.TabControl1.SelectTab(5)
    End Sub

    ''' <summary>
    ''' The progress display is switched to busy before the worker is created. The file list itself
    ''' is built by WSUSDatenbankAbfrage.DateienWSUS on the worker thread.
    ''' </summary>
    Public Sub WSUS_Alle_Dateien_auflisten()
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        Dim WorkerWSUS_Dateien As New BackgroundWorker
        AddHandler WorkerWSUS_Dateien.DoWork, AddressOf bgw_Auflisten_WSUS
        AddHandler WorkerWSUS_Dateien.RunWorkerCompleted, AddressOf bgw_Auflisten_WSUS_Ende
        WorkerWSUS_Dateien.WorkerReportsProgress = True
        WorkerWSUS_Dateien.WorkerSupportsCancellation = True

        WorkerWSUS_Dateien.RunWorkerAsync()
    End Sub

    Private Sub bgw_Auflisten_WSUS(ByVal sender_wsus_dateien As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim objWSUS As New WSUSDatenbankAbfrage
        objWSUS.DateienWSUS()
    End Sub

    Private Sub bgw_Auflisten_WSUS_Ende(ByVal sender_wsus_dateien As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_AuflistenWSUS As BackgroundWorker = CType(sender_wsus_dateien, BackgroundWorker)
        RemoveHandler bgw_AuflistenWSUS.DoWork, AddressOf bgw_Auflisten_WSUS
        RemoveHandler bgw_AuflistenWSUS.RunWorkerCompleted, AddressOf bgw_Auflisten_WSUS_Ende

        ' Clear removes the columns as well as the items, so both columns are added again on every
        ' run.
        frmWillkommen2.lvListeAlleDateien.Clear()
        frmWillkommen2.lvListeAlleDateien.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 250)
        frmWillkommen2.lvListeAlleDateien.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 1127), 470)

        Try
            Using parserWSUS_Dateien As New FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString + "\WSUS_Dateien.txt")
                parserWSUS_Dateien.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                parserWSUS_Dateien.SetDelimiters(";")
                Dim currentRow As String()
                While Not parserWSUS_Dateien.EndOfData
                    currentRow = parserWSUS_Dateien.ReadFields()
                    ' The list item is created from field 0 before the inner Try. A line with only
                    ' one field still gets its item and its lbGefundenWSUS entry, but no second
                    ' column.
                    Dim item As ListViewItem = frmWillkommen2.lvListeAlleDateien.Items.Add(currentRow(0))
                    Try
                        frmWillkommen2.lbGefundenWSUS.Items.Add(currentRow(0))
                        item.SubItems.Add(currentRow(1))
                    Catch ex As Exception

                    End Try
                End While
            End Using

        Catch ex As Exception

        End Try

        frmWillkommen2.TabControl1.SelectTab(41)
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)
        Tool.SperreStartmenüAufheben()
        ' Shows the header text and records that the current page is only a file list.
        frmWillkommen2.Label210.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & GWC.WSUSServer
        frmWillkommen2.Label209.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1000)
        GWC.Aktion = "nichts_liste_dateien_wsus"
    End Sub


    ''' <summary>
    ''' Starts a worker with no argument. Its title bar shows the language text followed by the
    ''' computer and server names from Austausch_Modulübergreifend.
    ''' </summary>
    Public Sub Temp_WSUS_Zugang_hinzufügen()
        Dim WorkerWSUSZugangTemp As New BackgroundWorker
        AddHandler WorkerWSUSZugangTemp.DoWork, AddressOf bgw_temp_WSUS_hinzufügen
        AddHandler WorkerWSUSZugangTemp.ProgressChanged, AddressOf bgw_temp_WSUS_hinzufügen_Fortschritt
        AddHandler WorkerWSUSZugangTemp.RunWorkerCompleted, AddressOf bgw_temp_WSUS_hinzufügen_Ende
        WorkerWSUSZugangTemp.WorkerReportsProgress = True
        WorkerWSUSZugangTemp.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGuiArray(593) & " " & Austausch_Modulübergreifend.WSUS_Computer & " - " & Austausch_Modulübergreifend.WSUS_Server
        TaskbarAnzeige("wua", "marquee", 0, 0)
        WorkerWSUSZugangTemp.RunWorkerAsync()
    End Sub
End Class
End Namespace
