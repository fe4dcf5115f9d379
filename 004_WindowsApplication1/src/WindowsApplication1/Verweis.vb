Namespace WindowsApplication1
Public NotInheritable Class frmÜber2
    Private Sub AboutBox1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Titel der Form festlegen.
        Me.Text = String.Format(SpracheGUI.GetText(SpracheDiesesSystem, 484))
        ' Alle Beschriftungen mit den Anwendungs-Assemblyinformationen festlegen.
        Me.LabelProductName.Text = "Get WSUS Content .NET"
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.TextBoxDescription.Text = SpracheGUI.GetText(SpracheDiesesSystem, 485)
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
    End Sub
    Private Sub OKButton_Click(sender As System.Object, e As System.EventArgs) Handles OKButton.Click
        Me.Close()
        ' After closing, frmEinstellung is shown.
        frmEinstellung.Show()
    End Sub
    Private Sub LabelCompanyName_Click(sender As System.Object, e As System.EventArgs) Handles LabelCompanyName.Click
        ' If no mail handler is registered, Process.Start throws. The error is swallowed, so the
        ' click then does nothing.
        Try
            Process.Start("mailto:support@contact.example")
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
