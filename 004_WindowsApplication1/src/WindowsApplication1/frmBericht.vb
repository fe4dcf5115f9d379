' Shows a report of update records read from the semicolon-delimited file `InfosTXT` in the
' `lvBericht` list view. Three link labels each rebuild the same ten columns and refill the rows.
' One shows records whose field 6 equals localized text 401, one shows every record, and one shows
' records dated in the current month and year. Each row gets a status that says whether the file
' named in field 5 is present in `Updateverzeichnis`. Two of the views also join field 0 of the
' records into a comma-separated text, pass it to `Tools.EventLog`, and switch between the
' `picNeutral` and `picSchlecht` images.
Namespace WindowsApplication1
Public Class frmBericht

    ''' <summary>
    ''' Clears both list boxes on `frmAuswahl_DL_WUA` and this report before closing, so the next
    ''' search starts from empty lists, then returns to the overview form.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        frmAuswahl_DL_WUA.lbKopieren.Items.Clear()
        frmAuswahl_DL_WUA.lbGefunden.Items.Clear()
        lvBericht.Clear()
        Me.Close()
        frmUpdates_WUA_Übersicht.Show()
    End Sub

    ''' <summary>
    ''' Export is done entirely by `BGW_Funktionen.BerichtsdatenExportieren`; this form passes it
    ''' nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim objBGW_Funktionen As New BGW_Funktionen
        objBGW_Funktionen.BerichtsdatenExportieren()
    End Sub

    ''' <summary>
    ''' Lists only records whose field 6 holds localized text 401, the same text the status column
    ''' uses when a file is missing from the update directory.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked_1(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim objTools As New Tools
        Dim strVerzeichnisPath As String = Updateverzeichnis
        Dim lviDateiItem As ListViewItem
        ' `ListView.Clear` removes columns as well as items, so the ten headers below must be
        ' re-added on every click or the view would have none.
        lvBericht.Clear()

        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

        ' Starts with localized text 398 as the heading of the event-log message; record IDs are
        ' appended after it.
        Dim stbUpdates As New System.Text.StringBuilder("", 0, 0, 0)
        stbUpdates.Append(SpracheGUI.GetText(SpracheDiesesSystem, 398))

        Dim strdateien() As String

        Using openedUpdateFile = New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
            openedUpdateFile.TextFieldType = FileIO.FieldType.Delimited
            openedUpdateFile.SetDelimiters(";")

            ' Fields used: 0 is the logged ID, 1 the first column, 3, 5 (full path), 6 and 7. A
            ' record with fewer than eight fields throws `IndexOutOfRangeException` on the first
            ' missing index.
            Do While openedUpdateFile.EndOfData = False
                strdateien = openedUpdateFile.ReadFields
                If strdateien(6) = SpracheGUI.GetText(SpracheDiesesSystem, 401) Then

                    lviDateiItem = lvBericht.Items.Add(strdateien(1))
                    lviDateiItem.SubItems.Add(strdateien(3))
                    lviDateiItem.SubItems.Add(strdateien(6))
                    lviDateiItem.SubItems.Add(System.IO.Path.GetFileName(strdateien(5)))

                    ' Only the file name from field 5 is looked up, so `Updateverzeichnis` must
                    ' end with a path separator. Exactly one of these two checks adds a status
                    ' cell, which keeps every row at ten cells to match the ten columns.
                    If System.IO.File.Exists(strVerzeichnisPath & System.IO.Path.GetFileName(strdateien(5))) Then
                        lviDateiItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                    End If

                    If System.IO.File.Exists(strVerzeichnisPath & System.IO.Path.GetFileName(strdateien(5))) = False Then
                        lviDateiItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                    End If
                    lviDateiItem.SubItems.Add(strdateien(5))
                    lviDateiItem.SubItems.Add(strdateien(7))
                    lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.Computer)
                    lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.OS)
                    lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.OSVersion)
                End If
                ' These appends sit outside the `If`, so field 0 of every record is logged, not
                ' only of the records shown.
                stbUpdates.Append(strdateien(0))
                stbUpdates.Append(", ")
            Loop
        End Using
        ' The header shows the computer name and the number of rows just loaded, e.g. 3 matches
        ' gives " (3 Updates)" after text 399 and the name.
        GroupBox1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " Updates)"

        ' Drops the trailing ", ". The length is turned into a string and converted back to a
        ' number by Visual Basic; e.g. a length of 20 removes characters 18 and 19.
        stbUpdates.Remove(stbUpdates.Length.ToString - 2, 2)
        objTools.EventLog(stbUpdates.ToString)
        ' The filtered view shows `picSchlecht`; the other two views restore `picNeutral`.
        picNeutral.Visible = False
        picSchlecht.Visible = True
    End Sub

    ''' <summary>
    ''' Lists every record in the file without filtering and writes nothing to the event log;
    ''' `stbUpdates` is filled here but never used.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked_1(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim objTools As New Tools
        Dim strVerzeichnisPath As String = Updateverzeichnis
        Dim lviDateiItem As ListViewItem
        lvBericht.Clear()

        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

        Dim stbUpdates As New System.Text.StringBuilder("", 0, 0, 0)
        Dim strdateien() As String
        Using openedUpdateFile = New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
            openedUpdateFile.TextFieldType = FileIO.FieldType.Delimited
            openedUpdateFile.SetDelimiters(";")


            Do While openedUpdateFile.EndOfData = False
                strdateien = openedUpdateFile.ReadFields


                    lviDateiItem = lvBericht.Items.Add(strdateien(1))
                    lviDateiItem.SubItems.Add(strdateien(3))
                    lviDateiItem.SubItems.Add(strdateien(6))
                    lviDateiItem.SubItems.Add(System.IO.Path.GetFileName(strdateien(5)))

                    ' Same present/missing status as the other views, with exactly one cell added
                    ' per row.
                    If System.IO.File.Exists(strVerzeichnisPath & System.IO.Path.GetFileName(strdateien(5))) Then
                        lviDateiItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                    End If

                    If System.IO.File.Exists(strVerzeichnisPath & System.IO.Path.GetFileName(strdateien(5))) = False Then
                        lviDateiItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                    End If
                    lviDateiItem.SubItems.Add(strdateien(5))
                    lviDateiItem.SubItems.Add(strdateien(7))
                    lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.Computer)
                    lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.OS)
                    lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.OSVersion)

                stbUpdates.Append(strdateien(0))
                stbUpdates.Append(", ")


            Loop
        End Using

        GroupBox1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " Updates)"

        picNeutral.Visible = True
        picSchlecht.Visible = False
    End Sub

    ''' <summary>
    ''' Lists only records whose date in field 7 falls in the current month and year, and logs just
    ''' their IDs under localized text 402.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Dim objTools As New Tools
        Dim strVerzeichnisPath As String = Updateverzeichnis
        Dim lviDateiItem As ListViewItem
        lvBericht.Clear()

        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 388), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 389), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 390), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 391), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 392), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 393), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 394), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 395), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 396), 95)
        lvBericht.Columns.Add(SpracheGUI.GetText(SpracheDiesesSystem, 397), 95)

        Dim stbUpdates As New System.Text.StringBuilder("", 0, 0, 0)
        stbUpdates.Append(SpracheGUI.GetText(SpracheDiesesSystem, 402))

        Dim strdateien() As String
        Dim datDateiDatum As Date
        Using openedUpdateFile = New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
            openedUpdateFile.TextFieldType = FileIO.FieldType.Delimited
            openedUpdateFile.SetDelimiters(";")


            Do While openedUpdateFile.EndOfData = False
                strdateien = openedUpdateFile.ReadFields
                ' Visual Basic converts the field to `Date` using the current culture; text that
                ' cannot be parsed as a date throws `InvalidCastException` and stops the whole
                ' listing.
                datDateiDatum = strdateien(7)

                ' Month and year are compared with `DateTime.Now` one after the other. Visual
                ' Basic converts the string operands, so e.g. a record dated in March of last year
                ' passes the month check but fails the year check.
                If datDateiDatum.Month = System.DateTime.Now.Month.ToString Then
                    If datDateiDatum.Year.ToString = Date.Now.Year.ToString Then

                        lviDateiItem = lvBericht.Items.Add(strdateien(1))
                        lviDateiItem.SubItems.Add(strdateien(3))
                        lviDateiItem.SubItems.Add(strdateien(6))
                        lviDateiItem.SubItems.Add(System.IO.Path.GetFileName(strdateien(5)))

                        If System.IO.File.Exists(strVerzeichnisPath & System.IO.Path.GetFileName(strdateien(5))) Then
                            lviDateiItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 400))
                        End If

                        If System.IO.File.Exists(strVerzeichnisPath & System.IO.Path.GetFileName(strdateien(5))) = False Then
                            lviDateiItem.SubItems.Add(SpracheGUI.GetText(SpracheDiesesSystem, 401))
                        End If
                        lviDateiItem.SubItems.Add(strdateien(5))
                        lviDateiItem.SubItems.Add(strdateien(7))
                        lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.Computer)
                        lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.OS)
                        lviDateiItem.SubItems.Add(Austausch_Modulübergreifend.OSVersion)
                        ' Unlike the first view, IDs are appended inside the filter, so only the
                        ' shown records are logged.
                        stbUpdates.Append(strdateien(0))
                        stbUpdates.Append(", ")
                    End If
                End If
            Loop
        End Using
        GroupBox1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " Updates)"

        ' Same removal of the trailing ", " as in the first view, applied to the current-month
        ' list.
        stbUpdates.Remove(stbUpdates.Length.ToString - 2, 2)
        objTools.EventLog(stbUpdates.ToString)


        picNeutral.Visible = True
        picSchlecht.Visible = False
    End Sub

    ''' <summary>
    ''' Fills in the window title, link and button captions from the language table. The header
    ''' count reflects whatever rows the list holds at load time, before any link is clicked.
    ''' </summary>
    Private Sub frmBericht_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(132)
        GroupBox1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 399) & Austausch_Modulübergreifend.Computer & " (" & lvBericht.Items.Count & " Updates)"
        LinkLabel1.Text = SpracheGuiArray(134)
        LinkLabel3.Text = SpracheGuiArray(135)
        LinkLabel2.Text = SpracheGuiArray(136)
        Button1.Text = SpracheGuiArray(137)
        Button2.Text = SpracheGuiArray(138)

    End Sub
End Class
End Namespace
