' Lets the user pick update files for download by moving entries from lbGefunden into the download
' list lbKopieren, using buttons or F5 to F8, while Label6 shows the entry count and lblVol the
' running sum of field 8. Entry details come from the semicolon-delimited file InfosTXT, where a
' row belongs to an entry when the file name of its field 5 equals the entry text. Every add,
' remove or selection change rereads that file from the start. Button5 hands off to BGW_Funktionen
' to fill the download queue, and Button6 returns to frmWillkommen.
Imports System.IO
Imports System.Data.DataTable
Namespace WindowsApplication1
Public Class frmAuswahl_DL_WUA

    ''' <summary>
    ''' The keys are tested independently, so at most one action runs: F5 adds all, F6 adds the
    ''' selection, F7 removes all and F8 removes the selection. lbGefunden_KeyDown uses the same
    ''' mapping.
    ''' </summary>
    Private Sub frmAuswahl_DL_WUA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F5 Then
            EinträgeÜbernehmen_Alle()
        End If

        If e.KeyCode = Keys.F6 Then
            EinträgeÜbernehmen_Einzeln()
        End If

        If e.KeyCode = Keys.F7 Then
            EinträgeZurücknehmen_Alle()
        End If

        If e.KeyCode = Keys.F8 Then
            EinträgeZurücknehmen_Einzeln()
        End If

    End Sub

    Private Austausch As New BGW_Austausch

    ''' <summary>
    ''' Captions come from SpracheGuiArray entries 91 to 107.
    ''' </summary>
    Private Sub frmAuswahl_DL_MBSA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = SpracheGuiArray(91)
        Label1.Text = SpracheGuiArray(92)
        Label2.Text = SpracheGuiArray(93)
        GroupBox1.Text = SpracheGuiArray(94)
        GroupBox2.Text = SpracheGuiArray(95)
        lblUrsprünglich.Text = SpracheGuiArray(96)
        lblErstellt.Text = SpracheGuiArray(97)
        Label11.Text = SpracheGuiArray(98)
        Label3.Text = SpracheGuiArray(99)
        Label5.Text = SpracheGuiArray(100)
        Label61.Text = SpracheGuiArray(101)
        Label81.Text = SpracheGuiArray(102)
        Label7.Text = SpracheGuiArray(103)
        Label9.Text = SpracheGuiArray(104)
        Label10.Text = SpracheGuiArray(105)
        Button5.Text = SpracheGuiArray(106)
        Button6.Text = SpracheGuiArray(107)

        Dim n As Integer
        Dim t As New Tools

        ' GetDirectoryName drops the last path segment, so this shows the parent of
        ' Updateverzeichnis.
        lblZiel.Text = IO.Path.GetDirectoryName(Updateverzeichnis)

        ' Counts entries whose file is not yet in Updateverzeichnis. The += 1 on label text relies
        ' on late-bound conversion ("2" plus 1 gives 3), so lblAnzNeu must already hold numeric
        ' text.
        For n = 0 To lbGefunden.Items.Count - 1
            If System.IO.File.Exists(System.IO.Path.Combine(Updateverzeichnis, lbGefunden.Items(n).ToString)) = False Then
                lblAnzNeu.Text += 1
            End If
        Next
        ' Writes message 385 followed by the count to the event log.
        t.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 385) & lblAnzNeu.Text)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        EinträgeÜbernehmen_Alle()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        frmWillkommen.Show()
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        EinträgeÜbernehmen_Einzeln()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        EinträgeZurücknehmen_Alle()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        EinträgeZurücknehmen_Einzeln()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' No list from this form is passed to the call.
        Dim [function] As New BGW_Funktionen
        [function].DownloadWarteschleifeFüllen()

    End Sub

    Private Sub lbGefunden_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbGefunden.KeyDown
        If e.KeyCode = Keys.F5 Then
            EinträgeÜbernehmen_Alle()
        End If

        If e.KeyCode = Keys.F6 Then
            EinträgeÜbernehmen_Einzeln()
        End If

        If e.KeyCode = Keys.F7 Then
            EinträgeZurücknehmen_Alle()
        End If

        If e.KeyCode = Keys.F8 Then
            EinträgeZurücknehmen_Einzeln()
        End If

    End Sub

    ''' <summary>
    ''' Shows only the title and link; the first matching row wins. Exit Sub leaves the Using block,
    ''' which disposes the reader. A row with fewer than six fields throws here.
    ''' </summary>
    Private Sub lbGefunden_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbGefunden.MouseClick

        If lbGefunden.SelectedIndex > -1 Then

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()

                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    If lbGefunden.Items(lbGefunden.SelectedIndex).ToString = System.IO.Path.GetFileName(currentRow(5)) Then
                        Label4.Text = currentRow(1)
                        lnkInformation.Text = currentRow(2)

                        Exit Sub
                    End If
                End While
            End Using
        End If
    End Sub

    Private Sub lnkInformation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInformation.LinkClicked
        Try
            ' The exception is swallowed, so link text that cannot be started does nothing
            ' visible.
            Process.Start(lnkInformation.Text)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub lbGefunden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGefunden.SelectedIndexChanged

        ' The index string is converted back to a number for the comparison, so -1 (no selection)
        ' skips the lookup.
        If lbGefunden.SelectedIndex.ToString > -1 Then
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()

                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    If lbGefunden.Items(lbGefunden.SelectedIndex.ToString).ToString = System.IO.Path.GetFileName(currentRow(5)) Then
                        Label4.Text = currentRow(1)
                        lnkInformation.Text = currentRow(2)
                        rtbBeschreibung.Text = currentRow(4)
                        lblInstalliert.Text = currentRow(6)
                        lblVeröffentlicht.Text = currentRow(7)
                        lblGröße.Text = currentRow(8)

                        Exit Sub
                    End If
                End While
            End Using
        End If
    End Sub

