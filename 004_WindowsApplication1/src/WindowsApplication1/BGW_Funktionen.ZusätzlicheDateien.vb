' Runs three background jobs for the wizard form: converting an ESD image to a WIM through a
' generated batch file that calls DISM, recording an extra update file in the semicolon-separated
' update list, and writing an installation sequence file from a list of names. Each starter
' prepares the progress display, creates a BackgroundWorker, attaches its handlers and calls
' RunWorkerAsync. The completion handlers detach those handlers and restore the form. Data moves
' between the UI thread and the workers only through the shared fields of
' Austausch_Modulübergreifend, Austausch and GWC, so a starter must fill those fields before the
' worker runs.
Imports System.IO

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "WUA"
#Region "Einstellungen (abschließen)"
    ''' <summary>
    ''' Detaches both handlers from the worker that raised the event, using the same AddressOf
    ''' targets as when they were attached, so the worker keeps no delegates to this object. It then
    ''' resets the progress bar, releases the start menu lock, clears the running flag, enables the
    ''' navigation buttons again and shows the finish message.
    ''' </summary>
    Private Sub bgw_WUA_Einstellungen_Ende(ByVal sender_wua_einstellungen As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim Backgroundworker1 As System.ComponentModel.BackgroundWorker = CType(sender_wua_einstellungen, System.ComponentModel.BackgroundWorker)
        RemoveHandler Backgroundworker1.DoWork, AddressOf bgw_WUA_Einstellungen
        RemoveHandler Backgroundworker1.RunWorkerCompleted, AddressOf bgw_WUA_Einstellungen_Ende
        Tool.ProgressbarAuswählen("continuous", Nothing, Nothing, Nothing)
        Tool.SperreStartmenüAufheben()
        frmWillkommen2.Text = "Get WSUS Content .NET"

        TaskbarAnzeige("wua", "ende", 0, 0)
        ' The running flag is cleared before the buttons are enabled, so a click that follows does
        ' not find a task still marked as running.
        GWC.IsRunnningTask = False
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 944), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")

    End Sub
