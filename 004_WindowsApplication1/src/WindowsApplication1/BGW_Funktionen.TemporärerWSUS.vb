' Points a Windows computer, this one or a remote one, at a WSUS server for a while, removes that
' setting again, and exports update descriptions to a CSV file, each job on a BackgroundWorker
' whose handlers are wired in code. The add and remove jobs write or delete the Windows Update
' policy keys in both the native and the Wow6432Node registry view. They then stop and start the
' wuauserv service, force a group policy refresh and make wuauclt detect and report. A remote
' target is reached through psexec.exe from the program folder and Remote Registry, a local one
' through the registry and the system32 tools directly. The target and server values come from
' Austausch_Modulübergreifend, and the shared Flag field is set before each ReportProgress call;
' the description export reads GWC.InfosTXT twice, once to count rows and once on the worker to
' write them.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Runtime.CompilerServices
Imports System.Security.Principal

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "Temporäre Pfade auf Computern hinzufügen und Update konfigurieren"

    ''' <summary>
    ''' Worker body for adding the temporary WSUS settings. It runs on the background thread, so it
    ''' touches the UI only through ReportProgress; exceptions are rethrown and reach the completion
    ''' handler as e.Error.
    ''' </summary>
    Private Sub bgw_temp_WSUS_hinzufügen(ByVal sender_temp_hinzufügen_wsus As Object, ByVal e As DoWorkEventArgs)

        Dim bgw_temp_hinzufügen_wsus As BackgroundWorker = CType(sender_temp_hinzufügen_wsus, BackgroundWorker)

        Dim localhost As Boolean

        ' Both names are lowercased, so the match ignores case: a target "PC01" on a computer
        ' named "pc01" is handled as local.
        If Austausch_Modulübergreifend.WSUS_Computer.ToLower = My.Computer.Name.ToLower Then
            localhost = True
        End If

        If Austausch_Modulübergreifend.WSUS_Computer.ToLower <> My.Computer.Name.ToLower Then
            localhost = False
        End If

        ' regServer is the remote base key. regServer1 and regServer2 hold the native and the
        ' Wow6432Node policy key, first WindowsUpdate and later its AU subkey; for a local target
        ' they are filled in the second Try.
        Dim regServer As Microsoft.Win32.RegistryKey
        Dim regServer1 As Microsoft.Win32.RegistryKey
        Dim regServer2 As Microsoft.Win32.RegistryKey

#Region "Registry auf anderem PC öffnen"

        ' Any failure while reaching the remote computer ends the worker with that error.
        ' RunWorkerCompleted then shows the error instead of the completion message.
        Try
            If localhost = False Then

                ' When the psexec licence has not been accepted, psexec is run once visibly with
                ' no arguments so the user can accept it, a value is stored under the
                ' application's own registry key, and two seconds pass before psexec is used
                ' silently.
                If GWC.SysinternalsPsExecEulaBestätigt = False Then
                    Tool.ProgrammAusführenSichtbar(My.Application.Info.DirectoryPath & "\psexec.exe", "")
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "SysinternalsPsexec", "1")
                    Thread.Sleep(2000)
                End If

                ' Remote Registry must be running before OpenRemoteBaseKey can connect, so psexec
                ' waits until net.exe has started it.
                Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe start remoteregistry")
                ' The -s switch in the call above runs net.exe as SYSTEM on the target.
                ' CreateSubKey opens each key with write access and creates it if it is absent.
                regServer = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.WSUS_Computer)
                regServer1 = regServer.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\")
                regServer2 = regServer.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\")

            End If
        Catch ex As Exception
            Throw
        End Try

#End Region

        ' Any error here restarts wuauserv and ends the worker with that error. Values written
        ' before the failure stay in place.
        Try
            ' Logs the WSUS server, status server and computer group about to be written, with
            ' localised labels from the language table.
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 307) & Austausch_Modulübergreifend.WSUS_Server & ", " & SpracheGUI.GetText(SpracheDiesesSystem, 308) & " " & Austausch_Modulübergreifend.WSUS_Statusserver & "," & SpracheGUI.GetText(SpracheDiesesSystem, 650) & Austausch_Modulübergreifend.WSUS_Computergruppe)

#Region "WSUS-Server hinzufügen"

            If localhost = True Then
                regServer1 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\")
                regServer2 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\")
            End If

            ' Each value goes into both registry views, so 32-bit and 64-bit readers of the policy
            ' see the same server. Each pair is written before the next, so a failure midway
            ' leaves the earlier pairs set.
            regServer1.SetValue("WUServer", Austausch_Modulübergreifend.WSUS_Server, RegistryValueKind.String)
            regServer2.SetValue("WUServer", Austausch_Modulübergreifend.WSUS_Server, RegistryValueKind.String)

            regServer1.SetValue("WUStatusServer", Austausch_Modulübergreifend.WSUS_Statusserver, RegistryValueKind.String)
            regServer2.SetValue("WUStatusServer", Austausch_Modulübergreifend.WSUS_Statusserver, RegistryValueKind.String)

            regServer1.SetValue("UpdateServiceUrlAlternate", Austausch_Modulübergreifend.WSUS_AlternativerDownloadserver, RegistryValueKind.String)
            regServer2.SetValue("UpdateServiceUrlAlternate", Austausch_Modulübergreifend.WSUS_AlternativerDownloadserver, RegistryValueKind.String)

            regServer1.SetValue("TargetGroup", Austausch_Modulübergreifend.WSUS_Computergruppe, RegistryValueKind.String)
            regServer2.SetValue("TargetGroup", Austausch_Modulübergreifend.WSUS_Computergruppe, RegistryValueKind.String)

            ' DWord values are passed as strings, and SetValue converts them to integers: "1" is
            ' stored as 1, and a non-numeric string would throw.
            regServer1.SetValue("TargetGroupEnabled", "1", RegistryValueKind.DWord)
            regServer2.SetValue("TargetGroupEnabled", "1", RegistryValueKind.DWord)

            regServer1.SetValue("DisableDualScan", "1", RegistryValueKind.DWord)
            regServer2.SetValue("DisableDualScan", "1", RegistryValueKind.DWord)

#End Region

#Region "Update-Einstellungen"

            ' Both WindowsUpdate handles are closed before the AU subkeys are opened into the same
            ' variables.
            regServer1.Close() : regServer2.Close()
            If localhost = True Then
                regServer1 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\AU")
                regServer2 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\AU")
            End If

            ' The remote base key is opened again for the AU subkeys, after the first handle is
            ' closed. The Finally below closes the second handle and its subkeys.
            If localhost = False Then
                regServer.Close()
                regServer = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.WSUS_Computer)
                regServer1 = regServer.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\AU")
                regServer2 = regServer.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\AU")
            End If

            regServer1.SetValue("AUOptions", "4", RegistryValueKind.DWord) 'Optionswert 4 ist Zeitplan
            regServer2.SetValue("AUOptions", "4", RegistryValueKind.DWord)

            regServer1.SetValue("NoAutoUpdate", "0", RegistryValueKind.DWord) 'Führt automatischen Updatevorgang enabled (0=Enabled, 1=Disabled)
            regServer2.SetValue("NoAutoUpdate", "0", RegistryValueKind.DWord)

            regServer1.SetValue("RebootRelaunchTimeout", "60", RegistryValueKind.DWord) 'Anzahl an Minuten, in der der Client einen ausstehenden Neustart durchführt 
            regServer2.SetValue("RebootRelaunchTimeout", "60", RegistryValueKind.DWord)

            regServer1.SetValue("RebootRelaunchTimeoutEnabled", "1", RegistryValueKind.DWord)
            regServer2.SetValue("RebootRelaunchTimeoutEnabled", "1", RegistryValueKind.DWord)

            regServer1.SetValue("ScheduledInstallDay", "0", RegistryValueKind.DWord)
            regServer2.SetValue("ScheduledInstallDay", "0", RegistryValueKind.DWord)

            regServer1.SetValue("ScheduledInstallTime", "3", RegistryValueKind.DWord)
            regServer2.SetValue("ScheduledInstallTime", "3", RegistryValueKind.DWord)

            ' UseWUServer makes the client use the WUServer value written above instead of the
            ' public update service.
            regServer1.SetValue("UseWUServer", "1", RegistryValueKind.DWord)
            regServer2.SetValue("UseWUServer", "1", RegistryValueKind.DWord)

#End Region

            ' Flag is set just before each ReportProgress, so the progress handler on the UI
            ' thread can tell the stop phase from the start phase.
            Flag = "anhalten"
            bgw_temp_hinzufügen_wsus.ReportProgress(0)

            ' The service is stopped so that it reads the new policy when it starts again. Locally
            ' net.exe comes from %windir%\system32; remotely psexec -s -d runs it as SYSTEM and
            ' returns without waiting for it to finish.
            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "stop wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe stop wuauserv")

            Flag = "starten"
            bgw_temp_hinzufügen_wsus.ReportProgress(0)

            ' The version tested is this computer's, also for a remote target. "6.1.7601" gives
            ' "6.1", which is not "5.0", so gpupdate /force runs; only a version starting with
            ' "5.0" skips it.
            If Left(My.Computer.Info.OSVersion.ToString, 3) <> "5.0" Then
                If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " gpupdate.exe /force")
            End If

            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe start wuauserv")

            ' Locally wuauclt is started with Process.Start, which returns as soon as the process
            ' is launched. /resetauthorization /detectnow makes the client check in with the
            ' configured server.
            If localhost = True Then Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/resetauthorization /detectnow")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " wuauclt.exe /resetauthorization /detectnow")

            If localhost = True Then Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/reportnow")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " wuauclt.exe /resetauthorization /reportnow")

            ' Only the first character is tested: "6.3.9600" opens the Windows Update window,
            ' while "10.0.19045" starts with "1" and does not.
            If Left(My.Computer.Info.OSVersion.ToString, 1) = "6" Then
                If localhost = True Then Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/showwu")
                If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " wuauclt.exe /showwu")
            End If

            If localhost = False Then
                regServer.Close()
            End If

        Catch ex As Exception
            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe start wuauserv")
            Throw
        Finally
            ' Each handle is closed only if it was assigned; for a local target regServer stays
            ' Nothing and is skipped.
            If regServer1 IsNot Nothing Then regServer1.Close()
            If regServer2 IsNot Nothing Then regServer2.Close()
            If regServer IsNot Nothing Then regServer.Close()
        End Try

    End Sub
    Private Sub bgw_temp_WSUS_hinzufügen_Fortschritt(ByVal sender_temp_hinzufügen_wsus As Object, ByVal e As ProgressChangedEventArgs)
        If Flag = "anhalten" Then
        End If

        If Flag = "starten" Then
        End If

    End Sub

    ''' <summary>
    ''' Completion handler for the add job, run on the UI thread. It detaches the DoWork and
    ''' completion handlers from this worker and restores the idle progress bar, title, start menu
    ''' and taskbar. It then shows either the worker's error or the success text from the language
    ''' table.
    ''' </summary>
    Private Sub bgw_temp_WSUS_hinzufügen_Ende(ByVal sender_temp_hinzufügen_wsus As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim bgw_temp_hinzufügen_wsus As BackgroundWorker = CType(sender_temp_hinzufügen_wsus, BackgroundWorker)
        RemoveHandler bgw_temp_hinzufügen_wsus.DoWork, AddressOf bgw_temp_WSUS_hinzufügen
        RemoveHandler bgw_temp_hinzufügen_wsus.RunWorkerCompleted, AddressOf bgw_temp_WSUS_hinzufügen_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

        frmWillkommen2.Text = "Get WSUS Content .NET"

        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        ' e.Error is set when the worker threw. Leaving the handler after showing it keeps the
        ' success text from appearing as well.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End If

        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1065).ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

    End Sub

#End Region

#Region "Temporäre WSUS-Konfiguration von Computer entfernen"
    ''' <summary>
    ''' Starts the removal job: it wires the three handlers, puts the progress bar and taskbar into
    ''' marquee mode, titles the window with the server name and starts the worker. It returns at
    ''' once, and the work and the result message follow asynchronously.
    ''' </summary>
    Public Sub Temp_WSUS_Zugang_entfernen()

        Dim bgw_temp_entfernen_wsus As BackgroundWorker = New BackgroundWorker
        AddHandler bgw_temp_entfernen_wsus.DoWork, AddressOf bgw_temp_WSUS_entfernen
        AddHandler bgw_temp_entfernen_wsus.ProgressChanged, AddressOf bgw_temp_WSUS_entfernen_Fortschritt
        AddHandler bgw_temp_entfernen_wsus.RunWorkerCompleted, AddressOf bgw_temp_WSUS_entfernen_Ende
        bgw_temp_entfernen_wsus.WorkerReportsProgress = True
        bgw_temp_entfernen_wsus.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Text = SpracheGuiArray(597) & Austausch_Modulübergreifend.WSUS_Server
        TaskbarAnzeige("wua", "marquee", 0, 0)
        bgw_temp_entfernen_wsus.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' Worker body for removing the settings. Only errors while opening the remote registry are
    ''' rethrown; later failures are handled inside, so the job then still completes without
    ''' e.Error.
    ''' </summary>
    Private Sub bgw_temp_WSUS_entfernen(ByVal sender_temp_entfernen_wsus As Object, ByVal e As DoWorkEventArgs)

        Dim bgw_temp_entfernen_wsus As BackgroundWorker = CType(sender_temp_entfernen_wsus, BackgroundWorker)

        Dim localhost As Boolean

        ' Here only the computer name is lowercased, so WSUS_Computer must already be lowercase to
        ' be treated as local: "pc01" matches a computer named "PC01", but "PC01" does not.
        If Austausch_Modulübergreifend.WSUS_Computer = My.Computer.Name.ToLower Then
            localhost = True
        End If

        If Austausch_Modulübergreifend.WSUS_Computer <> My.Computer.Name.ToLower Then
            localhost = False
        End If

        Flag = "anhalten"
        bgw_temp_entfernen_wsus.ReportProgress(0)

        ' regServer1 and regServer2 serve a local target, and regServer12 and regServer22 with
        ' regBasis a remote one. Each pair holds Policies\Microsoft\Windows, the parent of
        ' WindowsUpdate, in the native and the Wow6432Node view.
        Dim regServer1 As Microsoft.Win32.RegistryKey
        Dim regServer2 As Microsoft.Win32.RegistryKey

        Dim regServer12 As Microsoft.Win32.RegistryKey
        Dim regServer22 As Microsoft.Win32.RegistryKey
        Dim regBasis As Microsoft.Win32.RegistryKey

#Region "Registry auf anderem PC öffnen"
        If localhost = False Then
            ' The licence prompt is shown as in the add job, with the same two-second pause, but
            ' no value is stored here.
            If GWC.SysinternalsPsExecEulaBestätigt = False Then
                Tool.ProgrammAusführenSichtbar(My.Application.Info.DirectoryPath & "\psexec.exe", "")
                Thread.Sleep(2000)
            End If

            Try
                Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe start remoteregistry")

                ' One remote base key is opened. It and the returned subkeys are kept and
                ' closed later.
                regBasis = RegistryKey.OpenRemoteBaseKey(RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.WSUS_Computer)
                regServer12 = regBasis.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\")
                regServer22 = regBasis.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\")

            Catch ex As Exception
                ' regBasis is closed if it was opened before the error, and the rethrown error
                ' then ends the worker and reaches the completion handler.
                If regBasis IsNot Nothing Then regBasis.Close()
                Throw
            End Try
        End If
#End Region

        Try

#Region "Registry lokal öffnen"
            If localhost = True Then
                ' Reads the current server, status server and group through Tool.RegLesen and logs
                ' them before they are deleted; this log entry is written only for a local target.
                Tool.EventLog("Entferne folgende Einstellungen: WSUS-Server: " & Tool.RegLesen("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\", "WUServer") & ", WSUS-Status-Server: " & Tool.RegLesen("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\", "WUStatusServer") & ", Computergruppe: " & Tool.RegLesen("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\", "TargetGroup"))
                regServer1 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\")
                regServer2 = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\")
            End If
#End Region

#Region "Sub-Keys löschen"
            ' wuauserv is stopped before the keys are deleted and started again afterwards, so it
            ' reads the policy anew when it starts.
            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "stop wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe stop wuauserv")


            If localhost = True Then
                ' DeleteSubKeyTree removes WindowsUpdate together with its AU subkey and all
                ' values in one call. It throws if WindowsUpdate does not exist, for example when
                ' no temporary configuration was set, and the outer Catch then runs.
                regServer1.DeleteSubKeyTree("WindowsUpdate")
                regServer2.DeleteSubKeyTree("WindowsUpdate")
            End If

            If localhost = False Then
                regServer12.DeleteSubKeyTree("WindowsUpdate")
                regServer22.DeleteSubKeyTree("WindowsUpdate")
            End If
#End Region

            Flag = "starten"
            bgw_temp_entfernen_wsus.ReportProgress(0)

#Region "Dienste starten"
            ' This is the same version test as in the add job, again on this computer's version.
            If Left(My.Computer.Info.OSVersion.ToString, 3) <> "5.0" Then
                If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " gpupdate.exe /force")
            End If

            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe start wuauserv")

            If localhost = True Then Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/resetauthorization /detectnow")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " wuauclt.exe /resetauthorization /detectnow")

            ' Only a local target gets the settings dialog; the remote branch has no counterpart.
            If localhost = True Then Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/showsettingsdialog")
#End Region

#Region "Registry auf anderem PC schließen"
            If localhost = False Then
                Try
                    ' A failure while closing ends the worker quietly, without passing the error
                    ' on.
                    regServer12.Close() : regServer22.Close() : regBasis.Close()
                Catch ex As Exception
                    Exit Sub
                End Try
            End If
#End Region

        Catch ex As Exception
            ' After any error in the main block, the service is stopped, policy refreshed, the
            ' service started and detection triggered, so the client is left running with whatever
            ' keys remain. The error is not rethrown, so the completion handler shows the success
            ' text.
            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "stop wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe stop wuauserv")

            If Left(My.Computer.Info.OSVersion.ToString, 3) <> "5.0" Then
                If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " gpupdate.exe /force")
            End If

            If localhost = True Then Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start wuauserv")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " net.exe start wuauserv")

            If localhost = True Then Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/resetauthorization /detectnow")
            If localhost = False Then Tool.ProgrammAusführen(My.Application.Info.DirectoryPath & "\psexec.exe", "-s -d " & "\\" & Austausch_Modulübergreifend.WSUS_Computer & " wuauclt.exe /resetauthorization /detectnow")

            If localhost = False Then
                Try
                    regServer12.Close() : regServer22.Close() : regBasis.Close()
                Catch ex2 As Exception
                    Exit Sub
                End Try
            End If
        End Try

    End Sub
    Private Sub bgw_temp_WSUS_entfernen_Fortschritt(ByVal sender_temp_entfernen_wsus As Object, ByVal e As ProgressChangedEventArgs)

        If Flag = "anhalten" Then
        End If

        If Flag = "starten" Then
        End If

    End Sub
    ''' <summary>
    ''' Completion handler for the removal job: it detaches DoWork and the completion handler,
    ''' restores the idle progress bar, title, start menu and taskbar, then shows the worker's error
    ''' or the success text.
    ''' </summary>
    Private Sub bgw_temp_WSUS_entfernen_Ende(ByVal sender_temp_entfernen_wsus As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim bgw_temp_entfernen_wsus As BackgroundWorker = CType(sender_temp_entfernen_wsus, BackgroundWorker)
        RemoveHandler bgw_temp_entfernen_wsus.DoWork, AddressOf bgw_temp_WSUS_entfernen
        RemoveHandler bgw_temp_entfernen_wsus.RunWorkerCompleted, AddressOf bgw_temp_WSUS_entfernen_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        Dim localhost As Boolean

        If Austausch_Modulübergreifend.WSUS_Computer = My.Computer.Name.ToLower Then
            localhost = True
        End If

        If Austausch_Modulübergreifend.WSUS_Computer <> My.Computer.Name.ToLower Then
            localhost = False
        End If

        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End If

        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 682).ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

    End Sub
