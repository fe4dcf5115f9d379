' Shows details of updates read from the semicolon-delimited file at InfosTXT, where field 0 of
' each row is an ID, field 1 a KB value and later fields hold title, links, size, severity and
' similar data. Loading the file fills cmbKB with distinct KB values and the hidden list
' lbVersteckt with "KB_ID" pairs. Choosing a KB fills cmbID from those pairs, and choosing an ID
' rereads the file to copy the matching row into the labels. Refreshing hides the form, sets the
' shared Status flag so both combo handlers return at once, deletes the temporary Infos.txt and
' passes a computer name to BGW_Funktionen.UpdateInfos_Auffrischen. The report handlers write the
' shown values to UpdateInfo.txt in the temp folder and open it.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Namespace WindowsApplication1
Public Class frmUpdateInfos
    ''' <summary>
    ''' Rebuilds the ID list for the chosen KB from lbVersteckt, then scans the file and shows the
    ''' row whose fields 1 and 0 equal the chosen KB and ID.
    ''' </summary>
    Private Sub cmbKB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKB.SelectedIndexChanged
        Try
            Dim K As Integer = 0

            Try
                ' While a refresh is running, Status is True and clearing cmbKB must not trigger a
                ' lookup in a file that is being replaced.
                If Status = True Then Exit Sub

                Dim KB As String = cmbKB.Text
                Dim KB_nachricht As String

                ' The manual KB entry is cleared so the text box does not keep a value that no
                ' longer matches the selection.
                cmbID.Items.Clear()
                txtEingabeKB.Text = ""
                For i = 0 To lbVersteckt.Items.Count - 1
                    ' K is the length of the part before the first underscore: for "KB123_45",
                    ' InStr returns 6, so K is 5, Left gives "KB123" and Right takes 8 - 6 = 2
                    ' characters, "45".
                    K = InStr(1, lbVersteckt.Items.Item(i).ToString, "_", CompareMethod.Text) - 1
                    If Strings.Left(lbVersteckt.Items.Item(i).ToString, K) = KB Then
                        KB_nachricht = Strings.Right(lbVersteckt.Items.Item(i).ToString, Len(lbVersteckt.Items.Item(i).ToString) - (K + 1))

                        cmbID.Items.Add(KB_nachricht)
                        ' Setting Text to an existing item selects it, which raises
                        ' cmbID_SelectedIndexChanged; the ID box therefore ends up on the first ID
                        ' found for this KB.
                        cmbID.Text = cmbID.Items.Item(0).ToString
                    End If
                Next

                ' Every row is read to the end without stopping, so if several rows match both KB
                ' and ID, the last one fills the labels.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)

                    MyReader.TextFieldType = FieldType.Delimited
                    MyReader.SetDelimiters(";")
                    Dim currentRow As String()

                    While Not MyReader.EndOfData

                        currentRow = MyReader.ReadFields()
                        If KB = currentRow(1) Then
                            If cmbID.Text = currentRow(0) Then

                                lblDatei.Text = Path.GetFileName(currentRow(5))
                                lblID.Text = currentRow(0)
                                lblTitel.Text = currentRow(3)
                                lblVeröffentlicht.Text = currentRow(7)
                                lblGröße.Text = currentRow(8)
                                lblSprache.Text = currentRow(9)
                                rtbBeschreibung.Text = currentRow(4)
                                lnkWeitereInfos.Text = currentRow(2)
                                ' The visible link is cut to 75 characters and always gets "...",
                                ' even for shorter addresses; lnkDownload2 keeps the full address
                                ' that the click handler opens.
                                lnkDownload.Text = Strings.Left(currentRow(5), 75) & "..."
                                lnkDownload2.Text = currentRow(5)
                                lblSchweregrad.Text = currentRow(11)
                                lblProdukt.Text = currentRow(13)
                                lblKlasse.Text = currentRow(12)
                                lblInstalliert.Text = currentRow(6)

                            End If
                        End If
                    End While
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Closes this form and shows the welcome form through its default instance.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        frmWillkommen.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The button runs the same refresh as F5.
        Auffrischen()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Writes a plain report of the current display; False overwrites any earlier
        ' UpdateInfo.txt, and each line is a localized caption from SpracheGUI followed by the
        ' shown value.
        Dim TempFile1 As New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString & "\UpdateInfo.txt", False, System.Text.Encoding.UTF8)

        TempFile1.WriteLine("Get WSUS Content .NET " & My.Application.Info.Version.ToString)
        TempFile1.WriteLine()

        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 488) & txtComputer.Text)

        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 489) & cmbKB.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 490) & lblTitel.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 491) & lblProdukt.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 492) & lblKlasse.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 493) & lblSchweregrad.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 494) & rtbBeschreibung.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 495) & lblDatei.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 496) & lblID.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 497) & lblInstalliert.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 498) & lblVeröffentlicht.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 499) & lblSprache.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 500) & lblGröße.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 501) & lnkWeitereInfos.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 502) & lnkDownload2.Text)

        TempFile1.Close()
        ' Opens the report with whatever program is associated with .txt files.
        System.Diagnostics.Process.Start(System.Environment.GetEnvironmentVariable("temp").ToString & "\UpdateInfo.txt")
    End Sub

    ''' <summary>
    ''' Opens the full address stored in lnkDownload2, not the shortened text shown in lnkDownload.
    ''' </summary>
    Private Sub lnkDownload_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDownload.LinkClicked

        If lnkDownload2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then   'Keine Angabe
            Exit Sub
        End If
        Process.Start(lnkDownload2.Text)

    End Sub

    Private Sub lnkWeitereInfos_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWeitereInfos.LinkClicked

        If lnkWeitereInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then  'Keine Angabe
          Exit Sub
        End If
        Process.Start(lnkWeitereInfos.Text)
    End Sub

    ''' <summary>
    ''' Repeats the row lookup for the current KB and newly chosen ID, copying the same fields to
    ''' the same labels as the KB handler.
    ''' </summary>
    Private Sub cmbID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbID.SelectedIndexChanged

        If Status = True Then Exit Sub
        Dim KB As String = cmbKB.Text

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)

            MyReader.TextFieldType = FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()

            While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()

                If KB = currentRow(1) Then
                    If cmbID.Text = currentRow(0) Then

                        lblDatei.Text = Path.GetFileName(currentRow(5))
                        lblID.Text = currentRow(0)
                        lblTitel.Text = currentRow(3)
                        lblVeröffentlicht.Text = currentRow(7)
                        lblGröße.Text = currentRow(8)
                        lblSprache.Text = currentRow(9)
                        rtbBeschreibung.Text = currentRow(4)
                        lnkWeitereInfos.Text = currentRow(2)
                        lnkDownload.Text = Strings.Left(currentRow(5), 75) & "..."
                        lnkDownload2.Text = currentRow(5)
                        lblSchweregrad.Text = currentRow(11)
                        lblProdukt.Text = currentRow(13)
                        lblKlasse.Text = currentRow(12)
                        lblInstalliert.Text = currentRow(6)

                    End If
                End If
            End While
        End Using

    End Sub

    ''' <summary>
    ''' Loads the file into the lists: field 1 values are collected into one semicolon-joined string
    ''' for the KB list, and each row also adds a "KB_ID" pair to lbVersteckt.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim Senderverzeichnis As String() = Nothing
        Dim TempFile As System.Text.StringBuilder = New System.Text.StringBuilder("", 0, 0, 0)

        cmbKB.Items.Clear()
        cmbID.Items.Clear()
        lbVersteckt.Items.Clear()

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)

                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()

                While Not MyReader.EndOfData

                    currentRow = MyReader.ReadFields()
                    TempFile.Append(currentRow(1))
                    TempFile.Append(";")
                    ' The KB handler later splits these pairs at the first underscore to find the
                    ' IDs that belong to a KB.
                    lbVersteckt.Items.Add(currentRow(1) & "_" & currentRow(0))

                End While

                If Strings.Right(TempFile.ToString, 1) = ";" Then
                    Strings.Left(TempFile.ToString, Len(TempFile.ToString) - 1)
                End If

                ' Because every KB is followed by ";", the split has a trailing empty element;
                ' "KB2;KB1;" gives "KB2", "KB1" and "", which sorts to "", "KB1", "KB2".
                Senderverzeichnis = Split(TempFile.ToString(), ";")
                Array.Sort(Senderverzeichnis)

                For i = 0 To Senderverzeichnis.GetUpperBound(0)
                    ' Empty strings and KBs already added are skipped, so each KB appears once, in
                    ' sorted order.
                    If Senderverzeichnis(i).ToString = "" OrElse cmbKB.Items.Contains(Senderverzeichnis(i).ToString()) Then Continue For

                    cmbKB.Items.Add(Senderverzeichnis(i).ToString())

                Next
                ' Index 1 is used because the empty element sorts to index 0, so in the example
                ' above "KB1" is selected, which raises the KB handler; with an empty file the
                ' split has only one element, and this line throws into the catch below.
                cmbKB.Text = Senderverzeichnis(1).ToString()

                TempFile = Nothing
                Senderverzeichnis = Nothing
            End Using
        Catch ex As Exception
            ' Any failure, such as a missing file or a row with too few fields, is shown as a
            ' message and leaves the lists cleared or partly filled.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Jumps to a typed KB only on an exact match with an existing item; setting Text then selects
    ''' it and loads its IDs. Otherwise message 503 appears and the entry is cleared.
    ''' </summary>
    Private Sub lnkEintragAnzeigen_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEintragAnzeigen.LinkClicked
        Dim erg As String

        For i = 0 To cmbKB.Items.Count - 1
            If txtEingabeKB.Text = cmbKB.Items.Item(i).ToString Then
                cmbKB.Text = txtEingabeKB.Text
                Exit Sub
            End If
        Next

        erg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 503), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")

        txtEingabeKB.Text = ""

    End Sub

    ''' <summary>
    ''' Builds an extended report that adds two values taken from the file row for the current KB
    ''' and ID: a count from field 18 and the text of field 16.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ANZAHL As String
        ' This local string hides the form's LinkLabel2 control inside this method, so here the
        ' name means field 16 of the matched row.
        Dim LinkLabel2 As String
        Dim Infos As String()

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)

            MyReader.TextFieldType = FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()

            While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()
                If cmbKB.Text = currentRow(1) Then
                    If cmbID.Text = currentRow(0) Then
                        LinkLabel2 = currentRow(16)
                        ' Field 18 is a comma-separated list; "a,b,c" gives a count of 3, while a
                        ' first entry equal to the "no data" text gives 0.
                        Infos = Split(currentRow(18), ",")
                        If Infos(0).ToString = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then 'keine Angabe
                            ANZAHL = 0
                        End If
                        If Infos(0).ToString <> SpracheGUI.GetText(SpracheDiesesSystem, 0) Then 'keine Angabe
                            ANZAHL = Infos.Length
                        End If

                    End If
                End If
            End While
        End Using

        Dim TempFile1 As New StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString & "\UpdateInfo.txt", False, System.Text.Encoding.UTF8)

        TempFile1.WriteLine("Get WSUS Content .NET " & My.Application.Info.Version.ToString)
        TempFile1.WriteLine()

        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 488) & txtComputer.Text)

        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 489) & cmbKB.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 490) & lblTitel.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 491) & lblProdukt.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 492) & lblKlasse.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 493) & lblSchweregrad.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 494) & rtbBeschreibung.Text)
        ' If no row matched, ANZAHL is still Nothing and the line ends with an empty value.
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 504) & ANZAHL)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 495) & lblDatei.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 496) & lblID.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 497) & lblInstalliert.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 505) & LinkLabel2)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 498) & lblVeröffentlicht.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 499) & lblSprache.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 500) & lblGröße.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 501) & lnkWeitereInfos.Text)
        TempFile1.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 502) & lnkDownload2.Text)
        TempFile1.Close()

        Infos = Nothing
        ANZAHL = 0
        System.Diagnostics.Process.Start(System.Environment.GetEnvironmentVariable("temp").ToString & "\UpdateInfo.txt")
    End Sub

    ''' <summary>
    ''' Pressing Enter in the KB entry box does the same exact-match jump as the link above.
    ''' </summary>
    Private Sub txtEingabeKB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEingabeKB.KeyDown
        Dim erg As String

        If e.KeyCode = Keys.Enter Then

            For i = 0 To cmbKB.Items.Count - 1
                If txtEingabeKB.Text = cmbKB.Items.Item(i).ToString Then
                    cmbKB.Text = txtEingabeKB.Text
                    Exit Sub
                End If
            Next

            erg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 503), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")

            txtEingabeKB.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Enter in the computer box starts a refresh for the name exactly as typed; unlike
    ''' Auffrischen, a blank name is not replaced by the local machine name.
    ''' </summary>
    Private Sub txtComputer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtComputer.KeyDown
        Dim tool As New Tools
        If e.KeyCode = Keys.Enter Then
            Me.Hide()
            ' Status must be set before the lists are cleared, because clearing can raise the
            ' combo handlers, which return while it is True.
            Status = True
            cmbKB.Items.Clear()
            lbVersteckt.Items.Clear()

            ' The old temporary Infos.txt is removed before the refresh is started.
            If IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt") Then
                IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")

            End If

            tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 506) & txtComputer.Text)

            Dim Funktionen As New BGW_Funktionen

            Funktionen.UpdateInfos_Auffrischen(txtComputer.Text, False, False)

        End If
    End Sub

    ''' <summary>
    ''' The link runs the same refresh steps as Enter in the computer box, also without a fallback
    ''' for a blank name.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Dim tool As New Tools

        Me.Hide()
        Status = True
        cmbKB.Items.Clear()
        lbVersteckt.Items.Clear()

        If IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt") Then
            IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")

        End If

        tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 506) & txtComputer.Text)

        Dim Funktionen As New BGW_Funktionen

        Funktionen.UpdateInfos_Auffrischen(txtComputer.Text, False, False)
    End Sub

    ''' <summary>
    ''' Shared refresh for the button and F5; a blank computer box means the local machine, so ""
    ''' becomes My.Computer.Name before it is logged and passed on.
    ''' </summary>
    Private Sub Auffrischen()
        Dim tool As New Tools
        Dim SERVER As String

        Me.Hide()
        Status = True
        SERVER = txtComputer.Text

        If SERVER = "" Then
            SERVER = My.Computer.Name.ToString
        End If

        cmbKB.Items.Clear()
        lbVersteckt.Items.Clear()

        If IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt") Then
            IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")

        End If

        tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 506) & SERVER)

        Dim Funktionen As New BGW_Funktionen

        Funktionen.UpdateInfos_Auffrischen(SERVER, False, False)
    End Sub

    ''' <summary>
    ''' F5 runs the same refresh as the refresh button.
    ''' </summary>
    Private Sub frmUpdateInfos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            Auffrischen()
        End If
    End Sub

    ''' <summary>
    ''' Sets the form and control captions from the language table, using entries 339 to 357 in a
    ''' fixed order.
    ''' </summary>
    Private Sub frmUpdateInfos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = SpracheGuiArray(339)
        Label2.Text = SpracheGuiArray(340)
        Label1.Text = SpracheGuiArray(341)
        Label4.Text = SpracheGuiArray(342)
        LinkLabel2.Text = SpracheGuiArray(343)
        Label17.Text = SpracheGuiArray(344)
        Label19.Text = SpracheGuiArray(345)
        Label18.Text = SpracheGuiArray(346)
        LinkLabel3.Text = SpracheGuiArray(347)
        GroupBox1.Text = SpracheGuiArray(348)
        Label10.Text = SpracheGuiArray(349)
        Label12.Text = SpracheGuiArray(350)
        Label15.Text = SpracheGuiArray(351)
        Label8.Text = SpracheGuiArray(352)
        Label7.Text = SpracheGuiArray(353)
        Label20.Text = SpracheGuiArray(354)
        Label21.Text = SpracheGuiArray(355)
        Button3.Text = SpracheGuiArray(356)
        Button1.Text = SpracheGuiArray(357)
    End Sub
End Class
End Namespace
