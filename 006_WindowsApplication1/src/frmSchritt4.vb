''' <summary>
''' Step 4 of 5: download of the additional components, optionally through a proxy server.
''' </summary>
Public Class frmSchritt4

    Private Sub frmSchritt4_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(43)
        Label2.Text = SpracheGuiArray(44)
        Label1.Text = SpracheGuiArray(45)
        chkProxy.Text = SpracheGuiArray(46)
        Label3.Text = SpracheGuiArray(47)
        Label4.Text = SpracheGuiArray(48)
        Button2.Text = SpracheGuiArray(49)
        Button1.Text = SpracheGuiArray(50)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If chkProxy.Checked = True Then
            Austausch_Modulübergreifend.VerwendungProxy = "1"
        Else
            Austausch_Modulübergreifend.VerwendungProxy = "0"
        End If
        Austausch_Modulübergreifend.Proxy = txtProxy.Text
        Austausch_Modulübergreifend.Port = txtPort.Text
        ' Klasse_BGW schließt diesen Schritt und zeigt nach dem Download frmSchritt5.
        Dim BGW As New Klasse_BGW
        BGW.KomponentenHerunterladen()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Hide()
        frmSchritt3.Show()
    End Sub
End Class
