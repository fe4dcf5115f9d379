' Relabels the nodes of frmWillkommen2.TreeView1 with strings taken from SpracheGuiArray, then
' rebuilds the favourites branch from two semicolon-separated registry values and decides which
' branch opens first. The method expects the tree to already have the exact node layout it
' addresses by index. If a node is missing, the indexer throws and the outer handler logs the
' message through Tool.EventLog. While AufgabenFavoritenEinlesen runs, GWC.Aktion is temporarily
' set to "favoriten_einlesen", and GWC.FavoritenEbeneKnoten tells other code where the favourites
' live. Each registry step has its own empty Catch, so one failing step does not stop the next.
Namespace WindowsApplication1
Partial Public Class Startmenue_Instanz

    Public Sub AufgabenBaumstrukturVerwalten()

        ' Top-level index base. Because it starts at 1, the relabelled groups are root nodes 1 to
        ' 8 and root node 0 keeps its existing text.
        Dim IndexUpdatesKnoten As Byte = 1
        ' Offset added for second-level children, so "+ n" selects the n-th child of a group.
        Dim IndexComputerKnoten As Byte = 0
        ' Offset added for third-level children. It plays the same role as IndexComputerKnoten one
        ' level deeper.
        Dim IndexComputerDomäneKnoten As Byte = 0
        Dim indexOutlook As Byte = 0
        ' Declared outside the inner Try because the removal, add, list and expand steps all read
        ' it later.
        Dim AufgabenFavoritenTextIndexRegistry() As String

        Try
            ' Group at root index 1. Every assignment below writes Text only, so existing Tag
            ' values and the node order stay unchanged.
            With frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten)
                .Text = SpracheGuiArray(411)

                With .Nodes(IndexComputerKnoten)
                    .Text = SpracheGuiArray(576)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(561)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(412)
                    .Nodes(IndexComputerDomäneKnoten + 2).Text = SpracheGuiArray(565)
                    .Nodes(IndexComputerDomäneKnoten + 3).Text = SpracheGuiArray(568)
                End With

                With .Nodes(IndexComputerKnoten + 1)
                    .Text = SpracheGuiArray(416)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(507)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(562)
                    .Nodes(IndexComputerDomäneKnoten + 2).Text = SpracheGuiArray(418)
                End With

                With .Nodes(IndexComputerKnoten + 2)
                    .Text = SpracheGuiArray(419)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(420)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(421)
                    ' The second child of this group has its own two children. This is the one
                    ' place where the tree is addressed four levels deep.
                    .Nodes(IndexComputerDomäneKnoten + 1).Nodes(indexOutlook).Text = SpracheGuiArray(422)
                    .Nodes(IndexComputerDomäneKnoten + 1).Nodes(indexOutlook + 1).Text = SpracheGuiArray(423)
                    .Nodes(IndexComputerDomäneKnoten + 2).Text = SpracheGuiArray(509)
                End With

                With .Nodes(IndexComputerKnoten + 3)
                    .Text = SpracheGuiArray(424)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(425)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(426)
                End With

                With .Nodes(IndexComputerKnoten + 4)
                    .Text = SpracheGuiArray(427)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(428)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(429)
                End With

                With .Nodes(IndexComputerKnoten + 5)
                    .Text = SpracheGuiArray(551)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(534)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(536)
                    .Nodes(IndexComputerDomäneKnoten + 2).Text = SpracheGuiArray(532)
                    .Nodes(IndexComputerDomäneKnoten + 3).Text = SpracheGuiArray(547)
                End With
            End With

            ' Group at root index 2. Some children reuse the same string numbers as the first
            ' group (419, 427, 428, 551), so those entries read identically in both branches.
            With frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 1)
                .Text = SpracheGuiArray(430)
                With .Nodes(IndexComputerKnoten)
                    .Text = SpracheGuiArray(431)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(432)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(433)
                    .Nodes(IndexComputerDomäneKnoten + 2).Text = SpracheGuiArray(434)
                    .Nodes(IndexComputerDomäneKnoten + 3).Text = SpracheGuiArray(435)
                    .Nodes(IndexComputerDomäneKnoten + 4).Text = SpracheGuiArray(436)
                    .Nodes(IndexComputerDomäneKnoten + 5).Text = SpracheGuiArray(849)
                    .Nodes(IndexComputerDomäneKnoten + 6).Text = SpracheGuiArray(850)
                End With
                .Nodes(IndexComputerKnoten + 1).Text = SpracheGuiArray(419)
                .Nodes(IndexComputerKnoten + 2).Text = SpracheGuiArray(427)
                .Nodes(IndexComputerKnoten + 2).Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(428)
                With .Nodes(IndexComputerKnoten + 3)
                    .Text = SpracheGuiArray(551)
                    .Nodes(IndexComputerDomäneKnoten).Text = SpracheGuiArray(546)
                    .Nodes(IndexComputerDomäneKnoten + 1).Text = SpracheGuiArray(549)
                    .Nodes(IndexComputerDomäneKnoten + 2).Text = SpracheGuiArray(867)
                End With
            End With

            ' Groups at root indices 3 to 5 are flat: they have only direct children, numbered
            ' consecutively from IndexComputerKnoten.
            With frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 2)
                .Text = SpracheGuiArray(552)

                .Nodes(IndexComputerKnoten).Text = SpracheGuiArray(523)
                .Nodes(IndexComputerKnoten + 1).Text = SpracheGuiArray(524)
                .Nodes(IndexComputerKnoten + 2).Text = SpracheGuiArray(832)
                .Nodes(IndexComputerKnoten + 3).Text = SpracheGuiArray(535)
                .Nodes(IndexComputerKnoten + 4).Text = SpracheGuiArray(525)
                .Nodes(IndexComputerKnoten + 5).Text = SpracheGuiArray(526)
                .Nodes(IndexComputerKnoten + 6).Text = SpracheGuiArray(527)
                .Nodes(IndexComputerKnoten + 7).Text = SpracheGuiArray(528)
                .Nodes(IndexComputerKnoten + 8).Text = SpracheGuiArray(529)
                .Nodes(IndexComputerKnoten + 9).Text = SpracheGuiArray(530)
                .Nodes(IndexComputerKnoten + 10).Text = SpracheGuiArray(531)
                .Nodes(IndexComputerKnoten + 11).Text = SpracheGuiArray(548)
                .Nodes(IndexComputerKnoten + 12).Text = SpracheGuiArray(454)
            End With

            With frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 3)
                .Text = SpracheGuiArray(553)

                .Nodes(IndexComputerKnoten).Text = SpracheGuiArray(538)
                .Nodes(IndexComputerKnoten + 1).Text = SpracheGuiArray(539)
                .Nodes(IndexComputerKnoten + 2).Text = SpracheGuiArray(540)
                .Nodes(IndexComputerKnoten + 3).Text = SpracheGuiArray(541)
                .Nodes(IndexComputerKnoten + 4).Text = SpracheGuiArray(542)
                .Nodes(IndexComputerKnoten + 5).Text = SpracheGuiArray(543)
                .Nodes(IndexComputerKnoten + 6).Text = SpracheGuiArray(544)
            End With

            With frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 4)
                .Text = SpracheGuiArray(438)

                .Nodes(IndexComputerKnoten).Text = SpracheGuiArray(439)
                .Nodes(IndexComputerKnoten + 1).Text = SpracheGuiArray(440)
                .Nodes(IndexComputerKnoten + 2).Text = SpracheGuiArray(441)
                .Nodes(IndexComputerKnoten + 3).Text = SpracheGuiArray(442)
                .Nodes(IndexComputerKnoten + 4).Text = SpracheGuiArray(443)
                .Nodes(IndexComputerKnoten + 5).Text = SpracheGuiArray(444)
                .Nodes(IndexComputerKnoten + 6).Text = SpracheGuiArray(828)
            End With

            With frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 5)
                .Text = SpracheGuiArray(820)

                .Nodes(IndexComputerKnoten).Text = SpracheGuiArray(821)
                .Nodes(IndexComputerKnoten + 1).Text = SpracheGuiArray(822)
            End With

            ' Root nodes 7 and 8 get only a caption. Node 8 is the favourites container that is
            ' refilled below.
            frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 6).Text = SpracheGuiArray(437)
            frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 7).Text = SpracheGuiArray(828)

            ' With IndexUpdatesKnoten = 1 this evaluates to 8. Other code reads this value to
            ' locate the favourites node.
            GWC.FavoritenEbeneKnoten = IndexUpdatesKnoten + 7

            ' The previous action is saved so that it can be restored after the favourites have
            ' been read.
            GWC.AktionVorher = GWC.Aktion
            GWC.Aktion = "favoriten_einlesen"
            AufgabenFavoritenEinlesen()
            ' Fetched after AufgabenFavoritenEinlesen returns, so it is the node at the favourites
            ' index at that moment.
            Dim xNodeTest As Object = frmWillkommen2.TreeView1.Nodes(GWC.FavoritenEbeneKnoten)

            Dim indexFavoriten As Byte = 0
            Dim AufgabenFavoritenTagIndexRegistry() As String
            Dim AufgabenFavoritenTagIndexArray() As String
            Try
                ' Each registry value is a semicolon list. An empty value still splits into a
                ' one-element array holding "", and that case is handled below.
                AufgabenFavoritenTextIndexRegistry = Split(Tool.RegLesen("Software\Solvaren\GWC.NET\", "FavoritenTextIndex"), ";")

                AufgabenFavoritenTagIndexRegistry = Split(Tool.RegLesen("Software\Solvaren\GWC.NET\", "FavoritenTagIndex"), ";")

                ' The tags are looked up by position. For example, FavoritenTagIndex "2;0" with
                ' FavoritenTag "a;b;c" gives the first favourite Tag "c" and the second Tag "a".
                AufgabenFavoritenTagIndexArray = Split(GWC.FavoritenTag, ";")
            Catch ex As Exception
            End Try


            ' The removal and add loops work through SelectedNode, so the favourites node must be
            ' selected before they run.
            frmWillkommen2.TreeView1.SelectedNode = xNodeTest
            frmWillkommen2.TreeView1.Select()

            Try
                ' Removes child 0 once per registry entry, because the remaining children shift
                ' down after each removal. If there are fewer children than entries, RemoveAt
                ' throws and the empty Catch ends the clearing early.
                For Each zahl In AufgabenFavoritenTextIndexRegistry
                    frmWillkommen2.TreeView1.SelectedNode.Nodes.RemoveAt(0)
                Next
            Catch ex As Exception

            End Try


            indexFavoriten = 0
            Try

                For Each zahl In AufgabenFavoritenTextIndexRegistry
                    ' Only the first entry is checked. Comparing a String with Nothing in VB
                    ' matches "" as well, so both halves test for an empty first entry.
                    If AufgabenFavoritenTextIndexRegistry(0) <> "" Or AufgabenFavoritenTextIndexRegistry(0) <> Nothing Then

                        ' Each entry is a number converted with CInt and looked up for the current
                        ' system language. The node is appended after any children that are still
                        ' present.
                        frmWillkommen2.TreeView1.SelectedNode.Nodes.Add(SpracheGUI.GetText(GWC.SpracheDiesesSystem, CInt(zahl)))
                        ' indexFavoriten counts only the nodes added here. The Tag therefore lands
                        ' on the correct child only when the clearing loop left the favourites
                        ' node empty. An out-of-range tag index throws and stops all remaining
                        ' additions.
                        frmWillkommen2.TreeView1.Nodes(GWC.FavoritenEbeneKnoten).Nodes(indexFavoriten).Tag = AufgabenFavoritenTagIndexArray(CInt(AufgabenFavoritenTagIndexRegistry(indexFavoriten)))
                        indexFavoriten = indexFavoriten + 1
                    End If
                Next
            Catch ex As Exception
            End Try
            Try
                For Each zahl In AufgabenFavoritenTextIndexRegistry
                    ' Mirrors the favourites into the list box. When the registry value is empty,
                    ' CInt("") throws on the first entry, so nothing is added.
                    frmWillkommen2.lbAufgabenAusgewählt.Items.Add(SpracheGUI.GetText(GWC.SpracheDiesesSystem, CInt(zahl)))
                Next
            Catch ex As Exception

            End Try

            Try
                ' The favourites branch is opened only when at least one favourite is stored.
                If AufgabenFavoritenTextIndexRegistry(0) <> "" Or AufgabenFavoritenTextIndexRegistry(0) <> Nothing Then
                    frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 7).Expand()
                End If
            Catch ex As Exception

            End Try

            ' On a WSUS server the tree opens at root node 2 and its first child, and Verfahren is
            ' set to "WSUS". Otherwise root node 1 and its first child are opened, and Verfahren
            ' is left as it was.
            If GWC.IsDieserComputerWSUSServer = True Then
                frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 1).Expand()
                frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten + 1).Nodes(IndexComputerKnoten).Expand()
                Verfahren = "WSUS"
            Else
                frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten).Expand()
                frmWillkommen2.TreeView1.Nodes(IndexUpdatesKnoten).Nodes(IndexComputerKnoten).Expand()
            End If
            ' Restores the action saved before the favourites were read. This runs only when no
            ' exception has reached the outer handler.
            GWC.Aktion = GWC.AktionVorher

        Catch ex As Exception
            ' The outer handler only logs the message, so any relabelling or expansion done before
            ' the failure remains visible.
            Tool.EventLog(ex.Message)

        End Try


    End Sub

End Class
End Namespace
