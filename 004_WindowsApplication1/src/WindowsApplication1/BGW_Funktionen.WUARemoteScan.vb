' Runs three background jobs for the form frmWillkommen2: a Windows Update scan of a remote
' computer, copying a DVD or folder into a local cache, and the final step of a delete job. Each
' job follows the same pattern. A public starter method fills the shared Austausch holder and
' attaches handlers to a new BackgroundWorker. The worker then runs, and its completion handler
' detaches those handlers and resets the progress bar and taskbar. After the remote scan, the
' completion handler reads GWC.InfosTXT and fills lbGefunden with update files that are not yet in
' the update directory, then sets GWC.Aktion to "download_wua" for the next step.
Imports Microsoft.Deployment.Compression.Cab
Imports System.Data.OleDb
Imports System.IO
Imports System.Management
Imports Microsoft.UpdateServices.Administration
Imports System.Text
Imports System.Threading
Imports System.ComponentModel

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "WUA - ENDE NEU"

    ''' <summary>
    ''' Completion handler of the delete worker. It detaches all three handlers the worker was
    ''' given, so the worker keeps no references to this instance. It then reports the count in
    ''' Austausch.GesamtAnzahl both to the event log and in a system-modal message box.
    ''' </summary>
    Private Sub bgw_Löschen_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim Antwort As String

        Dim BGW_Löschen As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        RemoveHandler BGW_Löschen.DoWork, AddressOf Me.bgw_Löschen

        RemoveHandler BGW_Löschen.ProgressChanged, AddressOf bgw_Löschen_Fortschritt

        RemoveHandler BGW_Löschen.RunWorkerCompleted, AddressOf bgw_Löschen_Ende

        TaskbarAnzeige("wua", "ende", 0, 0)


        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 589) & Austausch.GesamtAnzahl & SpracheGUI.GetText(SpracheDiesesSystem, 590))

        frmWillkommen2.lbEntfernen.Items.Clear()

        ' The Kill2.txt file in the user's temp directory is removed only if it exists, so a run
        ' that never created it does not throw here.
        If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Kill2.txt") = True Then System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Kill2.txt")

        ' Switches the shared progress bar back to continuous mode and hides it.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 589) & Austausch.GesamtAnzahl & SpracheGUI.GetText(SpracheDiesesSystem, 590), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

        ' Releases the start-menu lock; it runs after the message box is closed, so the lock stays
        ' in place while the result is shown.
        Tool.SperreStartmenüAufheben()

    End Sub

#End Region

#Region "WUA - Scan via Remote-Rechner"


    ''' <summary>
    ''' Stores the scan settings in Austausch and starts the scan worker. The completion handler
    ''' bgw_Netzwerk_Ende later reads Austausch.Computer and Austausch.Updateserver, so these must
    ''' be set before RunWorkerAsync.
    ''' </summary>
    Public Sub WUA_Remote_Scan(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)

        Dim Input As String = Computer

        ' ""ComputerName"" des Thread festlegen

        Austausch.Computer = Computer

        Austausch.Computer = Computer

        Austausch.Updateserver = Updateserver

        ' Together with the next If, this copies CopyFromCache into Austausch.CFC_verwenden, so a
        ' value from an earlier scan is always overwritten.
        If CopyFromCache = True Then
            Austausch.CFC_verwenden = True
        End If

        If CopyFromCache = False Then
            Austausch.CFC_verwenden = False
        End If

        ' Same pattern for Offline: Austausch.OfflineScan takes the passed value in both cases.
        If Offline = False Then
            Austausch.OfflineScan = False
        End If

        If Offline = True Then
            Austausch.OfflineScan = True
        End If

        ' The marquee style is used because the scan reports no progress; the worker is not set to
        ' report it.
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        TaskbarAnzeige("wua", "marquee", 0, 0)

        Dim GWC_WUA As New System.ComponentModel.BackgroundWorker


        AddHandler GWC_WUA.DoWork, AddressOf bgw_ScanSoftware

        ' RunWorkerCompleted is raised on the thread that started the worker when that thread has
        ' a synchronization context, which is why bgw_Netzwerk_Ende can update the form directly.
        AddHandler GWC_WUA.RunWorkerCompleted, AddressOf bgw_Netzwerk_Ende

        GWC_WUA.WorkerSupportsCancellation = True


        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1130) & " " & frmWillkommen2.txtNetzwerk.Text.ToUpper

        TaskbarAnzeige("wua", "marquee", 0, 0)


        ' The computer name is handed to bgw_ScanSoftware as e.Argument.
        GWC_WUA.RunWorkerAsync(Input)

    End Sub

    ''' <summary>
    ''' Completion handler of the remote scan. For the "Default" and "WindowsUpdate" servers, it
    ''' first starts the remote registry service on the target through psexec.exe and sets both
    ''' update deferral periods there to 0. It then fills lbGefunden from GWC.InfosTXT. This uses
    ''' one of two branches, chosen by Austausch_Modulübergreifend.IsDeutschesOS, and finally
    ''' relabels the form.
    ''' </summary>
    Private Sub bgw_Netzwerk_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        'Hier wird untersucht ob schon einmal der Server PSEXEC akzeptiert hat....

        Try

            If Austausch.Updateserver = "Default" Or Austausch.Updateserver = "WindowsUpdate" Then

                Dim FirstStartPSEXEC As Boolean

                ' The PsExecEULA registry value decides how psexec.exe is called. If it is "0" or
                ' missing, this counts as a first start. If reading it throws, the value is
                ' written as "1" and the current run still counts as a first start.
                Try

                    Dim Wert As String = Tool.RegLesen("Software\Solvaren\GWC.NET", "PsExecEULA")

                    If Wert = "0" Then FirstStartPSEXEC = False

                    If Wert = "1" Then FirstStartPSEXEC = True

                    If Wert = Nothing Then FirstStartPSEXEC = False

                Catch ex As Exception

                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "PsExecEULA", "1")

                    FirstStartPSEXEC = False

                End Try

                ' Computernamen mit Leer- oder Steuerzeichen nicht an psexec übergeben
                If Austausch.Computer IsNot Nothing AndAlso Austausch.Computer.IndexOfAny(New Char() {" "c, """"c, ControlChars.Tab, "&"c, "|"c, "^"c, "<"c, ">"c}) >= 0 Then

                    ' The exception is caught by the outer Catch below and only logged. The remote
                    ' registry steps are skipped, but list building and the form update continue.
                    Throw New ArgumentException("Ungültiger Computername: " & Austausch.Computer)

                End If

                ' On a first start, psexec.exe is run through the Sichtbar variant with -d, so the
                ' call does not wait for the remote command. The flag is then set to "1", so later
                ' runs take the next branch.
                If FirstStartPSEXEC = False Then

                    Tool.ProgrammAusführenSichtbar(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d \\" & Austausch.Computer & " net.exe start remoteregistry")

                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "PsExecEULA", "1")

                End If

                If FirstStartPSEXEC = True Then

                    ' Later runs omit -d; -s runs the remote net.exe under the system account.
                    Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s \\" & Austausch.Computer & " net.exe start remoteregistry")

                End If


                ' OpenRemoteBaseKey needs the remote registry service on the target, which is why
                ' the psexec.exe step above comes first. Both Using blocks close the remote keys
                ' even if SetValue throws.
                Using remoteMachineNameRegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch.Computer)

                ' CreateSubKey opens the key or creates it. Both deferral periods become 0 as
                ' DWORD values, so updates are offered without delay.
                Using remoteMachineSubRegKey As Microsoft.Win32.RegistryKey = remoteMachineNameRegKey.CreateSubKey("SOFTWARE\Microsoft\WindowsUpdate\UX\Settings\")

                remoteMachineSubRegKey.SetValue("DeferFeatureUpdatesPeriodInDays", 0, Microsoft.Win32.RegistryValueKind.DWord)

                remoteMachineSubRegKey.SetValue("DeferQualityUpdatesPeriodInDays", 0, Microsoft.Win32.RegistryValueKind.DWord)

                End Using

                End Using

            End If

        Catch ex As Exception

            Tool.EventLog(ex.Message.ToString)

        End Try

        ' Restores the action that was active before the scan; the end of this method overwrites
        ' it with "download_wua".
        GWC.Aktion = GWC.AktionVorher

        If Austausch_Modulübergreifend.IsDeutschesOS = True Then

            ' Detaches both handlers from the finished worker before it is dropped.
            Dim BGW_Netzwerk As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

            RemoveHandler BGW_Netzwerk.DoWork, AddressOf bgw_ScanSoftware

            RemoveHandler BGW_Netzwerk.RunWorkerCompleted, AddressOf bgw_Netzwerk_Ende

            Tool.SperreStartmenüAufheben()

            TaskbarAnzeige("wua", "ende", 0, 0)

            Dim WSUS As New WUA

            ' Prepares GWC.InfosTXT, which both branches below then parse as semicolon-separated
            ' rows. Each row must have at least 14 fields, because columns 12 and 13 are compared.
            WSUS.AufbereitungInfoDatei()

            AnzEinträge = 0

            Dim Destination As String = GWC.UpdateverzeichnisMitBackShlash & "\"

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)

                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

                MyReader.SetDelimiters(";")

                Dim Anlegen As Boolean

                Dim currentRow As String()

                ' Loop through all fields in the file. 

                ' If any lines are corrupt, report an error and continue parsing. 

                While Not MyReader.EndOfData

                    currentRow = MyReader.ReadFields()

                    ' If column 12 or 13 holds localized text 547, DefUpdateNeuHerunterladen
                    ' decides from the file name and column 7. Whether it returns True or False,
                    ' the GoTo skips the second test. A marked row is listed only on True, and
                    ' only if the file is missing from Destination.
                    If currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then

                        Anlegen = WSUS.DefUpdateNeuHerunterladen(System.IO.Path.GetFileName(currentRow(5)), currentRow(7))

                        If Anlegen = True Then

                            If System.IO.File.Exists(Destination & Path.GetFileName(currentRow(5))) = False Then frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))

                            GoTo Nein

                        ElseIf Anlegen = False Then

                            GoTo Nein

                        End If

                    End If

                    ' This is reached only for rows where neither column holds text 547, so the
                    ' condition is always true here. Such a row is listed whenever its file is
                    ' missing from the update directory.
                    If currentRow(12) <> SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) <> SpracheGUI.GetText(SpracheDiesesSystem, 547) Then

                        If System.IO.File.Exists(Destination & Path.GetFileName(currentRow(5))) = False Then frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))


                    End If

Nein:


                End While

            End Using

        End If

        '!!!!!!!!! Updates.csv erzeugen und ablegen !!!!!!!!!!!!!!!!!!!!!!
        If Austausch_Modulübergreifend.IsDeutschesOS = False Then

            ' SW is declared outside the Try so that the Catch can dispose it if anything fails
            ' after it is opened.
            Dim SW As System.IO.StreamWriter = Nothing

            Try

                '###################################################################################################################################
                'Abgleich englische Updates
                '###################################################################################################################################

                Dim DeutscheUpdates As New List(Of String)

                ' Updates.csv in the application directory is read completely into memory as the
                ' reference list that each scanned file name is matched against.
                Dim SR As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\Updates.csv", System.Text.Encoding.UTF8)

                While SR.EndOfStream = False

                    DeutscheUpdates.Add(SR.ReadLine)

                End While

                SR.Dispose()

                SR.Close()

                Dim UpdatesSprache As New List(Of String)

                Dim Zähler As Int32

                ' The second argument True opens GWC.UpdatesCSV in append mode, so new lines are
                ' added after the existing content.
                SW = New System.IO.StreamWriter(GWC.UpdatesCSV, True, System.Text.Encoding.UTF8)

                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)

                    MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

                    MyReader.SetDelimiters(";")

                    ' Loop through all fields in the file. 

                    ' If any lines are corrupt, report an error and continue parsing. 

                    Dim currentRow As String()

                    Dim Split As String()

                    Dim CurrentDatei As String

                    While Not MyReader.EndOfData

                        currentRow = MyReader.ReadFields()

                        Try

                            ' Builds a match key from the first two dash-separated parts of the
                            ' file name. For example, "windows10.0-kb5001234-x64_abc.cab" gives
                            ' "windows10.0-kb5001234"; a name without a dash is used whole.
                            Split = Strings.Split(Path.GetFileName(currentRow(5)), "-")

                        Catch ex As Exception

                            Split = Strings.Split(Path.GetFileName(currentRow(5)), "_")

                        End Try

                        If Split.Length > 1 Then

                            CurrentDatei = Split(0) & "-" & Split(1)

                        End If

                        If Split.Length = 1 Then

                            CurrentDatei = Split(0)

                        End If


                        For Each Item In DeutscheUpdates

                            ' The key is searched case-insensitively anywhere in each reference
                            ' line, so one scanned file can match several lines.
                            If InStr(1, Item.ToString, CurrentDatei, CompareMethod.Text) > 0 Then

                                Dim Meldung As String()

                                Meldung = Strings.Split(Item.ToString, ";")

                                ' A matched reference line needs at least five semicolon fields.
                                ' The new line keeps its fields 1, 2 and 4, puts the current
                                ' system language in place of field 3, and adds the scanned file
                                ' name in front and column 4 of the scanned row at the end.
                                UpdatesSprache.Add(Path.GetFileName(currentRow(5)) & ";" & Meldung(1) & ";" & Meldung(2) & ";" & SpracheDiesesSystem & ";" & Meldung(4) & ";" & currentRow(4))


                            End If

                        Next

                    End While

                End Using

                ' Duplicates from repeated matches are removed before sorting, so each output line
                ' is written once, in sorted order.
                UpdatesSprache = Tool.DeleteDoublicates(Of String)(UpdatesSprache)

                UpdatesSprache.Sort()

                For Zähler = 0 To UpdatesSprache.Count - 1

                    SW.WriteLine(UpdatesSprache.Item(Zähler).ToString)

                Next

                SW.Flush()

                SW.Dispose()

                SW.Close()


                '###################################################################################################################################
                'Abgleich englische Updates
                '###################################################################################################################################

                ' Code für Nationales Betriebssystem


                Dim BGW_Netzwerk As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

                RemoveHandler BGW_Netzwerk.DoWork, AddressOf bgw_ScanSoftware

                RemoveHandler BGW_Netzwerk.RunWorkerCompleted, AddressOf bgw_Netzwerk_Ende

                Tool.SperreStartmenüAufheben()

                TaskbarAnzeige("wua", "ende", 0, 0)


                ' Logs localized text 835 followed by the scanned computer name.
                Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 835) & Austausch.Computer)

                ' When German updates are not taken over, the found list is built from
                ' GWC.InfosTXT using the same row rules as in the German branch.
                If Austausch_Modulübergreifend.ÜbernahmeDeutscheUpdates = False Then

                    ' Code für ausländisches Betriebssystem.....


                    RemoveHandler BGW_Netzwerk.DoWork, AddressOf bgw_ScanSoftware

                    RemoveHandler BGW_Netzwerk.RunWorkerCompleted, AddressOf bgw_Netzwerk_Ende

                    TaskbarAnzeige("wua", "ende", 0, 0)

                    Dim WSUS As New WUA

                    WSUS.AufbereitungInfoDatei()

                    AnzEinträge = 0

                    ' File existence is tested by plain concatenation of this directory and the
                    ' file name.
                    Dim Destination As String = GWC.UpdateverzeichnisMitBackShlash


                    Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)

                        MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

                        MyReader.SetDelimiters(";")

                        Dim Anlegen As Boolean

                        Dim currentRow As String()

                        ' Loop through all fields in the file. 

                        ' If any lines are corrupt, report an error and continue parsing. 

                        While Not MyReader.EndOfData

                            currentRow = MyReader.ReadFields()

                            If currentRow(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then

                                Anlegen = WSUS.DefUpdateNeuHerunterladen(System.IO.Path.GetFileName(currentRow(5)), currentRow(7))

                                If Anlegen = True Then

                                    If System.IO.File.Exists(Destination & Path.GetFileName(currentRow(5))) = False Then frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))

                                    GoTo Nein2

                                ElseIf Anlegen = False Then

                                    GoTo Nein2

                                End If

                            End If

                            If currentRow(12) <> SpracheGUI.GetText(SpracheDiesesSystem, 547) Or currentRow(13) <> SpracheGUI.GetText(SpracheDiesesSystem, 547) Then

                                If System.IO.File.Exists(Destination & Path.GetFileName(currentRow(5))) = False Then frmWillkommen2.lbGefunden.Items.Add(Path.GetFileName(currentRow(5)))

                            End If

Nein2:


                        End While


                    End Using

                End If


                If Austausch_Modulübergreifend.ÜbernahmeDeutscheUpdates = True Then


                End If

            Catch ex As Exception

                ' The writer may still be open if the failure happened while reading or matching,
                ' so it is disposed here.
                If SW IsNot Nothing Then SW.Dispose()

                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

                ' Das Programm wird in den Level 0 heruntergefahren.....

                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "ErsterStart", "1")
                ' After an error, ErsterStart is set to "1", the start menu is unlocked, the
                ' taskbar is reset and TabPage03 is shown.
                Tool.SperreStartmenüAufheben()

                TaskbarAnzeige("wua", "ende", 0, 0)

                frmWillkommen2.TabPage03.Show()

            End Try

        End If


        ' Relabels the form from the language array after either branch has finished.
        frmWillkommen2.Text = SpracheGuiArray(91)

        'Überschrift

        frmWillkommen2.Label13.Text = SpracheGuiArray(93)

        frmWillkommen2.txtSuchKopieren.Text = SpracheGuiArray(245)

        frmWillkommen2.txtSuchGefunden.Text = SpracheGuiArray(245)

        frmWillkommen2.GroupBox1.Text = SpracheGuiArray(94)

        frmWillkommen2.lblUrsprünglich.Text = SpracheGuiArray(96)

        frmWillkommen2.lblErstellt.Text = SpracheGuiArray(97)

        frmWillkommen2.Label11.Text = SpracheGuiArray(352)

        frmWillkommen2.Label3.Text = SpracheGuiArray(99)

        frmWillkommen2.Label5.Text = SpracheGuiArray(100)

        frmWillkommen2.Label81.Text = SpracheGuiArray(102)

        frmWillkommen2.Label9.Text = SpracheGuiArray(104)

        frmWillkommen2.Label10.Text = SpracheGuiArray(105)

        ' Label13 ends up showing the number of found files, for example "(12)" after text 446.
        frmWillkommen2.Label13.Text = SpracheGuiArray(446) & ": (" & frmWillkommen2.lbGefunden.Items.Count & ")"

        frmWillkommen2.Label12.Text = SpracheGuiArray(447) & ":"

        frmWillkommen2.lblZiel.Text = GWC.UpdateverzeichnisOhneBackshlash

        frmWillkommen2.lblComputer.Text = Austausch.Computer

        '' ''Sprachverwaltung Ende

        frmWillkommen2.TabControl1.SelectTab(1)

        ' Switches to the second tab and returns the progress bar to continuous, hidden mode.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        ' The next action is the download of the files listed in lbGefunden.
        GWC.Aktion = "download_wua"

    End Sub

#End Region

#Region "DVD - Kopieren Cache"

    ''' <summary>
    ''' Counts the files under the source path, shows a progress bar sized to that count, and starts
    ''' the copy worker with the path as its argument.
    ''' </summary>
    Public Sub DVD_Kopieren(ByVal Laufwerk As String)

        Dim Ziel As String = Laufwerk

        frmWillkommen2.btnWeiter.Enabled = True

        frmWillkommen2.btnEnde.Enabled = True

        Dim BGW_DVD_Kopieren As New System.ComponentModel.BackgroundWorker

        AddHandler BGW_DVD_Kopieren.DoWork, AddressOf Me.bgw_DVD_kopieren

        AddHandler BGW_DVD_Kopieren.ProgressChanged, AddressOf bgw_DVD_kopieren_Fortschritt

        AddHandler BGW_DVD_Kopieren.RunWorkerCompleted, AddressOf bgw_DVD_kopieren_Ende

        BGW_DVD_Kopieren.WorkerSupportsCancellation = True

        ' ReportProgress in bgw_DVD_kopieren throws unless this is True.
        BGW_DVD_Kopieren.WorkerReportsProgress = True

        '' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Try

            ' Counts every file in all subdirectories. If the path cannot be read, the error is
            ' shown and logged, and the count stays at 0.
            Dim GesamtAnzahl As Int32 = (From files In New DirectoryInfo(Ziel).EnumerateFiles("*.*", SearchOption.AllDirectories) Select files).Count

            Austausch.GesamtAnzahl = 0

            Austausch.GesamtAnzahl = GesamtAnzahl

            GesamtAnzahl = Nothing

        Catch ex As Exception

            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            Tool.EventLog(ex.Message)

        End Try

        '' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)

        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1103)


        TaskbarAnzeige("dvd", "fortschritt", 0, 0)

        BGW_DVD_Kopieren.RunWorkerAsync(Ziel)

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Each source file is mapped to a target path according to
    ''' GWC.Aktion. Files that already exist at the target are skipped; all others are copied with
    ''' their read-only bit cleared.
    ''' </summary>
    Private Sub bgw_DVD_kopieren(ByVal sender_DVD As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try

            ' The query is deferred, so the For Each below enumerates the directory again rather
            ' than reusing the count.
            Dim AnzahlFiles = From file In New DirectoryInfo(e.Argument.ToString()).EnumerateFiles("*.*", SearchOption.AllDirectories) Select file

            Dim GesamtAnzahl2 As Integer = (From files In New DirectoryInfo(e.Argument.ToString()).EnumerateFiles("*.*", SearchOption.AllDirectories) Select files).Count

            Dim BGW_DVD_Kopieren As System.ComponentModel.BackgroundWorker = CType(sender_DVD, System.ComponentModel.BackgroundWorker)

            Austausch.GesamtAnzahl = 0

            Austausch.GesamtAnzahl = GesamtAnzahl2

            Austausch.Sonstiges = ""
            Dim Zähler As Int32 = 1
            Dim ZielDatei1 As String

            Try

                For Each Element1 As FileInfo In AnzahlFiles

                    ' Replace starts at position 1 and replaces every occurrence,
                    ' case-sensitively. For example, with root "D:\", the file
                    ' "D:\sources\boot.wim" becomes GWC.WindowsDVDLokal followed by
                    ' "sources\boot.wim".
                    If GWC.Aktion = "integration_windows_dvd" Then ZielDatei1 = Replace(Element1.FullName.ToString, System.IO.Path.GetPathRoot(Element1.FullName.ToString), GWC.WindowsDVDLokal, 1, -1, CompareMethod.Binary)

                    If GWC.Aktion = "integration_windows_verzeichnis" Then ZielDatei1 = Replace(Element1.FullName.ToString, GWC.WindowsDVDQuelleFestplatte, GWC.WindowsDVDLokal, 1, -1, CompareMethod.Binary)

                    If GWC.Aktion = "integration_office" Then ZielDatei1 = Replace(Element1.FullName.ToString, System.IO.Path.GetPathRoot(Element1.FullName.ToString), GWC.UpdateverzeichnisMitBackShlash & "Office\", 1, -1, CompareMethod.Binary)

                    If GWC.Aktion = "integration_office_verzeichnis" Then ZielDatei1 = Replace(Element1.FullName.ToString, GWC.OfficeDVDQuelleFestplatte, System.IO.Path.GetDirectoryName(GWC.OfficeDVDLokal), 1, -1, CompareMethod.Binary)

                    ' Existing targets are neither overwritten nor reported, so progress updates
                    ' only arrive for files that are actually copied.
                    If System.IO.File.Exists(ZielDatei1) = False Then

                        ' The file name and the count of files before it are set in Austausch
                        ' before ReportProgress, because the progress handler reads these fields,
                        ' not the reported percentage.
                        Austausch.Datei = Element1.FullName.ToString

                        Austausch.Anzahl = Zähler - 1

                        BGW_DVD_Kopieren.ReportProgress(Zähler - 1)

                        My.Computer.FileSystem.CopyFile(Element1.FullName.ToString, ZielDatei1, True)

                        Dim fI As New System.IO.FileInfo(ZielDatei1)

                        ' Copies keep a read-only bit set on the source; Xor clears only that bit
                        ' after checking that it is set, so later writes to or deletion of the
                        ' copy do not fail on it.
                        If (fI.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then fI.Attributes = fI.Attributes Xor System.IO.FileAttributes.ReadOnly

                        fI = Nothing

                    End If

                    Zähler = Zähler + 1


                Next

                Zähler = 0


            Catch ex As Exception

                ' An error while copying ends the loop at that file; the remaining files are not
                ' copied.
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            End Try

        Catch ex As Exception

            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            Tool.EventLog(ex.Message.ToString)


        End Try


    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each reported file and draws the bar from Austausch.Anzahl and
    ''' Austausch.GesamtAnzahl.
    ''' </summary>
    Private Sub bgw_DVD_kopieren_Fortschritt(ByVal sender_DVD As Object, ByVal e As ProgressChangedEventArgs)

        If Austausch.Anzahl < Austausch.GesamtAnzahl Then

            frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & Austausch.Datei

            ' The bar is shifted so that its fill equals Anzahl out of GesamtAnzahl. For example,
            ' with 10 files and Anzahl 3: Maximum 17, Minimum 7, Value 10, so (10-7)/(17-7) gives
            ' 30 percent. Maximum is set before Minimum so that Minimum never exceeds it.
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)

            frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl

            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        End If

        ' Once the count reaches the total, the bar returns to the plain range 0 to GesamtAnzahl.
        If Austausch.Anzahl >= Austausch.GesamtAnzahl Then

            frmWillkommen2.pgrHauptContinous.Minimum = 0

            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl

        End If

        TaskbarAnzeige("dvd", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

    End Sub
#End Region

End Class
End Namespace
