' Lets the user choose between this computer and a named network computer, then passes that
' computer's name in upper case to BGW_Funktionen.BerichtErstellen. The radio buttons switch the
' name box on and off. Button2 returns to frmWillkommen. The load handler sets all captions from
' SpracheGuiArray.
Namespace WindowsApplication1
Public Class frmBerichtÜbersicht
    Private Sub optDieserPC_CheckedChanged(sender As Object, e As EventArgs) Handles optDieserPC.CheckedChanged
        ' Clearing the box means a name typed earlier cannot linger while the local machine is
        ' selected.
        txtName.Text = ""
        txtName.Enabled = False
    End Sub

    Private Sub optNetzPC_CheckedChanged(sender As Object, e As EventArgs) Handles optNetzPC.CheckedChanged
        txtName.Enabled = True
    End Sub

#Region "Buttons"
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
        frmWillkommen.Show()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim PCName As String
        Dim BGW_Berichte As New BGW_Funktionen

        Try
            ' The form stays hidden while the report is built and is shown again only if an
            ' exception is caught.
            Me.Hide()
            If optDieserPC.Checked = True Then
                PCName = My.Computer.Name.ToUpper
            End If
            If optNetzPC.Checked = True Then
                PCName = txtName.Text.ToUpper
            End If
            BGW_Berichte.BerichtErstellen(PCName, False, False)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            Me.Show()
        End Try
    End Sub
#End Region

#Region "Sprache"
    Private Sub frmBerichtÜbersicht_Load_1(sender As Object, e As EventArgs) Handles Me.Load
        ' Captions are read from indexes 140 to 147, so SpracheGuiArray must already be filled
        ' when this form loads.
        Me.Text = SpracheGuiArray(140)
        Label2.Text = SpracheGuiArray(141)
        Label1.Text = SpracheGuiArray(142)
        optDieserPC.Text = SpracheGuiArray(143)
        optNetzPC.Text = SpracheGuiArray(144)
        Label3.Text = SpracheGuiArray(145)
        Button1.Text = SpracheGuiArray(146)
        Button2.Text = SpracheGuiArray(147)
    End Sub
#End Region
End Class
End Namespace
