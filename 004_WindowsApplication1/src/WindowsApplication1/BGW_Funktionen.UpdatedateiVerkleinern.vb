' Finishes the shrinking of the update list and runs several BackgroundWorker jobs that read the
' semicolon-delimited update list at GWC.UpdatesCSV or a directory listing. Each job follows one
' pattern: a starter or caller attaches DoWork, ProgressChanged and RunWorkerCompleted handlers,
' sizes the progress bar from a pre-counted total in Austausch.GesamtAnzahl, and starts the
' worker. The DoWork handler raises Austausch.Anzahl and reports progress, and the completion
' handler detaches the same three handlers and restores the title, progress bar and taskbar.
' Austausch.Anzahl, GesamtAnzahl, Datei and Sonstiges are shared between the worker thread and the
' UI-thread handlers, so overlapping jobs would mix their counts and text. When setup is still
' running, the shrink completion also does the first-run initialization.
Imports System.IO
Imports System.IO.Compression
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows
Imports System.Threading
Imports System.Management


Namespace WindowsApplication1
Partial Class BGW_Funktionen
    ''' <summary>
    ''' Completion handler for the update-list shrinking worker. It moves Updates_neu.csv into place
    ''' as the list, keeps the old list as Updates_Backup_&lt;random&gt;.csv, and writes that backup
    ''' name to both the exclude list and the exclude-kill list. It then detaches its handlers and
    ''' resets the UI. During the setup phase it finishes first-run setup. Otherwise it re-enables
    ''' the wizard buttons and shows a message.
    ''' </summary>
    Private Sub bgw_UpdatedateiVerkleinern_Ende(ByVal sender_updatedatei As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The exclude-list writer is opened before the move, so the backup name is appended even
        ' when there was no old list and the move failed.
        Dim sw As New System.IO.StreamWriter(GWC.ExcludeTXT, True)
        ' GetRandomFileName yields a random 8.3-style name, for example "ab12cd34.x9z", which
        ' gives Updates_Backup_ab12cd34.x9z.csv, so repeated runs do not collide with earlier
        ' backups.
        Dim Rndm As String = System.IO.Path.GetRandomFileName()

        Try

            ' The old list has to be moved away first, because File.Move throws when the target
            ' already exists. If this move succeeds and the next one fails, the old list is moved
            ' back to UpdatesCSV.
            System.IO.File.Move(GWC.UpdatesCSV, System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Updates_Backup_" & Rndm & ".csv"))

        Catch ex As Exception
            'Datei existiert nicht
        End Try
        Try

            ' The backup name is logged whether or not the move above succeeded.
            sw.WriteLine("Updates_Backup_" & Rndm & ".csv")
        Catch ex As Exception
            'Datei existiert nicht
        Finally
            ' This is placed in Finally so the flag is cleared even if writing the exclude entry
            ' fails.
            Austausch_Modulübergreifend.PerformanceoptimierungVerwenden = False

            ' The writer is released here, before the following moves, so the exclude list is not
            ' held open while files change.
            sw.Flush()
            sw.Dispose()
            sw.Close()
        End Try

        Try

            ' Promotes the freshly written list. If this fails, the error is logged. If UpdatesCSV
            ' is then missing but the backup exists, the backup is moved back so a list is still
            ' present.
            System.IO.File.Move(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Updates_neu.csv"), GWC.UpdatesCSV)
        Catch ex As Exception
            'Datei existiert nicht
            Tool.EventLog(ex.Message)
            ' Both checks are needed. If the first move had failed, UpdatesCSV still exists, no
            ' backup was made, and nothing is restored.
            If Not System.IO.File.Exists(GWC.UpdatesCSV) AndAlso System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Updates_Backup_" & Rndm & ".csv")) Then
                System.IO.File.Move(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Updates_Backup_" & Rndm & ".csv"), GWC.UpdatesCSV)
            End If
        End Try
        Try
            ' The same backup name goes to the exclude-kill list as well. Any failure to open or
            ' write it is swallowed.
            Dim sw2 As New System.IO.StreamWriter(GWC.ExcludeKillTXT, True)
            sw2.WriteLine("Updates_Backup_" & Rndm & ".csv")
            sw2.Flush()
            sw2.Dispose()
            sw2.Close()

        Catch ex As Exception
            'Datei existiert nicht
        End Try
        ' The sender is the worker that raised the event. Removing the three handlers mirrors the
        ' AddHandler calls made when the job was set up.
        Dim bgw As System.ComponentModel.BackgroundWorker = sender_updatedatei
        RemoveHandler bgw.DoWork, AddressOf bgw_UpdatedateiVerkleinern
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_UpdatedateiVerkleinern_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_UpdatedateiVerkleinern_Ende

        ' Uses the same progress-bar call as the starters, here with the False flag and a zero
        ' range, to leave the busy state.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        ' First completion after installation: this builds the title and subtitle, snapshots the
        ' settings to files, marks setup as finished and reloads the program variables.
        If GWC.IsSetupPhase = True Then
            Dim strOptionFeatures As String
            If GWC.Modus = "WUA" Then
                ' In WUA mode the agent version gets a label; in WSUS mode it is appended bare.
                ' Any other Modus value leaves the subtitle unchanged.
                frmWillkommen2.lblUntertitel.Text = "© 2007-" & Date.Now.Year & " Max Solvaren - " & My.Computer.Info.OSFullName & " " & GWC.BitversionWindowsLokal & "bit (" & GWC.WindowsversionLokal & ") - Windows Update Agent " & GWC.WUAVersion
            End If
            If GWC.Modus = "WSUS" Then
                frmWillkommen2.lblUntertitel.Text = "© 2007-" & Date.Now.Year & " Max Solvaren - " & My.Computer.Info.OSFullName & " " & GWC.BitversionWindowsLokal & "bit (" & GWC.WindowsversionLokal & ") - " & GWC.WUAVersion
            End If

            Try
                ' OfflineScan values "1" and "2" both switch offline mode on, each with its own
                ' caption. "0" or a missing value switches it off. Any other value leaves
                ' IsOfflineScanMode as it was and strOptionFeatures unset.
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "2" Then
                    GWC.IsOfflineScanMode = True
                    strOptionFeatures = SpracheGUI.GetText(SpracheDiesesSystem, 1414)
                End If
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "1" Then
                    GWC.IsOfflineScanMode = True
                    strOptionFeatures = SpracheGUI.GetText(SpracheDiesesSystem, 1389)
                End If

                ' Or evaluates both registry reads, not just the first.
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = Nothing Then

                    GWC.IsOfflineScanMode = False
                    strOptionFeatures = ""
                End If
            Catch ex As Exception
            End Try

            If GWC.IsPortable = True Then
                frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET Portable " & My.Application.Info.Version.ToString & " " & strOptionFeatures
            Else
                frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & strOptionFeatures
            End If

            ' UntertitelVorher keeps the full subtitle, which the Office progress handler restores
            ' when the image phase begins. UntertitelNachher is the prefix to which each copied
            ' file name is appended.
            GWC.UntertitelVorher = frmWillkommen2.lblUntertitel.Text
            GWC.UntertitelNachher = "© 2007-" & Date.Now.Year & " Max Solvaren - "

            ' Only the end button stays usable once setup is complete.
            frmWillkommen2.btnWeiter.Enabled = False
            frmWillkommen2.btnZurück.Enabled = False
            frmWillkommen2.btnEnde.Enabled = True

            ' Copies every value under the program's HKLM key into Settings.txt as "name,value"
            ' lines. The file is overwritten each time because append is False, and it is written
            ' as UTF-8.
            Dim myKey As Microsoft.Win32.RegistryKey
            myKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Solvaren\GWC.NET")
            Dim regValueNames() As String = myKey.GetValueNames()

            Dim nwriter As New System.IO.StreamWriter(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Settings.txt"), False, System.Text.Encoding.UTF8)

            Try
                For Each itemRegValue As String In regValueNames
                    nwriter.WriteLine(itemRegValue & "," & myKey.GetValue(itemRegValue))
                Next

                nwriter.Flush()
            Finally
                nwriter.Dispose()
                nwriter.Close()
                ' The registry key is closed in the same Finally as the writer, so both are
                ' released even if a value read throws.
                myKey.Close()
            End Try
            Try
                ' LangUpdate.txt holds only the GUI language value. Failures to write it are
                ' ignored.
                Dim nwriter2 As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
                nwriter2.WriteLine(Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI"))
                nwriter2.Flush()
                nwriter2.Dispose()
                nwriter2.Close()
            Catch ex As Exception

            End Try
            Tool.Jumplists()


            ' These texts are set here and again after the start-menu task tree is rebuilt below.
            frmWillkommen2.Label3.Text = SpracheGuiArray(65)
            frmWillkommen2.Label2.Text = SpracheGuiArray(66)
            frmWillkommen2.btnEnde.Text = SpracheGuiArray(73)
            frmWillkommen2.chkWillkommen.Text = SpracheGuiArray(506)
            frmWillkommen2.txtErläuterung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 485)
            ' Each row's first field is a path, but only its file name is looked up in the
            ' application directory. For example, a row starting "sub\a.cab;" checks
            ' <appdir>\a.cab. The first missing file sets AlteZielsysteme to "0" and ends the
            ' scan. If all files are present, the value is left as it was.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Path.Combine(My.Application.Info.DirectoryPath, "Download_1031_old_systems.txt"))
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()

                Do While Not MyReader.EndOfData


                    currentRow = MyReader.ReadFields()

                    Dim DateiOhneVerzeichnis As String = IO.Path.GetFileName(currentRow(0))

                    If Not System.IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath.ToString, DateiOhneVerzeichnis)) Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
                        Exit Do
                    End If

                Loop
            End Using


            StartMenue.AufgabenBaumstrukturVerwalten()


            frmWillkommen2.Label3.Text = SpracheGuiArray(65)
            frmWillkommen2.Label2.Text = SpracheGuiArray(66)
            frmWillkommen2.btnEnde.Text = SpracheGuiArray(73)
            frmWillkommen2.chkWillkommen.Text = SpracheGuiArray(506)
            frmWillkommen2.txtErläuterung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 485)

            ' The checkbox is the inverse of the flag: when the welcome screen is shown, the box
            ' is unchecked.
            If GWC.WillkommensbildschirmAnzeigen = True Then
                frmWillkommen2.chkWillkommen.Checked = False
            Else
                frmWillkommen2.chkWillkommen.Checked = True

            End If

            ' Second read of OfflineScan. Unlike the first block, "2" is not handled here, so a
            ' "2" keeps the caption chosen earlier.
            Try
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "1" Then
                    GWC.IsOfflineScanMode = True
                    strOptionFeatures = SpracheGUI.GetText(SpracheDiesesSystem, 1389)
                End If

                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = Nothing Then
                    GWC.IsOfflineScanMode = False
                    strOptionFeatures = ""
                End If
            Catch ex As Exception
            End Try
            ' The title is rebuilt so it picks up any caption change from the block above.
            If GWC.IsPortable = False Then
                frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & strOptionFeatures
            End If

            If GWC.IsPortable = True Then
                frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET Portable " & My.Application.Info.Version.ToString & " " & strOptionFeatures
            End If
            Tool.SperreStartmenüAufheben()

            ' Setup "0" in the registry, together with IsSetupPhase False below, sends later runs
            ' of this handler to the Else branch. VariablenEinlesen then reloads settings with
            ' setup finished.
            Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "0")

            Dim wmiV As New WMIQuery
            Dim strWMIOSVersionWSUSServer As String = wmiV.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
            GWC.IsSetupPhase = False
            Tool.VariablenEinlesen()

            frmWillkommen2.TabControl1.SelectTab(0)

            frmWillkommen2.chkWillkommen.Focus()

            GWC.Aktion = ""
            Dim Zielbildungsregeln(3) As String

            Dim Os_array As New OS_Erkennung
            ' OSLokalBestimmen returns a semicolon-separated string that replaces the four-slot
            ' array. The result needs at least three fields because index 2 is compared below.
            Zielbildungsregeln = Split(Os_array.OSLokalBestimmen(My.Computer.Name), ";")

            ' Shows one extra informational message for that OS build only.
            If Zielbildungsregeln(2) = "10.0.16299" Then      '10.0.16299 Windows 10 Version 1709
                MsgBox(SpracheGuiArray(816), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End If
        Else
            ' Outside setup, this clears the cleanup selection list and re-enables wizard
            ' navigation.
            frmWillkommen2.lbAuswahlBereinigung.Items.Clear()
            frmWillkommen2.btnWeiter.Enabled = True
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnEnde.Enabled = True

            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1329), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End If
    End Sub
    ''' <summary>
    ''' Starts copying Office updates to Ziel and then building Office.iso. The first pass counts
    ''' rows whose third field is "office" and whose file exists in the update directory. For
    ''' example, 5 office rows with 3 files present give GesamtAnzahl 3, which sizes the progress
    ''' bar.
    ''' </summary>
    Public Sub IntegrationOfficeUpdatesKopieren(ByVal Ziel As String)

        Dim strZielVerzeichnis As String = Ziel
        Austausch.GesamtAnzahl = 0

        Using MyReader As New TextFieldParser(GWC.UpdatesCSV)
            MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()

            Do While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()

                ' Rows must have at least three fields. The third field holds the update type.
                If currentRow(2) = "office" Then
                    If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, currentRow(0))) Then
                        Austausch.GesamtAnzahl += 1


                    End If
                End If
            Loop
        End Using
        Dim bgw_OfficeUpdates As New System.ComponentModel.BackgroundWorker

        AddHandler bgw_OfficeUpdates.DoWork, AddressOf Me.bgw_OfficeIntegration
        AddHandler bgw_OfficeUpdates.ProgressChanged, AddressOf bgw_OfficeIntegration_Fortschritt
        AddHandler bgw_OfficeUpdates.RunWorkerCompleted, AddressOf bgw_OfficeIntegration_Ende
        bgw_OfficeUpdates.WorkerSupportsCancellation = True
        bgw_OfficeUpdates.WorkerReportsProgress = True
        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 702)
        TaskbarAnzeige("dvd", "fortschritt", 0, 0)
        ' The target folder is passed as the worker argument and read back through e.Argument.
        bgw_OfficeUpdates.RunWorkerAsync(strZielVerzeichnis)
    End Sub
    ''' <summary>
    ''' Worker for Office integration. It applies the same filter as the counting pass, so Anzahl
    ''' reaches GesamtAnzahl unless files change in between. Each match is copied with overwrite. It
    ''' then signals the image phase, deletes any old Office.iso, runs the ISO tool and appends
    ''' Office.iso to the exclude list.
    ''' </summary>
    Private Sub bgw_OfficeIntegration(ByVal sender_officeintegration As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)


        Austausch.Anzahl = 0

        Dim bgw As System.ComponentModel.BackgroundWorker = sender_officeintegration
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
            MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()

            Do While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()

                If currentRow(2) = "office" Then
                    If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, currentRow(0))) Then


                        My.Computer.FileSystem.CopyFile(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, currentRow(0)), System.IO.Path.Combine(e.Argument.ToString, currentRow(0)), True)

                        Austausch.Anzahl += 1
                        ' Datei is set before ReportProgress so the UI handler can show this
                        ' file's name.
                        Austausch.Datei = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, currentRow(0))
                        bgw.ReportProgress(Austausch.Anzahl)
                        ' Adds 50 ms per file, which also spaces out the progress events.
                        System.Threading.Thread.Sleep(50)

                    End If
                End If
            Loop
        End Using
        Austausch.Sonstiges = ""

        ' The "image" marker switches the progress handler to marquee mode for the ISO build.
        Austausch.Sonstiges = "image"
        bgw.ReportProgress(Austausch.Anzahl)

        System.Threading.Thread.Sleep(50)

        ' Removing the old image first means the build writes a fresh Office.iso.
        If System.IO.File.Exists(GWC.UpdateverzeichnisMitBackShlash & "Office.iso") Then
            System.IO.File.Delete(GWC.UpdateverzeichnisMitBackShlash & "Office.iso")
        End If
        Dim OSCDIMGcmd As String = Chr(34) & My.Application.Info.DirectoryPath.ToString & "\mkisofs.exe" & Chr(34)
        Dim OSCDIMGoutput As String = Chr(34) & Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office.iso") & Chr(34)
        Dim OSCDIMGquelle As String = Chr(34) & Path.Combine(System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash), "Office") & Chr(34)
        ' Quotes inside the stored label are removed before the label is wrapped in quotes, so it
        ' stays one command-line argument.
        Dim DVDLabel As String = Chr(34) & Replace(Tool.RegLesen("Software\Solvaren\GWC.NET\", "DVD-Label"), Chr(34), "") & Chr(34)

        ' Builds an ISO-9660 level 4 image with Joliet long names and Rock Ridge extensions, using
        ' the given volume label and the Office folder as its root.
        Tool.ProgrammAusführen(OSCDIMGcmd, "-iso-level 4 -joliet -joliet-long -rational-rock -output " & OSCDIMGoutput & " -volid " & DVDLabel & " " & OSCDIMGquelle)
        Dim sw As New System.IO.StreamWriter(GWC.ExcludeTXT, True)

        sw.WriteLine("Office.iso")
        sw.Flush()
        sw.Close()

    End Sub
    ''' <summary>
    ''' Runs on the UI thread. During copying, the range is shifted so that a fixed Value of
    ''' GesamtAnzahl shows Anzahl done. For example, G=10 and A=3 give Min 7, Max 17 and Value 10,
    ''' so 3 of 10 are filled.
    ''' </summary>
    Private Sub bgw_OfficeIntegration_Fortschritt(ByVal sender_officeintegration As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        If Austausch.Sonstiges <> "image" Then


            If Austausch.Anzahl < Austausch.GesamtAnzahl Then
                frmWillkommen2.pgrHauptContinous.Style = Windows.Forms.ProgressBarStyle.Continuous
                frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & System.IO.Path.GetFileName(Austausch.Datei)
                frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl

                frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

            End If

            ' Once all files are copied, the range is reset to 0..GesamtAnzahl. The last Value of
            ' GesamtAnzahl then shows a full bar.
            If Austausch.Anzahl >= Austausch.GesamtAnzahl Then
                frmWillkommen2.pgrHauptContinous.Minimum = 0
                frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl
            End If

            TaskbarAnzeige("dvd", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

        End If
        ' In the image phase, the bar becomes a marquee and the subtitle without a file name is
        ' restored.
        If Austausch.Sonstiges = "image" Then
            Tool.ProgressbarAuswählen("marquee", True, 0, 0)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 268)
            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
            TaskbarAnzeige("dvd", "marquee", 0, 0)
        End If

    End Sub
    ''' <summary>
    ''' Completion handler for Office integration. It detaches the handlers, resets the UI, records
    ''' integration_office as the last action, and then reports either the worker's error or the
    ''' path of the finished image.
    ''' </summary>
    Private Sub bgw_OfficeIntegration_Ende(ByVal sender_officeintegration As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw As System.ComponentModel.BackgroundWorker = sender_officeintegration
        RemoveHandler bgw.DoWork, AddressOf bgw_OfficeIntegration
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_OfficeIntegration_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_OfficeIntegration_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        GWC.Aktion = "integration_office"
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("dvd", "ende", 0, 0)

        ' An exception thrown in DoWork, such as a failed copy, arrives here. It is logged and
        ' shown, and the success message is skipped.
        If e.Error IsNot Nothing Then
            Tool.EventLog(e.Error.Message)
            MsgBox(e.Error.Message, MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "Error")
            Exit Sub
        End If

        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 607) & System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & "\Office.iso " & SpracheGUI.GetText(SpracheDiesesSystem, 683), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 607) & System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & "\Office.iso " & SpracheGUI.GetText(SpracheDiesesSystem, 683))

    End Sub
    ''' <summary>
    ''' Worker that reads every row of the update list and appends its first six fields to
    ''' Austausch.Sonstiges, joined with ";" and each row ended by vbCr. Rows need at least six
    ''' fields. Sonstiges is not cleared first, so text is added to whatever it already holds.
    ''' </summary>
    Private Sub bgw_Updatedatenbank(ByVal sender_updatedatenbank As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim bgw As System.ComponentModel.BackgroundWorker = sender_updatedatenbank

        Austausch.Anzahl = 0

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
            MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()

            Do While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()

                Austausch.Anzahl += 1
                Austausch.Sonstiges = Austausch.Sonstiges & currentRow(0) & ";" & currentRow(1) & ";" & currentRow(2) & ";" & currentRow(3) & ";" & currentRow(4) & ";" & currentRow(5) & vbCr


                System.Threading.Thread.Sleep(20)
                ' Progress is reported with a constant 1, not the running count.
                bgw.ReportProgress(1)
            Loop
        End Using
    End Sub
    ''' <summary>
    ''' An empty handler that exists so it can be attached and detached with the other two.
    ''' </summary>
    Private Sub bgw_Udpatedatenbank_Fortschritt(ByVal sender_updatedatenbank As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
    End Sub
    ''' <summary>
    ''' Detaches the handlers and splits the accumulated text on vbCr. The last entry is empty
    ''' because every row ended with vbCr. Sonstiges is cleared at the end so the next job starts
    ''' with no leftover text.
    ''' </summary>
    Private Sub bgw_Udpatedatenbank_Ende(ByVal sender_updatedatenbank As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As System.ComponentModel.BackgroundWorker = sender_updatedatenbank
        RemoveHandler bgw.DoWork, AddressOf bgw_Updatedatenbank
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_Udpatedatenbank_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_Udpatedatenbank_Ende

        Dim Desc_array() As String = Split(Austausch.Sonstiges, vbCr)

        For Each FileString In Desc_array
            If FileString = "" Then

            Else

            End If

        Next
        TaskbarAnzeige("wua", "ende", 0, 0)
        Desc_array = Nothing

        Austausch.Sonstiges = ""

    End Sub
    ''' <summary>
    ''' Starter for collecting the update directory's file names. The number of top-level files
    ''' becomes GesamtAnzahl. It also sets NurUpdatesKopieren, clears Sonstiges and starts the
    ''' worker.
    ''' </summary>
    Public Sub AusgewählteUpdatesKopieren()
        Dim bgw_Rohdaten As New System.ComponentModel.BackgroundWorker

        AddHandler bgw_Rohdaten.DoWork, AddressOf Me.bgw_Rohdaten
        AddHandler bgw_Rohdaten.ProgressChanged, AddressOf bgw_Rohdaten_Fortschritt
        AddHandler bgw_Rohdaten.RunWorkerCompleted, AddressOf bgw_Rohdaten_Ende
        bgw_Rohdaten.WorkerReportsProgress = True
        bgw_Rohdaten.WorkerSupportsCancellation = True
        Dim AnzahlDateien As Integer
        Dim dir As New DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash)

        ' Only files directly in the folder are counted. The worker enumerates the folder that
        ' holds UpdatesCSV, and the progress math assumes both give the same count.
        Dim files = From file In dir.EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select file
        AnzahlDateien = files.Count
        Austausch.GesamtAnzahl = 0
        Austausch.GesamtAnzahl = AnzahlDateien
        Austausch_Modulübergreifend.NurUpdatesKopieren = True
        Austausch.Sonstiges = ""

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 411)
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
        bgw_Rohdaten.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Worker that appends each top-level file name in the folder of UpdatesCSV to
    ''' Austausch.Sonstiges, ended by vbCr, and reports after each file. The result stays in
    ''' Sonstiges for the completion step.
    ''' </summary>
    Private Sub bgw_Rohdaten(ByVal sender_Rohdaten As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim bgw As System.ComponentModel.BackgroundWorker = sender_Rohdaten
        Dim dir As New DirectoryInfo(System.IO.Path.GetDirectoryName(GWC.UpdatesCSV))

        Dim files = From file In dir.EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select file
        Austausch.Anzahl = 0
        For Each File As FileInfo In files

            Austausch.Sonstiges = Austausch.Sonstiges & File.Name & vbCr

            Austausch.Anzahl += 1

            bgw.ReportProgress(Austausch.Anzahl)


            System.Threading.Thread.Sleep(20)
        Next
    End Sub
    ''' <summary>
    ''' Uses the same offset-range method as the Office handler. For example, G=4 and A=1 give Min
    ''' 3, Max 7 and Value 4, showing 1 of 4. The range stays valid only while Anzahl does not
    ''' exceed GesamtAnzahl.
    ''' </summary>
    Private Sub bgw_Rohdaten_Fortschritt(ByVal sender_Rohdaten As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)


    End Sub
End Class
End Namespace
