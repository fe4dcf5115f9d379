''' <summary>
''' First page of the wizard: WSUS on this computer, the Windows Update Agent, or the portable version.
''' </summary>
Public Class frmWillkommen

    Private Sub frmWillkommen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(0)
        Label2.Text = SpracheGuiArray(0)
        Label1.Text = SpracheGuiArray(1)
        optWSUS.Text = SpracheGuiArray(2)
        optWUA.Text = SpracheGuiArray(3)
        optPortable.Text = SpracheGuiArray(4)
        Button1.Text = SpracheGuiArray(5)
        Button2.Text = SpracheGuiArray(6)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Version und Sprache dieses Systems für die Updateliste
        Austausch_Modulübergreifend_Setup.VistaUndHöher = VistaUndHöher
        Austausch_Modulübergreifend_Setup.SpracheBisXP = My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName
        Austausch_Modulübergreifend_Setup.SpracheAbVista = My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName
        If optWSUS.Checked = True Then
            Austausch_Modulübergreifend.Quelle = "Windows Server Update Services"
        End If
        If optWUA.Checked = True Then
            Austausch_Modulübergreifend.Quelle = "Windows Update Agent"
        End If
        frmSchritt8.lblQuelle.Text = Austausch_Modulübergreifend.Quelle
        Me.Hide()
        If optPortable.Checked = True Then
            Austausch_Modulübergreifend.Verwendungsart = "portable"
            frmPortable.Show()
        Else
            Austausch_Modulübergreifend.Verwendungsart = "installation"
            frmSchritt1.Show()
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
        End
    End Sub
End Class
