' Asks whether a Windows or an Office disc is to be processed, finds that disc among drive letters
' D to Z, and prepares frmStatusDVD before showing it. On confirm, the chosen category is stored
' in Austausch_Modulübergreifend, along with the version and architecture for Office. The disc
' file is then compared by last write time with the stored copy under Updateverzeichnis, and that
' comparison sets up chkProduktDVD. The 64-bit box only affects the Office search, and the option
' handlers clear and disable it for Windows. Cancel closes the dialog and reopens
' frmArchiv_Übersicht, and the Load handler fills every caption from SpracheGuiArray.
Namespace WindowsApplication1
Public Class frmIntegrationAuswahl

    ''' <summary>
    ''' Runs the branch for whichever option is checked, prepares frmStatusDVD, shows it and then
    ''' closes this dialog; with neither option checked it only closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If optWindows.Checked = True Then                                       '---Windows-DVD auslesen und speichern
            ' Stored in shared state before any disc is looked for, so it stays set even when no
            ' Install.wim is found on any drive.
            Austausch_Modulübergreifend.KategorieIntegration = "windows"

            frmStatusDVD.Button1.Visible = True
            frmStatusDVD.Button2.Visible = True
            frmStatusDVD.Label2.Visible = True

            ' The drive search runs only when a stored copy exists under Updateverzeichnis;
            ' without it chkProduktDVD is left untouched here and the status form is shown anyway.
            If IO.File.Exists(IO.Path.Combine(Updateverzeichnis, "DVD\sources\Install.wim")) = True Then

                Dim DateiInfoUpdate As New IO.FileInfo(IO.Path.Combine(Updateverzeichnis, "DVD\sources\Install.wim"))
                Dim aktuelleDateiInfoDVD As IO.FileInfo
                ' Letters are tried in this order, so drives are compared from D upward; A to C
                ' are never searched.
                Dim Laufwerksbuchstaben() As String = {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                Dim LaufwerksbuchstabeInstallWim As String = ""

                ' The box starts visible, checked and enabled; the loop below may lock it.
                frmStatusDVD.chkProduktDVD.Visible = True
                frmStatusDVD.chkProduktDVD.Checked = True
                frmStatusDVD.chkProduktDVD.Enabled = True
                For Each Laufwerksbuchstabe As String In Laufwerksbuchstaben
                    ' File.Exists returns False for an absent or unready drive instead of
                    ' throwing, so this loop needs no Try.
                    If IO.File.Exists(Laufwerksbuchstabe.ToString & ":\sources\Install.wim") = True Then
                        LaufwerksbuchstabeInstallWim = Laufwerksbuchstabe.ToString & ":"
                        aktuelleDateiInfoDVD = New IO.FileInfo(LaufwerksbuchstabeInstallWim & "\sources\Install.wim")
                        ' Compares the last write times of the stored copy and the disc file. If
                        ' the stored copy is newer, the box is checked and locked, and the search
                        ' stops at that drive.
                        If DateiInfoUpdate.LastWriteTime <= aktuelleDateiInfoDVD.LastWriteTime Then
                            ' When the disc copy is as new or newer, the box stays checked and
                            ' editable and the search goes on, so a later drive holding an older
                            ' disc can still lock it; for example a newer disc on D: and an older
                            ' one on E: ends with the box locked.
                            frmStatusDVD.chkProduktDVD.Visible = True
                            frmStatusDVD.chkProduktDVD.Enabled = True
                        End If
                        If DateiInfoUpdate.LastWriteTime > aktuelleDateiInfoDVD.LastWriteTime Then
                            frmStatusDVD.chkProduktDVD.Visible = True
                            frmStatusDVD.chkProduktDVD.Checked = True
                            frmStatusDVD.chkProduktDVD.Enabled = False
                            Exit For
                        End If
                    End If
                Next
            End If

            frmStatusDVD.lblStatus.Visible = False
            ' The caption and label come from SpracheGUI.GetText with the fixed ids 450 and 451,
            ' the same in both branches.
            frmStatusDVD.Text = SpracheGUI.GetText(SpracheDiesesSystem, 450)
            frmStatusDVD.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 451)
            ' Show opens the status form without waiting for it, so the handler runs on to
            ' Me.Close at the end.
            frmStatusDVD.Show()

        End If

        '*****************************************************************************************************************************************
        '******************************************************************************************************************************************
        If optOffice.Checked = True Then                                       '---Office-DVD auslesen und speichern

            Austausch_Modulübergreifend.KategorieIntegration = "office"

            Dim Laufwerksbuchstaben() As String = {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
            Dim LaufwerksbuchstabeDVD As String = ""
            Dim LaufwerksbuchstabeInstallerDatei As String
            Dim SuchpfadOfficeDVD As String
            Dim officeversion As String

            For Each Laufwerksbuchstabe As String In Laufwerksbuchstaben
                ' Each drive has its own Try: an exception on one letter, for instance from
                ' GetVersionInfo, is dropped and the scan goes on with the next letter.
                Try
                    ' The three tests are checked in order on each drive, so a root setup.exe
                    ' without an x86 copy wins before the architecture box is looked at. For
                    ' example, with chk64bit cleared and E: holding E:\setup.exe and
                    ' E:\x86\setup.exe, the first test fails and the second selects the x86
                    ' installer as 2010, 32bit.
                    If IO.File.Exists(Laufwerksbuchstabe.ToString & ":\setup.exe") = True AndAlso IO.File.Exists(Laufwerksbuchstabe.ToString & ":\x86\setup.exe") = False Then
                        Dim versioninfo As FileVersionInfo
                        versioninfo = FileVersionInfo.GetVersionInfo(Laufwerksbuchstabe.ToString & ":\setup.exe")
                        ' The version test compares the major part of the file version with 12
                        ' as a number. For example "11.0.6255" stops with the message, while
                        ' "14.0.4763" passes.
                        If versioninfo.FileMajorPart < 12 Then
                            ' The system modal style keeps the message above other windows. Exit
                            ' Sub returns before Me.Close, so this dialog stays open, but
                            ' KategorieIntegration is already set to "office".
                            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 452), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            Exit Sub
                        End If
                        ' Any major part of 12 or higher lands here and is recorded as version
                        ' 2007, 32bit, with the stored copy expected at Office\setup.exe.
                        LaufwerksbuchstabeInstallerDatei = Laufwerksbuchstabe.ToString & ":\setup.exe"
                        officeversion = "2007"
                        SuchpfadOfficeDVD = IO.Path.Combine(Updateverzeichnis, "Office\setup.exe")
                        Austausch_Modulübergreifend.OfficeVersion = "2007"
                        Austausch_Modulübergreifend.OfficeArchitektur = "32bit"
                        Exit For
                    ElseIf chk64bit.Checked = False AndAlso IO.File.Exists(Laufwerksbuchstabe.ToString & ":\x86\setup.exe") = True Then
                        LaufwerksbuchstabeInstallerDatei = Laufwerksbuchstabe.ToString & ":\x86\setup.exe"
                        officeversion = "201032"
                        SuchpfadOfficeDVD = IO.Path.Combine(Updateverzeichnis, "Office\x86\setup.exe")
                        Austausch_Modulübergreifend.OfficeVersion = "2010"
                        Austausch_Modulübergreifend.OfficeArchitektur = "32bit"
                        Exit For
                    ElseIf chk64bit.Checked = True AndAlso IO.File.Exists(Laufwerksbuchstabe.ToString & ":\x64\setup.exe") = True Then
                        LaufwerksbuchstabeInstallerDatei = Laufwerksbuchstabe.ToString & ":\x64\setup.exe"
                        officeversion = "201064"
                        SuchpfadOfficeDVD = IO.Path.Combine(Updateverzeichnis, "Office\x64\setup.exe")
                        Austausch_Modulübergreifend.OfficeVersion = "2010"
                        Austausch_Modulübergreifend.OfficeArchitektur = "64bit"
                        Exit For
                    End If

                Catch ex As Exception

                End Try
            Next

            frmStatusDVD.Button1.Visible = True
            frmStatusDVD.Button2.Visible = True
            frmStatusDVD.Label2.Visible = True

            ' The installer and stored paths stay Nothing when no drive matched, and File.Exists
            ' returns False for Nothing, so this block is then skipped.
            If IO.File.Exists(SuchpfadOfficeDVD) = True Then
                Dim DateiInfoUpdate As New IO.FileInfo(SuchpfadOfficeDVD)
                Dim aktuelleDateiInfoDVD As IO.FileInfo
                frmStatusDVD.chkProduktDVD.Visible = True
                frmStatusDVD.chkProduktDVD.Checked = True
                frmStatusDVD.chkProduktDVD.Enabled = True
                ' The test uses the installer path chosen by the scan above rather than the loop
                ' letter, so every pass compares the same two files and only LaufwerksbuchstabeDVD
                ' follows the letter.
                For Each Laufwerksbuchstabe In Laufwerksbuchstaben
                    If IO.File.Exists(LaufwerksbuchstabeInstallerDatei) = True Then
                        LaufwerksbuchstabeDVD = Laufwerksbuchstabe.ToString & ":"
                        aktuelleDateiInfoDVD = New IO.FileInfo(LaufwerksbuchstabeInstallerDatei)
                        If DateiInfoUpdate.LastWriteTime <= aktuelleDateiInfoDVD.LastWriteTime Then
                            frmStatusDVD.chkProduktDVD.Visible = True
                            frmStatusDVD.chkProduktDVD.Enabled = True
                        End If
                        ' A stored copy newer than the disc installer locks the box checked and
                        ' ends the loop on its first pass; otherwise the box stays checked and
                        ' editable.
                        If DateiInfoUpdate.LastWriteTime > aktuelleDateiInfoDVD.LastWriteTime Then
                            frmStatusDVD.chkProduktDVD.Visible = True
                            frmStatusDVD.chkProduktDVD.Checked = True
                            frmStatusDVD.chkProduktDVD.Enabled = False
                            Exit For
                        End If
                    End If
                Next

            End If

            frmStatusDVD.lblStatus.Visible = False
            frmStatusDVD.Text = SpracheGUI.GetText(SpracheDiesesSystem, 450)
            frmStatusDVD.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 451)
            frmStatusDVD.Show()
        End If

        '******************************************************************************************************************************************
        '******************************************************************************************************************************************
        Me.Close()

    End Sub
    ''' <summary>
    ''' Close does not end the handler, so frmArchiv_Übersicht is still shown after this dialog
    ''' closes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()

        frmArchiv_Übersicht.Show()
    End Sub
    ''' <summary>
    ''' Runs on every change of optWindows in either direction and leaves chk64bit cleared and
    ''' disabled.
    ''' </summary>
    Private Sub optWindows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWindows.CheckedChanged
        chk64bit.Checked = False
        chk64bit.Enabled = False
    End Sub
    Private Sub optOffice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOffice.CheckedChanged
        ' Only enables the box; its checked state is kept, and after optWindows has been chosen
        ' that state is cleared.
        chk64bit.Enabled = True
    End Sub
    ''' <summary>
    ''' Captions come from SpracheGuiArray at indexes 187 to 194, one per control in the order
    ''' listed.
    ''' </summary>
    Private Sub frmIntegrationAuswahl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(187)
        Me.Label1.Text = SpracheGuiArray(188)
        Me.Label2.Text = SpracheGuiArray(189)
        Me.optWindows.Text = SpracheGuiArray(190)
        Me.optOffice.Text = SpracheGuiArray(191)
        Me.chk64bit.Text = SpracheGuiArray(192)
        Me.Button1.Text = SpracheGuiArray(193)
        Me.Button2.Text = SpracheGuiArray(194)
    End Sub
End Class
End Namespace
