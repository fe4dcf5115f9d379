' Fills the available-tasks list box from frmWillkommen2's tree by walking every node depth-first.
' While GWC.Aktion is "favoriten_einlesen", it also appends each node's tag to GWC.FavoritenTag,
' then may switch to tab 48 and release the start menu lock.
Imports System
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Security.AccessControl
Imports System.Management

Namespace WindowsApplication1
Partial Public Class Startmenue_Instanz
    Public Sub AufgabenFavoritenEinlesen()
        Dim Tools As New Tools
        'übergabebaum in eine categoryliste übertragen
        Dim treeview As TreeView
        treeview = frmWillkommen2.TreeView1
        Dim catnode As TreeNode
        ' Each root starts its own walk, so list and tags follow tree order with parents before
        ' children.
        For Each catnode In treeview.Nodes
            EinträgeRekursivAuflisten(catnode)
        Next
        Try
            Dim Fav() As String = Split(GWC.FavoritenTag.ToString, ";")

        Catch ex As Exception

        End Try
        ' Tab 48 and the next action are skipped when the settings-writing or setup step 0 action
        ' came first.
        If GWC.Aktion = "favoriten_einlesen" And GWC.AktionVorher <> "einstellungen_schreiben" And GWC.AktionVorher <> "setup_schritt_0" Then
            frmWillkommen2.TabControl1.SelectTab(48)
            GWC.Aktion = "favoriten_schreiben"
        End If
        Tools.SperreStartmenüAufheben()
    End Sub

    Public Sub EinträgeRekursivAuflisten(Eintrag As TreeNode)
        'Liste gefüllt
        'diese abarbeiten an neue Methode übergeben
        'rekursiver aufruf
        Dim node As TreeNode
        If GWC.Aktion = "favoriten_einlesen" Then
            Dim anzeigewert As String
            ' Leaves get three spaces to line up under the "+ " of parent nodes, but a leaf named
            ' "Setup" still gets "+ ".
            If Eintrag.Nodes.Count = 0 Then
                If Eintrag.Text = "Setup" Then
                    anzeigewert = "+ " + Eintrag.Text
                Else
                    anzeigewert = "   " + Eintrag.Text  'Leerzeichen ergänzt
                End If
            Else
                anzeigewert = "+ " + Eintrag.Text
            End If

            frmWillkommen2.lbAufgabenVerfügbar.Items.Add(anzeigewert)
            ' Tags A then B give "A;B", with no separator before the first.
            If GWC.FavoritenTag = "" Or GWC.FavoritenTag = Nothing Then
                GWC.FavoritenTag = Eintrag.Tag
            Else
                GWC.FavoritenTag = GWC.FavoritenTag + ";" & Eintrag.Tag
            End If
        End If
        For Each node In Eintrag.Nodes
            EinträgeRekursivAuflisten(node)
        Next
    End Sub
End Class
End Namespace
