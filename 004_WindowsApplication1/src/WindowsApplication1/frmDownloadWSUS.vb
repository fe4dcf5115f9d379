' Fills the form caption and its field labels with text from SpracheGuiArray on load, so the shown
' wording depends on that array's entries.
Namespace WindowsApplication1
Public Class frmDownloadWSUS

    Private Sub frmDownloadWSUS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(164)            '// Scanning...

        ' The labels take consecutive indexes 165 through 170, in this order.
        Label6.Text = SpracheGuiArray(165)        '// path:
        Label1.Text = SpracheGuiArray(166)        '// file:
        Label2.Text = SpracheGuiArray(167)        '// source path:
        Label3.Text = SpracheGuiArray(168)        '// Destination path:
        Label4.Text = SpracheGuiArray(169)        '// Size:
        Label5.Text = SpracheGuiArray(170)        '// Created:
    End Sub

End Class
End Namespace