#Region "Buttons"

    ''' <summary>
    ''' Rebuilds the download list from every lbGefunden entry that has a row in InfosTXT.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Alle()
        Dim PatchName As String
        Dim i As Integer

        If lbKopieren.Items.Count >= 1 Then
            lbKopieren.Items.Clear()
            lblVol.Text = 0
        End If

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    'Kopieren von links nach rechts
                    For i = 0 To lbGefunden.Items.Count.ToString - 1

                        ' The outer loop runs over file rows, so lbKopieren follows InfosTXT
                        ' order, and an entry matching several rows is added once per row.
                        If System.IO.Path.GetFileName(currentRow(5)) = lbGefunden.Items(i).ToString Then

                            PatchName = currentRow(5)
                            ' Late-bound addition: lblVol "0" with rows of 12.5 and 3 becomes
                            ' 15.5.
                            lblVol.Text += CDbl(currentRow(8))
                            lbKopieren.Items.Add(lbGefunden.Items(i))
                            Label6.Text = lbKopieren.Items.Count.ToString

                        End If
                    Next
                End While
            End Using

        Catch ex As Exception

            Dim t As New Tools

            ' PatchName holds the last row that matched, which is not necessarily the row that
            ' failed. If the error comes before any match, no file name is inserted.
            t.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 386) & Path.GetFileName(PatchName) & SpracheGUI.GetText(SpracheDiesesSystem, 387))

        End Try
    End Sub

    ''' <summary>
    ''' Adds the selected entries. If the lowest selected entry is already listed nothing is added;
    ''' other selected entries already listed are skipped.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln()
        Dim n, nMainLoop, i As Integer

        If lbKopieren.Items.Count > 0 Then

            ' With several items selected, SelectedIndex is the lowest selected index.
            n = lbGefunden.SelectedIndex.ToString

            If n = -1 Then
                Exit Sub
            End If

            For i = 0 To lbKopieren.Items.Count - 1

                If lbKopieren.Items(i).ToString = lbGefunden.Items(n).ToString Then
                    Exit Sub
                End If
            Next
        End If

        ' With no selection, SelectedItem is Nothing, which VB compares equal to "", so nothing
        ' happens.
        If lbGefunden.SelectedItem <> "" Then
            Try
                For nMainLoop = 0 To lbGefunden.Items.Count - 1
                    If lbGefunden.GetSelected(nMainLoop) AndAlso Not lbKopieren.Items.Contains(lbGefunden.Items(nMainLoop)) Then

                        lbKopieren.Items.Add(lbGefunden.Items(nMainLoop))

                        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                            MyReader.TextFieldType = FileIO.FieldType.Delimited
                            MyReader.SetDelimiters(";")
                            Dim currentRow As String()
                            Dim h As Integer
                            While Not MyReader.EndOfData
                                currentRow = MyReader.ReadFields()

                                ' The body does not use h. A matching row reaches Exit For on the
                                ' first pass, while a non-matching row repeats the same test Count
                                ' times, so each matching row adds its field 8 value once.
                                For h = 0 To lbGefunden.Items.Count.ToString - 1
                                    If lbGefunden.GetSelected(nMainLoop) Then

                                        If System.IO.Path.GetFileName(currentRow(5)) = lbGefunden.Items(nMainLoop).ToString Then
                                            lblVol.Text += CDbl(currentRow(8))
                                            Label6.Text = lbKopieren.Items.Count.ToString

                                            Exit For

                                        End If

                                    End If
                                Next
                            End While
                        End Using
                    End If
                Next

            Catch ex As Exception
                MsgBox(ex.Message.ToString, vbInformation + vbSystemModal, "Information")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Resets both labels to match the emptied list.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle()
        Label6.Text = 0
        lblVol.Text = 0
        lbKopieren.Items.Clear()

    End Sub

    Private Sub EinträgeZurücknehmen_Einzeln()

        Dim nMainLoop, i As Integer
        Dim n As Integer = 0
        ' Holds one slot per entry in the download list.
        Dim arrayNamen(lbKopieren.Items.Count) As String

        If lbKopieren.SelectedItem <> "" Then

            If lbKopieren.SelectedIndex > -1 Then
                ' Names are collected first because removing items while walking indices would
                ' shift the later ones.
                For nMainLoop = 0 To lbKopieren.Items.Count - 1
                    If lbKopieren.GetSelected(nMainLoop) Then
                        arrayNamen(n) = lbKopieren.Items(nMainLoop)
                        n = n + 1
                    End If
                Next
                ' The array was declared with upper bound Count, which gives Count+1 slots. Resize
                ' trims it to the n selected names, for example 2 of 5 entries.
                Array.Resize(arrayNamen, n)

                For i = 0 To arrayNamen.GetUpperBound(0)
                    Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                        MyReader.TextFieldType = FileIO.FieldType.Delimited
                        MyReader.SetDelimiters(";")
                        Dim currentRow As String()

                        While Not MyReader.EndOfData
                            currentRow = MyReader.ReadFields()

                            ' Only the first matching row counts here. Its field 8 value is
                            ' subtracted by late-bound conversion, so "15.5" minus "3" gives 12.5.
                            If System.IO.Path.GetFileName(currentRow(5)) = arrayNamen(i).ToString Then
                                lblVol.Text -= currentRow(8)
                                Label6.Text = lbKopieren.Items.Count.ToString

                                ' The count is set before the removal and lowered by one (4
                                ' becomes 3), so it already equals the count after the Remove
                                ' below.
                                Label6.Text -= 1

                                lbKopieren.Items.Remove(arrayNamen(i))

                                ' Continue For moves on to the next name. It leaves both the While
                                ' loop and the Using block, disposing the reader, and skips the
                                ' fallback removal after the Using.
                                Continue For
                            End If
                        End While

                    End Using
                    ' Reached only when no row matched: the entry is still removed and the count
                    ' refreshed, but lblVol is left unchanged.
                    lbKopieren.Items.Remove(arrayNamen(i))
                    Label6.Text = lbKopieren.Items.Count.ToString
                Next

            End If

            ' Erase sets the local array to Nothing.
            Erase arrayNamen

        End If

    End Sub

#End Region

End Class
End Namespace
