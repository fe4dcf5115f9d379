' Runs background jobs that drive the wizard form frmWillkommen2: it fills a report list from a
' semicolon-separated description file, looks up whether a file belongs to Office in the info
' file, downloads a list of components into the update directory, and starts a driver scan on a
' local or remote computer. Each job follows the same pattern. A starter resets the shared
' Austausch counters, wires handlers onto a new BackgroundWorker and puts the progress bar and
' taskbar into running mode, and a completion handler detaches those handlers and restores the UI.
' Austausch.Anzahl and Austausch.GesamtAnzahl are shared between the starter, the worker thread
' and the progress handler.
Imports System.Data.SqlClient
Imports Microsoft.UpdateServices.Administration
Imports System.Security.Permissions

Namespace WindowsApplication1
Partial Class BGW_Funktionen
#Region "Klassen"
#End Region

#Region "WSUS Content herunterladen"
#End Region

#Region "Versionstatus anzeigen"
#End Region

#Region "Office herunterladen"
#End Region

#Region "Windows und Office Updates herunterladen"

    ''' <summary>
    ''' Runs on the UI thread after the description worker ends, so it can touch the form's controls
    ''' directly; it rebuilds lvBericht2 from the CSV that the worker left in the temp folder.
    ''' </summary>
    Private Sub bgw_BeschreibungAnzeigen_Ende(ByVal sender_beschreibunganzeigen As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw_background As System.ComponentModel.BackgroundWorker = CType(sender_beschreibunganzeigen, System.ComponentModel.BackgroundWorker)

        ' Handlereferenz aufheben
        RemoveHandler bgw_background.DoWork, AddressOf bgw_BeschreibungAnzeigen
        ' All three handlers must be removed, or the finished worker keeps references to this
        ' instance's methods.
        RemoveHandler bgw_background.ProgressChanged, AddressOf bgw_BeschreibungAnzeigen_Fortschritt
        RemoveHandler bgw_background.RunWorkerCompleted, AddressOf bgw_BeschreibungAnzeigen_Ende

        ' Nehme Updateserver aufbereiten
        frmWillkommen2.Label212.Text = SpracheGUI.GetText(SpracheDiesesSystem, 998)

        frmWillkommen2.Label211.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1000)

        ' ListView aufbereiten
        frmWillkommen2.lvBericht2.Clear()
        ' Four columns are created to match the four fields taken from each CSV row; Clear also
        ' removed the old columns, so they must be added again.
        frmWillkommen2.lvBericht2.Columns.Add(SpracheGuiArray(569), 75)
        frmWillkommen2.lvBericht2.Columns.Add(SpracheGuiArray(570), 250)
        frmWillkommen2.lvBericht2.Columns.Add(SpracheGuiArray(571), 250)
        frmWillkommen2.lvBericht2.Columns.Add(SpracheGuiArray(572), 100)

        ' The file is read from the folder in the TEMP environment variable; each row needs at
        ' least four semicolon-separated fields.
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Beschreibung.csv")
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim neueZeile As ListViewItem
            Dim currentRow As String()
            'Loop through all fields in the file. 
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields

                neueZeile = frmWillkommen2.lvBericht2.Items.Add(currentRow(0)) 'ID
                neueZeile.SubItems.Add(currentRow(1)) 'Art
                neueZeile.SubItems.Add(currentRow(2)) 'Beschreibung
                ' Only the file name of the fourth field is shown, e.g. "C:\cache\a.cab" becomes
                ' "a.cab".
                neueZeile.SubItems.Add((IO.Path.GetFileName(currentRow(3)))) 'Dateiname
            End While
        End Using

        ' Leaves running mode, with GesamtAnzahl from the download run passed as the bar's
        ' maximum.
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        ' The result tab is selected only after the list is filled, so it never shows half-built
        ' rows.
        frmWillkommen2.TabControl1.SelectTab(42)
    End Sub

#End Region

#Region "Windows Updates ins Updateverzeichnis kopieren"

    Private Function Produkt(ByVal Datei As String) As String
        ' Gibt die Produktzugehörigkeit wie z.B. office, windows oder sql zurück
        Dim e As String = Datei
        Dim Zwischenablage As String

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()
            ' Loop through all fields in the file. 
            ' If any lines are corrupt, report an error and continue parsing. 
            While Not MyReader.EndOfData
                Try
                    currentRow = MyReader.ReadFields()
                    ' Wenn Dateiname gefunden
                    If IO.Path.GetFileName(currentRow(5)) = e Then
                        ' LCase and CompareMethod.Text each make the match case-insensitive, so
                        ' "Office" and "OFFICE" both count.
                        If InStr(1, LCase(currentRow(12)), "office", CompareMethod.Text) > 0 Then
                            Zwischenablage = "office"
                            Exit While
                        ElseIf InStr(1, LCase(currentRow(13)), "office", CompareMethod.Text) > 0 Then
                            Zwischenablage = "office"
                            Exit While
                        End If
                    End If
                Catch ex As Exception
                    ' A row that fails to parse or has too few fields sets the localized "unknown"
                    ' text, and reading goes on; a later matching row replaces it with "office".
                    Zwischenablage = SpracheGUI.GetText(SpracheDiesesSystem, 0) ' 0 Unbekannt
                End Try
            End While
        End Using

        Return Zwischenablage

    End Function

