Namespace WindowsApplication1
''' <summary>
''' Choice of the products to install (older route from frmArchiv_Übersicht and frmVerwaltung).
''' Tools.InstallationsAuswahl fills lbVorhanden; Next lists the updates of the chosen products
''' (BGW_Funktionen.UpdatesAuflisten, products joined by ";").
''' </summary>
Public Class frmInstallationAuswahl

    Private Sub frmInstallationAuswahl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(181)
        Label1.Text = SpracheGuiArray(182)
        Label2.Text = SpracheGuiArray(183)
        Label3.Text = SpracheGuiArray(184)
        Button2.Text = SpracheGuiArray(185)
        Button1.Text = SpracheGuiArray(186)
    End Sub

    ''' <summary>
    ''' Runs for Button3 and for a double-click in lbVorhanden. Each selected product is added as
    ''' its text, and only when lbAuswahl does not already hold that text, so clicking again adds no
    ''' duplicates.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click, lbVorhanden.DoubleClick
        For Each Produkt As Object In lbVorhanden.SelectedItems
            If Not lbAuswahl.Items.Contains(Produkt.ToString) Then lbAuswahl.Items.Add(Produkt.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Removes one entry per call, the one at SelectedIndex. When nothing is selected,
    ''' SelectedIndex is -1 and nothing is removed.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click, lbAuswahl.DoubleClick
        If lbAuswahl.SelectedIndex > -1 Then lbAuswahl.Items.RemoveAt(lbAuswahl.SelectedIndex)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With an empty choice, text 1128 is shown and the form stays open.
        If lbAuswahl.Items.Count = 0 Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1128), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
            Exit Sub
        End If
        Dim Auswahl As New List(Of String)
        For Each Produkt As Object In lbAuswahl.Items
            Auswahl.Add(Produkt.ToString)
        Next
        Dim BGW As New BGW_Funktionen
        ' The products are passed in list order, so "A" then "B" gives "A;B". The form closes only
        ' after UpdatesAuflisten returns.
        BGW.UpdatesAuflisten(String.Join(";", Auswahl))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without listing anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
End Namespace
