Namespace WindowsApplication1
''' <summary>
''' Copying the product DVD (older integration route, opened by frmIntegrationAuswahl, which sets
''' the caption, Label1 and which controls show). Next copies the disc of the first ready DVD drive
''' through BGW_Funktionen.DVD_Kopieren unless chkProduktDVD says it is not to be copied; Back
''' returns to frmIntegrationAuswahl.
''' </summary>
Public Class frmStatusDVD

    Private Sub frmStatusDVD_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label2.Text = SpracheGuiArray(302)
        lblStatus.Text = SpracheGuiArray(303)
        chkProduktDVD.Text = SpracheGuiArray(304)
        Button1.Text = SpracheGuiArray(305)
        Button2.Text = SpracheGuiArray(306)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If chkProduktDVD.Visible And chkProduktDVD.Checked Then
            Me.Close()
            Exit Sub
        End If
        For Each Laufwerk As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If Laufwerk.DriveType = IO.DriveType.CDRom AndAlso Laufwerk.IsReady Then
                lblStatus.Visible = True
                Dim BGW As New BGW_Funktionen
                BGW.DVD_Kopieren(Laufwerk.Name)
                Me.Close()
                Exit Sub
            End If
        Next
        MsgBox(Label1.Text, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        frmIntegrationAuswahl.Show()
        Me.Close()
    End Sub

End Class
End Namespace
