' Applies Windows Update policy settings to the local machine or to a remote computer, as the
' DoWork handler of a BackgroundWorker. It reads its inputs from the shared
' Austausch_Modulübergreifend values. For each target one of three paths runs. The reset path
' deletes the WindowsUpdate policy tree and the OSUpgrade key. The prevention path sets
' DisableOSUpgrade, zeroes the OSUpgrade values, exports backups with reg.exe, stops the GWX
' processes and removes the GWX command keys. The normal path writes the AU values. The detected
' bit width picks the native Policies key (32) or its Wow6432Node copy (64). Remote work runs
' psexec.exe from the application directory after starting the Remote Registry service, and
' ArgumentQuotieren quotes the password handed to psexec.
Imports System.ComponentModel
Imports System.IO

Namespace WindowsApplication1
Partial Class BGW_Funktionen
    ''' <summary>
    ''' DoWork handler that runs on the worker thread. The AU values are read once into locals here.
    ''' Other flags, such as WUADefaultEinstellung, UpdateAufWindows10Verhindern and WUASonderfall,
    ''' are read from the shared module at the point of use. The method branches first on local or
    ''' remote, then on bit width, then on reset, prevention or normal writes. An exception rethrown
    ''' from a 32-bit branch leaves DoWork and reaches RunWorkerCompleted as e.Error. The 64-bit
    ''' branches show the message in a MsgBox and continue to the closing gpupdate.
    ''' </summary>
    Private Sub bgw_WUA_Einstellungen(ByVal sender_wua_einstellungen As Object, ByVal e As DoWorkEventArgs)
        ' The sender of a DoWork event is the BackgroundWorker itself. DirectCast throws
        ' InvalidCastException if the handler is attached to any other object.
        Dim _BackgroundWorker As BackgroundWorker = DirectCast(sender_wua_einstellungen, BackgroundWorker)

        ' One variable holds whichever local key the current step works on. Each CreateSubKey call
        ' below assigns a new handle to it.
        Dim _RegistryKey As Microsoft.Win32.RegistryKey

        ' CByte throws OverflowException for a value outside 0 to 255. The Byte locals below are
        ' converted implicitly and have the same range, so an out-of-range setting fails here,
        ' before any registry change. ScheduledInstallTime is kept as an Integer.
        Dim _NoAutoUpdate As Byte = CByte(Austausch_Modulübergreifend.NoAutoUpdate)
        Dim _AUOptions As Byte = Austausch_Modulübergreifend.AuOptions
        Dim _ScheduledInstallDay As Byte = Austausch_Modulübergreifend.ScheduledInstallDay
        Dim _ScheduledInstallTime As Integer = Austausch_Modulübergreifend.ScheduledInstallTime
        Dim _RebootRelaunchTimeout As Byte = Austausch_Modulübergreifend.RebootRelaunchTimeout
        Dim _RebootRelaunchTimeoutEnabled As Byte = Austausch_Modulübergreifend.RebootRelaunchTimeoutEnabled
        Dim _DeferUpgrade As Byte = Austausch_Modulübergreifend.DeferUpgrade
        ' True runs the local block at the top and False runs the remote block further down. The
        ' two If blocks test the same Boolean, so exactly one of them runs.
        Dim _Ausführung_Lokal As Boolean = Austausch_Modulübergreifend.AufgabeLokalAusführen
        ' Snapshot of the target computer name. Later remote calls use either this local or
        ' Austausch_Modulübergreifend.Computer directly.
        Dim _Remote_Computer As String = Austausch_Modulübergreifend.Computer




        ' Local bit width. Only 32 and 64 enter a registry block. Any other value skips both
        ' blocks, and only the closing gpupdate and detect call of the local path run.
        Dim _Bitversion As Byte = Austausch_Modulübergreifend.BitversionSystem
        ' Compared against 9 and 10 further down. Below 9, the DisableOSUpgrade handling applies.
        ' At 10 or above, DeferUpgrade is also written. A value of exactly 9 gets neither.
        Dim _WindowsVersionFürWUA As Byte = Austausch_Modulübergreifend.WindowsVersionFürWUA
        ' Assigned only on the remote path, from the Version field reported for the remote
        ' computer. The local path uses _WindowsVersionFürWUA instead.
        Dim _WindowsVersionFürWUA_Remote As Byte
        If _Ausführung_Lokal = True Then

            ' 32-bit target, so the policy values are under the native SOFTWARE\Policies path and
            ' not the Wow6432Node copy.
            If _Bitversion = 32 Then
                'Task 01: Windows 32-Bit Betriebssystem

                If Austausch_Modulübergreifend.WUADefaultEinstellung = True Then
                    ' Reset path. Deleting the whole WindowsUpdate policy tree and the OSUpgrade
                    ' key removes every value this method can write. CreateSubKey opens each
                    ' parent for writing and creates it if it is missing. DeleteSubKeyTree throws
                    ' when the child does not exist. The exception is logged, and if the first
                    ' deletion failed, the second one is skipped.
                    Try
                        'Aktuell 32 Bit MUSS 32 Bit entsprechen => 32 Bit Autorisierung
                        _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\")
                        _RegistryKey.DeleteSubKeyTree("WindowsUpdate")
                        _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\")
                        _RegistryKey.DeleteSubKeyTree("OSUpgrade")
                    Catch ex As Exception
                        Tool.EventLog(ex.Message.ToString)
                    End Try
                    ' gpupdate /force re-applies policy so the removal takes effect. Exit Sub then
                    ' ends the method, so the closing detect call of the local block is not
                    ' reached on this path.
                    Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                    Exit Sub
                Else
                    ' The prevention path and the normal path both start from the AU key opened
                    ' here. The normal path keeps using this same handle after the If.
                    Try
                        'Schlüssel: "AU"
                        _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\AU\")


                        ' Prevention path, taken only when prevention is requested and the version
                        ' number is below 9. For example, 6 enters this path. With 10 and
                        ' prevention requested, control goes to the Else branch, which writes the
                        ' normal AU values instead.
                        If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = True And _WindowsVersionFürWUA < 9 Then
                            ' The DWORD value is given as a string. RegistryKey.SetValue converts
                            ' it to a 32-bit integer, so "1" is stored as DWORD 1. The same
                            ' applies to every "0" below.
                            _RegistryKey.SetValue("DisableOSUpgrade", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            ' All OSUpgrade values are set to 0 and its State subkey is reset. A
                            ' failure here is swallowed without a log entry, and the rest of the
                            ' prevention path still runs.
                            Try
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\")
                                _RegistryKey.SetValue("AllowOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("KickoffDownload", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("KickoffSource", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("Refresh", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("ReservationsAllowed", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\State\")
                                _RegistryKey.SetValue("OSUpgradePhase", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("OSUpgradeState", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception

                            End Try

                            ' The backup exports run only when GetWin10_1.reg is not yet in the
                            ' application directory. The first set of exports is therefore kept,
                            ' and later runs never overwrite it. The OSUpgrade export runs after
                            ' the zeroed values above were written, so it records those values.
                            If Not File.Exists(My.Application.Info.DirectoryPath.ToString & "\GetWin10_1.reg") Then
                                Try
                                    Dim myProcessStartInfo As New ProcessStartInfo
                                    Dim myProcess As Process

                                    ' One ProcessStartInfo is reused for all seven exports, and
                                    ' only Arguments changes between them. reg.exe is taken from
                                    ' the Windows system32 directory.
                                    myProcessStartInfo.FileName = Environ("windir") & "\system32\reg.exe"
                                    myProcessStartInfo.CreateNoWindow = True
                                    myProcessStartInfo.UseShellExecute = True
                                    myProcessStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    Try
                                        ' Each export writes one key to a numbered .reg file in
                                        ' the application directory. The path is wrapped in
                                        ' Chr(34) so a directory with spaces stays one argument.
                                        ' WaitForExit makes the exports run strictly one after
                                        ' another.
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_1.reg" & Chr(34)
                                        ' Process.Start does not raise an exception when reg.exe
                                        ' exits with an error, such as for a key that does not
                                        ' exist. Only a failure to start the process reaches the
                                        ' Catch and the event log.
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        ' Exports the machine-wide GWX policy key before
                                        ' DisableGWX is written to it further down.
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\GWX " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_2.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        ' Files 3 to 6 cover the same four command keys that are
                                        ' deleted further down: GWX and ms-gwx, each under
                                        ' HKEY_CLASSES_ROOT and under HKLM\SOFTWARE\Classes.
                                        myProcessStartInfo.Arguments = "export HKEY_CLASSES_ROOT\GWX\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_3.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_CLASSES_ROOT\ms-gwx\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_4.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\GWX\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_5.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\ms-gwx\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_6.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        'Gilt für Win7 und Win81
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\{18abebc9-83ec-435f-8f15-6d1e9187c999} " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_7.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                Catch ex As Exception
                                    ' The outer Catch only sees failures outside the seven inner
                                    ' Try blocks, such as building the ProcessStartInfo itself.
                                    Tool.EventLog(ex.Message.ToString)
                                End Try
                            End If

                            ' Running GWXUX and GWX processes are ended before their registry
                            ' entries are changed. A Kill that throws, for example on access
                            ' denied or for a process that has already exited, leaves the Try. The
                            ' remaining kills are skipped, including the whole GWX loop if the
                            ' failure happens in the GWXUX loop.
                            Try
                                Dim p() As Process
                                Dim pk As Process
                                ' GetProcessesByName takes the name without .exe and returns an
                                ' empty array when nothing matches. In that case the loop does
                                ' nothing.
                                p = Process.GetProcessesByName("GWXUX")
                                For Each pk In p
                                    pk.Kill()
                                Next

                                Dim p_1() As Process
                                Dim pk_1 As Process
                                p_1 = Process.GetProcessesByName("GWX")
                                For Each pk_1 In p_1
                                    pk_1.Kill()
                                Next
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)

                            End Try
                            ' DisableGWX = 1 is written to the machine-wide GWX policy key, which
                            ' is created if missing. Each of the following registry steps has its
                            ' own Try, so one failure does not stop the next.
                            Try
                                'Open RemoteKey GWX
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\GWX\")
                                _RegistryKey.SetValue("DisableGWX", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            ' Removing the command subkey leaves GWX\shell\open in place but
                            ' removes what its open verb runs. If the parent was absent,
                            ' CreateSubKey creates it. DeleteSubKeyTree then throws because
                            ' command is missing, and that is only logged.
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.ClassesRoot.CreateSubKey("GWX\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.ClassesRoot.CreateSubKey("ms-gwx\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\GWX\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\ms-gwx\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            ' Removes the publisher entry with this GUID under WINEVT\Publishers.
                            ' Its contents were saved to GetWin10_7.reg only if the backup exports
                            ' ran on this call.
                            Try
                                'Gilt für Windows 7/8.1
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\")
                                _RegistryKey.DeleteSubKeyTree("{18abebc9-83ec-435f-8f15-6d1e9187c999}")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try


                            Try
                                ' The folder is built from the root of the Windows directory. With
                                ' windir set to C:\Windows, GetPathRoot gives C:\, and the folder
                                ' is C:\$WINDOWS.~BT.
                                Dim _Pfad As String = Path.GetPathRoot(Environment.GetEnvironmentVariable("windir"))

                                Dim _DirInfo As New IO.DirectoryInfo(IO.Path.Combine(_Pfad, "$WINDOWS.~BT"))

                                If _DirInfo.Exists Then
                                    ' Delete(True) removes the folder with all its contents. A
                                    ' file in use or without access raises an exception, which is
                                    ' logged, and the folder may be left partly deleted.
                                    _DirInfo.Delete(True)
                                End If
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            ' The prevention path ends with its own gpupdate and Exit Sub, so the
                            ' closing gpupdate of the local block does not run a second time.
                            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                            ' The first four characters of BSVersionWMI are compared as strings,
                            ' character by character. A value starting "6.1." is not less than
                            ' "10.0" because '6' sorts after '1', so wuauclt runs. A value
                            ' starting "10.0" is equal, so it runs as well.
                            If Not Strings.Left(BSVersionWMI, 4) < "10.0" Then

                                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/detectnow")
                            End If
                            Exit Sub
                        Else
                            ' Normal path. When prevention is not requested and the version is
                            ' below 9, DisableOSUpgrade is set back to 0. With prevention
                            ' requested, this branch is reached only for version 9 or higher, and
                            ' the value is left unchanged.
                            If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = False And _WindowsVersionFürWUA < 9 Then _RegistryKey.SetValue("DisableOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            'GWX und Win10 Upgrade

                            _RegistryKey.SetValue("NoAutoUpdate", _NoAutoUpdate, Microsoft.Win32.RegistryValueKind.DWord)
                            ' Each setting is written as a DWORD from the locals read at the start
                            ' of the method. NoAutoUpdate is always kept, even when the special
                            ' case below removes the other values again.
                            _RegistryKey.SetValue("AUOptions", _AUOptions, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("ScheduledInstallDay", _ScheduledInstallDay, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("ScheduledInstallTime", _ScheduledInstallTime, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("RebootRelaunchTimeout", _RebootRelaunchTimeout, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("RebootRelaunchTimeoutEnabled", _RebootRelaunchTimeoutEnabled, Microsoft.Win32.RegistryValueKind.DWord)
                            ' DeferUpgrade is written only for version 10 or higher. For example,
                            ' 10 writes it and 8 does not, and a value left from an earlier run
                            ' stays in place.
                            If _WindowsVersionFürWUA >= 10 Then
                                _RegistryKey.SetValue("DeferUpgrade", _DeferUpgrade, Microsoft.Win32.RegistryValueKind.DWord)
                            End If

                            ' Special case 1 deletes the five values just written, which leaves
                            ' NoAutoUpdate and any DisableOSUpgrade in the key. DeleteValue throws
                            ' for a name that does not exist. These five were set just above, but
                            ' DeferUpgrade exists only for version 10 or higher, so its deletion
                            ' has its own Try.
                            If Austausch_Modulübergreifend.WUASonderfall = 1 Then
                                _RegistryKey.DeleteValue("AUOptions")
                                _RegistryKey.DeleteValue("ScheduledInstallDay")
                                _RegistryKey.DeleteValue("ScheduledInstallTime")
                                _RegistryKey.DeleteValue("RebootRelaunchTimeout")
                                _RegistryKey.DeleteValue("RebootRelaunchTimeoutEnabled")
                                Try
                                    _RegistryKey.DeleteValue("DeferUpgrade")
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        ' Any failure in the AU writes is rethrown out of DoWork. The
                        ' BackgroundWorker reports it through RunWorkerCompleted, and the closing
                        ' gpupdate of the local block is skipped.
                        Throw ex
                    End Try

                End If

            End If

            'Task 02: Win64-Bit-Betriebssystem

            If _Bitversion = 64 Then

                ' The 64-bit branch matches the 32-bit one. Only the WindowsUpdate policy tree is
                ' taken from SOFTWARE\Wow6432Node\Policies. The OSUpgrade, GWX, Classes and WINEVT
                ' keys use the same native paths as above.
                If Austausch_Modulübergreifend.WUADefaultEinstellung = True Then
                    Try
                        _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\")
                        _RegistryKey.DeleteSubKeyTree("WindowsUpdate")
                        _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\")
                        _RegistryKey.DeleteSubKeyTree("OSUpgrade")
                    Catch ex As Exception
                        Tool.EventLog(ex.Message.ToString)
                    End Try
                    Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                    Exit Sub
                Else
                    Try
                        ' AU handle for the 64-bit case, taken from the Wow6432Node view of the
                        ' policy key. Both the prevention path and the normal path below start
                        ' from this handle.
                        _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\AU\")

                        ' The same version threshold as the 32-bit branch: prevention requested
                        ' and version below 9.
                        If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = True And _WindowsVersionFürWUA < 9 Then
                            _RegistryKey.SetValue("DisableOSUpgrade", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            ' As in the 32-bit branch, failures while zeroing the native OSUpgrade
                            ' values are swallowed silently.
                            Try
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\")
                                _RegistryKey.SetValue("AllowOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("KickoffDownload", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("KickoffSource", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("Refresh", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("ReservationsAllowed", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\State\")
                                _RegistryKey.SetValue("OSUpgradePhase", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey.SetValue("OSUpgradeState", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception

                            End Try

                            ' Same backup exports as in the 32-bit branch, guarded by the same
                            ' file check in the application directory. A backup made by either
                            ' branch stops both branches from exporting again.
                            If Not File.Exists(My.Application.Info.DirectoryPath.ToString & "\GetWin10_1.reg") Then
                                Try
                                    Dim myProcessStartInfo As New ProcessStartInfo
                                    Dim myProcess As Process

                                    myProcessStartInfo.FileName = Environ("windir") & "\system32\reg.exe"
                                    myProcessStartInfo.CreateNoWindow = True
                                    myProcessStartInfo.UseShellExecute = True
                                    myProcessStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_1.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\GWX " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_2.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_CLASSES_ROOT\GWX\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_3.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_CLASSES_ROOT\ms-gwx\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_4.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\GWX\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_5.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\ms-gwx\shell\open\command " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_6.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                    Try
                                        'Gilt für Win7 und Win81
                                        myProcessStartInfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\{18abebc9-83ec-435f-8f15-6d1e9187c999} " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GetWin10_7.reg" & Chr(34)
                                        myProcess = Process.Start(myProcessStartInfo)
                                        myProcess.WaitForExit()
                                    Catch ex As Exception
                                        Tool.EventLog(ex.Message.ToString)
                                    End Try
                                Catch ex As Exception
                                    Tool.EventLog(ex.Message.ToString)
                                End Try
                            End If

                            ' Ends the GWXUX and GWX processes. A failing Kill skips every later
                            ' kill in this block, as in the 32-bit branch.
                            Try
                                Dim p() As Process
                                Dim pk As Process
                                p = Process.GetProcessesByName("GWXUX")
                                For Each pk In p
                                    pk.Kill()
                                Next

                                Dim p_1() As Process
                                Dim pk_1 As Process
                                p_1 = Process.GetProcessesByName("GWX")
                                For Each pk_1 In p_1
                                    pk_1.Kill()
                                Next
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)

                            End Try
                            Try
                                'Open RemoteKey GWX
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\GWX\")
                                _RegistryKey.SetValue("DisableGWX", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.ClassesRoot.CreateSubKey("GWX\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.ClassesRoot.CreateSubKey("ms-gwx\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\GWX\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\ms-gwx\shell\open\")
                                _RegistryKey.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Gilt für Windows 7/8.1
                                _RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\")
                                _RegistryKey.DeleteSubKeyTree("{18abebc9-83ec-435f-8f15-6d1e9187c999}")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            ' Removes $WINDOWS.~BT on the drive that holds the Windows directory,
                            ' as in the 32-bit branch.
                            Try
                                Dim _Pfad As String = Path.GetPathRoot(Environment.GetEnvironmentVariable("windir"))

                                Dim _DirInfo As New IO.DirectoryInfo(IO.Path.Combine(_Pfad, "$WINDOWS.~BT"))

                                If _DirInfo.Exists Then
                                    _DirInfo.Delete(True)

                                End If
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            ' Ends the 64-bit prevention path. The version string check works as
                            ' described for the 32-bit branch.
                            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
                            If Not Strings.Left(BSVersionWMI, 4) < "10.0" Then

                                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/detectnow")
                            End If
                            Exit Sub
                        Else
                            ' Resets DisableOSUpgrade to 0 under the same condition as the 32-bit
                            ' branch, but in the Wow6432Node AU key.
                            If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = False And _WindowsVersionFürWUA < 9 Then _RegistryKey.SetValue("DisableOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            'GWX und Win10 Upgrade


                            _RegistryKey.SetValue("NoAutoUpdate", _NoAutoUpdate, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("AUOptions", _AUOptions, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("ScheduledInstallDay", _ScheduledInstallDay, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("ScheduledInstallTime", _ScheduledInstallTime, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("RebootRelaunchTimeout", _RebootRelaunchTimeout, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey.SetValue("RebootRelaunchTimeoutEnabled", _RebootRelaunchTimeoutEnabled, Microsoft.Win32.RegistryValueKind.DWord)
                            ' DeferUpgrade again depends on version 10 or higher.
                            If _WindowsVersionFürWUA >= 10 Then
                                _RegistryKey.SetValue("DeferUpgrade", _DeferUpgrade, Microsoft.Win32.RegistryValueKind.DWord)
                            End If

                            ' Same special case as the 32-bit branch. DeferUpgrade is the only
                            ' deletion that may find no value, so it is the only one guarded.
                            If Austausch_Modulübergreifend.WUASonderfall = 1 Then
                                _RegistryKey.DeleteValue("AUOptions")
                                _RegistryKey.DeleteValue("ScheduledInstallDay")
                                _RegistryKey.DeleteValue("ScheduledInstallTime")
                                _RegistryKey.DeleteValue("RebootRelaunchTimeout")
                                _RegistryKey.DeleteValue("RebootRelaunchTimeoutEnabled")
                                Try
                                    _RegistryKey.DeleteValue("DeferUpgrade")
                                Catch ex As Exception
                                End Try
                            End If

                        End If

                    Catch ex As Exception
                        ' Unlike the 32-bit branch, a failure is shown in a message box and not
                        ' rethrown. Execution then continues to the closing gpupdate and detect
                        ' call below.
                        MsgBox(ex.Message.ToString)
                    End Try
                End If

            End If

            ' Closing step of the local path. It is reached after the normal AU writes, after a
            ' 64-bit failure shown in the message box, or when the bit width matched neither
            ' branch. Policy is refreshed, and the version string check decides whether a
            ' detection is started.
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\gpupdate.exe", "/force")
            If Not Strings.Left(BSVersionWMI, 4) < "10.0" Then

                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/detectnow")
            End If
        End If

        ' Remote path. psexec.exe must be present in the application directory. Its path is quoted
        ' so it can be started as the executable even if the directory contains spaces.
        If _Ausführung_Lokal = False Then
            Dim _psexec As String = My.Application.Info.DirectoryPath & "\psexec.exe"
            _psexec = Chr(34) & _psexec & Chr(34)

            ' _RegistryKey_Remote is the remote HKLM base key, opened once and closed at the end.
            ' _RegistryKey_Result_wu and _RegistryKey_Result_wu32 hold the native and Wow6432Node
            ' AU keys opened from it.
            Dim _RegistryKey_Remote, _RegistryKey_Result_wu, _RegistryKey_Result_wu32 As Microsoft.Win32.RegistryKey

            'Via Referenzierung wie bisher
            Try
                ' When the EULA flag is not set, psexec is started visibly with no arguments and
                ' the code waits a fixed two seconds. The hidden psexec calls follow only after
                ' that pause.
                If GWC.SysinternalsPsExecEulaBestätigt = False Then
                    Tool.ProgrammAusführenSichtbar(_psexec, "")
                    System.Threading.Thread.Sleep(2000)
                End If

                'Remoteregistry muss Aktiv sein auf dem Remote-Computer
                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start remoteregistry")

                'Bestätigung durch "-s" wird übergangen
                Tool.ProgrammAusführen(_psexec, "-s \\" & Austausch_Modulübergreifend.Computer & " net.exe start remoteregistry")
            Catch ex As Exception

                'Remoteregistry muss Aktiv sein auf dem Remote-Computer
                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start remoteregistry")

                'Bestätigung durch "-s" wird übergangen
                Tool.ProgrammAusführen(_psexec, "-s \\" & Austausch_Modulübergreifend.Computer & " net.exe start remoteregistry")
                ' The Catch starts the service on both machines again and then rethrows. DoWork
                ' ends before any remote registry change.
                Throw ex
            End Try

            ' The bit width comes from OSArchitecture over WMI, using its first two characters.
            ' For example, "64-bit" becomes "64" and then 64. If those two characters are not a
            ' number, CByte throws, and the registry check below decides instead.
            Try

                Dim _Wmiquery As New WMIQuery
                _Bitversion = CByte(Strings.Left(_Wmiquery.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", Austausch_Modulübergreifend.Computer, "OSArchitecture"), 2))

            Catch ex As Exception
                'x64 ermitteln bei WSUS2008
                Try
                    ' Fallback: a software\Wow6432Node key in the remote HKLM marks the target as
                    ' 64-bit. OpenSubKey returns Nothing when the key is missing, so reading
                    ' SubKeyCount throws and the Catch sets 32. A failed remote connection, or a
                    ' subkey count above 255 that does not fit the Byte, also ends in 32.
                    Using _Basis = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer), _Wow = _Basis.OpenSubKey("software\Wow6432Node")
                        Dim _Rechner As Byte = _Wow.SubKeyCount
                        _Bitversion = 64
                    End Using
                Catch ex_Systemtyp_Remote_Autarke As Exception
                    _Bitversion = 32
                End Try
            End Try

            ''ERMITTELN DER REMOTE-WINDOWSVERSION NACH Rückgabeomα
            '_OS(0) = Caption
            '_OS(1) = BuildNumber
            '_OS(2) = Version
            Dim _OS As String() = New String(2) {}
            Dim _OS_Erkennung As New OS_Erkennung
            ' OSRemoteBestimmen returns one semicolon-separated string, and the major version is
            ' taken from the first two characters of field 2. For example, "10.0.19045" becomes
            ' "10" and then 10. With fewer than three fields, _OS(2) throws
            ' IndexOutOfRangeException. That exception is not caught here and ends DoWork.
            Dim _OSString As String = _OS_Erkennung.OSRemoteBestimmen(Austausch_Modulübergreifend.Computer)
            _OS = Split(_OSString, ";")
            _WindowsVersionFürWUA_Remote = CByte(Strings.Left(_OS(2), 2))

            ' A second quoted psexec path, used for the calls that pass explicit administrator
            ' credentials.
            Dim _Befehlszeile As String = Chr(34) & My.Application.Info.DirectoryPath & "\psexec.exe" & Chr(34)

            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\net.exe", "start remoteregistry")
            ' Starts Remote Registry again, this time running psexec as the remote computer's
            ' local administrator account with the stored password. ArgumentQuotieren keeps a
            ' password containing spaces, quotes or backslashes as one argument.
            Tool.ProgrammAusführen(_Befehlszeile, "-s -u " & Austausch_Modulübergreifend.Computer & "\administrator -p " & ArgumentQuotieren(Austausch_Modulübergreifend.PasswortFürRemoteWMI) & " \\" & Austausch_Modulübergreifend.Computer & " net.exe start remoteregistry")

            Try


                'Task 01: Windows 32-Bit Betriebssystem
                '=======================================================
                '=======================================================


                If _Bitversion = 32 Then
                    ' Backs up the remote policy tree by running reg.exe on the remote machine, so
                    ' C:\WU-Settings.reg is written to the remote computer's C: drive. With -d,
                    ' psexec returns without waiting for reg.exe to finish.
                    Tool.ProgrammAusführen(_Befehlszeile, "-s -d -u " & Austausch_Modulübergreifend.Computer & "\administrator -p " & ArgumentQuotieren(Austausch_Modulübergreifend.PasswortFürRemoteWMI) & " \\" & Austausch_Modulübergreifend.Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate C:\WU-Settings.reg")
                End If

                'Task 02: Win64-Bit-Betriebssystem
                '=======================================================
                '=======================================================


                If _Bitversion = 64 Then
                    ' The 64-bit variant exports the Wow6432Node copy of the same policy tree to
                    ' the same file name.
                    Tool.ProgrammAusführen(_Befehlszeile, "-s -d -u " & Austausch_Modulübergreifend.Computer & "\administrator -p " & ArgumentQuotieren(Austausch_Modulübergreifend.PasswortFürRemoteWMI) & " \\" & Austausch_Modulübergreifend.Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate C:\WU-Settings.reg")
                End If


            Catch Werte_hinzufügen_Fehler As Exception
                ' A failure to start psexec for the backup ends DoWork before any remote registry
                ' change.
                Throw Werte_hinzufügen_Fehler
            End Try


            'Registryzugriff durchführen
            Try
                ' The native and the Wow6432Node AU keys are both created on the remote computer,
                ' whatever the bit width, and the later branches use the one that matches. If the
                ' connection fails, the error is only logged and all three variables stay Nothing.
                ' Every later use of them then throws.
                _RegistryKey_Remote = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                _RegistryKey_Result_wu = _RegistryKey_Remote.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\AU\")
                _RegistryKey_Result_wu32 = _RegistryKey_Remote.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate\AU\")
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try

            If _Bitversion = 32 Then
                'Task 01: Windows 32-Bit Betriebssystem
                '=======================================================
                '=======================================================
                If Austausch_Modulübergreifend.WUADefaultEinstellung = True Then
                    Try
                        'Schlüssel entfernen
                        _RegistryKey_Result_wu = _RegistryKey_Remote.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\")
                        _RegistryKey_Result_wu.DeleteSubKeyTree("WindowsUpdate")
                        _RegistryKey_Result_wu = _RegistryKey_Remote.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\")
                        _RegistryKey_Result_wu.DeleteSubKeyTree("OSUpgrade")
                    Catch ex1 As Exception
                        Tool.EventLog(ex1.Message.ToString)
                    End Try
                    ' gpupdate is started on the remote computer with psexec -d and no explicit
                    ' credentials. Exit Sub skips the credentialed gpupdate and the Close of the
                    ' remote base key at the end.
                    Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " gpupdate.exe /force")
                    Exit Sub

                Else
                    Try
                        ' On the remote path, the prevention decision uses the remote version
                        ' number, not the local one.
                        If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = True And _WindowsVersionFürWUA_Remote < 9 Then
                            _RegistryKey_Result_wu.SetValue("DisableOSUpgrade", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            Try
                                ' A separate connection to the remote HKLM is opened for the
                                ' OSUpgrade writes. Any failure while zeroing these values is
                                ' swallowed silently, as on the local path.
                                Dim _RegistryKey_Neu As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result_wuou As Microsoft.Win32.RegistryKey = _RegistryKey_Neu.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\")
                                _RegistryKey_Result_wuou.SetValue("AllowOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("KickoffDownload", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("KickoffSource", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("Refresh", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("ReservationsAllowed", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou = _RegistryKey_Neu.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\State\")
                                _RegistryKey_Result_wuou.SetValue("OSUpgradePhase", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("OSUpgradeState", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception

                            End Try
                            Try
                                ' The remote backups go to C:\ on the remote computer, not to the
                                ' application directory. There is no check for an existing file,
                                ' so they are written again on every run.
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade C:\GetWin10_1.reg")

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\GWX C:\GetWin10_2.reg")

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_CLASSES_ROOT\GWX\shell\open\command C:\GetWin10_3.reg" & Chr(34))

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_CLASSES_ROOT\ms-gwx\shell\open\command C:\GetWin10_4.reg" & Chr(34))

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\GWX\shell\open\command C:\GetWin10_5.reg" & Chr(34))

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try


                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\ms-gwx\shell\open\command C:\GetWin10_6.reg" & Chr(34))

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\{18abebc9-83ec-435f-8f15-6d1e9187c999} C:\GetWin10_7.reg" & Chr(34))
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            Try
                                ' taskkill runs locally and reaches the remote computer through
                                ' /s, with the current user's credentials. It ends GWXUX first,
                                ' then GWX.
                                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\taskkill.exe", "/s " & _Remote_Computer & " /IM GWXUX.exe")
                                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\taskkill.exe", "/s " & _Remote_Computer & " /IM GWX.exe")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\GWX\")

                                _RegistryKey_Result.SetValue("DisableGWX", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.ClassesRoot, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("GWX\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.ClassesRoot, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("ms-gwx\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Classes\GWX\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Classes\ms-gwx\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Gilt für Windows 7 und 81
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\")
                                _RegistryKey_Result.DeleteSubKeyTree("{18abebc9-83ec-435f-8f15-6d1e9187c999}")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try


                            ' The remote prevention path ends with gpupdate and, depending on the
                            ' version string check, wuauclt. Both are started remotely with psexec
                            ' -d and no credentials. Exit Sub skips the closing block and the
                            ' Close of the remote base key.
                            Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " gpupdate.exe /force")
                            If Not Strings.Left(BSVersionWMI, 4) < "10.0" Then

                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " wuauclt.exe /detectnow")

                            End If
                            Exit Sub
                        Else
                            ' Resets DisableOSUpgrade to 0 only when prevention is off and the
                            ' remote version is below 9. Otherwise the value is left as found.
                            If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = False And _WindowsVersionFürWUA_Remote < 9 Then _RegistryKey_Result_wu.SetValue("DisableOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            'GWX und Win10 Upgrade
                            _RegistryKey_Result_wu.SetValue("NoAutoUpdate", _NoAutoUpdate, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu.SetValue("AUOptions", _AUOptions, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu.SetValue("ScheduledInstallDay", _ScheduledInstallDay, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu.SetValue("ScheduledInstallTime", _ScheduledInstallTime, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu.SetValue("RebootRelaunchTimeout", _RebootRelaunchTimeout, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu.SetValue("RebootRelaunchTimeoutEnabled", _RebootRelaunchTimeoutEnabled, Microsoft.Win32.RegistryValueKind.DWord)
                            ' DeferUpgrade depends on the remote version being 10 or higher.
                            If _WindowsVersionFürWUA_Remote >= 10 Then
                                _RegistryKey_Result_wu.SetValue("DeferUpgrade", _DeferUpgrade, Microsoft.Win32.RegistryValueKind.DWord)
                            End If

                            ' The same special case as on the local path. Only the DeferUpgrade
                            ' deletion is guarded, because that value may not exist.
                            If Austausch_Modulübergreifend.WUASonderfall = 1 Then
                                _RegistryKey_Result_wu.DeleteValue("AUOptions")
                                _RegistryKey_Result_wu.DeleteValue("ScheduledInstallDay")
                                _RegistryKey_Result_wu.DeleteValue("ScheduledInstallTime")
                                _RegistryKey_Result_wu.DeleteValue("RebootRelaunchTimeout")
                                _RegistryKey_Result_wu.DeleteValue("RebootRelaunchTimeoutEnabled")
                                Try
                                    _RegistryKey_Result_wu.DeleteValue("DeferUpgrade")
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        ' A failure in the remote 32-bit AU writes is rethrown, so the closing
                        ' gpupdate and the Close of the remote base key are skipped.
                        Throw ex
                    End Try
                End If

            End If

            'Task 02: Win64-Bit-Betriebssystem
            '=======================================================
            '=======================================================


            If _Bitversion = 64 Then

                ' The 64-bit remote branch takes the WindowsUpdate policy tree from the
                ' Wow6432Node path through _RegistryKey_Result_wu32. The OSUpgrade, GWX, Classes
                ' and WINEVT keys are the native ones, as in the 32-bit branch.
                If Austausch_Modulübergreifend.WUADefaultEinstellung = True Then
                    Try
                        'Schlüssel entfernen
                        _RegistryKey_Result_wu32 = _RegistryKey_Remote.CreateSubKey("SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\")
                        _RegistryKey_Result_wu32.DeleteSubKeyTree("WindowsUpdate")
                        _RegistryKey_Result_wu32 = _RegistryKey_Remote.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\")
                        ' The OSUpgrade key is on the native path, even though the handle variable
                        ' is reused from the Wow6432Node work.
                        _RegistryKey_Result_wu32.DeleteSubKeyTree("OSUpgrade")
                    Catch ex2 As Exception
                        Tool.EventLog(ex2.Message.ToString)

                    End Try
                    ' As in the 32-bit reset, the remote gpupdate runs without explicit
                    ' credentials and the method ends here.
                    Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " gpupdate.exe /force")
                    Exit Sub

                Else
                    Try
                        If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = True And _WindowsVersionFürWUA_Remote < 9 Then
                            ' DisableOSUpgrade goes into the Wow6432Node AU key. The OSUpgrade
                            ' zeroing that follows uses a new native HKLM connection.
                            _RegistryKey_Result_wu32.SetValue("DisableOSUpgrade", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            Try
                                Dim _RegistryKey_Neu As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result_wuou As Microsoft.Win32.RegistryKey = _RegistryKey_Neu.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\")
                                _RegistryKey_Result_wuou.SetValue("AllowOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("KickoffDownload", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("KickoffSource", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("Refresh", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("ReservationsAllowed", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou = _RegistryKey_Neu.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade\State\")
                                _RegistryKey_Result_wuou.SetValue("OSUpgradePhase", "0", Microsoft.Win32.RegistryValueKind.DWord)
                                _RegistryKey_Result_wuou.SetValue("OSUpgradeState", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception

                            End Try
                            Try
                                ' Same remote backup exports as the 32-bit branch, again written
                                ' to the remote C:\ on every run.
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\OSUpgrade C:\GetWin10_1.reg")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\GWX C:\GetWin10_2.reg")

                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_CLASSES_ROOT\GWX\shell\open\command C:\GetWin10_3.reg" & Chr(34))
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_CLASSES_ROOT\ms-gwx\shell\open\command C:\GetWin10_4.reg" & Chr(34))
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\GWX\shell\open\command C:\GetWin10_5.reg" & Chr(34))
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            Try
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Classes\ms-gwx\shell\open\command C:\GetWin10_6.reg" & Chr(34))
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            Try
                                'Gilt für Win7 und Win81
                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " reg.exe export HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\{18abebc9-83ec-435f-8f15-6d1e9187c999} C:\GetWin10_7.reg" & Chr(34))
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try

                            Try
                                ' taskkill is run from the local machine against the remote
                                ' computer, as in the 32-bit branch.
                                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\taskkill.exe", "/s " & _Remote_Computer & " /IM GWXUX.exe")
                                Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\taskkill.exe", "/s " & _Remote_Computer & " /IM GWX.exe")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\GWX\")

                                _RegistryKey_Result.SetValue("DisableGWX", "1", Microsoft.Win32.RegistryValueKind.DWord)
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.ClassesRoot, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("GWX\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.ClassesRoot, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("ms-gwx\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Classes\GWX\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Open RemoteKey GWX\Shell\open\command REG_SZ
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Classes\ms-gwx\shell\open\")
                                _RegistryKey_Result.DeleteSubKeyTree("command")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            Try
                                'Gilt für Windows 7 und 81
                                Dim _RegistryKey_Remote1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenRemoteBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, "\\" & Austausch_Modulübergreifend.Computer)
                                Dim _RegistryKey_Result As Microsoft.Win32.RegistryKey = _RegistryKey_Remote1.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WINEVT\Publishers\")
                                _RegistryKey_Result.DeleteSubKeyTree("{18abebc9-83ec-435f-8f15-6d1e9187c999}")
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                            ' Ends the 64-bit remote prevention path. It uses the same
                            ' uncredentialed psexec calls and the same version string check as the
                            ' 32-bit branch.
                            Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " gpupdate.exe /force")
                            If Not Strings.Left(BSVersionWMI, 4) < "10.0" Then

                                Tool.ProgrammAusführen(_psexec, "-s -d \\" & _Remote_Computer & " wuauclt.exe /detectnow")

                            End If
                            Exit Sub
                        Else
                            ' Same DisableOSUpgrade reset rule as the 32-bit remote branch,
                            ' applied to the Wow6432Node AU key.
                            If Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = False And _WindowsVersionFürWUA_Remote < 9 Then _RegistryKey_Result_wu32.SetValue("DisableOSUpgrade", "0", Microsoft.Win32.RegistryValueKind.DWord)
                            'GWX und Win10 Upgrade
                            _RegistryKey_Result_wu32.SetValue("NoAutoUpdate", _NoAutoUpdate, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu32.SetValue("AUOptions", _AUOptions, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu32.SetValue("ScheduledInstallDay", _ScheduledInstallDay, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu32.SetValue("ScheduledInstallTime", _ScheduledInstallTime, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu32.SetValue("RebootRelaunchTimeout", _RebootRelaunchTimeout, Microsoft.Win32.RegistryValueKind.DWord)
                            _RegistryKey_Result_wu32.SetValue("RebootRelaunchTimeoutEnabled", _RebootRelaunchTimeoutEnabled, Microsoft.Win32.RegistryValueKind.DWord)
                            If _WindowsVersionFürWUA_Remote >= 10 Then
                                _RegistryKey_Result_wu32.SetValue("DeferUpgrade", _DeferUpgrade, Microsoft.Win32.RegistryValueKind.DWord)
                            End If

                            ' Special case 1 deletes the AU values again from the Wow6432Node key.
                            ' As above, only the DeferUpgrade deletion is allowed to fail.
                            If Austausch_Modulübergreifend.WUASonderfall = 1 Then
                                _RegistryKey_Result_wu32.DeleteValue("AUOptions")
                                _RegistryKey_Result_wu32.DeleteValue("ScheduledInstallDay")
                                _RegistryKey_Result_wu32.DeleteValue("ScheduledInstallTime")
                                _RegistryKey_Result_wu32.DeleteValue("RebootRelaunchTimeout")
                                _RegistryKey_Result_wu32.DeleteValue("RebootRelaunchTimeoutEnabled")
                                Try
                                    _RegistryKey_Result_wu32.DeleteValue("DeferUpgrade")
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        ' Shown in a message box and not rethrown, so the closing gpupdate below
                        ' still runs after a 64-bit failure.
                        MsgBox(ex.Message.ToString)
                    End Try
                End If

            End If

            ' Closing refresh on the remote computer. It is reached after the normal AU writes,
            ' after a 64-bit failure shown in the message box, or when the detected bit width is
            ' neither 32 nor 64. Unlike the earlier exits, it runs psexec with the administrator
            ' credentials.
            Tool.ProgrammAusführen(_Befehlszeile, "-s -d -u " & Austausch_Modulübergreifend.Computer & "\administrator -p " & ArgumentQuotieren(Austausch_Modulübergreifend.PasswortFürRemoteWMI) & " \\" & _Remote_Computer & " gpupdate.exe /force")
            ' The same string comparison on the first four characters of BSVersionWMI as on the
            ' local path decides whether wuauclt runs.
            If Not Strings.Left(BSVersionWMI, 4) < "10.0" Then

                Tool.ProgrammAusführen(_Befehlszeile, "-s -d -u " & Austausch_Modulübergreifend.Computer & "\administrator -p " & ArgumentQuotieren(Austausch_Modulübergreifend.PasswortFürRemoteWMI) & " \\" & _Remote_Computer & " wuauclt.exe /detectnow")
            End If
            ' Closes the remote HKLM connection opened before the branches. The reset and
            ' prevention paths return before this line.
            _RegistryKey_Remote.Close()
        End If
    End Sub

    'Setzt einen Wert als einzelnes, korrekt maskiertes Befehlszeilenargument in Anführungszeichen
    Private Shared Function ArgumentQuotieren(ByVal _Wert As String) As String
        ' Nothing is treated as an empty string, which produces a pair of quotes ("") so the
        ' argument is still present on the command line.
        If _Wert Is Nothing Then _Wert = ""
        Dim _Ergebnis As New System.Text.StringBuilder()
        ' Counts backslashes that have been read but not yet written. How many are written depends
        ' on the character that follows them.
        Dim _Backslashes As Integer = 0
        _Ergebnis.Append(Chr(34))
        For Each _Zeichen As Char In _Wert
            ' A backslash is held back rather than written at once, because a following quote
            ' changes how it must be doubled.
            If _Zeichen = "\"c Then
                _Backslashes += 1
            Else
                ' Before a quote, the pending backslashes are doubled and one more is added to
                ' escape the quote itself. For example, a\"b has one pending backslash, so 1
                ' becomes 3 and gives a\\\"b. Before any other character the count is unchanged,
                ' so C:\x stays C:\x.
                If _Zeichen = Chr(34) Then _Backslashes = _Backslashes * 2 + 1
                ' Append with a count of 0 writes nothing, so characters that have no backslash
                ' before them pass through untouched.
                _Ergebnis.Append("\"c, _Backslashes)
                _Backslashes = 0
                _Ergebnis.Append(_Zeichen)
            End If
        Next
        ' Trailing backslashes are doubled so they cannot escape the closing quote. For example,
        ' x\ becomes "x\\", and a value with no trailing backslash adds nothing here.
        _Ergebnis.Append("\"c, _Backslashes * 2)
        _Ergebnis.Append(Chr(34))
        Return _Ergebnis.ToString
    End Function
End Class
End Namespace
