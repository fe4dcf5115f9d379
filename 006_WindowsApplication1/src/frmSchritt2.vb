' Second wizard step, reached from frmSchritt1, that shows options with translated captions and
' stores the restart choice in the shared Neustart value before moving to frmSchritt3. The
' restart-later box depends on chkSystemsteuerung: it is enabled only while that box is checked
' and is cleared when it is unchecked.
Imports Lang

Public Class frmSchritt2

    Dim SpracheGUI As New Translation

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Back closes this form and shows the hidden frmSchritt1 again.
        Me.Close()
        frmSchritt1.Show()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Neustart becomes True only when the restart-later box is enabled and left unchecked, else False.
        If chkNeustartSpäter.Enabled = True And chkNeustartSpäter.Checked = False Then
            Neustart = True
        End If
        If chkNeustartSpäter.Enabled = False Or chkNeustartSpäter.Checked = True Then
            Neustart = False
        End If
        Me.Hide()
        frmSchritt3.Show()
    End Sub

    Private Sub chkSystemsteuerung_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSystemsteuerung.CheckedChanged
        If chkSystemsteuerung.CheckState = CheckState.Checked Then
            chkNeustartSpäter.Enabled = True
        End If
        If chkSystemsteuerung.CheckState = CheckState.Unchecked Then
            ' The box is unchecked before it is disabled, so a disabled box is never read as
            ' checked later.
            chkNeustartSpäter.Checked = False
            chkNeustartSpäter.Enabled = False
        End If
    End Sub

    Private Sub frmSchritt2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Captions come from SpracheGuiArray entries 29 to 36, following frmSchritt1's entries 19
        ' to 28.
        Me.Text = SpracheGuiArray(29)
        Label2.Text = SpracheGuiArray(30)
        Label1.Text = SpracheGuiArray(31)
        chkDesktop.Text = SpracheGuiArray(32)
        chkSystemsteuerung.Text = SpracheGuiArray(33)
        chkNeustartSpäter.Text = SpracheGuiArray(34)
        Button1.Text = SpracheGuiArray(35)
        Button2.Text = SpracheGuiArray(36)
    End Sub

End Class
