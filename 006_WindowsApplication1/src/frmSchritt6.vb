''' <summary>
''' Sixth setup wizard step, where the user chooses between a manual ("Manuell") and an automatic
''' ("Automatik") start mode. Button1 writes that choice to the registry and to
''' Portable_Startauswahl.txt in the application folder, then moves to step 8 or step 7 depending on
''' the shared Quelle value. When Quelle is "Windows Server Update Services", Load and Label3 keep
''' Express unavailable, so only the expert mode can be chosen. Any error in Button1 is shown in a
''' message box and the form reappears.
''' </summary>
Public Class frmSchritt6
    Dim SpracheGUI As New Lang.Translation
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Closes the welcome form first, then End stops the whole process at once.
        frmWillkommen.Close()
        End
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim uReg As New Tools
        Try
            ' The form is hidden before any work; the Catch block shows it again so the user can
            ' retry after an error.
            Me.Hide()
            Dim objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\Portable_Startauswahl.txt", False, System.Text.Encoding.UTF8)

            ' If neither option is checked, no registry value is written and the file is left
            ' empty.
            If optExperte.Checked = True Then
                uReg.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", "Manuell")
                uReg.RegSchreiben("Software\Solvaren\GWC.NET", "VerwaltungNachDownload", "1")
                objWriter.WriteLine("Manuell")
            End If

            If optExpress.Checked = True Then
                uReg.RegSchreiben("Software\Solvaren\GWC.NET", "Startauswahl", "Automatik")
                uReg.RegSchreiben("Software\Solvaren\GWC.NET", "VerwaltungNachDownload", "0")
                objWriter.WriteLine("Automatik")
            End If

            objWriter.Flush()
            objWriter.Dispose()
            objWriter.Close()

            ' The WSUS source skips step 7 and its installation selection entirely.
            If Austausch_Modulübergreifend.Quelle = "Windows Server Update Services" Then
                frmSchritt8.Show()
            End If

            If Austausch_Modulübergreifend.Quelle <> "Windows Server Update Services" Then
                ' Both branches run the same installation selection, show step 7 and leave the
                ' handler.
                If Austausch_Modulübergreifend_Setup.VistaUndHöher = False Then
                    Dim uOS2_XP_Pfade As New OS_Erkennung
                    uOS2_XP_Pfade.InstallationsAuswahl()
                    frmSchritt7.Show()
                    Exit Sub
                End If
                If Austausch_Modulübergreifend_Setup.VistaUndHöher = True Then
                    Dim uOS2_STANDARD_Pfade As New OS_Erkennung
                    uOS2_STANDARD_Pfade.InstallationsAuswahl()
                    frmSchritt7.Show()
                    Exit Sub
                End If

                If SpracheOberfläche = "1031" Then
                    Dim uOS2 As New OS_Erkennung
                    uOS2.InstallationsAuswahl()
                    frmSchritt7.Show()
                End If
                If My.Computer.Info.InstalledUICulture.LCID.ToString <> "1031" Then
                    Dim uOS3 As New OS_Erkennung
                    Dim strKürzel(2) As String
                    Dim strSprache As String
                    '--------------------------------------------------------
                    ' Lokale Sprache ermitteln: Teil 1
                    '--------------------------------------------------------
                    Dim strWindowsLokal As String
                    strWindowsLokal = uOS3.OSLokalBestimmen(My.Computer.Name)
                    '--------------------------------------------------------
                    ' Lokale Sprache ermitteln: Teil 2
                    '--------------------------------------------------------
                    strKürzel = Split(strWindowsLokal, ";")
                    ' Lokales Kürzeldetail zuweisen
                    strSprache = strKürzel(0)
                    ' The shared Kürzel value receives the same code that is passed to
                    ' UpdatedateiVerkleinern below.
                    Austausch_Modulübergreifend_Setup.Kürzel = strSprache


                    Dim UpdateSucher As New Klasse_BGW
                    UpdateSucher.UpdatedateiVerkleinern(strSprache)

                End If
            End If
        Catch ex As Exception
            ' The message box is system-modal, so it stays in front of other windows while the
            ' wizard form is hidden.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Me.Show()
        End Try
    End Sub
    Private Sub Label4_Click(sender As System.Object, e As System.EventArgs) Handles Label4.Click
        'Experte
        optExperte.Checked = True
    End Sub
    ''' <summary>
    ''' Clicking the label selects Express, except under WSUS, matching the state set up in Load.
    ''' </summary>
    Private Sub Label3_Click(sender As System.Object, e As System.EventArgs) Handles Label3.Click
        'Express
        If Austausch_Modulübergreifend.Quelle <> "Windows Server Update Services" Then
            optExpress.Checked = True
        End If
    End Sub

    Private Sub frmSchritt6_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Captions come from fixed indices of SpracheGuiArray (56 to 63, plus 78 for Button2).
        Me.Text = SpracheGuiArray(56)
        Label1.Text = SpracheGuiArray(57)
        Label2.Text = SpracheGuiArray(58)
        optExpress.Text = SpracheGuiArray(59)
        Label3.Text = SpracheGuiArray(60)
        optExperte.Text = SpracheGuiArray(61)
        Label4.Text = SpracheGuiArray(62)
        Button1.Text = SpracheGuiArray(63)
        Button2.Text = SpracheGuiArray(78)

        ' Under WSUS, Express and its label are disabled and Expert is preselected, so Button1
        ' always writes "Manuell" in that case.
        If Austausch_Modulübergreifend.Quelle = "Windows Server Update Services" Then
            optExpress.Enabled = False
            optExperte.Checked = True
            Label3.Enabled = False
        End If

    End Sub
End Class
