' Lets the user pick one WSUS-related action with option buttons and starts it from Button1, while
' Button2 returns to the welcome form. On load, every caption comes from SpracheGuiArray, and then
' options are disabled based on the WSUS setup registry key and the stored WSUSVersion setting.
Imports Microsoft.Win32
Namespace WindowsApplication1
Public Class frmUpdates_WSUS_Übersicht
    ''' <summary>
    ''' Each option is tested in its own If, not an ElseIf chain. Only the clipboard branch leaves
    ''' this form open; every other branch closes it or opens another form.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim BGW_Funktionen As New BGW_Funktionen
        If optID.Checked = True Then
            frmKennung_WSUS.Show()
            Me.Close()
        End If
        If optKB.Checked = True Then
            frmKB_WSUS.Show()
            Me.Close()
        End If
        If optInstallation.Checked = True Then
            ' The form closes before frmVerwaltung.Button3 is shown. Cleanup then runs before
            ' download management, in that order.
            Me.Close()
            frmVerwaltung.Button3.Visible = True
            BGW_Funktionen.InstallationAufräumen()
            BGW_Funktionen.DownloadVerwalten()
        End If
        If optHeruntergeladen.Checked = True Then
            Me.Close()
            BGW_Funktionen.WSUS_Vollzugriff()
        End If
        If optComputer.Checked = True Then
            Me.Close()
            BGW_Funktionen.Computer_ermitteln()
        End If
        If optZwischenablage.Checked = True Then ' Kopiert die ausgewählten Updates in die Zwischenablage
            BGW_Funktionen.Zwischenablage()
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        frmWillkommen.Show()
        Me.Close()
    End Sub

    Private Sub frmUpdates_WSUS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Sprache zuweisen
        Me.Text = SpracheGuiArray(358)
        Label1.Text = SpracheGuiArray(359)
        Label2.Text = SpracheGuiArray(360)
        optKB.Text = SpracheGuiArray(361)
        optID.Text = SpracheGuiArray(362)
        optHeruntergeladen.Text = SpracheGuiArray(363)
        optComputer.Text = SpracheGuiArray(364)
        optZwischenablage.Text = SpracheGuiArray(365)
        optInstallation.Text = SpracheGuiArray(366)
        Button1.Text = SpracheGuiArray(367)
        Button2.Text = SpracheGuiArray(368)

        ' Benötigte Optionen gesperrt, da sich mit 6.2 das Konzept der Updates geändert hat
        Dim Reg As RegistryKey
        Dim Tools As New Tools
        Reg = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")
        ' Compares the leading number of the version, e.g. "6.3.9600" gives 6.3,
        ' which is at least 6.2.
        If Reg IsNot Nothing AndAlso Val(CStr(Reg.GetValue("VersionString"))) >= 6.2 Then
            optZwischenablage.Checked = True
            optKB.Enabled = False
            optID.Enabled = False
            optHeruntergeladen.Enabled = False
            optComputer.Enabled = False
        End If
        Dim WSUSVersion As String = Tools.RegLesen("Software\Solvaren\GWC.NET\", "WSUSVersion")
        ' In this branch the clipboard option is re-enabled even when the version check above left
        ' it selected.
        If WSUSVersion = "3" Then
            ' OrElse skips GetValue when the setup key could not be opened.
            If Reg Is Nothing OrElse Reg.GetValue("SqlServerName") = Nothing Then
                optID.Enabled = False
                optKB.Enabled = False
                optZwischenablage.Checked = True

            End If
            optZwischenablage.Enabled = True
        End If
        ' The key is closed only after both checks have used it.
        If Reg IsNot Nothing Then Reg.Close()

    End Sub

End Class
End Namespace
