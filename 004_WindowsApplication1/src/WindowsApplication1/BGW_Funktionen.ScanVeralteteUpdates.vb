' Runs background scans and handles their results on the form. Each public starter copies its
' arguments into the shared Austausch objects. It then attaches a DoWork and a RunWorkerCompleted
' handler to a new BackgroundWorker, sets the progress bar and taskbar to marquee, and starts the
' worker. Each completion handler detaches the handlers it was wired with and runs
' WUA.AufbereitungInfoDatei. It then reads the semicolon-delimited info files, fills a list on
' frmWillkommen2 and switches to a tab. GWC.Aktion records which step the form is in:
' "dateien_kopieren" after the missing-updates step, "dateien_löschen" after the obsolete-file
' scan.
Namespace WindowsApplication1
Partial Class BGW_Funktionen

    'In dieser Datei stehen die WSUS-Funktionen

    Private Sub bgw_Fehlende_Updates_Offline_Ende(ByVal sender_offline_fehlend As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The sender is the worker that finished. Its handlers are removed by the same method
        ' references they would have been added with, so that worker instance no longer calls back
        ' into this object.
        Dim bgw As System.ComponentModel.BackgroundWorker = CType(sender_offline_fehlend, System.ComponentModel.BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf Me.bgw_Scan_fehlend_Offline
        RemoveHandler bgw.ProgressChanged, AddressOf Me.bgw_Fehlende_Updates_Offline_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf Me.bgw_Fehlende_Updates_Offline_Ende

        ' Returns the progress bar from marquee to continuous mode, with False and zero values,
        ' because the background work is done.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = SpracheGuiArray(231) 'Get WSUS Update .NET (Work in Progress)
        frmWillkommen2.Label59.Text = SpracheGuiArray(232) 'Hier auf dieser Seite werden alle fehlenden Updates angezeigt.
        frmWillkommen2.Label57.Text = SpracheGuiArray(233) 'Die Updates liegen nun im Cab-Format vor und müssen extrahiert werden.
        frmWillkommen2.GroupBox4.Text = SpracheGuiArray(234) 'Microsoft Update-Quellen
        frmWillkommen2.GroupBox5.Text = SpracheGuiArray(235) 'Produkte
        frmWillkommen2.Label70.Text = SpracheGuiArray(236) 'Secunia PSI
        frmWillkommen2.Label69.Text = SpracheGuiArray(237) 'Druckertreiber HP/Lexmark
        frmWillkommen2.Label68.Text = SpracheGuiArray(238) 'Malwarebytes Anti-Malware
        frmWillkommen2.Label65.Text = SpracheGuiArray(239) 'Driver Killer
        frmWillkommen2.Label64.Text = SpracheGuiArray(240) 'Kostenlose Diagnose-Programme
        frmWillkommen2.Label63.Text = SpracheGuiArray(241) 'Adobe Reader DC
        frmWillkommen2.Label60.Text = SpracheGuiArray(46) 'USB-Stick
        frmWillkommen2.lnkAuffrischenUSBStick.Text = SpracheGuiArray(453) 'Laufwerk aktualisieren
        frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245) 'Suchen in allen ...
        frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245) 'Suchen in allen ...

        ' The USB drive combo box width depends on the system language code: 129 for "ENU", 57 for
        ' any other value.
        If GWC.SpracheDiesesSystem = "ENU" Then
            frmWillkommen2.cmbAuswahlUSBStick.Width = 129
        Else
            frmWillkommen2.cmbAuswahlUSBStick.Width = 57
        End If

        ' The current action is saved in AktionVorher before it is overwritten, so the step this
        ' handler came from stays known.
        GWC.AktionVorher = GWC.Aktion

        GWC.Aktion = "dateien_kopieren"

        TaskbarAnzeige("wua", "ende", 0, 0)

        ' Only one of the three Ifs can match. Installationsart 0, 1 or 2 chooses the text
        ' appended to the subtitle. Any other value leaves the subtitle as it was.
        If GWC.Installationsart = 0 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 439) 'als Offline-Installations-Medium'
        If GWC.Installationsart = 1 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 440) 'als Domänen-Installations-Medium'
        If GWC.Installationsart = 2 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 786) '. als 'Paket-Update-Medium'

        frmWillkommen2.TabControl1.SelectTab(13)
    End Sub

    Public Sub ScanVeralteteUpdates(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

        ' These paired Ifs simply copy the flags. Afterwards CFC_verwenden equals CopyFromCache
        ' and OfflineScan equals Offline.
        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True


        ' A new worker is created for every call. Only DoWork and RunWorkerCompleted are wired,
        ' and progress is shown as a marquee, not as percentages.
        Dim bgw As New System.ComponentModel.BackgroundWorker
        AddHandler bgw.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_WUASCanDieserPC_Ende

        bgw.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Text = SpracheGuiArray(634) 'Lösche veraltete Updates

        TaskbarAnzeige("wua", "marquee", 0, 0)

        ' No argument is passed here, unlike BerichtErstellen, so e.Argument is Nothing in the
        ' DoWork handler.
        bgw.RunWorkerAsync()
    End Sub

    Private Sub bgw_WUASCanDieserPC_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgw As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        RemoveHandler bgw.DoWork, AddressOf Me.bgw_ScanSoftware
        RemoveHandler bgw.RunWorkerCompleted, AddressOf Me.bgw_WUASCanDieserPC_Ende

        ' The info-file preparation runs first, before any of the InfosTXT files below are read.
        Dim WUA As New WUA
        WUA.AufbereitungInfoDatei()

        AnzEinträge = 0
        ' Veraltet.txt starts as a copy of ExcludeKill.txt, overwriting any earlier copy, so every
        ' name in the exclude list counts as still needed. The registry path is joined to the file
        ' name without a separator, so the stored value must end with a backslash.
        My.Computer.FileSystem.CopyFile(Tool.RegLesen("Software\Solvaren\GWC.NET", "Installationspfad") & "ExcludeKill.txt", Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt", True)
        ' Veraltet is opened in append mode so the copied exclude list stays at the top. Kill is
        ' opened with append False, so each run starts a fresh list.
        Dim Veraltet As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt", True, System.Text.Encoding.UTF8)
        Dim Kill As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Kill.txt", False, System.Text.Encoding.UTF8)

        ' Each row must have at least six fields. Only the file-name part of field 5 is kept; for
        ' example, "C:\x\kb123.cab" becomes "kb123.cab".
        Using MyReaderwsussc2n As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            MyReaderwsussc2n.TextFieldType = FileIO.FieldType.Delimited
            MyReaderwsussc2n.SetDelimiters(";")
            Dim currentRowwsussc2n As String()
            Do Until MyReaderwsussc2n.EndOfData = True

                currentRowwsussc2n = MyReaderwsussc2n.ReadFields

                Veraltet.WriteLine(System.IO.Path.GetFileName(currentRowwsussc2n(5)))

            Loop
        End Using

        ' The wsussc2n and backup info files are optional. Any exception here is swallowed, and
        ' rows already written before the failure remain in Veraltet.txt.
        Try

            Using MyReaderwsussc2n As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXTwsussc2n)
                MyReaderwsussc2n.TextFieldType = FileIO.FieldType.Delimited
                MyReaderwsussc2n.SetDelimiters(";")
                Dim currentRowwsussc2n As String()
                Do Until MyReaderwsussc2n.EndOfData = True

                    currentRowwsussc2n = MyReaderwsussc2n.ReadFields

                    Veraltet.WriteLine(System.IO.Path.GetFileName(currentRowwsussc2n(5)))

                Loop
            End Using
        Catch ex As Exception

        End Try

        Try

            Using MyReaderwsussc2n As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXTBackup)
                MyReaderwsussc2n.TextFieldType = FileIO.FieldType.Delimited
                MyReaderwsussc2n.SetDelimiters(";")
                Dim currentRowwsussc2n As String()
                Do Until MyReaderwsussc2n.EndOfData = True

                    currentRowwsussc2n = MyReaderwsussc2n.ReadFields

                    Veraltet.WriteLine(System.IO.Path.GetFileName(currentRowwsussc2n(5)))

                Loop
            End Using
        Catch ex As Exception

        End Try



        ' The writer has to be flushed and closed before Veraltet.txt is parsed again below.
        ' Otherwise buffered names would be missing from the comparison.
        Veraltet.Dispose()
        Veraltet.Close()

        Dim quellverzeichnisGefunden2 As New System.IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash)

        ' Only files at the top level of the update directory are checked, and the Select is an
        ' identity projection. Veraltet.txt is parsed again from its start for every file, so the
        ' work grows with the number of files times the number of list lines.
        For Each sourcefile As IO.FileInfo In New System.IO.DirectoryInfo(quellverzeichnisGefunden2.ToString).EnumerateFiles("*.*", System.IO.SearchOption.TopDirectoryOnly).Select(Function(file) file)
            Dim blnLöschen As Boolean = False
            Using dateipfad As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Veraltet.txt")
                dateipfad.TextFieldType = FileIO.FieldType.Delimited
                dateipfad.SetDelimiters(";")
                Dim SourceFileVergleich As String()

                While dateipfad.EndOfData = False
                    ' A line that fails to parse is skipped, and the search goes on with the next
                    ' line.
                    Try

                        SourceFileVergleich = dateipfad.ReadFields

                        ' A file is kept if a listed name matches it exactly, or if the listed
                        ' name's base plus ".msp" or ".msi" matches. For example, the entry
                        ' "kb123.cab" keeps "kb123.cab", "kb123.msp" and "kb123.msi".
                        If SourceFileVergleich(0) = sourcefile.Name Then
                            blnLöschen = True
                            Exit While
                        ElseIf System.IO.Path.GetFileNameWithoutExtension(SourceFileVergleich(0)) & ".msp" = sourcefile.Name Then
                            blnLöschen = True
                            Exit While
                        ElseIf System.IO.Path.GetFileNameWithoutExtension(SourceFileVergleich(0)) & ".msi" = sourcefile.Name Then
                            blnLöschen = True
                            Exit While
                        End If


                    Catch ex As Exception
                    End Try

                End While

                dateipfad.Close()

            End Using

            ' A file that matches no entry counts as obsolete. Its name goes to Kill.txt and to
            ' lbEntfernen; this handler only lists files and deletes nothing.
            If blnLöschen = False Then
                Kill.WriteLine(sourcefile.Name)

                frmWillkommen2.lbEntfernen.Items.Add(sourcefile.Name)
            End If
        Next
        quellverzeichnisGefunden2 = Nothing

        TaskbarAnzeige("wua", "ende", 0, 0)

        ' This marks that the next step on the form works with the removal list.
        GWC.Aktion = "dateien_löschen"

        ' Kill.txt is closed here so the complete list is on disk before the user acts on it.
        Kill.Dispose()
        Kill.Close()

        frmWillkommen2.lbEntfernen.Enabled = True

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.SperreStartmenüAufheben()

        frmWillkommen2.Label52.Text = SpracheGuiArray(266)
        frmWillkommen2.Label55.Text = SpracheGuiArray(267)
        frmWillkommen2.TabControl1.SelectTab(12)

        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(266)
        frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(267)
    End Sub

    ''' <summary>
    ''' Bericht über fehlende Updates erstellen
    ''' </summary>
    Public Sub BerichtErstellen(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        ' The computer name goes into Austausch_Modulübergreifend as well as Austausch. The
        ' completion handler reads it from Austausch_Modulübergreifend for the OS lookup and the
        ' report columns.
        Austausch_Modulübergreifend.Computer = Computer
        Austausch.Computer = Computer

        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True

        Dim bgw As New System.ComponentModel.BackgroundWorker
        AddHandler bgw.DoWork, AddressOf bgw_ScanSoftware
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_BerichtErstellen_Ende
        bgw.WorkerSupportsCancellation = True


        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1055) & Austausch.Computer 'Softwaresuche auf

        TaskbarAnzeige("wua", "marquee", 0, 0)

        ' Unlike ScanVeralteteUpdates, the computer name is also passed as the worker argument.
        bgw.RunWorkerAsync(Austausch_Modulübergreifend.Computer)
    End Sub

    Private Sub bgw_BerichtErstellen_Ende(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The report is built only when DoWork ended without an error. The progress bar, title,
        ' taskbar and tab reset after this block run in both cases.
        If e.Error Is Nothing Then

            Dim WUA As New WUA()
            WUA.AufbereitungInfoDatei()

            Dim WMI As New WMIQuery

            Dim Verzeichnis As String = GWC.UpdateverzeichnisMitBackShlash

            'OSVersion
            If Austausch_Modulübergreifend.Computer <> My.Computer.Name.ToString Then
                ' For a remote computer, both OS values come from WMI on that machine, using the
                ' version and caption properties.
                Austausch_Modulübergreifend.OSVersion = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", Austausch_Modulübergreifend.Computer, "version")
                Austausch_Modulübergreifend.OS = WMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", Austausch_Modulübergreifend.Computer, "caption")
            End If
            ' For the local computer, the version comes from WMI with My.Computer.Info.OSVersion
            ' as a fallback. The OS name always comes from OSFullName.
            If Austausch_Modulübergreifend.Computer = My.Computer.Name.ToString Then
                Try
                    Austausch_Modulübergreifend.OSVersion = WMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "version")

                    ' In Visual Basic a string compared with "" is also equal when it is Nothing,
                    ' so an empty or missing WMI result falls back too.
                    If Austausch_Modulübergreifend.OSVersion = "" Or Austausch_Modulübergreifend.OSVersion = vbNullString Then
                        Austausch_Modulübergreifend.OSVersion = My.Computer.Info.OSVersion
                    End If

                Catch ex As Exception
                    Austausch_Modulübergreifend.OSVersion = My.Computer.Info.OSVersion
                End Try
                Austausch_Modulübergreifend.OS = My.Computer.Info.OSFullName
            End If

            Dim bgw As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
            RemoveHandler bgw.DoWork, AddressOf Me.bgw_ScanSoftware
            RemoveHandler bgw.RunWorkerCompleted, AddressOf Me.bgw_BerichtErstellen_Ende

            ' Clear removes the columns as well as the rows, so the ten columns are added again on
            ' every run. The sub-items below follow the same order.
            frmWillkommen2.lvBericht.Clear()

            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95) 'Nr.
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95) 'Schweregrad
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95) 'Fehlertyp
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95) 'Dateiname
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95) 'Status
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95) 'Ordner-Nr.
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95) 'Pfad vs. Dateiname
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95) 'Beschreibung
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95) 'Empfänger
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95) 'Betriebssystem


            Dim sbText As New System.Text.StringBuilder("", 0, 0, 0)

            Using MyReaderwsussc2n As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)

                sbText.Append(SpracheGUI.GetText(SpracheDiesesSystem, 573)) 'Für diesen PC wird ein Bericht erstellt:

                MyReaderwsussc2n.TextFieldType = FileIO.FieldType.Delimited
                MyReaderwsussc2n.SetDelimiters(";")
                Dim currentRowwsussc2n As String()


                Do Until MyReaderwsussc2n.EndOfData = True
                    currentRowwsussc2n = MyReaderwsussc2n.ReadFields

                    ' Only rows whose field 6 equals the localized "missing" text (key 401) are
                    ' listed. A row written in another language's text would not match.
                    If currentRowwsussc2n(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then 'Fehlend

                        Dim Liste As ListViewItem = frmWillkommen2.lvBericht.Items.Add(currentRowwsussc2n(1))

                        Liste.SubItems.Add(currentRowwsussc2n(3))
                        Liste.SubItems.Add(currentRowwsussc2n(6))
                        Liste.SubItems.Add(System.IO.Path.GetFileName(currentRowwsussc2n(5)))
                        ' Status shows key 400 if the file name from field 5 exists in the update
                        ' directory, otherwise key 401. Verzeichnis is joined to the name
                        ' directly, so it must end with a separator.
                        If System.IO.File.Exists(Verzeichnis & System.IO.Path.GetFileName(currentRowwsussc2n(5))) Then Liste.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400)) 'Vorhanden
                        If Not System.IO.File.Exists(Verzeichnis & System.IO.Path.GetFileName(currentRowwsussc2n(5))) Then Liste.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401)) 'Fehlend
                        ' The full field-5 value is shown next to the bare file name, which fills
                        ' the path-versus-file-name column.
                        Liste.SubItems.Add(currentRowwsussc2n(5))
                        Liste.SubItems.Add(currentRowwsussc2n(7))

                        Liste.SubItems.Add(Austausch_Modulübergreifend.Computer)
                        Liste.SubItems.Add(Austausch_Modulübergreifend.OS)
                        Liste.SubItems.Add(Austausch_Modulübergreifend.OSVersion)
                    End If

                Loop
            End Using

            ' The label shows the computer name and the row count, for example "… SERVER (3 …)".
            ' It is built the same way for this PC and for a network PC.
            If frmWillkommen2.optDieserPC.Checked Then frmWillkommen2.Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & frmWillkommen2.lvBericht.Items.Count & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1328) & ")" 'Report for this computer:
            If frmWillkommen2.optNetzPC.Checked Then
                frmWillkommen2.Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & frmWillkommen2.lvBericht.Items.Count & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1328) & ")" 'Report for this computer:
                ' For a network computer, the remote flag is stored in the registry, with write
                ' errors ignored, and RemoteComputer keeps the name.
                Try
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "1")
                Catch ex As Exception
                End Try
                RemoteComputer = Austausch.Computer
            End If


            ' sbText holds only the introduction text (key 573). Its last two characters are
            ' trimmed before it is written to the event log.
            sbText.Remove(sbText.Length - 2, 2)
            Tool.EventLog(sbText.ToString)
        End If

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        frmWillkommen2.TabControl1.SelectTab(20)

    End Sub

    Public Sub WSUS_Update_Finden(ByVal Datei As String)
        Dim Update As String = Datei
        Dim bgw As New System.ComponentModel.BackgroundWorker
        AddHandler bgw.DoWork, AddressOf bgw_WSUS_Update_finden
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_WSUS_Update_finden_Ende

        bgw.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596) 'Suche das WSUS-Update

        TaskbarAnzeige("wua", "marquee", 0, 0)

        ' Sonstiges is reset and PhysischeDatei is set before RunWorkerAsync, so both already hold
        ' this search's values when the worker runs.
        Austausch.Sonstiges = ""

        PhysischeDatei = Update
        ' The file name reaches the DoWork handler as e.Argument.
        bgw.RunWorkerAsync(Update)
    End Sub

End Class
End Namespace
