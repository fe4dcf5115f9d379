' Collects the installation folder and the update folder for the setup wizard, can wipe an
' existing installation folder, and passes the choices on. The Next handler writes the paths into
' frmSchritt8's labels and into the shared ZielOrdner and GWCHotkey values before showing
' frmSchritt2, so later steps can read them.
Imports Lang

Public Class frmSchritt1

    Dim SpracheGUI As New Translation

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim Durchsuchen As New FolderBrowserDialog
        If Durchsuchen.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The chosen folder gets \GWC appended, so picking C:\Programs gives C:\Programs\GWC as
        ' the target.
        txtZiel.Text = Durchsuchen.SelectedPath.ToString & "\GWC"
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim Antwort As String
        Dim Ziel As New IO.DirectoryInfo(txtZiel.Text)
        ' An existing target is deleted only when the shared WindowsUpdateAgentInstallieren flag
        ' is True; otherwise an existing folder blocks the step below.
        If Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = True AndAlso Ziel.Exists Then
            Dim attrDir As Object = New IO.DirectoryInfo(Ziel.ToString)

            For Each currentFile As IO.FileInfo In attrDir.GetFiles("*.*", IO.SearchOption.AllDirectories)
                ' Read-only flags are cleared first so the recursive delete can remove those
                ' files; Xor runs only when the bit is set, so here it turns the bit off.
                If (currentFile.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                    currentFile.Attributes = currentFile.Attributes Xor IO.FileAttributes.ReadOnly
                End If
            Next
            Ziel.Delete(True)
            ' DirectoryInfo caches Exists, so Refresh is needed for the check below to see the
            ' deletion.
            Ziel.Refresh()
        End If
        ' A target folder that still exists keeps the user on this step after the message.
        If Ziel.Exists = True Then
            Antwort = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 47), MsgBoxStyle.Information Or _
    MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End If
        Me.Hide()
        ' frmSchritt8 gets the update folder both with and without a trailing backslash.
        frmSchritt8.lblZiel.Text = txtUpdate.Text & "\"
        frmSchritt8.lblZiel2.Text = txtUpdate.Text
        frmSchritt8.lblProgrammOrdner.Text = txtZiel.Text
        ZielOrdner = txtZiel.Text
        If chkHotkey.Checked = True Then
            GWCHotkey = True
        End If
        If chkHotkey.Checked = False Then
            GWCHotkey = False
        End If
        frmSchritt2.Show()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        frmWillkommen.Show()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim Durchsuchen As New FolderBrowserDialog
        If Durchsuchen.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtUpdate.Text = Durchsuchen.SelectedPath.ToString
    End Sub

    Private Sub frmSchritt1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Text = SpracheGuiArray(19)
        Label2.Text = SpracheGuiArray(20)
        Label1.Text = SpracheGuiArray(21)
        Label3.Text = SpracheGuiArray(22)
        Label4.Text = SpracheGuiArray(23)
        Button3.Text = SpracheGuiArray(24)
        Button4.Text = SpracheGuiArray(25)
        chkHotkey.Text = SpracheGuiArray(26)
        Button2.Text = SpracheGuiArray(27)
        Button1.Text = SpracheGuiArray(28)
        ' Default update folder, which Button4 can replace.
        txtUpdate.Text = "C:\Updates"
    End Sub

End Class
