Namespace WindowsApplication1
''' <summary>
''' Query of the WSUS server by Knowledge Base numbers (option optKB of frmUpdates_WSUS_Übersicht):
''' each numeric part of the comma-separated input starts BGW_Funktionen.WSUS_DBAbfrage, as the
''' task "wsus_extrahieren_kb" of the main window does.
''' </summary>
Public Class frmKB_WSUS

    Private Sub frmKB_WSUS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(219)
        Label1.Text = SpracheGuiArray(220)
        Label2.Text = SpracheGuiArray(221)
        Label3.Text = SpracheGuiArray(222)
        Button1.Text = SpracheGuiArray(223)
        Button2.Text = SpracheGuiArray(224)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim BGW As New BGW_Funktionen
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 466) & txtKB.Text)
        For Each KB As String In Split(txtKB.Text, ",")
            If IsNumeric(KB) Then
                BGW.WSUS_DBAbfrage(KB)
            Else
                MsgBox(KB & " " & SpracheGuiArray(834), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
            End If
        Next
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        frmUpdates_WSUS_Übersicht.Show()
        Me.Close()
    End Sub

End Class
End Namespace
