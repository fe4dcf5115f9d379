' Network-installation window whose load handler may first show a warning about access rights on a
' shared folder and then sets all captions from the shared language array. The two buttons use
' shared state from Austausch_Modulübergreifend: Button2 closes the window and reopens the
' settings or welcome form depending on Sonstiges. Button1 starts the network installation through
' a new BGW_Funktionen instance.
Namespace WindowsApplication1
Public Class frmNetzwerkinstallation

    Private Sub frmNetzwerkinstallation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '####################################################################################################################
        'Warnhinweis Nutzung nur mit Einschränkungen möglich
        ' Änderung der Zugriffsberechtigung auf ein freigegebenes Verzeichnis
        If Austausch_Modulübergreifend.StatusHinweisZugriffsberechtigung = True Then
            ' The message is the language text 811, then a blank line, then the share path from
            ' Freigabe. SystemModal keeps the box in front of other windows before any caption is
            ' set.
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 811) & vbCrLf & vbCrLf & Austausch_Modulübergreifend.Freigabe, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End If
        '####################################################################################################################

        '####################################################################################################################
        'Beschriftungen
        '####################################################################################################################

        Me.Text = SpracheGuiArray(270)
        Label1.Text = SpracheGuiArray(271)
        Label2.Text = SpracheGuiArray(272)
        Label3.Text = SpracheGuiArray(273)
        Label4.Text = SpracheGuiArray(274)
        Label5.Text = SpracheGuiArray(275)
        Label6.Text = SpracheGuiArray(276)
        Label8.Text = SpracheGuiArray(277)
        Label7.Text = SpracheGuiArray(278)
        Button1.Text = SpracheGuiArray(280)
        Button2.Text = SpracheGuiArray(281)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' The form closes first, but the rest of this handler still runs and shows the follow-up
        ' form.
        Me.Close()

        'Je nachdem ob Einstellungen oder Installation

        If Austausch_Modulübergreifend.Sonstiges = "einstellungen" Then
            frmEinstellung.Show()
        End If

        ' This test is the exact opposite of the one above, so exactly one form opens. Any value
        ' except "einstellungen", including an empty string, leads back to the welcome form.
        If Austausch_Modulübergreifend.Sonstiges <> "einstellungen" Then
            frmWillkommen.Show()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        '####################################################################################################################
        'Installation
        '####################################################################################################################

        '####################################################################################################################
        'BGW_Funktionen aufrufen
        Dim BGW_Funktionen As New BGW_Funktionen()
        '####################################################################################################################

        BGW_Funktionen.Netzwerkinstallation()
    End Sub

End Class
End Namespace
