' Takes a computer name from txtNamen and starts either a remote update scan or a driver scan
' through BGW_Funktionen, chosen by the shared flag Austausch_Modulübergreifend.Sonstiges. Button1
' leaves without scanning, and Zweck, SpracheOS and that same flag decide which form it opens.
Namespace WindowsApplication1
Public Class frmNetzwerkcomputer

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Austausch_Modulübergreifend.Zweck = "einstellung" Then
            Me.Close()
            frmEinstellung.Show()
        Else
            ' When SpracheOS is not "1031", leaving also writes ErsterStart = 0 to the registry
            ' before opening the update overview.
            If SpracheOS <> "1031" Then
                Dim objTool As New Tools
                objTool.RegSchreiben("Software\Solvaren\GWC.NET", "ErsterStart", "0")
                Me.Close()
                frmUpdates_WUA_Übersicht.Show()
            Else
                ' These two checks are mutually exclusive, so exactly one of the update overview
                ' or the settings form is shown.
                If Not Austausch_Modulübergreifend.Sonstiges = "treiber" Then
                    Me.Close()
                    frmUpdates_WUA_Übersicht.Show()
                End If
                If Austausch_Modulübergreifend.Sonstiges = "treiber" Then
                    Me.Close()
                    frmEinstellung.Show()
                End If
            End If
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Both SpracheOS branches act the same way: unless Sonstiges is "treiber", an old
        ' Infos.txt in the temp folder is deleted and the form is hidden, not closed, before
        ' WUA_Remote_Scan runs.
        If Not SpracheOS = "1031" Then
            If Not Austausch_Modulübergreifend.Sonstiges = "treiber" Then
                If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt") Then
                    IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")
                End If
                Me.Hide()
                Dim objBGWFunk As New BGW_Funktionen
                objBGWFunk.WUA_Remote_Scan(txtNamen.Text, False, False)
            End If
        Else
            If Not Austausch_Modulübergreifend.Sonstiges = "treiber" Then
                If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt") Then
                    IO.File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")
                End If
                Me.Hide()
                Dim objBGWFunk As New BGW_Funktionen
                objBGWFunk.WUA_Remote_Scan(txtNamen.Text, False, False)
            End If
        End If
        ' In driver mode neither branch above runs, so this is the only scan, and the form is
        ' closed rather than hidden.
        If Austausch_Modulübergreifend.Sonstiges = "treiber" Then
            Dim objBGWFunk As New BGW_Funktionen
            objBGWFunk.ScanTreiber(txtNamen.Text, False, False)
            Me.Close()
        End If
    End Sub

    Private Sub frmRemote_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Captions come from SpracheGuiArray entries 282 to 288.
        Me.Text = SpracheGuiArray(282)
        Label1.Text = SpracheGuiArray(283)
        Label2.Text = SpracheGuiArray(284)
        Label3.Text = SpracheGuiArray(285)
        Label4.Text = SpracheGuiArray(286)
        Button2.Text = SpracheGuiArray(287)
        Button1.Text = SpracheGuiArray(288)
    End Sub

End Class
End Namespace
