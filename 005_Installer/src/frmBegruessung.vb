Public Class frmBegrüßung
    Implements IProgressCallback

    Public Sub ProgressCallback(ByVal progress As Integer) Implements IProgressCallback.ProgressCallback
        ProgressBar1.Value = progress
    End Sub

    Private Sub frmBegrüßung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "© 2007-" & Now.Year & " Jan Beispiel"
    End Sub
End Class
