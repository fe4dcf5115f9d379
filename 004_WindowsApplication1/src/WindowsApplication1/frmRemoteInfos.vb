Namespace WindowsApplication1
Public Class frmRemoteInfos
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hiding rather than closing leaves this form's instance and its typed values in place.
        Me.Hide()
        ' The computer name goes to frmWMIKennung's default instance before that form is shown.
        frmWMIKennung.txtComputer.Text = txtComputer.Text
        frmWMIKennung.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closing discards this form, and frmEinstellung is shown in its place.
        Me.Close()
        frmEinstellung.Show()
    End Sub

    Private Sub frmRemoteInfos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are read from SpracheGuiArray entries 289 through 299 in order, so the array
        ' needs at least 300 entries.
        Me.Text = SpracheGuiArray(289)
        Label1.Text = SpracheGuiArray(290)
        Label2.Text = SpracheGuiArray(291)
        Label3.Text = SpracheGuiArray(292)
        Label4.Text = SpracheGuiArray(293)
        Label5.Text = SpracheGuiArray(294)
        Label6.Text = SpracheGuiArray(295)
        Label7.Text = SpracheGuiArray(296)
        Label8.Text = SpracheGuiArray(297)
        Button1.Text = SpracheGuiArray(298)
        Button2.Text = SpracheGuiArray(299)
    End Sub
End Class
End Namespace