#End Region
#Region "ESD Install.wim konvertieren"
    ''' <summary>
    ''' The progress bar and taskbar are set to marquee because the conversion reports no steps. The
    ''' handlers are attached before RunWorkerAsync so the completion event cannot be missed.
    ''' </summary>
    Private Sub ESD_konvertieren()
        Dim Backgroundworker1 As New System.ComponentModel.BackgroundWorker
        AddHandler Backgroundworker1.DoWork, AddressOf bgw_ESD_Konvertieren
        AddHandler Backgroundworker1.RunWorkerCompleted, AddressOf bgw_ESD_Konvertieren_Ende
        Tool.ProgressbarAuswählen("marquee", True, Nothing, Nothing)
        frmWillkommen2.Text = SpracheGuiArray(577) 'Konvertieren...
        TaskbarAnzeige("wua", "marquee", 0, 0)
        Backgroundworker1.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Writes a batch file in %TEMP% that calls DISM /Export-Image, runs it, then moves the
    ''' original Install.esd into a backup subfolder. The GWC paths are quoted for the command line
    ''' during this method and restored at its end.
    ''' </summary>
    Private Sub bgw_ESD_Konvertieren(ByVal sender_esd_konvertieren As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Any batch file left from an earlier run is removed before the new one is written.
        If System.IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat") Then
            File.Delete(Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat")
        End If

        Dim WIM As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat", False, System.Text.Encoding.UTF8)
        Dim CMD_Zeile As New Text.StringBuilder("", 0, 0, 0)
        Dim Dism As String
        Dim DismArgs As String
        Dim BackupInstallWIM As String
        Dim BackupBackupverzeichnis As String
        Dim BackupUpdateverzeichnisMitBackShlash As String

        ' The unquoted values are kept here because the next two assignments wrap the shared GWC
        ' fields in quotes. The file operations further down need the plain paths.
        BackupInstallWIM = GWC.PfadWindowsImage
        BackupBackupverzeichnis = GWC.Backupverzeichnis
        BackupUpdateverzeichnisMitBackShlash = GWC.UpdateverzeichnisMitBackShlash

        ' Example: C:\My Images\Install.wim becomes "C:\My Images\Install.wim", so the path stays
        ' one argument in the batch line even with spaces.
        GWC.PfadWindowsImage = """" + GWC.PfadWindowsImage + """"
        GWC.Backupverzeichnis = """" + GWC.Backupverzeichnis + """"

        ' The DISM location and arguments depend on the exact kit name in WAIKVersion. This first
        ' case compares against a localized text and uses dism.exe from the system32 folder.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            Dism = IO.Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /All /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If

        ' The newer kit versions export every image index with /All. The Windows 8.1 and older
        ' cases export only Imageindex through /SourceIndex.
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            Dism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /All /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            Dism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /All /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            Dism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /SourceIndex:" + CStr(Austausch_Modulübergreifend.Imageindex) + " /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            Dism = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /SourceIndex:" + CStr(Austausch_Modulübergreifend.Imageindex) + " /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            ' The Windows 7 and Vista kits keep Dism.exe under Tools\Servicing, not under the
            ' Assessment and Deployment Kit folder.
            Dism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /SourceIndex:" + CStr(Austausch_Modulübergreifend.Imageindex) + " /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If
        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            Dism = Austausch_Modulübergreifend.PfadWaik + "\Tools\Servicing\Dism.exe"
            DismArgs = "/Export-Image /SourceImageFile:" + Austausch_Modulübergreifend.Image + " /SourceIndex:" + CStr(Austausch_Modulübergreifend.Imageindex) + " /DestinationImageFile:" + GWC.PfadWindowsImage + " /Compress:maximum"
        End If

        ' Example batch content: @echo off, cls, then "…\Deployment Tools\x86\DISM\Dism.exe"
        ' /Export-Image /SourceImageFile:<image> /All /DestinationImageFile:"<target>"
        ' /Compress:maximum. The DISM path is quoted because the kit folders contain spaces.
        WIM.WriteLine("@echo off")
        WIM.WriteLine("cls")

        CMD_Zeile.Append("""" + Dism + """")
        CMD_Zeile.Append(" " + DismArgs)
        WIM.WriteLine(CMD_Zeile.ToString)

        ' Flushing and closing the writer before the batch runs ensures the whole command line is
        ' on disk when cmd reads the file.
        WIM.Flush()
        WIM.Dispose()
        WIM.Close()

        'Konvertierung
        Try
            ' Removes an older Install.wim from DVD\sources, so the completion handler's existence
            ' check does not pick up a file from a previous run.
            If System.IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then
                File.Delete(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim"))
            End If
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat", "")
            ' The backup target is the backup folder combined with the DVD label read from the
            ' registry. The unquoted copy is used because the GWC field currently holds the quoted
            ' value.
            Dim DirInfo As New DirectoryInfo(IO.Path.Combine(BackupBackupverzeichnis, Tool.RegLesen("Software\Solvaren\GWC.NET", "DVD-Label")))
            If DirInfo.Exists = False Then
                DirInfo.Create()
            End If
            Try
                ' DirInfo.ToString returns the path it was built from, which already contains the
                ' backup folder. When that path is rooted, Path.Combine discards the first part,
                ' so the target is <backup>\<label>\Install.esd.
                System.IO.File.Move(IO.Path.Combine(BackupUpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd"), IO.Path.Combine(BackupBackupverzeichnis, DirInfo.ToString, "Install.esd"))
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
                Tool.EventLog(BackupBackupverzeichnis + "\Install.esd")
                ' If the move fails, the error and the intended target are logged, and the source
                ' ESD is deleted anyway.
                System.IO.File.Delete(IO.Path.Combine(BackupUpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd"))
            End Try
            Try
                ' After a successful move the source no longer exists. File.Delete does not throw
                ' for a missing file, so this second delete is harmless in that case.
                System.IO.File.Delete(IO.Path.Combine(BackupUpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd"))
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try
        Catch ex As Exception
            ' Errors from the run or the folder creation are only logged. Control still reaches
            ' the restore steps below, so the GWC fields never stay quoted.
            Tool.EventLog(ex.Message.ToString)
        End Try

        ' Puts back the unquoted paths saved at the start, so other code reading GWC sees plain
        ' paths again.
        GWC.Backupverzeichnis = BackupBackupverzeichnis
        GWC.PfadWindowsImage = BackupInstallWIM
        GWC.UpdateverzeichnisMitBackShlash = BackupUpdateverzeichnisMitBackShlash

    End Sub
    ''' <summary>
    ''' Detaches the handlers and resets the display. If DVD\sources\Install.wim now exists in the
    ''' update folder, it becomes the selected image and the action combo switches to its second
    ''' entry.
    ''' </summary>
    Private Sub bgw_ESD_Konvertieren_Ende(ByVal sender_esd_konvertieren As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim Backgroundworker1 As System.ComponentModel.BackgroundWorker = CType(sender_esd_konvertieren, System.ComponentModel.BackgroundWorker)
        RemoveHandler Backgroundworker1.DoWork, AddressOf bgw_ESD_Konvertieren
        RemoveHandler Backgroundworker1.RunWorkerCompleted, AddressOf bgw_ESD_Konvertieren_Ende
        Tool.ProgressbarAuswählen("continuous", Nothing, Nothing, Nothing)
        If System.IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then
            frmWillkommen2.txtImage.Text = IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")
            ' Items(1) requires the action combo to hold at least two entries.
            frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items(1).ToString
        End If
        TaskbarAnzeige("wua", "ende", 0, 0)
        Tool.SperreStartmenüAufheben()
        frmWillkommen2.Text = "Get WSUS Content .NET"
    End Sub
#End Region
#End Region
#Region "Offline"
#Region "Erfassung zusätzlicher Dateien"
    ''' <summary>
    ''' Checks the form fields in order. The first empty or unselected field shows its message,
    ''' clears the running flag, enables the buttons again and leaves without starting a worker.
    ''' Otherwise the values go into shared fields that the worker reads.
    ''' </summary>
    Public Sub Erfassung_zusätzlicher_Dateien()
        If frmWillkommen2.txtDatei.Text = "" Then

            '"Bitte geben Sie einen abfragbaren Dateinamen ein. Dies ist normalerweise der Inhalt der <Titel>-Knoten einer Updatedatei."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1072), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub

        End If
        If frmWillkommen2.txtBeschreibung.Text = "" Then
            '"Bitte geben Sie eine Beschreibung für die zusätzliche Datei ein."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1073), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub

        End If
        ' A parameter text equal to localized text 0 counts as missing, the same as an empty box,
        ' and gets the same message.
        If frmWillkommen2.txtParameter.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then
            '"Bitte geben Sie die notwendigen Installationsparameter der zusätzlichen Datei ein."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 515), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub
        End If
        If frmWillkommen2.txtParameter.Text = "" Then
            '"Bitte geben Sie die notwendigen Installationsparameter der zusätzlichen Dateien ein."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 515), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub
        End If

        ' A combo whose text equals localized text 520 counts as not selected.
        If frmWillkommen2.cmbProdukte.Text = SpracheGUI.GetText(SpracheDiesesSystem, 520) Then
            '"Bitte geben Sie für welches Betriebssystem die zusätzliche Datei, installiert werden soll."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1079), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub

        End If

        If frmWillkommen2.cmbInstallationsphase.Text = SpracheGUI.GetText(SpracheDiesesSystem, 520) Then
            '"Bitte geben Sie die Installationsphase an, in welcher der Patch zu integrieren ist."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1080), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub

        End If

        If frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 520) Then
            '"Bitte geben Sie die Sprache für die externe Datei an."
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1081), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub

        End If

        Austausch_Modulübergreifend.ExternesUpdateDatei = frmWillkommen2.txtDatei.Text
        Austausch_Modulübergreifend.ExternesUpdateBeschreibung = frmWillkommen2.txtBeschreibung.Text
        Austausch_Modulübergreifend.ExternesUpdateParameter = frmWillkommen2.txtParameter.Text
        Austausch_Modulübergreifend.ExternesUpdateBetriebssystem = frmWillkommen2.cmbProdukte.Text
        ' The phase is stored in lower case because the worker compares lower-case values in its
        ' Select Case.
        Austausch_Modulübergreifend.ExternesUpdateInstallationsphase = LCase$(frmWillkommen2.cmbInstallationsphase.Text)

        ' Searches every culture for one whose display name equals the language combo text and
        ' stores its Windows three-letter name. For example, a display name of German (Germany)
        ' gives DEU. If nothing matches, ExternesUpdateSprache keeps whatever value it had before.
        Dim Cultures As Globalization.CultureInfo() = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
        Dim Gebietsschema As Globalization.CultureInfo
        For Each Gebietsschema In Cultures
            If frmWillkommen2.cmbSprache.Text = Gebietsschema.DisplayName.ToString Then
                Austausch_Modulübergreifend.ExternesUpdateSprache = Gebietsschema.ThreeLetterWindowsLanguageName.ToString
            End If
        Next

        ' Together these two checks copy the checkbox state into the shared flag that decides the
        ' Exclude_Kill entry.
        If frmWillkommen2.chkLöschenVerhindern.Checked = True Then
            Austausch_Modulübergreifend.ExternesUpdateLöschenVerhindern = True
        End If

        If frmWillkommen2.chkLöschenVerhindern.Checked = False Then
            Austausch_Modulübergreifend.ExternesUpdateLöschenVerhindern = False
        End If


        'Schreiben
        Dim Backgroundworker1 As New System.ComponentModel.BackgroundWorker
        ' No ProgressChanged handler is attached because this job only shows a marquee.
        AddHandler Backgroundworker1.DoWork, AddressOf bgw_Erfassung
        AddHandler Backgroundworker1.RunWorkerCompleted, AddressOf bgw_Erfassung_Ende
        Tool.ProgressbarAuswählen("marquee", True, Nothing, Nothing)
        Backgroundworker1.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Copies the file into the update folder when needed, then appends one row to the update CSV.
    ''' A second row is added for the product's sibling system when there is one, and the file name
    ''' goes into the exclude list if deletion is to be prevented.
    ''' </summary>
    Private Sub bgw_Erfassung(ByVal sender_erfassung As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim Updatedatei As String
        Dim UpdateverzeichnisWelcheDatei As String
        Dim produkt As String
        Dim Installationsphase_Text As String
        Dim OS As New OS_Erkennung
        Dim Betriebssystem2_Ergebnis As String

        Updatedatei = Austausch_Modulübergreifend.ExternesUpdateDatei
        ' The target keeps only the file name, placed directly in the update folder whatever
        ' folder the source came from.
        UpdateverzeichnisWelcheDatei = IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileName(Updatedatei))
        produkt = OS.ProduktZuKürzel(Austausch_Modulübergreifend.ExternesUpdateBetriebssystem)

        ' Maps the stored phase to a CSV code. service pack gives sp, the lower-cased localized
        ' text 387 gives prereq, update gives update, and anything else gives an empty field.
        Select Case LCase$(Austausch_Modulübergreifend.ExternesUpdateInstallationsphase)

            Case "service pack"
                Installationsphase_Text = "sp"
            Case LCase$(SpracheGuiArray(387)) 'Voraussetzungen"
                Installationsphase_Text = "prereq"

            Case "update"
                Installationsphase_Text = "update"
            Case Else
                Installationsphase_Text = ""

        End Select


        Dim WDOS As New OS_Erkennung

        ' A .seq file replaces the product code with seq. The sibling lookup and both CSV rows use
        ' this value.
        If System.IO.Path.GetExtension(Austausch_Modulübergreifend.ExternesUpdateDatei) = ".seq" Then
            produkt = "seq"
        End If

        Betriebssystem2_Ergebnis = WDOS.SchwesterSystem(produkt)


        ' The file is copied for WUA, and for WSUS only when the previous action was
        ' wsus_zwischenablage. A copy error is shown in a message box, but the CSV rows are still
        ' written.
        Try

            'kopieren
            If GWC.Verfahren = "WUA" Then
                My.Computer.FileSystem.CopyFile(Updatedatei, UpdateverzeichnisWelcheDatei, True)
            End If

            If GWC.Verfahren = "WSUS" Then
                If GWC.AktionVorher = "wsus_zwischenablage" Then
                    My.Computer.FileSystem.CopyFile(Updatedatei, UpdateverzeichnisWelcheDatei, True)
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
        End Try

        ' Row layout: file name;parameter (or seq for .seq files);product code;language;phase
        ' code;description. For example, Tool.exe with parameter /q, language DEU and phase update
        ' gives Tool.exe;/q;<product code>;DEU;update;<description>.
        Dim CSVdatei As New Text.StringBuilder("", 0, 0, 0)
        CSVdatei.Append(System.IO.Path.GetFileName(Austausch_Modulübergreifend.ExternesUpdateDatei))
        CSVdatei.Append(";")
        If System.IO.Path.GetExtension(Austausch_Modulübergreifend.ExternesUpdateDatei) = ".seq" Then
            CSVdatei.Append("seq")
        Else
            CSVdatei.Append(Austausch_Modulübergreifend.ExternesUpdateParameter)
        End If
        CSVdatei.Append(";")
        CSVdatei.Append(produkt)
        CSVdatei.Append(";")
        CSVdatei.Append(Austausch_Modulübergreifend.ExternesUpdateSprache)
        CSVdatei.Append(";")
        CSVdatei.Append(Installationsphase_Text)
        CSVdatei.Append(";")
        CSVdatei.Append(Austausch_Modulübergreifend.ExternesUpdateBeschreibung)
        ' File.AppendText creates the CSV if it is missing and otherwise adds to its end, so
        ' earlier entries are kept.
        Using sw As StreamWriter = IO.File.AppendText(GWC.UpdatesCSV)
            sw.WriteLine(CSVdatei.ToString)
            sw.Close()
        End Using


        'Schreiben im Falle einer WSUS oder WAIK Erfassung
        If Betriebssystem2_Ergebnis <> SpracheGUI.GetText(SpracheDiesesSystem, 0) Then

            ' The second row uses the sibling system as the product. Its parameter field holds the
            ' real parameter only for .exe files; any other type gets the sibling code in that
            ' field.
            Dim CSVdatei2 As New Text.StringBuilder("", 0, 0, 0)
            CSVdatei2.Append(System.IO.Path.GetFileName(Austausch_Modulübergreifend.ExternesUpdateDatei))
            CSVdatei2.Append(";")
            If System.IO.Path.GetExtension(Austausch_Modulübergreifend.ExternesUpdateDatei) = ".exe" Then
                CSVdatei2.Append(Austausch_Modulübergreifend.ExternesUpdateParameter)
            Else
                CSVdatei2.Append(Betriebssystem2_Ergebnis)
            End If
            CSVdatei2.Append(";")
            CSVdatei2.Append(Betriebssystem2_Ergebnis)
            CSVdatei2.Append(";")
            CSVdatei2.Append(Austausch_Modulübergreifend.ExternesUpdateSprache)
            CSVdatei2.Append(";")
            CSVdatei2.Append(Installationsphase_Text)
            CSVdatei2.Append(";")
            CSVdatei2.Append(Austausch_Modulübergreifend.ExternesUpdateBeschreibung)
            Using sw2 As StreamWriter = IO.File.AppendText(GWC.UpdatesCSV)
                sw2.WriteLine(CSVdatei2.ToString)
                sw2.Close()
            End Using

        End If

        'Eintrag in "Exclude_Kill.txt", wenn "Update nicht löschen" angehakt wurde...
        If Austausch_Modulübergreifend.ExternesUpdateLöschenVerhindern = True Then
            ' Only the file name is written to the exclude list, matching the name stored in the
            ' CSV rows.
            Using sw As StreamWriter = IO.File.AppendText(GWC.ExcludeKillTXT)
                sw.WriteLine(IO.Path.GetFileName(Austausch_Modulübergreifend.ExternesUpdateDatei))
                sw.Close()
            End Using

        End If

        CSVdatei = Nothing

    End Sub
    ''' <summary>
    ''' Detaches the handlers, then resets the input fields and sets the three combos back to
    ''' localized text 533 for the next entry. Finally it clears the running flag, enables the
    ''' buttons again and shows the done message.
    ''' </summary>
    Private Sub bgw_Erfassung_Ende(ByVal sender_Erfassung As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim Backgroundworker1 As System.ComponentModel.BackgroundWorker = CType(sender_Erfassung, System.ComponentModel.BackgroundWorker)
        RemoveHandler Backgroundworker1.DoWork, AddressOf bgw_Erfassung
        RemoveHandler Backgroundworker1.RunWorkerCompleted, AddressOf bgw_Erfassung_Ende

        TaskbarAnzeige("wua", "ende", 0, 0)
        Tool.ProgressbarAuswählen("continuous", Nothing, Nothing, Nothing)
        frmWillkommen2.txtDatei.Text = ""
        frmWillkommen2.txtBeschreibung.Text = ""
        frmWillkommen2.txtParameter.Text = ""
        frmWillkommen2.cmbProdukte.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
        frmWillkommen2.cmbInstallationsphase.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
        frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
        Tool.SperreStartmenüAufheben()

        GWC.IsRunnningTask = False
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True

        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1041), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
    End Sub
#End Region
#Region "Sequenzerfassung"
#Region "Sequenzerfassung: Patches in die Reihenfolgedatei eintragen"
    ''' <summary>
    ''' Sets GesamtAnzahl to the number of entries in the order list and uses it as the maximum of
    ''' the progress bar and the taskbar display, which start at 0.
    ''' </summary>
    Public Sub Installationssequenz_schreiben()
        '-> Fortschritt: -------------|
        Austausch.GesamtAnzahl = 0

        For i = 0 To frmWillkommen2.lbReihenfolge.Items.Count - 1
            Austausch.GesamtAnzahl += 1
        Next

        Dim Backgroundworker1 As New System.ComponentModel.BackgroundWorker
        AddHandler Backgroundworker1.DoWork, AddressOf bgw_Sequenz_schreiben
        AddHandler Backgroundworker1.ProgressChanged, AddressOf bgw_Sequenz_schreiben_ProzessFortschritt
        AddHandler Backgroundworker1.RunWorkerCompleted, AddressOf bgw_Sequenz_schreiben_Ende
        ' ReportProgress throws InvalidOperationException unless WorkerReportsProgress is set
        ' before the worker starts.
        Backgroundworker1.WorkerReportsProgress = True
        Backgroundworker1.WorkerSupportsCancellation = True
        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)

        TaskbarAnzeige("wua", "fortschritt", 0, Austausch.GesamtAnzahl)


        Backgroundworker1.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' Overwrites the sequence file in the update folder. For each name in Einlesen, in order, it
    ''' scans the whole update CSV and writes every row whose file name matches, so the output order
    ''' follows the list and not the CSV.
    ''' </summary>
    Private Sub bgw_Sequenz_schreiben(ByVal sender_Sequenz_schreiben As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim bgw As System.ComponentModel.BackgroundWorker = CType(sender_Sequenz_schreiben, System.ComponentModel.BackgroundWorker)

        Dim i = 0

        ' Einlesen is split on carriage returns only, and each piece is compared as a whole
        ' against a CSV file name.
        Dim SplitZeilen = Split(Austausch_Modulübergreifend.Einlesen.ToString, vbCr)

        Using SequenzTextDatei As New StreamWriter(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Austausch_Modulübergreifend.SequenzDatei), False)

        For Each inhalt_split In SplitZeilen

            i += 1

            ' Anzahl is set before ReportProgress so the progress handler can read the current
            ' count. Example: with 5 names, the reports go 1 through 5.
            Austausch.Anzahl = i

            'ProzessFortschritt
            bgw.ReportProgress(i)

            ' The CSV is reopened for every name, so each name gets a full scan from the top. A
            ' name with two matching rows is written twice, and a name with no match writes
            ' nothing.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                'Pfad - Update-Parameter - Produkt-Name - Sprache - Installationsphase - IsAlreadyInstalled - Update-Beschreibung
                Do While MyReader.EndOfData = False

                    currentRow = MyReader.ReadFields()
                    ' GetFileName lets a row that stores a full path in its first column still
                    ' match a bare file name.
                    If IO.Path.GetFileName(currentRow(0)) = inhalt_split.ToString Then
                        ' Writes the columns in the order name;parameter;language;product. For
                        ' example, a.msu;/q;P;DEU;update;x becomes a.msu;/q;DEU;P.
                        SequenzTextDatei.WriteLine(currentRow(0) + ";" + currentRow(1) + ";" + currentRow(3) + ";" + currentRow(2))
                    End If
                Loop

            End Using

        Next

        SequenzTextDatei.Close()
        End Using

    End Sub

#End Region
#End Region
#End Region

End Class
End Namespace
