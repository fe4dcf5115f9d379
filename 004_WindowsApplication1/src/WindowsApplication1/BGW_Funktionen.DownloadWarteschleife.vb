Imports System.ComponentModel
Imports System.IO

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

    'Updatestick anpassen
    Private Sub bgw_KopierenStick_Fortschritt(ByVal sender_stick As Object, ByVal e As ProgressChangedEventArgs)

        ' Only one of the two branches runs per progress report. Outside "uefi" mode this one
        ' shows the current path and moves the continuous bar; the "uefi" branch below switches to
        ' an indeterminate marquee instead.
        If Austausch.Sonstiges <> "uefi" Then
            ' Path.GetDirectoryName removes the trailing backslash, so "D:\a\b\c\" becomes
            ' "D:\a\b\c", which splits into "D:", "a", "b" and "c".
            Dim strMeinStringArray() As String = Split((Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash)), "\")

            If strMeinStringArray.Length >= 3 Then
                ' With at least three parts, the subtitle shows the drive and the first folder, an
                ' ellipsis, then only the current file's name, e.g. "D:\a\...\x.cab". The "\"
                ' appended to the drive part makes Path.Combine treat it as a root.
                frmWillkommen2.lblUntertitel.Text = "© 2007-" & DateTime.Now.Year & " Max Beispiel - " & Path.Combine(strMeinStringArray(0) & "\", strMeinStringArray(1), strMeinStringArray(2), "...", Path.GetFileName(Austausch.Datei))
            Else
                ' Shallower paths use the fixed subtitle prefix followed by the full
                ' Austausch.Datei value.
                frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & Austausch.Datei
            End If

            ' The range always spans GesamtAnzahl, and Value sits Anzahl above Minimum, so the bar
            ' shows Anzahl/GesamtAnzahl. Example: GesamtAnzahl 10 and Anzahl 4 give Minimum 6,
            ' Maximum 16 and Value 10, which is 4 of 10 or 40 percent.
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

            ' The taskbar button gets the same count pair as the bar.
            TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
        End If

        If Austausch.Sonstiges = "uefi" Then
            ' In UEFI mode no item count is shown. The bar becomes a marquee, and the label and
            ' window title come from language entries 708 and 709.
            Tool.ProgressbarAuswählen("marquee", True, 0, 0)

            frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 708)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 709)

            TaskbarAnzeige("wua", "marquee", Austausch.Anzahl, 0)
        End If
    End Sub

    Private Sub bgw_KopierenStick_Ende(ByVal sender_stick As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' All three handlers are detached, so this worker keeps no references to this instance
        ' after it finishes.
        Dim worker As BackgroundWorker = CType(sender_stick, BackgroundWorker)
        RemoveHandler worker.DoWork, AddressOf Me.bgw_KopierenStick
        RemoveHandler worker.ProgressChanged, AddressOf Me.bgw_KopierenStick_Fortschritt
        RemoveHandler worker.RunWorkerCompleted, AddressOf Me.bgw_KopierenStick_Ende

        ' Any earlier Bootloader.bat in the temp folder is removed before the new one is written.
        If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Bootloader.bat") Then
            IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Bootloader.bat")
        End If

        Dim sw_BootloaderStick As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Bootloader.bat", False, System.Text.Encoding.ASCII)

        ' There are four bcdedit templates, one pair for the EFI store and one for the legacy
        ' store. Each pair sets both device and osdevice to a ramdisk over \sources\boot.wim, and
        ' the GUID is passed through unchanged. The placeholders "g:\" and "[h:]" are replaced
        ' below.
        Dim str_BCDCodeEFI1 As String = "bcdedit /store g:\efi\microsoft\boot\bcd /set {default} device ramdisk=[h:]\sources\boot.wim,{7619dcc8-fafe-11d9-b411-000476eba25f}"
        Dim str_BCDCodeEFI2 As String = "bcdedit /store g:\efi\microsoft\boot\bcd /set {default} osdevice ramdisk=[h:]\sources\boot.wim,{7619dcc8-fafe-11d9-b411-000476eba25f}"
        Dim str_BCDCodeNonEFI1 As String = "bcdedit /store g:\boot\bcd /set {default} device ramdisk=[h:]\sources\boot.wim,{7619dcc8-fafe-11d9-b411-000476eba25f}"
        Dim str_BCDCodeNonEFI2 As String = "bcdedit /store g:\boot\bcd /set {default} osdevice ramdisk=[h:]\sources\boot.wim,{7619dcc8-fafe-11d9-b411-000476eba25f}"
        ' Replace matches case-sensitively, so only the lowercase placeholders change. Example:
        ' boot letter "E" and data letter "f" give "bcdedit /store E:\efi\microsoft\boot\bcd ...
        ' ramdisk=[F:]\sources\boot.wim,...". The data letter is upper-cased, but the boot letter
        ' is used as stored.
        str_BCDCodeEFI1 = Replace(str_BCDCodeEFI1, "g:\", Austausch_Modulübergreifend.LaufwerkGWCBoot & ":\")
        str_BCDCodeEFI1 = Replace(str_BCDCodeEFI1, "[h:]", "[" & (Austausch_Modulübergreifend.LaufwerkDatenpartition).ToUpper & ":]")
        str_BCDCodeEFI2 = Replace(str_BCDCodeEFI2, "g:\", Austausch_Modulübergreifend.LaufwerkGWCBoot & ":\")
        str_BCDCodeEFI2 = Replace(str_BCDCodeEFI2, "[h:]", "[" & (Austausch_Modulübergreifend.LaufwerkDatenpartition).ToUpper & ":]")
        str_BCDCodeNonEFI1 = Replace(str_BCDCodeNonEFI1, "g:\", Austausch_Modulübergreifend.LaufwerkGWCBoot & ":\")
        str_BCDCodeNonEFI1 = Replace(str_BCDCodeNonEFI1, "[h:]", "[" & (Austausch_Modulübergreifend.LaufwerkDatenpartition).ToUpper & ":]")
        str_BCDCodeNonEFI2 = Replace(str_BCDCodeNonEFI2, "g:\", Austausch_Modulübergreifend.LaufwerkGWCBoot & ":\")
        str_BCDCodeNonEFI2 = Replace(str_BCDCodeNonEFI2, "[h:]", "[" & (Austausch_Modulübergreifend.LaufwerkDatenpartition).ToUpper & ":]")

        ' The batch holds the EFI commands and the legacy commands, so both stores on the stick
        ' are addressed in one run.
        sw_BootloaderStick.WriteLine(str_BCDCodeEFI1)
        sw_BootloaderStick.WriteLine(str_BCDCodeEFI2)
        sw_BootloaderStick.WriteLine(str_BCDCodeNonEFI1)
        sw_BootloaderStick.WriteLine(str_BCDCodeNonEFI2)
        ' The ASCII file is flushed and closed before it is executed on the next line.
        sw_BootloaderStick.Flush() : sw_BootloaderStick.Dispose() : sw_BootloaderStick.Close()

        Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\Bootloader.bat", "")

        ' After the batch runs, the UI is reset: the continuous bar is hidden, the subtitle
        ' restored, the start-menu lock released and the taskbar state cleared. Then a
        ' system-modal message is shown and an event-log entry written.
        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher

        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)
        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 710), vbInformation + vbSystemModal, "Information")

        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 711))
    End Sub

    Public Sub DownloadWarteschleifeFüllen()
        Dim teiler As String = Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash)

        Dim Antwort As String
        ' With an empty copy list, no worker starts. The running flag is cleared and both
        ' navigation buttons are enabled again, so the user can go back or retry.
        If frmWillkommen2.lbKopieren.Items.Count = 0 Then
            Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 712), vbInformation, "Information")
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 713))

            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
        Else
            ' The source and target labels are written to the event log before the queue is built.
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 714) & frmWillkommen2.Label43.Text)
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 716) & frmWillkommen2.lblZiel.Text)

            ' Earlier download lists, one at GWC.DownloadTXT and one in the temp folder, are
            ' deleted before the queue is rebuilt.
            If IO.File.Exists(GWC.DownloadTXT) Then
                IO.File.Delete(GWC.DownloadTXT)
            End If

            If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Download.txt") Then
                IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Download.txt")
            End If

            Try
                'Warteschlange füllen
                Dim anzahlEinträge As Integer = 0
                Dim i As Integer

                Austausch_Modulübergreifend.Downloadeintrag = ""

                ' Each list-box entry is copied by index, so Downloadeinträge must already hold at
                ' least as many slots as there are items. A shortfall raises an exception that is
                ' handled by the Catch below.
                For i = 0 To frmWillkommen2.lbKopieren.Items.Count - 1
                    Downloadeinträge(i) = CType(frmWillkommen2.lbKopieren.Items(i), String)
                    anzahlEinträge += 1
                Next

                ' The array is trimmed to the item count, e.g. 3 items give an upper bound of 2.
                ' The DoWork loop iterates up to exactly this bound.
                ReDim Preserve Downloadeinträge(anzahlEinträge - 1)

                Austausch.GesamtAnzahl = 0
                ' GesamtAnzahl is set to the item count. The progress handler reads it as the
                ' bar's Value and span, and _Ende reads it for pgrAlleDateien.
                Austausch.GesamtAnzahl = CType(frmWillkommen2.lbKopieren.Items.Count.ToString, Integer)

                ' The worker reports progress and is wired to the three queue handlers. _Ende
                ' removes the same three handlers.
                Dim bgw As New BackgroundWorker
                AddHandler bgw.DoWork, AddressOf Me.bgw_WarteschleifeFüllen
                AddHandler bgw.ProgressChanged, AddressOf Me.bgw_WarteschleifeFüllen_Fortschritt
                AddHandler bgw.RunWorkerCompleted, AddressOf Me.bgw_WarteschleifeFüllen_Ende
                bgw.WorkerReportsProgress = True
                bgw.WorkerSupportsCancellation = True

                'Fortschrittsbalken anzeigen
                Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
                ' The continuous bar is configured with the total count before the worker starts,
                ' so the first report already has a bar to move.
                bgw.RunWorkerAsync()


            Catch ex As Exception
                ' On failure, the message is shown, both list boxes are cleared and the form is
                ' shown again.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Information")
                frmWillkommen2.lbKopieren.Items.Clear()
                frmWillkommen2.lbGefunden.Items.Clear()
                frmWillkommen2.Show()
            End Try
        End If
    End Sub

    Private Sub bgw_WarteschleifeFüllen(ByVal sender_füllen As Object, ByVal e As DoWorkEventArgs)
        ' This runs on the worker thread and touches no controls. UI updates go through
        ' ReportProgress and the shared Austausch fields.
        Dim worker As BackgroundWorker = CType(sender_füllen, BackgroundWorker)

        Dim teiler As String = Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash)

        ' For each queued name, GWC.InfosTXT is reopened and read from the top, so the cost grows
        ' with entries × lines. Rows are split on ";", and each matching row must have at least 14
        ' fields because index 13 is read.
        For i As Integer = 0 To Downloadeinträge.GetUpperBound(0)
            'Quelldateien nach downzuladenden suchen
            Using MeinTextfeldParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                MeinTextfeldParser.TextFieldType = FileIO.FieldType.Delimited : MeinTextfeldParser.SetDelimiters(";")
                While Not MeinTextfeldParser.EndOfData
                    Dim aktuelleInfoZeile() As String = MeinTextfeldParser.ReadFields

                    ' Only the file-name part of column 5 is compared, with a case-sensitive match
                    ' against the queued name. Exit While means only the first matching row is
                    ' used, and an entry with no match produces no report.
                    If Path.GetFileName(aktuelleInfoZeile(5)) = Downloadeinträge(i).ToString Then 'Downzuladende Datei aus Warteschlange gefunden
                        ' The matched row passes six columns to Tool.DownloadFormatieren, along
                        ' with the update folder's parent path. Columns 13 and 12 are passed in
                        ' that order.
                        Tool.DownloadFormatieren(aktuelleInfoZeile(5).ToString, teiler, aktuelleInfoZeile(2).ToString, aktuelleInfoZeile(3).ToString, aktuelleInfoZeile(4).ToString, aktuelleInfoZeile(7).ToString, aktuelleInfoZeile(13).ToString, aktuelleInfoZeile(12).ToString)

                        ' Anzahl is the zero-based queue index, so with n entries the last report
                        ' carries n-1. The UI handler reads the shared field rather than
                        ' e.ProgressPercentage. The 25 ms pause spaces the reports out.
                        Austausch.Anzahl = i
                        worker.ReportProgress(Austausch.Anzahl)
                        Threading.Thread.Sleep(25)
                        Exit While
                    End If
                End While
            End Using 'Updateinfos zum Dateiabgleich
        Next
    End Sub

    Private Sub bgw_WarteschleifeFüllen_Fortschritt(ByVal sender_füllen As Object, ByVal e As ProgressChangedEventArgs)
        ' This uses the same formula as the stick handler. Example: GesamtAnzahl 5 and Anzahl 2
        ' give Minimum 3, Maximum 8 and Value 5, so the bar shows 2 of 5.
        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub

    Private Sub bgw_WarteschleifeFüllen_Ende(ByVal sender_füllen As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' This runs on the UI thread after DoWork returns. It detaches the handlers, clears the
        ' taskbar state and drops the queue array before moving on to the download step.
        Dim worker As BackgroundWorker = CType(sender_füllen, BackgroundWorker)
        RemoveHandler worker.DoWork, AddressOf Me.bgw_WarteschleifeFüllen
        RemoveHandler worker.ProgressChanged, AddressOf Me.bgw_WarteschleifeFüllen_Fortschritt
        RemoveHandler worker.RunWorkerCompleted, AddressOf Me.bgw_WarteschleifeFüllen_Ende

        TaskbarAnzeige("wua", "ende", 0, 0)

        'Variablen,...
        Downloadeinträge = Nothing

        'Fortschrittsbalken ausblenden
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        'Update download_choose starten
        frmWillkommen2.TabControl1.SelectTab(3)

        'Variablen für ... setzen
        frmWillkommen2.pgrAlleDateien.Maximum = Austausch.GesamtAnzahl

        ' The download step starts on a new BGW_Funktionen instance rather than on Me.
        ' GesamtAnzahl is still set because Austausch is shared.
        Dim neuerDownloadvorgang As New BGW_Funktionen
        neuerDownloadvorgang.DownloadStarten()
    End Sub

    Public Sub TreiberIntegrieren()
        ' No ProgressChanged handler is attached, and WorkerReportsProgress stays off. The marquee
        ' is the only activity shown until _Ende runs.
        Dim worker As New BackgroundWorker
        AddHandler worker.DoWork, AddressOf Me.bgw_TreiberIntegrieren
        AddHandler worker.RunWorkerCompleted, AddressOf Me.bgw_TreiberIntegrieren_Ende

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 776)
        ' The window title comes from SpracheGuiArray entry 580, while the label uses
        ' SpracheGUI.GetText.
        frmWillkommen2.Text = SpracheGuiArray(580)

        TaskbarAnzeige("wua", "marquee", 0, 0)

        worker.RunWorkerAsync()
    End Sub

    Private Sub bgw_TreiberIntegrieren(ByVal sender_treiberintegrieren As Object, ByVal e As DoWorkEventArgs)
        ' WIM.bat is rewritten in the temp folder as UTF-8, overwriting any earlier copy.
        Dim swBatch As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", False, System.Text.Encoding.UTF8)
        ' The builder starts empty with capacity 0 and grows when the command is appended.
        Dim schreibeZeile As System.Text.StringBuilder = New System.Text.StringBuilder("", 0, 0, 0)
        Dim strNameBenutzerdefinierterParameter As String
        Dim strBefehl As String
        Dim strBefehlParameter As String
        Dim intIndex As Integer = Austausch_Modulübergreifend.Imageindex
        ' The registry value "Ziel" is joined to "Mount" with no separator, so it needs a trailing
        ' backslash: "D:\Work\" gives "D:\Work\Mount".
        Dim strMountverzeichnis As String = Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "Mount"

        strNameBenutzerdefinierterParameter = strMountverzeichnis

        Dim verzeichnis As New DirectoryInfo(Path.Combine(strMountverzeichnis, "Windows", "Inf"))
        ' OEM*.inf files in the mounted image's Windows\Inf folder are counted at the top level
        ' only. DISM stores added third-party drivers under oemN.inf names, and _Ende logs the
        ' count again for comparison.
        Dim query = (From IntegrierteTreiber As FileInfo In verzeichnis.EnumerateFiles("OEM*.inf", SearchOption.TopDirectoryOnly) Select IntegrierteTreiber).Count
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 825) & query)

        ' The mount path is quoted so that a path containing spaces stays a single /Image
        ' argument.
        strNameBenutzerdefinierterParameter = """" & strMountverzeichnis & """"

        ' WAIKVersion selects only the DISM executable. One version value, taken from language
        ' entry 819, selects the system's own dism.exe under %windir%\system32. The ADK-based
        ' versions use the x86 DISM under PfadWaik, and the two oldest use Tools\Servicing. All
        ' cases pass the same arguments: /recurse takes drivers from subfolders of
        ' WAIKWeitereDateien, and /forceunsigned accepts unsigned ones.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            strBefehl = Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then
            strBefehl = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then
            strBefehl = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then
            strBefehl = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then
            strBefehl = Austausch_Modulübergreifend.PfadWaik & "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 7 / Server 2008 R2" Then
            strBefehl = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows Vista / Server 2008" Then
            strBefehl = Austausch_Modulübergreifend.PfadWaik & "\Tools\Servicing\Dism.exe"
            strBefehlParameter = "/Image:" & strNameBenutzerdefinierterParameter & " /add-driver /driver:""" & Austausch_Modulübergreifend.WAIKWeitereDateien & """ /recurse /forceunsigned"
        End If

        ' The batch has three lines: echo off, a screen clear, and the quoted executable followed
        ' by its arguments.
        swBatch.WriteLine("@echo off")
        swBatch.WriteLine("cls")

        schreibeZeile.Append("""" & strBefehl & """")
        schreibeZeile.Append(" " & strBefehlParameter)

        swBatch.WriteLine(schreibeZeile.ToString)
        ' The batch is closed before it is executed below.
        swBatch.Flush() : swBatch.Dispose() : swBatch.Close()

        Try
            ' The mount folder is created if it is missing, and only then is the batch run.
            Dim meinVerzeichnis As New DirectoryInfo(strMountverzeichnis)
            If Not meinVerzeichnis.Exists Then
                meinVerzeichnis.Create()
                meinVerzeichnis = Nothing
            End If

            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat", "")
        Catch ex As Exception
            ' Any exception in the block above runs WIM_Problem.bat from the temp folder instead
            ' of WIM.bat.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat", "")
        End Try
    End Sub

    Private Sub bgw_TreiberIntegrieren_Ende(ByVal sender_treiberintegrieren As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim worker As BackgroundWorker = CType(sender_treiberintegrieren, BackgroundWorker)
        RemoveHandler worker.DoWork, AddressOf Me.bgw_TreiberIntegrieren
        RemoveHandler worker.RunWorkerCompleted, AddressOf Me.bgw_TreiberIntegrieren_Ende

        ' The mount path is rebuilt from the registry in the same way as in DoWork. The OEM*.inf
        ' count logged here can be compared with the earlier count, e.g. 3 before and 7 after
        ' means 4 drivers were added.
        Dim strMountverzeichnis As String = Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel") & "Mount"
        Dim verzeichnis As New DirectoryInfo(Path.Combine(strMountverzeichnis, "Windows", "Inf"))
        Dim query = (From IntegrierteTreiber As FileInfo In verzeichnis.EnumerateFiles("OEM*.inf", SearchOption.TopDirectoryOnly) Select IntegrierteTreiber).Count
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 826) & query)

        ' The UI is reset: the start-menu lock is released, the bar hidden, the fixed window title
        ' restored and the taskbar state cleared.
        Tool.SperreStartmenüAufheben()
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        TaskbarAnzeige("wua", "ende", 0, 0)
    End Sub

    Public Sub Netzwerkinstallation()
        Dim antwort As String

        ' Four fields are checked in order: target computer, guest account, guest password and
        ' network drive. The first empty one shows its message, re-enables navigation and ends the
        ' method.
        If frmWillkommen2.txtZielcomputer.Text = "" Then
            antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 800), vbOKOnly + vbInformation + vbSystemModal, "Information")
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
        Else
            If frmWillkommen2.txtGastkonto.Text = "" Then
                antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 801), vbOKOnly + vbInformation + vbSystemModal, "Information")
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
            Else
                If frmWillkommen2.txtKennwortGastkonto.Text = "" Then
                    antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 802), vbOKOnly + vbInformation + vbSystemModal, "Information")
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                Else
                    If frmWillkommen2.txtNetzlaufwerkZielsystem.Text = "" Then
                        antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 803), vbOKOnly + vbInformation + vbSystemModal, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                    Else
                        ' A non-empty user field triggers a yes/no prompt, and No aborts with
                        ' navigation re-enabled.
                        If frmWillkommen2.txtBenutzer.Text <> "" Then
                            antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 808), vbYesNo + vbInformation + vbSystemModal, "Information")
                            ' MsgBox returns a MsgBoxResult, which is stored as text in antwort;
                            ' CDbl turns it back into a number for the comparison with vbNo.
                            If CDbl(antwort) = vbNo Then
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                                Exit Sub
                            End If
                        End If

                        ' These shared fields pass the target computer, the guest account
                        ' qualified with this machine's name (e.g. "PC01\guest"), its password,
                        ' and only the first character of the drive field (e.g. "Z:" gives "Z") on
                        ' to the worker.
                        Austausch_Modulübergreifend.Computer = frmWillkommen2.txtZielcomputer.Text
                        Austausch_Modulübergreifend.BenutzerFürFreigabe = My.Computer.Name & "\" & frmWillkommen2.txtGastkonto.Text
                        Austausch_Modulübergreifend.PasswortFürFreigabe = frmWillkommen2.txtKennwortGastkonto.Text
                        Austausch_Modulübergreifend.LaufwerkFürFreigabe = Microsoft.VisualBasic.Left(frmWillkommen2.txtNetzlaufwerkZielsystem.Text, 1)

                        ' Remote.txt goes into a folder named by language entry 786 under the
                        ' update directory. Spaces anywhere in the combined folder path become
                        ' underscores, and any existing file is overwritten as UTF-8.
                        Dim swFreigabe As New IO.StreamWriter(IO.Path.Combine(Replace(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786)), " ", "_"), "Remote.txt"), False, System.Text.Encoding.UTF8)
                        ' A single line is written in the form computer;user;restart password,
                        ' separated by semicolons.
                        swFreigabe.WriteLine(frmWillkommen2.txtZielcomputer.Text & ";" & frmWillkommen2.txtBenutzer.Text & ";" & frmWillkommen2.txtKennwortNeustart.Text)
                        swFreigabe.Flush() : swFreigabe.Dispose() : swFreigabe.Close()

                        ' The network worker reports progress and supports cancellation. Its three
                        ' handlers are attached before the marquee and status text appear, and it
                        ' starts last.
                        Dim bgw_NetzInstallation As New BackgroundWorker
                        AddHandler bgw_NetzInstallation.DoWork, AddressOf Me.bgw_NetzwerkInstallation
                        AddHandler bgw_NetzInstallation.ProgressChanged, AddressOf Me.bgw_NetzwerkInstallation_Fortschritt
                        AddHandler bgw_NetzInstallation.RunWorkerCompleted, AddressOf Me.bgw_NetzwerkInstallation_Ende
                        bgw_NetzInstallation.WorkerReportsProgress = True
                        bgw_NetzInstallation.WorkerSupportsCancellation = True

                        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
                        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
                        TaskbarAnzeige("wua", "marquee", 0, 0)
                        bgw_NetzInstallation.RunWorkerAsync()
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
