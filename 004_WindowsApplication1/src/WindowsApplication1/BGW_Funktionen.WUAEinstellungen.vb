' Collects the Windows Update choices from the frmWillkommen2 wizard into the shared
' Austausch_Modulübergreifend fields, then starts a BackgroundWorker whose DoWork handler is
' bgw_WUA_Einstellungen and whose completion handler is bgw_WUA_Einstellungen_Ende. Before reading
' the form, it exports the current WindowsUpdate policy key with reg.exe into WU-Settings.reg in
' the application folder, but only if that file does not exist yet. In the network case, an empty
' computer name or password shows a message, re-enables the wizard buttons, lifts the start menu
' lock and returns without starting the worker. Otherwise the progress bar and taskbar are
' switched to marquee just before the worker runs.
Imports System
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.IO
Imports System.Management
Imports System.ComponentModel
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports <xmlns:ns="GWCUpdates.xsd">
Namespace WindowsApplication1
Partial Class BGW_Funktionen

    Public Sub WindowsUpdateEinstellungen()

      ' The export runs only while no WU-Settings.reg exists, so an existing file is never
      ' overwritten and keeps the first state captured.
      If Not File.Exists(My.Application.Info.DirectoryPath.ToString & "\WU-Settings.reg") Then
         Try
            Dim prozessstarter As Diagnostics.Process
            Dim prozessinfo As New ProcessStartInfo
            prozessinfo.FileName = Environ("windir") & "\system32\reg.exe"
            ' The policy path depends on the bitness: the 32-bit value exports the normal key and
            ' the 64-bit value exports the Wow6432Node key. Only the values 32 and 64 set any
            ' arguments.
            If GWC.BitversionWindowsLokal = 32 Then prozessinfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\WU-Settings.reg" & Chr(34)
            If GWC.BitversionWindowsLokal = 64 Then prozessinfo.Arguments = "export HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Policies\Microsoft\Windows\WindowsUpdate " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\WU-Settings.reg" & Chr(34)
            prozessinfo.CreateNoWindow = True
            prozessinfo.UseShellExecute = True
            prozessinfo.WindowStyle = ProcessWindowStyle.Hidden
            prozessstarter = Process.Start(prozessinfo)
            ' Blocks until reg.exe exits, so the export is finished before the settings are
            ' gathered and the worker is started.
            prozessstarter.WaitForExit()
         Catch ex As Exception
            ' A failed export is only logged. The method still goes on and applies the new
            ' settings.
            Tool.EventLog(ex.Message.ToString)
         End Try
      End If

      ' For the local PC, the worker gets the local bitness and OS major version through the
      ' shared fields.
      If frmWillkommen2.optWULokalerPC.Checked = True Then
         Austausch_Modulübergreifend.AufgabeLokalAusführen = True
         Austausch_Modulübergreifend.BitversionSystem = GWC.BitversionWindowsLokal
         Austausch_Modulübergreifend.WindowsVersionFürWUA = GWC.OSMajorVersion
      End If
      If frmWillkommen2.optWUNetzwerkPC.Checked = True Then
         ' Both checks end the method early. They restore the Back and Next buttons and the start
         ' menu lock, because no worker will run to do that later.
         If frmWillkommen2.txtWUAComputer.Text = "" Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 945), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Tool.SperreStartmenüAufheben()
            Exit Sub
         End If
         If frmWillkommen2.txtAdminPasswort.Text = "" Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1135), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Tool.SperreStartmenüAufheben()
            Exit Sub
         End If
         ' The password is moved into the shared field and then cleared from the text box, so it
         ' no longer stays visible on the form.
         Austausch_Modulübergreifend.PasswortFürRemoteWMI = "" 'zur Sicherheit
         Austausch_Modulübergreifend.PasswortFürRemoteWMI = frmWillkommen2.txtAdminPasswort.Text
         frmWillkommen2.txtAdminPasswort.Text = ""
      End If
      ' Turning updates off sets NoAutoUpdate and zeroes every schedule value. It also marks the
      ' case with WUASonderfall = 1.
      If frmWillkommen2.optWUNichtNutzen.Checked = True Then
         Austausch_Modulübergreifend.NoAutoUpdate = True
         Austausch_Modulübergreifend.AuOptions = 0
         Austausch_Modulübergreifend.ScheduledInstallDay = 0
         Austausch_Modulübergreifend.ScheduledInstallTime = 0
         Austausch_Modulübergreifend.RebootRelaunchTimeout = 0
         Austausch_Modulübergreifend.RebootRelaunchTimeoutEnabled = 0
         Austausch_Modulübergreifend.DeferUpgrade = 0
         Austausch_Modulübergreifend.WUADefaultEinstellung = False
         Austausch_Modulübergreifend.WUASonderfall = 1
      End If
      If frmWillkommen2.optWUNutzen.Checked = True Then
         Austausch_Modulübergreifend.NoAutoUpdate = False
         ' Each combo box is matched by its text against the localized strings, so the lists must
         ' hold exactly these strings. If nothing matches, the earlier value of the field stays.
         ' The option strings 455 to 458 map to AuOptions 2 to 5.
         Select Case frmWillkommen2.cmbOptionen.Text
            Case SpracheGuiArray(455)
               Austausch_Modulübergreifend.AuOptions = 2
            Case SpracheGuiArray(456)
               Austausch_Modulübergreifend.AuOptions = 3
            Case SpracheGuiArray(457)
               Austausch_Modulübergreifend.AuOptions = 4
            Case SpracheGuiArray(458)
               Austausch_Modulübergreifend.AuOptions = 5
         End Select
         ' The day strings 459 to 466 map in order to 0 to 7. For example, entry 461 gives 2.
         Select Case frmWillkommen2.cmbTag.Text
            Case SpracheGuiArray(459)
               Austausch_Modulübergreifend.ScheduledInstallDay = 0
            Case SpracheGuiArray(460)
               Austausch_Modulübergreifend.ScheduledInstallDay = 1
            Case SpracheGuiArray(461)
               Austausch_Modulübergreifend.ScheduledInstallDay = 2
            Case SpracheGuiArray(462)
               Austausch_Modulübergreifend.ScheduledInstallDay = 3
            Case SpracheGuiArray(463)
               Austausch_Modulübergreifend.ScheduledInstallDay = 4
            Case SpracheGuiArray(464)
               Austausch_Modulübergreifend.ScheduledInstallDay = 5
            Case SpracheGuiArray(465)
               Austausch_Modulübergreifend.ScheduledInstallDay = 6
            Case SpracheGuiArray(466)
               Austausch_Modulübergreifend.ScheduledInstallDay = 7
         End Select
         ' The hour strings 467 to 490 map to 0 to 23, so the value is the index minus 467. For
         ' example, entry 475 gives 8.
         Select Case frmWillkommen2.cmbZeit.Text
            Case SpracheGuiArray(467)
               Austausch_Modulübergreifend.ScheduledInstallTime = 0
            Case SpracheGuiArray(468)
               Austausch_Modulübergreifend.ScheduledInstallTime = 1
            Case SpracheGuiArray(469)
               Austausch_Modulübergreifend.ScheduledInstallTime = 2
            Case SpracheGuiArray(470)
               Austausch_Modulübergreifend.ScheduledInstallTime = 3
            Case SpracheGuiArray(471)
               Austausch_Modulübergreifend.ScheduledInstallTime = 4
            Case SpracheGuiArray(472)
               Austausch_Modulübergreifend.ScheduledInstallTime = 5
            Case SpracheGuiArray(473)
               Austausch_Modulübergreifend.ScheduledInstallTime = 6
            Case SpracheGuiArray(474)
               Austausch_Modulübergreifend.ScheduledInstallTime = 7
            Case SpracheGuiArray(475)
               Austausch_Modulübergreifend.ScheduledInstallTime = 8
            Case SpracheGuiArray(476)
               Austausch_Modulübergreifend.ScheduledInstallTime = 9
            Case SpracheGuiArray(477)
               Austausch_Modulübergreifend.ScheduledInstallTime = 10
            Case SpracheGuiArray(478)
               Austausch_Modulübergreifend.ScheduledInstallTime = 11
            Case SpracheGuiArray(479)
               Austausch_Modulübergreifend.ScheduledInstallTime = 12
            Case SpracheGuiArray(480)
               Austausch_Modulübergreifend.ScheduledInstallTime = 13
            Case SpracheGuiArray(481)
               Austausch_Modulübergreifend.ScheduledInstallTime = 14
            Case SpracheGuiArray(482)
               Austausch_Modulübergreifend.ScheduledInstallTime = 15
            Case SpracheGuiArray(483)
               Austausch_Modulübergreifend.ScheduledInstallTime = 16
            Case SpracheGuiArray(484)
               Austausch_Modulübergreifend.ScheduledInstallTime = 17
            Case SpracheGuiArray(485)
               Austausch_Modulübergreifend.ScheduledInstallTime = 18
            Case SpracheGuiArray(486)
               Austausch_Modulübergreifend.ScheduledInstallTime = 19
            Case SpracheGuiArray(487)
               Austausch_Modulübergreifend.ScheduledInstallTime = 20
            Case SpracheGuiArray(488)
               Austausch_Modulübergreifend.ScheduledInstallTime = 21
            Case SpracheGuiArray(489)
               Austausch_Modulübergreifend.ScheduledInstallTime = 22
            Case SpracheGuiArray(490)
               Austausch_Modulübergreifend.ScheduledInstallTime = 23
         End Select

         ' DeferUpgrade is set only when the WMI version string starts with "10.0". On other
         ' versions it keeps its earlier value.
         If Left(BSVersionWMI, 4) = "10.0" And frmWillkommen2.chkUpdatesVerschieben.Checked = True Then Austausch_Modulübergreifend.DeferUpgrade = 1
         If Left(BSVersionWMI, 4) = "10.0" And frmWillkommen2.chkUpdatesVerschieben.Checked = False Then Austausch_Modulübergreifend.DeferUpgrade = 0
         Austausch_Modulübergreifend.WUADefaultEinstellung = False
      End If
      ' The flag mirrors the option button on every call, so it is always reset when that option
      ' is not chosen.
      If frmWillkommen2.optAutoUpdateAufWin10Verhindern.Checked = True Then Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = True
      If frmWillkommen2.optAutoUpdateAufWin10Verhindern.Checked = False Then Austausch_Modulübergreifend.UpdateAufWindows10Verhindern = False
      ' This check runs after the update branches, so it sets WUADefaultEinstellung to True even
      ' if one of them had set it to False.
      If frmWillkommen2.optEinstellungenEntfernen.Checked = True Then
         Austausch_Modulübergreifend.WUADefaultEinstellung = True
      End If

      ' A new worker is created on each call, and its handlers are attached only to that instance.
      Dim bgwEinstellungen As New System.ComponentModel.BackgroundWorker
      AddHandler bgwEinstellungen.DoWork, AddressOf bgw_WUA_Einstellungen
      AddHandler bgwEinstellungen.RunWorkerCompleted, AddressOf bgw_WUA_Einstellungen_Ende

      Tool.ProgressbarAuswählen("marquee", True, 0, 0)
      frmWillkommen2.Text = SpracheGuiArray(591)
      TaskbarAnzeige("wua", "marquee", 0, 0)
      ' RunWorkerAsync returns at once. The wizard buttons stay as they are here and are left to
      ' the worker and its completion handler.
      bgwEinstellungen.RunWorkerAsync()
   End Sub
End Class
End Namespace
