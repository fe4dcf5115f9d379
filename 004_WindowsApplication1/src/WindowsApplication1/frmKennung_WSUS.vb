Namespace WindowsApplication1
''' <summary>
''' Query of the WSUS server by update ID (option optID of frmUpdates_WSUS_Übersicht): starts
''' BGW_Funktionen.WSUS_UpdateID_Abfrage on a fresh InfosTXT, as the task "wsus_extrahieren_id" of
''' the main window does.
''' </summary>
Public Class frmKennung_WSUS

    Private Sub frmKennung_WSUS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(225)
        Label1.Text = SpracheGuiArray(226)
        Label2.Text = SpracheGuiArray(227)
        Label3.Text = SpracheGuiArray(228)
        Button1.Text = SpracheGuiArray(229)
        Button2.Text = SpracheGuiArray(230)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 467) & txtUpdateID.Text)
        If IO.File.Exists(GWC.InfosTXT) Then IO.File.Delete(GWC.InfosTXT)
        Dim BGW As New BGW_Funktionen
        BGW.WSUS_UpdateID_Abfrage(txtUpdateID.Text)
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        frmUpdates_WSUS_Übersicht.Show()
        Me.Close()
    End Sub

End Class
End Namespace