#End Region

#Region "Beschreibung von Updates importieren und anzeigen"

    ''' <summary>
    ''' Prepares the description export. With Verfahren "WSUS" it only shows an information message,
    ''' unlocks the start menu and re-enables btnWeiter and btnZurück. Otherwise it counts the rows
    ''' of GWC.InfosTXT, stores the count as the total and starts a worker that writes the rows out.
    ''' </summary>
    Public Sub BeschreibungUpdateAnzeigen()

        If Verfahren = "WSUS" Then
            Dim antwort As String

            antwort = CType(MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 427).ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"), String)
            Tool.SperreStartmenüAufheben()
            frmWillkommen2.btnWeiter.Enabled = True
            frmWillkommen2.btnZurück.Enabled = True
            Exit Sub
        End If

        ' zähler counts records, not fields, because each ReadFields call consumes one record: a
        ' file of 250 lines gives 250. TextFieldParser skips blank lines, so they are not counted.
        Dim zähler As Integer = 0

        Try
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)

                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")

                While Not parser.EndOfData

                    Dim infos As String()
                    infos = parser.ReadFields()
                    zähler += 1

                End While
            End Using
        Catch exp As Exception
            ' If the file cannot be read, for example because it does not exist,
            ' UpdateInfos_Auffrischen is called on a new BGW_Funktionen instance with this
            ' computer's name and two False flags, and no worker is started.
            Dim bfu As New BGW_Funktionen
            bfu.UpdateInfos_Auffrischen(My.Computer.Name.ToString, False, False)
            Exit Sub
        End Try

        ' Anzahl is the running progress counter and GesamtAnzahl the row total from the first
        ' pass; the progress handler derives the bar range from both.
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0
        Austausch.GesamtAnzahl = zähler

        Dim bgw_BeschreibunAnzeigen As BackgroundWorker = New BackgroundWorker
        AddHandler bgw_BeschreibunAnzeigen.DoWork, AddressOf bgw_BeschreibungAnzeigen
        AddHandler bgw_BeschreibunAnzeigen.ProgressChanged, AddressOf bgw_BeschreibungAnzeigen_Fortschritt
        AddHandler bgw_BeschreibunAnzeigen.RunWorkerCompleted, AddressOf bgw_BeschreibungAnzeigen_Ende
        bgw_BeschreibunAnzeigen.WorkerReportsProgress = True
        bgw_BeschreibunAnzeigen.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)

        bgw_BeschreibunAnzeigen.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' Second pass over GWC.InfosTXT on the worker thread. Each record becomes one line of
    ''' Beschreibung.csv in the TEMP folder, which is overwritten because append is False and is
    ''' written as UTF-8.
    ''' </summary>
    Private Sub bgw_BeschreibungAnzeigen(ByVal sender_beschreibunganzeigen As Object, ByVal e As DoWorkEventArgs)

        Dim bgw_beschreibunganzeigen As BackgroundWorker = CType(sender_beschreibunganzeigen, BackgroundWorker)

        Dim writer As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Beschreibung.csv", False, Encoding.UTF8)

        Austausch.Anzahl = 0
        Try
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)

                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")

                While Not parser.EndOfData

                    Dim infos As String()
                    infos = parser.ReadFields()
                    ' Takes fields 1, 3 and 4 and only the file name of field 5, joined by
                    ' semicolons, so "C:\x\y\kb1.cab" becomes "kb1.cab". A record with fewer than
                    ' six fields throws IndexOutOfRangeException and ends the loop in the Catch.
                    writer.WriteLine(infos(1) & ";" & infos(3) & ";" & infos(4) & ";" & Path.GetFileName(infos(5)))
                    Austausch.Anzahl += 1
                    ' Progress is reported after every row with the running count. The 20 ms pause
                    ' per row adds time in proportion to the file, about 10 seconds for 500 rows.
                    bgw_beschreibunganzeigen.ReportProgress(Austausch.Anzahl)
                    Thread.Sleep(20)

                End While
            End Using
            writer.Close()
        Catch exp As Exception
            ' The error is shown from the worker thread in a system-modal box and not rethrown, so
            ' the worker still ends normally; rows written before the error stay in the file.
            MsgBox(exp.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Finally
            writer.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Shows progress by shifting the bar's range instead of moving Value: Value stays at
    ''' GesamtAnzahl, Minimum is GesamtAnzahl minus Anzahl, and Maximum is twice GesamtAnzahl minus
    ''' Anzahl. The width is then always GesamtAnzahl and the filled part is Anzahl. With 100 rows
    ''' after 30, Minimum is 70, Maximum 170 and Value 100, so 30 of 100 is shown. Anzahl must stay
    ''' between 0 and GesamtAnzahl, or Minimum turns negative.
    ''' </summary>
    Private Sub bgw_BeschreibungAnzeigen_Fortschritt(ByVal sender_beschreibunganzeigen As Object, ByVal e As ProgressChangedEventArgs)

        frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
        frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
        frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        ' The taskbar progress gets the plain count and total.
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub


#End Region


End Class
End Namespace
