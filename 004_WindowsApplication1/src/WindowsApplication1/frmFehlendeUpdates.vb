' Lets the user query missing updates for either the local computer or a named remote computer.
' The two option handlers keep the remote name box and the offline check box consistent with the
' chosen target. On load, the captions are filled from SpracheGuiArray, and the offline option is
' disabled when InfosTXT does not exist. Button1 passes the chosen name to
' BGW_Funktionen.FehlendeUpdates.
Namespace WindowsApplication1
Public Class frmFehlendeUpdates
    Private Sub optLokalerPC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLokalerPC.CheckedChanged
        If optLokalerPC.Checked = True Then
            txtRemoteComputer.Enabled = False
            chkOffline.Enabled = True
        End If
    End Sub
    Private Sub optRemotePC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemotePC.CheckedChanged
        If optRemotePC.Checked = True Then
            txtRemoteComputer.Enabled = True
            ' Clearing the check before disabling it keeps a greyed-out offline option from
            ' staying ticked for a remote query.
            chkOffline.Checked = False
            chkOffline.Enabled = False
        End If
    End Sub
    Private Sub frmFehlendeUpdates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sprache einlesen
        Me.Text = SpracheGuiArray(173)
        ' Übrige Anweisungen
        Label1.Text = SpracheGuiArray(174)
        Label2.Text = SpracheGuiArray(175)
        optLokalerPC.Text = SpracheGuiArray(176)
        optRemotePC.Text = SpracheGuiArray(177)
        Label3.Text = SpracheGuiArray(178)
        Button1.Text = SpracheGuiArray(179)
        Button2.Text = SpracheGuiArray(180)
        If System.IO.File.Exists(InfosTXT) Then
            Dim InfoDat As New IO.FileInfo(InfosTXT)
            ' The offline caption places the last write time of InfosTXT between texts 447 and
            ' 448.
            chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 447) & CStr(InfoDat.LastWriteTime) & SpracheGUI.GetText(SpracheDiesesSystem, 448)
        End If
        If System.IO.File.Exists(InfosTXT) = False Then
            chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 449)
            chkOffline.Enabled = False
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' If neither option is checked, Computername stays Nothing and is passed on unchanged.
        Dim Computername As String = Nothing
        Dim BGW_Funktionen As New BGW_Funktionen
        Try
            If optLokalerPC.Checked = True Then
                Computername = My.Computer.Name.ToString
            End If
            If optRemotePC.Checked = True Then
                Computername = txtRemoteComputer.Text
            End If

            Call BGW_Funktionen.FehlendeUpdates(Computername, False, False)
        Catch ex As Exception
            ' Any exception from the query is reported in a warning box instead of ending the
            ' handler.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
        frmArchiv_Übersicht.Show()
    End Sub

End Class
End Namespace
