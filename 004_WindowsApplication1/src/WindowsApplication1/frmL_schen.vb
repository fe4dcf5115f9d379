' Lists the first field of each row in the temp-folder file Kill.txt, leaving out rows named in
' the install folder's ExcludeKill.txt, and shows them in lbEntfernen while writing them to
' Kill2.txt. Button1 is disabled when the list is empty and otherwise passes deletion to
' BGW_Funktionen.VeralteteUpdatesLöschen, and Button2 clears the list and returns to
' frmArchiv_Übersicht.
Namespace WindowsApplication1
Public Class frmLöschen

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        lbEntfernen.Items.Clear()
        Me.Close()
        frmArchiv_Übersicht.Show()
    End Sub

    Private Sub frmLöschen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(265)
        Label1.Text = SpracheGuiArray(266)
        Label2.Text = SpracheGuiArray(267)
        Button1.Text = SpracheGuiArray(268)
        Button2.Text = SpracheGuiArray(269)
        Dim sw As IO.StreamWriter
        Dim objTool As New Tools
        ' Kill2.txt is overwritten (append False) on each load, so it holds only the rows kept in
        ' this run.
        sw = New IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Kill2.txt", False, System.Text.Encoding.UTF8)
        Using fileReader As New FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp").ToString & "\Kill.txt")
            fileReader.TextFieldType = FileIO.FieldType.Delimited
            fileReader.SetDelimiters(";")
            Dim currentRow() As String
            Dim exists As Boolean = False
            ' Loop through all fields in the file.
            While Not fileReader.EndOfData
                Dim currentRow2() As String
                ' Any read or parse error for a row is swallowed, so that row is left out and the
                ' loop moves on to the next.
                Try
                    currentRow = fileReader.ReadFields()
                    ' ExcludeKill.txt is reopened and scanned from the top for each Kill.txt row,
                    ' and only first fields are compared: for example, row "A;x" is dropped if any
                    ' exclude row starts with field "A".
                    Using objreader As New FileIO.TextFieldParser(objTool.RegLesen("Software\Solvaren\GWC.NET", "Installationspfad") & "ExcludeKill.txt")
                        objreader.TextFieldType = FileIO.FieldType.Delimited
                        objreader.SetDelimiters(";")
                        Do While Not objreader.EndOfData
                            currentRow2 = objreader.ReadFields()
                            If currentRow(0) = currentRow2(0) Then
                                exists = True
                                Exit Do
                            End If
                        Loop
                        If exists = False Then
                            lbEntfernen.Items.Add(currentRow(0))
                            sw.WriteLine(currentRow(0))
                        End If
                        ' Reset so a match on this row does not carry over to the next row.
                        exists = False
                    End Using
                Catch ex As Exception
                End Try
            End While
            fileReader.Dispose()
            fileReader.Close()
            sw.Dispose()
            sw.Close()
        End Using
        If lbEntfernen.Items.Count = 0 Then
            Button1.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim objBGWFunk As New BGW_Funktionen
        objBGWFunk.VeralteteUpdatesLöschen()
    End Sub
End Class
End Namespace
