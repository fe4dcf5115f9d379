''' <summary>
''' Step 3 of 5: the additional components for older target systems (Windows 2000, XP, Server 2003).
''' The choice goes to the registry value AlteZielsysteme, which Klasse_BGW reads.
''' </summary>
Public Class frmSchritt3

    Private Sub frmSchritt3_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(37)
        Label2.Text = SpracheGuiArray(38)
        Label1.Text = SpracheGuiArray(39)
        chkAlteZielsysteme.Text = SpracheGuiArray(40)
        Button1.Text = SpracheGuiArray(41)
        Button2.Text = SpracheGuiArray(42)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim Tools As New Tools
        If chkAlteZielsysteme.Checked = True Then
            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "1")
        Else
            Tools.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
        End If
        Me.Hide()
        frmSchritt4.Show()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Hide()
        If Austausch_Modulübergreifend.Verwendungsart = "portable" Then
            frmPortable.Show()
        Else
            frmSchritt2.Show()
        End If
    End Sub
End Class
