' On load, two labels take their text from SpracheGuiArray entries 171 and 172, and clicking the
' link opens whatever text the link label shows.
Namespace WindowsApplication1
Public Class frmDownloadWUA

    '// Link zu weiterführenden Informationen klickbar machen
    Private Sub lnkInfos_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInfos.LinkClicked
        ' Exceptions from Process.Start are swallowed and only pending messages are pumped, so a
        ' bad target fails silently.
        Try : Process.Start(lnkInfos.Text.ToString) : Catch ex As Exception : Application.DoEvents() : End Try
    End Sub

    Private Sub frmDownloadWUA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label5.Text = SpracheGuiArray(171)  '// Loading...
        Label4.Text = SpracheGuiArray(172)  '// Downloading...
    End Sub

End Class
End Namespace
