''' <summary>
''' Form that shows the source, program and target folders and takes its captions from
''' SpracheGuiArray on load. Button2 passes the label texts into the shared
''' Austausch_Modulübergreifend fields and then starts the copy through Klasse_BGW. In portable mode
''' the target is the Updates folder beside the executable.
''' </summary>
Public Class frmSchritt8
    Dim SpracheGUI As New Lang.Translation

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' frmWillkommen is closed first, then End stops the whole process at once.
        frmWillkommen.Close()
        End
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dialog As New FolderBrowserDialog
        dialog.ShowDialog()

        Dim registry_Write As Microsoft.Win32.RegistryKey

        registry_Write = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Solvaren\GWC.NET")

        If dialog.SelectedPath.ToString = "" Then
            lblZiel.Text = ""
        End If
        If dialog.SelectedPath.ToString <> "" Then

            If Len(dialog.SelectedPath.ToString) = 3 Then 'Wenn Laufwerksbuchstabe=3 dann kein "\" mehr anfügen, weil Laufwerksbuchstabe schon ein "\" hat.
                lblZiel.Text = dialog.SelectedPath.ToString
            End If

            ' Longer paths get a separator, so D:\Backup is stored as D:\Backup\, matching a drive
            ' root such as C:\ that already ends in one.
            If Len(dialog.SelectedPath.ToString) > 3 Then
                lblZiel.Text = dialog.SelectedPath.ToString + "\"
            End If

        End If

        ' Runs even when the dialog was cancelled, so an empty selection clears the stored Ziel
        ' value as well as the label.
        registry_Write.SetValue("Ziel", lblZiel.Text)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Austausch_Modulübergreifend.Programmordner = lblProgrammOrdner.Text
        Austausch_Modulübergreifend.Quelle = lblQuelle.Text
        Austausch_Modulübergreifend.Verfahren = lblQuelle.Text
        Austausch_Modulübergreifend.Ziel = lblZiel.Text

        ' The copier is created fresh and gets no arguments, so the shared fields above must be
        ' set before DateienKopieren runs.
        Dim BGW_Kopieren = New Klasse_BGW
        BGW_Kopieren.DateienKopieren()

    End Sub


    Private Sub frmSchritt7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = SpracheGuiArray(71)
        Label1.Text = SpracheGuiArray(72)
        Label2.Text = SpracheGuiArray(73)
        Label3.Text = SpracheGuiArray(74)
        Label6.Text = SpracheGuiArray(75)
        Label4.Text = SpracheGuiArray(76)
        Button2.Text = SpracheGuiArray(77)
        Button1.Text = SpracheGuiArray(78)


        ' lblZiel, which Button2 passes on as Ziel, keeps the trailing backslash, while lblZiel2
        ' holds the same folder without it.
        If Austausch_Modulübergreifend.Verwendungsart = "portable" Then
            lblZiel.Text = My.Application.Info.DirectoryPath & "\Updates\"
            lblZiel2.Text = My.Application.Info.DirectoryPath & "\Updates"
            lblProgrammOrdner.Text = My.Application.Info.DirectoryPath
        End If

    End Sub
End Class
