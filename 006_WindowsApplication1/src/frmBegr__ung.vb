Option Strict On
Option Explicit On
Option Infer On

Public Class frmBegrüßung
    Implements IProgressCallback

    Public Sub ProgressCallback(ByVal progress As Integer) Implements IProgressCallback.ProgressCallback

    End Sub

    Private Sub frmBegrüßung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The end year is read from the local clock each time the form loads.
        Me.Text = "© 2007-" & Now.Year & " Jan Beispiel"
    End Sub
End Class
