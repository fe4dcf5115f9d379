' Chains BackgroundWorker passes and turns their results into views on frmWillkommen2. Each entry
' method copies its settings into the shared Austausch object, shows a marquee progress bar and
' starts a worker. Each completion handler detaches itself and then either starts the next pass or
' reads GWC.InfosTXT to fill the UI. In the hybrid driver flow, the given computer is scanned
' first and the local machine second, with GWC.OfflineScanVerwenden set; the feature-update
' deferral written on a remote target is then reset to zero. In the hybrid info flow, the first
' pass's info file is set aside, a local offline pass runs, and the two files are merged,
' de-duplicated, sorted and loaded into the KB list.
Imports System.Diagnostics.CodeAnalysis
Imports System.Diagnostics.EventLog
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Text
Imports Microsoft.Deployment.Compression.Cab
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.Interop
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports System.ComponentModel

Namespace WindowsApplication1
Partial Class BGW_Funktionen

    ''' <summary>
    ''' Target computer of the current hybrid driver scan. ScanTreiberHybrid sets it, and
    ''' bgw_Treiber_ScannenOffline_Ende reads it and then empties it. This is needed because by that
    ''' point the second pass has replaced Austausch.Computer with the local name.
    ''' </summary>
    Private HybridTreiberComputer As String

    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '####                                                                                                                                                    ###
    '####                                                                                                                                                    ###
    '####                                                        OFFLINE-ABFRAGE ALLE PCs                                                                    ###
    '####                                                                                                                                                    ###
    '####                                                                                                                                                    ###
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################

    Private Sub bgw_BerichtErstellenOffline_Ende(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' The report is built only when DoWork raised no exception. The UI reset after this block
        ' runs in either case.
        If e.Error Is Nothing Then
            Dim WUA As New WUA
            ' Runs before GWC.InfosTXT is parsed below, so the report sees whatever this call
            ' leaves in that file.
            WUA.AufbereitungInfoDatei()

            Dim wmi As New WMIQuery
            Dim UpdateverzeichnisMitBackShlash As String = GWC.UpdateverzeichnisMitBackShlash
            ' For a remote computer, the OS version and caption come only from WMI on that host.
            ' No fallback value replaces an empty answer.
            If Austausch_Modulübergreifend.Computer <> My.Computer.Name.ToString Then
                Austausch_Modulübergreifend.OSVersion = wmi.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", Austausch_Modulübergreifend.Computer, "version")
                Austausch_Modulübergreifend.OS = wmi.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", Austausch_Modulübergreifend.Computer, "caption")
            End If
            ' On the local machine, an empty or failing WMI version query falls back to
            ' My.Computer.Info.OSVersion. The caption is always taken from
            ' My.Computer.Info.OSFullName.
            If Austausch_Modulübergreifend.Computer = My.Computer.Name.ToString Then
                Try
                    Austausch_Modulübergreifend.OSVersion = wmi.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "version")
                    If Austausch_Modulübergreifend.OSVersion = "" Or Austausch_Modulübergreifend.OSVersion = Nothing Then
                        Austausch_Modulübergreifend.OSVersion = My.Computer.Info.OSVersion
                    End If
                Catch ex As Exception
                    Austausch_Modulübergreifend.OSVersion = My.Computer.Info.OSVersion
                End Try

                Austausch_Modulübergreifend.OS = My.Computer.Info.OSFullName
            End If
            ' Both handlers are detached, so the worker keeps no delegates pointing at this
            ' object's methods.
            Dim bgw As System.ComponentModel.BackgroundWorker = sender
            RemoveHandler bgw.DoWork, AddressOf bgw_ScanSoftware
            RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_BerichtErstellenOffline_Ende

            ' Clear removes columns as well as items, so the ten columns are rebuilt each time.
            ' Every row added below fills exactly these ten slots in this order.
            frmWillkommen2.lvBericht.Clear()
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
            frmWillkommen2.lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

            ' Collects the event-log text. Only localized text 573 is appended to it, and its last
            ' two characters are cut before logging.
            Dim string_LoggingWSUS As New StringBuilder("", 0, 0, 0)

            ' Each line of GWC.InfosTXT is one semicolon-separated record. Fields up to index 7
            ' are read, so every record needs at least eight fields.
            Using Parser As New TextFieldParser(GWC.InfosTXT)
                string_LoggingWSUS.Append(SpracheGUI.GetText(SpracheDiesesSystem, 573))
                Parser.TextFieldType = FieldType.Delimited
                Parser.SetDelimiters(";")
                Dim Felder As String()
                While Not Parser.EndOfData
                    Felder = Parser.ReadFields
                    ' Only records whose field 6 equals localized text 401 are listed. The same
                    ' text 401 is reused below as the "file not in update directory" marker.
                    If Felder(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then

                        Dim lvi0 As ListViewItem = frmWillkommen2.lvBericht.Items.Add(Felder(1))

                        lvi0.SubItems.Add(Felder(3))
                        lvi0.SubItems.Add(Felder(6))
                        lvi0.SubItems.Add(Path.GetFileName(Felder(5)))
                        ' Exactly one of these two checks adds a subitem: text 400 when the file
                        ' exists, 401 when it does not, so the columns stay aligned. The directory
                        ' value is joined with no separator, so it must end in a backslash.
                        ' Example: "D:\U\" plus file name "a.cab" tests "D:\U\a.cab".
                        If File.Exists(UpdateverzeichnisMitBackShlash + Path.GetFileName(Felder(5))) Then
                            lvi0.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                        End If
                        If Not File.Exists(UpdateverzeichnisMitBackShlash + Path.GetFileName(Felder(5))) Then
                            lvi0.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                        End If
                        ' After the file-name column comes the full field 5 value, then field 7
                        ' and the computer/OS data gathered above.
                        lvi0.SubItems.Add(Felder(5))
                        lvi0.SubItems.Add(Felder(7))
                        lvi0.SubItems.Add(Austausch_Modulübergreifend.Computer)
                        lvi0.SubItems.Add(Austausch_Modulübergreifend.OS)
                        lvi0.SubItems.Add(Austausch_Modulübergreifend.OSVersion)


                    End If
                End While
            End Using
            ' Both options produce the same label: text 399, the computer name, and the row count
            ' with text 1328 in parentheses, for example "… PC7 (3 …)".
            If frmWillkommen2.optDieserPC.Checked = True Then
                frmWillkommen2.Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) + Austausch_Modulübergreifend.Computer + " (" & frmWillkommen2.lvBericht.Items.Count & " " + SpracheGUI.GetText(SpracheDiesesSystem, 1328) + ")"

            End If
            If frmWillkommen2.optNetzPC.Checked = True Then
                frmWillkommen2.Label114.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) + Austausch_Modulübergreifend.Computer + " (" & frmWillkommen2.lvBericht.Items.Count & " " + SpracheGUI.GetText(SpracheDiesesSystem, 1328) + ")"

                ' A failed registry write is ignored and does not stop the report.
                Try
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "1")
                Catch ex As Exception

                End Try
                ' RemoteComputer is copied from Austausch.Computer, not from
                ' Austausch_Modulübergreifend.Computer, which the report rows used.
                RemoteComputer = Austausch.Computer
            End If

            ' Remove starts at Length - 2, so the log text must hold at least two characters here;
            ' otherwise Remove throws.
            string_LoggingWSUS.Remove(string_LoggingWSUS.Length - 2, 2)
            Tool.EventLog(string_LoggingWSUS.ToString)

        End If
        ' These resets run whether or not the worker failed. They return the progress bar, window
        ' title, start-menu lock and taskbar to idle and show tab 20.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)
        frmWillkommen2.TabControl1.SelectTab(20)
    End Sub

    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '####                                                                                                                                                    ###
    '####                                                                                                                                                    ###
    '####                                                         TREIBER SCANNEN HYBRID                                                                     ###
    '####                                                                                                                                                    ###
    '####                                                                                                                                                    ###
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    Sub ScanTreiberHybrid(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        ' Kept beside Austausch.Computer because the second pass, started from
        ' bgw_Treiber_ScannenOnline_Ende, overwrites Austausch.Computer with the local name.
        HybridTreiberComputer = Computer

        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

        ' The paired Ifs simply copy both flags. Anzahl and GesamtAnzahl restart at zero for the
        ' new scan.
        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0

        ' Case-insensitive test, so "pc7" on a machine named "PC7" counts as local. The remote
        ' registry step runs only for another computer, and only when the update server is
        ' "Default" or "WindowsUpdate".
        If LCase(Computer) <> LCase(My.Computer.Name) Then
            Try
                If Austausch.Updateserver = "Default" Or Austausch.Updateserver = "WindowsUpdate" Then
                    ' OpenRemoteBaseKey needs the Remote Registry service running on the target,
                    ' so psexec starts it first as SYSTEM and waits for the start; any failure lands
                    ' in the Catch and is only logged.
                    Tool.ProgrammAusführen(My.Application.Info.DirectoryPath + "\psexec.exe", "-s \\" + Computer + " net.exe start remoteregistry")
                    Dim UpdatesVerzögernNachWievielenTagen As String = "365"
                    Dim hklm_Remote As RegistryKey = RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" + Computer)
                    ' CreateSubKey opens the key for writing if it exists and creates it
                    ' otherwise.
                    Dim key_UpdatesVerzögert As RegistryKey = hklm_Remote.CreateSubKey("SOFTWARE\Microsoft\WindowsUpdate\UX\Settings\")
                    ' Feature updates on the remote PC are deferred by 365 days while the driver
                    ' scan runs, so the scan does not surface a feature upgrade. The value is
                    ' written as a DWORD.
                    key_UpdatesVerzögert.SetValue("DeferFeatureUpdatesPeriodInDays", UpdatesVerzögernNachWievielenTagen, Microsoft.Win32.RegistryValueKind.DWord)
                    key_UpdatesVerzögert.Close()
                    hklm_Remote.Close()

                End If
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try
        End If

        ' A new worker is made for every scan. Its completion handler starts the local second
        ' pass.
        Dim treiber_offline As New System.ComponentModel.BackgroundWorker
        AddHandler treiber_offline.DoWork, AddressOf bgw_Treiber_Scannen
        AddHandler treiber_offline.RunWorkerCompleted, AddressOf bgw_Treiber_ScannenOnline_Ende
        ' WorkerReportsProgress is enabled so DoWork may call ReportProgress, but no
        ' ProgressChanged handler is attached here. The marquee bar only shows activity.
        treiber_offline.WorkerReportsProgress = True
        treiber_offline.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1132) + " " + Austausch.Computer.ToUpper
        TaskbarAnzeige("wua", "marquee", 0, 0)
        ' The computer name reaches bgw_Treiber_Scannen as e.Argument. The title and progress
        ' updates above happen on the calling thread before the worker starts.
        treiber_offline.RunWorkerAsync(Austausch.Computer)

    End Sub

    Private Sub bgw_Treiber_ScannenOnline_Ende(sender_treiber As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw_treiber_scannen As System.ComponentModel.BackgroundWorker = sender_treiber

        ' Removing a delegate that is not attached leaves an event unchanged. The
        ' RunWorkerCompleted removal is the one that detaches this handler.
        RemoveHandler bgw_treiber_scannen.DoWork, AddressOf bgw_TreiberEntpacken
        RemoveHandler bgw_treiber_scannen.ProgressChanged, AddressOf bgw_TreiberEntpacken_Fortschritt
        RemoveHandler bgw_treiber_scannen.RunWorkerCompleted, AddressOf bgw_Treiber_ScannenOnline_Ende

        ' Starts the second pass on the local machine, with no cache and Offline False, and
        ' ScanTreiberOffline also sets GWC.OfflineScanVerwenden. Because the name is local, that
        ' pass skips the remote registry step.
        ScanTreiberOffline(My.Computer.Name.ToLower, False, False)

    End Sub

    ''' <summary>
    ''' Serves both as a direct entry and as the hybrid second pass. It sets
    ''' GWC.OfflineScanVerwenden, leaves HybridTreiberComputer alone and finishes in
    ''' bgw_Treiber_ScannenOffline_Ende.
    ''' </summary>
    Sub ScanTreiberOffline(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)

        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        ' Set before the worker starts. No method here sets it back to False.
        GWC.OfflineScanVerwenden = True

        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0

        ' Same remote step as in ScanTreiberHybrid: a remote target gets a 365-day deferral before
        ' its scan.
        If LCase(Computer) <> LCase(My.Computer.Name) Then
            Try
                If Austausch.Updateserver = "Default" Or Austausch.Updateserver = "WindowsUpdate" Then
                    Tool.ProgrammAusführen(My.Application.Info.DirectoryPath + "\psexec.exe", "-s \\" + Computer + " net.exe start remoteregistry")
                    Dim UpdatesVerzögernNachWievielenTagen As String = "365"
                    Dim hklm_Remote As RegistryKey = RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" + Computer)
                    Dim key_UpdatesVerzögert As RegistryKey = hklm_Remote.CreateSubKey("SOFTWARE\Microsoft\WindowsUpdate\UX\Settings\")
                    key_UpdatesVerzögert.SetValue("DeferFeatureUpdatesPeriodInDays", UpdatesVerzögernNachWievielenTagen, Microsoft.Win32.RegistryValueKind.DWord)
                    key_UpdatesVerzögert.Close()
                    hklm_Remote.Close()

                End If
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try
        End If

        Dim treiber_offline As New System.ComponentModel.BackgroundWorker
        AddHandler treiber_offline.DoWork, AddressOf bgw_Treiber_Scannen
        ' This completion handler undoes the deferral and may start downloads.
        AddHandler treiber_offline.RunWorkerCompleted, AddressOf bgw_Treiber_ScannenOffline_Ende
        treiber_offline.WorkerReportsProgress = True
        treiber_offline.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1132) + " " + Austausch.Computer.ToUpper
        TaskbarAnzeige("wua", "marquee", 0, 0)
        treiber_offline.RunWorkerAsync(Austausch.Computer)

    End Sub

    Private Sub bgw_Treiber_ScannenOffline_Ende(sender_treiber As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw_treiber_scannen As System.ComponentModel.BackgroundWorker = sender_treiber

        RemoveHandler bgw_treiber_scannen.DoWork, AddressOf bgw_TreiberEntpacken
        RemoveHandler bgw_treiber_scannen.ProgressChanged, AddressOf bgw_TreiberEntpacken_Fortschritt
        RemoveHandler bgw_treiber_scannen.RunWorkerCompleted, AddressOf bgw_TreiberEntpacken_Ende

        ' Chooses the host whose deferral is reset. Example: ScanTreiberHybrid("PC7") stores
        ' "PC7", the second pass sets Austausch.Computer to the local name, and here ZielComputer
        ' becomes "PC7" again. After a direct ScanTreiberOffline call the stored value is empty,
        ' so Austausch.Computer is used.
        Dim ZielComputer As String = Austausch.Computer
        If HybridTreiberComputer <> "" Then ZielComputer = HybridTreiberComputer
        ' Cleared at once so a later direct ScanTreiberOffline does not reuse an old hybrid
        ' target. An unset field (Nothing) compares equal to "" in VB, so the very first direct
        ' call also keeps Austausch.Computer.
        HybridTreiberComputer = ""
        ' No e.Error check comes first, so the reset also runs after a failed scan. Only a remote
        ' target is touched, because nothing was written for the local machine.
        If LCase(ZielComputer) <> LCase(My.Computer.Name) Then
            Try
                If Austausch.Updateserver = "Default" Or Austausch.Updateserver = "WindowsUpdate" Then
                    Tool.ProgrammAusführen(My.Application.Info.DirectoryPath + "\psexec.exe", "-s \\" + ZielComputer + " net.exe start remoteregistry")
                    Dim hklm_Remote As RegistryKey = RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" + ZielComputer)
                    Dim key_UpdatesVerzögert As RegistryKey = hklm_Remote.CreateSubKey("SOFTWARE\Microsoft\WindowsUpdate\UX\Settings\")
                    ' Writes 0, undoing the 365 written before the scan. psexec starts the Remote
                    ' Registry service again before the key is opened.
                    key_UpdatesVerzögert.SetValue("DeferFeatureUpdatesPeriodInDays", "0", Microsoft.Win32.RegistryValueKind.DWord)
                    key_UpdatesVerzögert.Close()
                    hklm_Remote.Close()
                End If
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try
        End If



        TaskbarAnzeige("wua", "ende", 0, 0)

        ' With copy-from-cache off, the driver count becomes GesamtAnzahl, tab 3 is shown and
        ' downloads start. After a hybrid scan this branch always runs, because the second pass
        ' passes CopyFromCache False. With it on, only the taskbar is reset here.
        If Austausch.CFC_verwenden = False Then
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            Austausch.GesamtAnzahl = Austausch_Modulübergreifend.AnzahlTreiber
            frmWillkommen2.TabControl1.SelectTab(3)

            ' A fresh instance, so its own HybridTreiberComputer is unset. It shares state with
            ' this one only through objects such as Austausch and GWC.
            Dim BGWF As New BGW_Funktionen
            BGWF.DownloadStarten()
        End If


    End Sub


    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '####                                                                                                                                                    ###
    '####                                                             OFFLINE-ABFRAGE EINEN PC BESCHREIBUNGEN ABRUFEN                                                                    ###
    '####                                                                                                                                                    ###
    '####                                                                                                                                                    ###
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    Sub UpdateInfos_AuffrischenHybrid(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)
        Dim COMP As String = Computer

        ' First pass of the hybrid info refresh: the given computer is scanned by
        ' bgw_ScanSoftware, and the completion handler then starts a local offline pass. Anzahl
        ' and GesamtAnzahl are not reset here.
        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver

        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True

        Dim Software_offline As New System.ComponentModel.BackgroundWorker
        AddHandler Software_offline.DoWork, AddressOf bgw_ScanSoftware
        AddHandler Software_offline.RunWorkerCompleted, AddressOf bgw_Scan_UpdateInfos_AuffrischenOnline_Ende
        ' WorkerReportsProgress stays False, so DoWork cannot report progress on this worker.
        Software_offline.WorkerSupportsCancellation = True

        ' "beschreibung" takes entry 588 of SpracheGuiArray and any other action takes localized
        ' text 1076. The same check later decides which view opens.
        If GWC.Aktion = "beschreibung" Then
            frmWillkommen2.Text = SpracheGuiArray(588)
        Else
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1076)
        End If
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        TaskbarAnzeige("wua", "marquee", 0, 0)

        Software_offline.RunWorkerAsync(COMP)
    End Sub

    Private Sub bgw_Scan_UpdateInfos_AuffrischenOnline_Ende(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw_software_ende As System.ComponentModel.BackgroundWorker = sender
        RemoveHandler bgw_software_ende.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_software_ende.RunWorkerCompleted, AddressOf bgw_Scan_UpdateInfos_AuffrischenOnline_Ende

        Tool.SperreStartmenüAufheben()
        Tool.ProgressbarAuswählen("marquee", False, 0, 0)

        TaskbarAnzeige("wua", "ende", 0, 0)
        Dim WUA As New WUA
        WUA.AufbereitungInfoDatei()
        ' The first pass's results are copied to GWC.InfosTXTOnline, replacing any earlier copy.
        ' This lets them outlast the second pass and be merged back in its completion handler.
        FileCopy(GWC.InfosTXT, GWC.InfosTXTOnline)

        ' Second pass: the local machine, cache off, Offline True.
        UpdateInfos_AuffrischenOffline(My.Computer.Name.ToString, False, True)


    End Sub


    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '####                                                                                                                                                    ###
    '####                                                             OFFLINE-ABFRAGE EINEN PC BESCHREIBUNGEN ABRUFEN                                                                    ###
    '####                                                                                                                                                    ###
    '####                                                                                                                                                    ###
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    '###########################################################################################################################################################
    Sub UpdateInfos_AuffrischenOffline(ByVal Computer As String, ByVal CopyFromCache As Boolean, ByVal Offline As Boolean)

        Dim COMP As String = Computer

        Austausch.Computer = Computer
        Austausch.Updateserver = Updateserver
        ' The Offline argument below overrides this value, so the argument alone decides
        ' OfflineScan.
        Austausch.OfflineScan = True
        GWC.OfflineScanVerwenden = True

        If CopyFromCache = True Then Austausch.CFC_verwenden = True
        If CopyFromCache = False Then Austausch.CFC_verwenden = False
        If Offline = False Then Austausch.OfflineScan = False
        If Offline = True Then Austausch.OfflineScan = True
        Dim Software_offline As New System.ComponentModel.BackgroundWorker
        AddHandler Software_offline.DoWork, AddressOf bgw_ScanSoftware
        ' This completion handler does the merge, de-duplication and UI filling.
        AddHandler Software_offline.RunWorkerCompleted, AddressOf bgw_Scan_UpdateInfos_AuffrischenOffline_Ende
        Software_offline.WorkerSupportsCancellation = True

        If GWC.Aktion = "beschreibung" Then
            frmWillkommen2.Text = SpracheGuiArray(588)
        Else
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1076)
        End If
        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        Software_offline.RunWorkerAsync(COMP)

    End Sub


    Private Sub bgw_Scan_UpdateInfos_AuffrischenOffline_Ende(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw_software_ende As System.ComponentModel.BackgroundWorker = sender
        RemoveHandler bgw_software_ende.DoWork, AddressOf bgw_ScanSoftware
        RemoveHandler bgw_software_ende.RunWorkerCompleted, AddressOf bgw_Scan_UpdateInfos_AuffrischenOffline_Ende


        Tool.SperreStartmenüAufheben()
        Tool.ProgressbarAuswählen("marquee", False, 0, 0)

        TaskbarAnzeige("wua", "ende", 0, 0)
        Dim WUA As New WUA
        WUA.AufbereitungInfoDatei()
        ' GWC.InfosTXT is opened in append mode as UTF-8, so the saved first-pass lines go after
        ' the lines the second pass left. The online copy is read with the system default
        ' encoding.
        Dim AlleUpdateInfosOfflineSchreiben As New StreamWriter(GWC.InfosTXT, True, System.Text.Encoding.UTF8)
        Dim list_AlleUpdateInfos As New List(Of String)
        Dim AlleUpdateInfosOnline As New StreamReader(GWC.InfosTXTOnline, System.Text.Encoding.Default)
        Dim NochZuLoeschen As String() = Split(Austausch.Sonstiges, ";")
        ' Read and write errors are swallowed. Finally still flushes and closes the writer, so
        ' GWC.InfosTXT keeps whatever was written before the error.
        Try
            Try
                Do Until AlleUpdateInfosOnline.EndOfStream = True
                    list_AlleUpdateInfos.Add(AlleUpdateInfosOnline.ReadLine)
                Loop
                AlleUpdateInfosOnline.Close()
                AlleUpdateInfosOnline.Dispose()
                ' list_AlleUpdateInfos still holds these online lines afterward and is reused
                ' below.
                For Each InfoAdd As String In list_AlleUpdateInfos
                    AlleUpdateInfosOfflineSchreiben.WriteLine(InfoAdd)

                Next
            Catch ex As Exception

            End Try
        Finally
            AlleUpdateInfosOfflineSchreiben.Flush()
            AlleUpdateInfosOfflineSchreiben.Dispose()
            AlleUpdateInfosOfflineSchreiben.Close()
        End Try

        ' Deletion errors are ignored. File.Delete does not throw for a path that does not exist.
        Try
            System.IO.File.Delete(GWC.InfosTXTOnline)
            System.IO.File.Delete(GWC.InfosTXTwsussc2n)
        Catch ex As Exception

        End Try

        ' The merged file is added to a list that already holds the online lines, so each of those
        ' enters twice before Tool.DeleteDoublicates runs.
        Dim AlleUpdateInfosOffline As New StreamReader(GWC.InfosTXT, System.Text.Encoding.Default)
        ' The temp output is opened in append mode and then moved over GWC.InfosTXT with overwrite
        ' on, replacing the merged file.
        Dim AlleUpdateInfosOhneDoubletten As New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString + "\Infos_no_duplicates.txt", True, System.Text.Encoding.UTF8)
        Try
            Do Until AlleUpdateInfosOffline.EndOfStream = True
                list_AlleUpdateInfos.Add(AlleUpdateInfosOffline.ReadLine)
            Loop
            AlleUpdateInfosOffline.Close()
            AlleUpdateInfosOffline.Dispose()
            list_AlleUpdateInfos = Tool.DeleteDoublicates(list_AlleUpdateInfos)
            ' List.Sort compares whole lines with the default string comparer. Because a line
            ' starts with field 0, records are ordered by field 0 first.
            list_AlleUpdateInfos.Sort()
            For Each InfoAdd As String In list_AlleUpdateInfos
                AlleUpdateInfosOhneDoubletten.WriteLine(InfoAdd)

            Next
        Catch ex As Exception

        Finally
            AlleUpdateInfosOhneDoubletten.Flush()

            AlleUpdateInfosOhneDoubletten.Dispose()

            AlleUpdateInfosOhneDoubletten.Close()
        End Try
        My.Computer.FileSystem.MoveFile(System.Environment.GetEnvironmentVariable("temp").ToString + "\Infos_no_duplicates.txt", GWC.InfosTXT, True)
        Dim sbarrayupdateinfos As New StringBuilder("", 0, 0, 0)

        Try
            ' For each record, field 1 is added to a semicolon-joined string, and "field1_field0"
            ' is added to the hidden list lbVerstecktUpdateInfos.
            Using Parser As New TextFieldParser(GWC.InfosTXT)

                Parser.TextFieldType = FieldType.Delimited
                Parser.SetDelimiters(";")
                Dim Felder As String()
                Do Until Parser.EndOfData = True
                    Felder = Parser.ReadFields
                    sbarrayupdateinfos.Append(Felder(1))
                    sbarrayupdateinfos.Append(";")
                    frmWillkommen2.lbVerstecktUpdateInfos.Items.Add(Felder(1) + "_" + Felder(0))

                Loop
                If Right(sbarrayupdateinfos.ToString, 1) = ";" Then
                    Left(sbarrayupdateinfos.ToString, Len(sbarrayupdateinfos.ToString) - 1)

                End If
                ' The trailing ";" leaves an empty last element, which the check below skips.
                ' Example: "A;B;" splits to {"A","B",""}; the loop runs from index 2 down and adds
                ' B, then A. cmbKB therefore lists field 1 in reverse of the sorted file order.
                Dim Array_sbarrayupdateinfos As String() = Split(sbarrayupdateinfos.ToString, ";")
                For i As Integer = Array_sbarrayupdateinfos.GetUpperBound(0) To 0 Step -1

                    If Array_sbarrayupdateinfos(i).ToString = "" Then

                    Else
                        frmWillkommen2.cmbKB.Items.Add(Array_sbarrayupdateinfos(i).ToString)

                    End If
                Next
                Status = False
                ' If nothing was added, Items(0) throws. An empty info file therefore ends in the
                ' Catch, just like a parse error.
                frmWillkommen2.cmbKB.Text = frmWillkommen2.cmbKB.Items(0).ToString
                sbarrayupdateinfos = Nothing
                Array_sbarrayupdateinfos = Nothing

            End Using
        Catch ex As Exception
            ' Every detail field shows localized text 1327, cmbKB is emptied, the message is
            ' logged and Status is reset as on success.
            Dim LeerString As String = SpracheGUI.GetText(SpracheDiesesSystem, 1327)
            frmWillkommen2.lblTitelUpdateinformationen.Text = LeerString
            frmWillkommen2.rtbBeschreibungUpdateinformationen.Text = LeerString
            frmWillkommen2.lblSchweregrad.Text = LeerString
            frmWillkommen2.lblVeröffentlichtUpdateinformationen.Text = LeerString
            frmWillkommen2.lblInstalliert.Text = LeerString
            frmWillkommen2.lblProdukt.Text = LeerString
            frmWillkommen2.lblKlasse.Text = LeerString
            frmWillkommen2.cmbKB.Items.Clear()
            Tool.EventLog(ex.Message.ToString)
            frmWillkommen2.lblUntertitel.Text = ""
            Status = False
        End Try

        ' Runs after the Try in both cases, overwriting the empty subtitle the Catch wrote. The
        ' new subtitle is GWC.UntertitelNachher, text 329 and the info file's last write time.
        Dim infos As New FileInfo(GWC.InfosTXT)
        frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher + SpracheGUI.GetText(SpracheDiesesSystem, 329) + " " + infos.LastWriteTime.ToString

        'Dieser PC
        frmWillkommen2.txtComputer.Text = Austausch.Computer.ToLower

        frmWillkommen2.Text = "Get WSUS Content .NET"
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)

        frmWillkommen2.pgrHauptContinous.Visible = False
        ' The "beschreibung" action shows the update description directly; any other action opens
        ' tab 18.
        If GWC.Aktion = "beschreibung" Then
            BeschreibungUpdateAnzeigen()
        Else
            frmWillkommen2.TabControl1.SelectTab(18)
        End If

    End Sub


End Class
End Namespace