#End Region

#Region "Update KB3194496 herunterladen"

    ''' <summary>
    ''' Starts the component download: counts the list rows for the progress bar, then runs the
    ''' download on a worker thread.
    ''' </summary>
    Public Sub FehlendeKomponentenHerunterladen()
        Dim bgw_background As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_background.DoWork, AddressOf bgw_FehlendeKomponenten_Herunterladen
        AddHandler bgw_background.ProgressChanged, AddressOf bgw_FehlendeKomponenten_Herunterladen_Fortschritt
        AddHandler bgw_background.RunWorkerCompleted, AddressOf bgw_FehlendeKomponenten_Herunterladen_Ende
        bgw_background.WorkerReportsProgress = True
        bgw_background.WorkerSupportsCancellation = True

        ' Both counters are reset here because the progress handler computes its range from them.
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0

        'Zählen der Anzahl aller Betriebsysteme
        Try
            ' The same list file is read twice: here only to count rows, so the bar knows its
            ' total before the worker starts. A read error is logged and the count so far is kept.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                ' Loop through all fields in the file. 
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    Austausch.GesamtAnzahl += 1
                End While
            End Using
        Catch ex As Exception
            Dim Tool As New Tools
            Tool.EventLog(ex.Message)
        End Try

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = SpracheGuiArray(589)
        TaskbarAnzeige("wua", "fortschritt", 0, 0)

        ' Called last, after the counters and bar are ready, because the worker starts
        ' incrementing Anzahl at once.
        bgw_background.RunWorkerAsync()   ' Hintergrundarbeiten starten. 
    End Sub

    ''' <summary>
    ''' For each list row, downloads the URL in the first field into the application folder, then
    ''' moves or copies the file into the update directory.
    ''' </summary>
    Private Sub bgw_FehlendeKomponenten_Herunterladen(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Wird als Hintergrundarbeiten aufgerufen
        ' Parameter e wird hier nicht verwendet
        Dim bgw_background As System.ComponentModel.BackgroundWorker = CType(sender_fehlendekomponenten, System.ComponentModel.BackgroundWorker)

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(IO.Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()
            ' Loop through all fields in the file. 
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                ' Anzahl is raised before the download, so the bar already counts the row being
                ' fetched; the value passed to ReportProgress is ignored by the handler, which
                ' reads the shared counters instead.
                Austausch.Anzahl += 1

                bgw_background.ReportProgress(Austausch.Anzahl)

                Tool.Download(currentRow(0), My.Application.Info.DirectoryPath)

                Try
                    ' Three installers get new names in the update directory and are moved.
                    ' Example: ".../dotnetfx.exe" ends up as dotnet_x86.exe. Any other file is
                    ' copied, so the downloaded original stays in the application folder.
                    If IO.Path.GetFileName(currentRow(0)) = "WindowsInstaller-KB893803-v2-x86.exe" Then
                        IO.File.Move(IO.Path.Combine(My.Application.Info.DirectoryPath.ToString, "WindowsInstaller-KB893803-v2-x86.exe"), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "WinInstaller31.exe"))
                    ElseIf IO.Path.GetFileName(currentRow(0)) = "dotnetfx.exe" Then
                        IO.File.Move(IO.Path.Combine(My.Application.Info.DirectoryPath.ToString, "dotnetfx.exe"), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "dotnet_x86.exe"))
                    ElseIf IO.Path.GetFileName(currentRow(0)) = "langpack.exe" Then
                        IO.File.Move(IO.Path.Combine(My.Application.Info.DirectoryPath.ToString, "langpack.exe"), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "langpack_x86.exe"))
                    Else
                        ' A failure to move or copy, such as File.Move hitting an existing target,
                        ' is swallowed, and the next row is processed.
                        FileCopy(IO.Path.Combine(My.Application.Info.DirectoryPath.ToString, IO.Path.GetFileName(currentRow(0))), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileName(currentRow(0))))
                    End If
                Catch ex As Exception
                End Try
            End While
        End Using

    End Sub

    ''' <summary>
    ''' Sets the range so that the filled share equals Anzahl/GesamtAnzahl. Example: GesamtAnzahl 10
    ''' and Anzahl 4 give Minimum 6, Maximum 16, Value 10, so 4 of 10 units are filled.
    ''' </summary>
    Private Sub bgw_FehlendeKomponenten_Herunterladen_Fortschritt(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        ' Wird getriggert, wenn bgw_background.ReportProgress aufgerufen wird.
        ' In Parameter e e.ProgressPercentage steht z.B. der als Parameter übergebenene Prozentwert

        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        ' The taskbar gets the raw counts instead of the bar's shifted range.
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread when the download worker ends, whether or not it failed.
    ''' </summary>
    Private Sub bgw_FehlendeKomponenten_Herunterladen_Ende(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Wird aufgerufen, wenn Vorgang abgeschlossen ist.
        ' Freigeben von Buttons zurück und weiter und tasten-weiter und tasten-zurück
        Dim bgw_background As System.ComponentModel.BackgroundWorker = CType(sender_fehlendekomponenten, System.ComponentModel.BackgroundWorker)

        ' Handlereferenz aufheben
        RemoveHandler bgw_background.DoWork, AddressOf bgw_FehlendeKomponenten_Herunterladen
        RemoveHandler bgw_background.ProgressChanged, AddressOf bgw_FehlendeKomponenten_Herunterladen_Fortschritt
        RemoveHandler bgw_background.RunWorkerCompleted, AddressOf bgw_FehlendeKomponenten_Herunterladen_Ende

        ' An exception thrown in the worker arrives only through e.Error and is written to the
        ' event log; the UI is restored regardless.
        If e.Error IsNot Nothing Then Tool.EventLog(e.Error.Message)

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"
        ' Clears the running flag before the navigation buttons are enabled again.
        GWC.IsRunnningTask = False

        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True

        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

#End Region

#Region "Treiber herunterladen"

    ''' <summary>
    ''' Stores the scan options in Austausch, prepares a remote client's registry where needed, then
    ''' starts the driver scan worker.
    ''' </summary>
    Public Sub ScanTreiber(ByVal Computer As String, ByVal CopyFromCache As Boolean, Offline As Boolean)
        ' CopyFromCache = False -> ChBox Cache verwenden deektiviert bzw. off
        ' CopyFromCache = True  -> ChBox Cache verwenden aktiviert but on
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        ' Each pair of lines sets the flag to the passed Boolean, so the result equals a direct
        ' assignment.
        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0

        ' Registry auf dem Client ändern, sodass keine Treiber In Updateempfehlungen und Windows-Update angezeigt werden
        If LCase(Computer) <> LCase(My.Computer.Name) Then
            ' This block runs only for a remote computer, compared case-insensitively with the
            ' local name.
            Try
                ' The registry is changed only when the update server is "Default" or
                ' "WindowsUpdate".
                If Austausch.Updateserver = "Default" Or Austausch.Updateserver = "WindowsUpdate" Then
                    ' Only names made of letters, digits, dots, underscores and hyphens are put on
                    ' the psexec command line; for other names the service start is skipped, but
                    ' the registry write below is still tried.
                    If System.Text.RegularExpressions.Regex.IsMatch(If(Computer, ""), "^[A-Za-z0-9._-]+$") Then
                        ' psexec waits until net.exe has started the remote registry service that
                        ' the remote key below needs. A failure ends in the catch and is only
                        ' written to the event log.
                        Tool.ProgrammAusführen(My.Application.Info.DirectoryPath + "\psexec.exe", "-s \\" & Computer + " net.exe start remoteregistry")
                    End If

                    ' The value is written as a DWORD.
                    Dim RegValue As String = "365"
                    ' OpenRemoteBaseKey needs the remote registry service on the client to be
                    ' running.
                    Using remoteHKLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Computer)
                        ' CreateSubKey opens the key if it exists and creates it otherwise, so
                        ' repeated scans do not fail here.
                        Using remoteKey2 As Microsoft.Win32.RegistryKey = remoteHKLM.CreateSubKey("SOFTWARE\Microsoft\WindowsUpdate\UX\Settings\")
                            remoteKey2.SetValue("DeferFeatureUpdatesPeriodInDays", RegValue, Microsoft.Win32.RegistryValueKind.DWord)
                        End Using
                    End Using
                End If
            Catch ex As Exception
                ' Any registry or connection error is only logged; the scan below starts anyway.
                Tool.EventLog(ex.Message.ToString)
            End Try
        End If


        ' Only DoWork and RunWorkerCompleted are attached, so no progress events arrive and the
        ' bar runs as a marquee.
        Dim bgw_background As New System.ComponentModel.BackgroundWorker
        AddHandler bgw_background.DoWork, AddressOf bgw_Treiber_Scannen
        AddHandler bgw_background.RunWorkerCompleted, AddressOf bgw_Treiber_Scannen_Ende
        bgw_background.WorkerReportsProgress = True
        bgw_background.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1132) & " " & Austausch.Computer.ToUpper

        TaskbarAnzeige("wua", "marquee", 0, 0)

        ' The computer name is handed to the DoWork handler as its argument.
        bgw_background.RunWorkerAsync(Austausch.Computer)   ' Hintergrundarbeiten starten. 

    End Sub

#End Region
End Class
End Namespace
