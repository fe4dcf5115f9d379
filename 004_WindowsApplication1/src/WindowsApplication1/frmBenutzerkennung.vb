Namespace WindowsApplication1
''' <summary>
''' Restart under another user (frmWillkommen, option optBenutzer, while the registry value
''' Benutzerkennung is empty): explains the credentials dialog that follows and restarts the program
''' through ShellRunas.exe /netonly. "Do not show again" stores Benutzerkennung = "0", which makes
''' frmWillkommen restart at once next time. Back returns to frmWillkommen.
''' </summary>
Public Class frmBenutzerkennung

    Private Sub frmBenutzerkennung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(125)
        Label1.Text = SpracheGuiArray(126)
        Label2.Text = SpracheGuiArray(127)
        Label3.Text = SpracheGuiArray(128)
        chkNichtMehrAnzeigen.Text = SpracheGuiArray(129)
        Button1.Text = SpracheGuiArray(130)
        Button2.Text = SpracheGuiArray(131)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If chkNichtMehrAnzeigen.Checked Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Benutzerkennung", "0")
        Try
            Process.Start(My.Application.Info.DirectoryPath & "\ShellRunas.exe",
                          "/netonly " & Chr(34) & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe" & Chr(34))
            End
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        frmWillkommen.Show()
        Me.Close()
    End Sub

End Class
End Namespace
