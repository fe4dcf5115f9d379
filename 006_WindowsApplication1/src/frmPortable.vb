''' <summary>
''' Portable version: WSUS portable or the portable Windows Update Agent.
''' </summary>
Public Class frmPortable

    Private Sub frmPortable_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(7)
        Label2.Text = SpracheGuiArray(8)
        Label1.Text = SpracheGuiArray(9)
        optWSUS.Text = SpracheGuiArray(10)
        optWUA.Text = SpracheGuiArray(11)
        Button1.Text = SpracheGuiArray(12)
        Button2.Text = SpracheGuiArray(13)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If optWSUS.Checked = True Then
            Austausch_Modulübergreifend.Quelle = "Windows Server Update Services"
        End If
        If optWUA.Checked = True Then
            Austausch_Modulübergreifend.Quelle = "Windows Update Agent"
        End If
        frmSchritt8.lblQuelle.Text = Austausch_Modulübergreifend.Quelle
        Me.Hide()
        frmSchritt3.Show()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Hide()
        frmWillkommen.Show()
    End Sub
End Class
