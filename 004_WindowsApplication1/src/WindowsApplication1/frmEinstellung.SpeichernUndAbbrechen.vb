' Code-behind for the save and cancel buttons of the settings dialog. Button2 first exports the
' program's registry key to GWC.reg through reg.exe. It then writes each option as a string value
' through Tools.RegSchreiben and adjusts the radio buttons of frmWillkommen according to
' Module1.Verfahren. For a network installation it creates a Windows share through WMI
' Win32_Share; otherwise it empties the installation folder. After that it reloads the interface
' texts, runs the jump lists, exports the key again in portable mode, reloads the module
' variables, and hands control back to frmWillkommen. Austausch_Modulübergreifend.Sonstiges is
' shared state: it is set to "einstellungen" only while VariablenEinlesen runs, and it carries the
' language value into SpracheDiesesSystem. Button3 writes nothing and simply returns to
' frmWillkommen.
Imports System.IO
Imports System.Management

Namespace WindowsApplication1
Partial Public Class frmEinstellung
    Inherits System.Windows.Forms.Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' One Tools instance serves every registry read and write, the event log entries and the
        ' jump lists of this save.
        Dim regK As New Tools
        ' Any exception in the outer block goes to the Catch at the end, which still reloads the
        ' module variables before showing the message.
        Try
            Dim RegeditProzess As Diagnostics.Process
            Dim RegeditStart As Diagnostics.ProcessStartInfo
            RegeditStart = New Diagnostics.ProcessStartInfo
            RegeditStart.FileName = Environ("windir") & "\system32\reg.exe"

            'Exportieren:
            If File.Exists(My.Application.Info.DirectoryPath.ToString & "\GWC.reg") Then File.Delete(My.Application.Info.DirectoryPath.ToString & "\GWC.reg")
            RegeditStart.FileName = "reg.exe"
            ' The export runs before any new value is written below, so this GWC.reg holds the
            ' settings as they were before this save. The quotes around the target keep a program
            ' directory with spaces as one argument. The old file is deleted beforehand, so
            ' reg.exe always writes to an absent file.
            RegeditStart.Arguments = "export " & "HKEY_LOCAL_MACHINE\Software\Solvaren\GWC.NET " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GWC.reg" & Chr(34)
            RegeditStart.CreateNoWindow = True
            RegeditStart.UseShellExecute = True
            RegeditStart.WindowStyle = ProcessWindowStyle.Hidden
            RegeditProzess = Diagnostics.Process.Start(RegeditStart)
            ' WaitForExit blocks the UI thread until reg.exe ends, so the export has finished
            ' before the first RegSchreiben call.
            RegeditProzess.WaitForExit()
            RegeditProzess = Nothing
            RegeditStart = Nothing
            'Bei Erst-Computer mit neuer GWC-Installation alle Punkte für Computer anzeigen:
            If chkVerwaltung.Checked = True Then
                ' The two complementary Ifs always write exactly one of "1" or "0"; the same
                ' pattern is used for Server, Vorschlagswerte and Netzwerkinstallation.
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "VerwaltungNachDownload", "1")
            End If
            If chkVerwaltung.Checked = False Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "VerwaltungNachDownload", "0")
            End If

            ' For WSUS the management option is disabled and optUpdates gets its text from entry
            ' 67 of SpracheGuiArray.
            If Module1.Verfahren = "WSUS" Then
                frmWillkommen.optUpdateInfos.Enabled = True
                frmWillkommen.optVerwaltung.Enabled = False
                frmWillkommen.optUpdates.Text = SpracheGuiArray(67)
            End If

            ' For WUA, Startauswahl is stored as "Manuell" or "Automatik" and mirrored into
            ' Module1.Startauswahl. optUpdates is selected in both cases, and only its text (entry
            ' 404 or 403) differs.
            If Module1.Verfahren = "WUA" Then
                If chkStartauswahl.Checked = True Then
                    regK.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", "Manuell")
                    frmWillkommen.optUpdates.Checked = True
                    frmWillkommen.optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 404) '"Manuell"
                    Module1.Startauswahl = "Manuell"
                End If

                If chkStartauswahl.Checked = False Then
                    regK.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", "Automatik")
                    frmWillkommen.optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 403) '"Automatik"
                    frmWillkommen.optUpdates.Checked = True
                    Module1.Startauswahl = "Automatik"
                End If
                frmWillkommen.optVerwaltung.Enabled = True
            End If

            ' An empty txtZiel makes the DirectoryInfo constructor throw, which ends the save in
            ' the outer Catch before Ziel is written.
            Dim di As New DirectoryInfo(txtZiel.Text.ToString)
            ' The folder is created if it is missing, and Ziel is written in either case. A
            ' trailing backslash is enforced, e.g. "D:\Updates" is stored as "D:\Updates\".
            If Not di.Exists Then
                di.Create()
            End If
            If Strings.Right(txtZiel.Text, 1) = "\" Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", txtZiel.Text)
            End If
            If Strings.Right(txtZiel.Text, 1) <> "\" Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", txtZiel.Text & "\")
            End If
            di = Nothing

            ' The USB stick path is stored as typed, without the trailing-backslash rule applied
            ' to Ziel.
            regK.RegSchreiben("Software\Solvaren\GWC.NET", "USB-Stick", txtUSBStick.Text)
            If chkServer.Checked = True Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "WindowsUpdate")
            End If
            If chkServer.Checked = False Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "Default")
            End If

            ' This second WSUS block repeats the option state set above and additionally stores
            ' WSUSVersion as "3".
            If Module1.Verfahren = "WSUS" Then
                frmWillkommen.optUpdateInfos.Enabled = True
                frmWillkommen.optVerwaltung.Enabled = False
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "WSUSVersion", "3")
            End If

            ' Startauswahl is written again with the same value as above and optUpdates is reset.
            ' Module1.Startauswahl keeps the value assigned in the first WUA block.
            If Module1.Verfahren = "WUA" Then
                If chkStartauswahl.Checked = True Then
                    regK.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", "Manuell")
                    frmWillkommen.optUpdates.Checked = True
                    frmWillkommen.optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 404) '"Manuell"
                End If
                If chkStartauswahl.Checked = False Then
                    regK.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", "Automatik")
                    frmWillkommen.optUpdates.Text = SpracheGUI.GetText(SpracheDiesesSystem, 403) '"Automatik"
                    frmWillkommen.optUpdates.Checked = True
                End If
            End If

            If chkVorschlag.Checked = True Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Vorschlagswerte", "1")
            End If
            If chkVorschlag.Checked = False Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Vorschlagswerte", "0")
            End If

            ' If neither optFestplatte nor optStick is checked, KeineCD keeps its previously
            ' stored value.
            If optFestplatte.Checked Then regK.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "1")
            If optStick.Checked Then regK.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "0")

            ' btnAbschluss stays False unless a newly created folder is shared successfully, and
            ' only then is the share message shown at the end. ShareName stays Nothing outside the
            ' network branch.
            Dim btnAbschluss As Boolean
            Dim SubINST As Boolean
            Dim ShareName As String
            Dim ShareDescription As String
            Dim ShareNameWithBlanks As String
            If optNetzwerk.Checked Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "1")

                Dim Pfad As String
                ' The share path is Updateverzeichnis joined with the localized folder name from
                ' text 786. ShareNameWithBlanks keeps this unaltered form for the message below.
                Pfad = System.IO.Path.Combine(Updateverzeichnis, SpracheGUI.GetText(SpracheDiesesSystem, 786)) '"Installation"
                ShareNameWithBlanks = Pfad
                ShareName = "GWC"
                ShareDescription = SpracheGUI.GetText(SpracheDiesesSystem, 787) '"Netzwerkinstallation des Gratis WindowsCleaners-Netzwerkclients"

                ' Every space in the whole path is replaced, including those in parent folders:
                ' "C:\GWC Updates\Installation" becomes "C:\GWC_Updates\Installation". Only the
                ' underscored path is checked, created or shared from here on.
                If InStr(1, Pfad, " ", vbTextCompare) > 0 Then Pfad = Replace(Pfad, " ", "_")

                SubINST = True
                ' In portable mode a path that contained spaces is not shared unless the
                ' underscored folder already exists; the user is only told so.
                If IsPortable AndAlso Not Directory.Exists(Pfad) AndAlso InStr(1, ShareNameWithBlanks, " ", vbTextCompare) > 0 Then
                    MsgBox(ShareNameWithBlanks & vbCr & vbCr & SpracheGUI.GetText(SpracheDiesesSystem, 846), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information") '"Der Pfad kann nicht freigegeben werden, da der Pfadname bzw. der Computername Leerzeichen enthält! Evtl. Kann nach erstmaliger Installation darüber manuell eine Freigabe eingestellt werden.", vbSystemModal + vbInformation, "Information"
                    SubINST = False
                End If

                If SubINST Then
                    Try
                        Dim dir As New DirectoryInfo(Pfad)
                        ' For an already existing folder a share named GWC is requested. The
                        ' ReturnValue is read but changes nothing, so btnAbschluss stays False and
                        ' no share message follows.
                        If dir.Exists = True Then '"Installation auf Netzlaufwerk" direkt unter "Updates" wurde manuell eingerichtet und kann freigegeben werden:
                            Dim ManagementClass3 As New ManagementClass("Win32_Share")
                            Dim InputArgs3 As ManagementBaseObject = ManagementClass3.GetMethodParameters("Create")
                            InputArgs3("Description") = ShareDescription
                            InputArgs3("Name") = ShareName
                            InputArgs3("Path") = Pfad
                            InputArgs3("Type") = 0 'folder share
                            Dim OutParams3 As ManagementBaseObject
                            OutParams3 = ManagementClass3.InvokeMethod("Create", InputArgs3, Nothing)
                            Select Case Convert.ToUInt32(OutParams3.Properties("ReturnValue").Value)
                                Case 0
                            End Select
                        End If

                        ' dir.Exists is read from the same DirectoryInfo, which does not refresh
                        ' between the two checks, so exactly one of the two branches runs.
                        If Not dir.Exists Then '"Installation auf Netzlaufwerk" direkt unter "Updates":
                            ' Errors from creating the folder or the share are shown here,
                            ' leaving btnAbschluss False.
                            Try
                                dir.Create()
                                'Pfad freigegeben:
                                Dim ManagementClass As New ManagementClass("Win32_Share")
                                Dim InputArgs As ManagementBaseObject = ManagementClass.GetMethodParameters("Create")
                                InputArgs("Description") = ShareDescription
                                InputArgs("Name") = ShareName
                                InputArgs("Path") = Pfad
                                InputArgs("Type") = 0 'folder share
                                Dim OutParams As ManagementBaseObject
                                OutParams = ManagementClass.InvokeMethod("Create", InputArgs, Nothing)
                                ' Win32_Share.Create reports success as 0. Any other code is
                                ' written to the event log with text 788 and suppresses the final
                                ' message.
                                Select Case Convert.ToUInt32(OutParams.Properties("ReturnValue").Value)
                                    Case 0
                                        btnAbschluss = True
                                    Case Else
                                        btnAbschluss = False
                                        regK.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 788)) '"Freigabe konnte nicht eingerichtet werden."
                                End Select
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            End If

            ' Without a network installation the flag is set to "0". The top-level files in the
            ' same underscored Installation folder are deleted, while subfolders and their
            ' contents remain.
            If Not optNetzwerk.Checked Then
                regK.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0")

                Dim Pfad As String = System.IO.Path.Combine(Updateverzeichnis, SpracheGUI.GetText(SpracheDiesesSystem, 786)) '"Installation"

                If InStr(1, Pfad, " ", vbTextCompare) > 0 Then Pfad = Replace(Pfad, " ", "_")

                'Alle Dateien löschen:
                Try
                    Dim diInst As New IO.DirectoryInfo(Pfad)
                    ' The query is lazy, so EnumerateFiles actually runs in the For Each. A
                    ' missing folder throws there and is silently ignored by the empty outer
                    ' Catch. A file that cannot be deleted is only logged, and the loop continues.
                    Dim aryFi = From fi In diInst.EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly)
                    For Each fi As FileInfo In aryFi
                        Try
                            File.Delete(fi.FullName)
                        Catch ex As Exception
                            regK.EventLog(ex.Message)
                        End Try
                    Next
                Catch ex1 As Exception
                End Try
            End If

            ' The language texts are read into SpracheGuiArray again, and entries 65 to 73 relabel
            ' frmWillkommen. This also overwrites the optUpdates texts set in the WUA blocks with
            ' entry 67.
            Dim GUISprache As New Sprache_GUI
            GUISprache.SpracheGUIinArrayEinlesen()
            frmWillkommen.Label1.Text = SpracheGuiArray(65)
            frmWillkommen.Label2.Text = SpracheGuiArray(66)
            frmWillkommen.optUpdates.Text = SpracheGuiArray(67)
            frmWillkommen.optUpdateInfos.Text = SpracheGuiArray(68)
            frmWillkommen.optVerwaltung.Text = SpracheGuiArray(69)
            frmWillkommen.optBenutzer.Text = SpracheGuiArray(70)
            frmWillkommen.optOptionen.Text = SpracheGuiArray(71)
            frmWillkommen.Button1.Text = SpracheGuiArray(72)
            frmWillkommen.Button2.Text = SpracheGuiArray(73)

            GUISprache.SpracheGUIAuswahlRegistrySchreiben()

            ' The value Sonstiges holds after the language calls becomes the system language.
            ' Sonstiges is then cleared, so the next user of the shared field starts empty.
            Module1.SpracheDiesesSystem = Austausch_Modulübergreifend.Sonstiges
            Austausch_Modulübergreifend.Sonstiges = ""

            'Jump Lists ausführen:
            Try
                ' A failure in the jump lists is only shown and does not stop the save.
                regK.Jumplists()
            Catch ex1 As Exception
                MsgBox(ex1.Message.ToString, vbSystemModal + vbInformation, "Information")
            End Try

            ' The result of RegLesen is joined directly with "Portable.txt", so the stored
            ' Installationspfad must end with a backslash for the file to be found.
            If File.Exists(regK.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad") & "Portable.txt") Then
                If regK.RegLesen("Software\Solvaren\GWC.NET\", "Portable") = "1" Then
                    'Exportieren:
                    If File.Exists(My.Application.Info.DirectoryPath.ToString & "\GWC.reg") Then File.Delete(My.Application.Info.DirectoryPath.ToString & "\GWC.reg")
                    RegeditStart = New Diagnostics.ProcessStartInfo
                    RegeditStart.FileName = Environ("windir") & "\system32\reg.exe"
                    ' In portable mode the HKEY_CURRENT_USER key is exported after all new values
                    ' have been written, replacing the earlier export in GWC.reg.
                    RegeditStart.Arguments = "export " & "HKEY_CURRENT_USER\Software\Solvaren\GWC.NET " & Chr(34) & My.Application.Info.DirectoryPath.ToString & "\GWC.reg" & Chr(34)
                    RegeditStart.CreateNoWindow = True
                    RegeditStart.UseShellExecute = True
                    RegeditStart.WindowStyle = ProcessWindowStyle.Hidden
                    RegeditProzess = Diagnostics.Process.Start(RegeditStart)
                    RegeditProzess.WaitForExit()
                End If
            End If


            ' Sonstiges is "einstellungen" only for the duration of VariablenEinlesen. The Catch
            ' below repeats these three steps, so the variables are reloaded on both paths.
            Austausch_Modulübergreifend.Sonstiges = "einstellungen"
            regK.VariablenEinlesen()
            Austausch_Modulübergreifend.Sonstiges = ""

            Me.Close()
            ' The share is announced as \\COMPUTERNAME\GWC, using the upper-cased computer name
            ' and the fixed share name.
            If btnAbschluss = True Then MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 811) & vbNewLine & vbNewLine & "\\" & My.Computer.Name.ToUpper & "\" & ShareName, vbSystemModal + vbInformation, "Information") '"Der Gratis WindowsCleaners-Netzwerkclient wurde freigegeben unter:"
            frmWillkommen.Show()
        Catch ex As Exception
            Austausch_Modulübergreifend.Sonstiges = "einstellungen"
            regK.VariablenEinlesen()
            Austausch_Modulübergreifend.Sonstiges = ""
            MsgBox(ex.Message.ToString, vbSystemModal + vbInformation, "Information")
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Cancel writes nothing to the registry. For WUA it only selects optUpdates again, then
        ' clears Austausch_Modulübergreifend.Art and returns to frmWillkommen.
        If Module1.Verfahren = "WUA" Then
            frmWillkommen.optUpdates.Checked = True
        End If
        Me.Close()
        Austausch_Modulübergreifend.Art = ""
        frmWillkommen.Show()
    End Sub

End Class
End Namespace
