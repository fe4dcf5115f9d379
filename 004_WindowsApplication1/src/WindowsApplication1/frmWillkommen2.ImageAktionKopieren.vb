' Event handlers for a wizard form: an action choice switches which input fields and browse
' buttons are usable, pickers fill path fields and store some choices in the program's registry
' key, and two list boxes form a pair where entries from the found list lbGefundenNeu are taken
' into the copy list lbKopierenNeu. Both lists hold file names relative to
' GWC.UpdateverzeichnisMitBackShlash, and every method that adds or rebuilds copy entries reads
' each file's length from that folder. Label61 always shows the count of copy entries and Label62
' the running total of their sizes in megabytes. Function keys reach the same list helpers through
' Listentaste or, depending on GWC.Aktion, through TabControl1_KeyDown.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Namespace WindowsApplication1
Partial Public Class frmWillkommen2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The chosen text is compared with localized entries 492 to 503, so the cases only match when
    ''' the combo items come from the same SpracheGuiArray. Text matching no entry changes nothing,
    ''' and if two entries are equal the first case wins. Only entries 494, 495, 496 and 502 enable
    ''' any field; every other case clears and disables all of them.
    ''' </summary>
    Private Sub cmbAktion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAktion.SelectedIndexChanged
        Select Case cmbAktion.Text
            Case SpracheGuiArray(492)
                txtUpdates.Text = ""
                txtUpdates.Enabled = False
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            Case SpracheGuiArray(493)
                txtUpdates.Text = ""
                txtUpdates.Enabled = False
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            ' Only this case fills and enables the updates folder field and its browse button,
            ' Button18.
            Case SpracheGuiArray(494)
                txtUpdates.Text = GWC.UpdateverzeichnisOhneBackshlash
                txtUpdates.Enabled = true
                Button18.Enabled = true
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            ' Only this case enables the driver folder field and its browse button, Button19. The
            ' field starts empty.
            Case SpracheGuiArray(495)
                txtUpdates.Text = ""
                txtUpdates.Enabled = false
                Button18.Enabled = false
                txtTreiber.Enabled = True
                txtTreiber.Text = ""
                Button19.Enabled = True
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
            ' Enables only txtSuchbegriffVerzeichnis and Button12. txtSuchbegriff and Button9 stay
            ' disabled. The later Button12 assignment overrides the earlier False.
            Case SpracheGuiArray(496)
                txtUpdates.Text = ""
                txtUpdates.Enabled = false
                Button18.Enabled = false
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = true
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button12.Enabled = True
            Case SpracheGuiArray(497)
                txtUpdates.Text = ""
                txtUpdates.Enabled = false
                Button18.Enabled = false
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            Case SpracheGuiArray(498)
                txtUpdates.Text = ""
                txtUpdates.Enabled = False
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = false
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = false
                Button9.Enabled = false
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            Case SpracheGuiArray(499)
                txtUpdates.Text = ""
                txtUpdates.Enabled = false
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Enabled = false
                txtSuchbegriff.Enabled = false
                Button12.Enabled = false
                Button9.Enabled = false
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            Case SpracheGuiArray(500)
                txtUpdates.Text = ""
                txtUpdates.Enabled = false
                Button18.Enabled = false
                txtSuchbegriffVerzeichnis.Enabled = false
                txtSuchbegriff.Enabled = false
                Button12.Enabled = false
                Button9.Enabled = false
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            Case SpracheGuiArray(501)
                txtUpdates.Text = ""
                txtUpdates.Enabled = False
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Enabled = false
                txtSuchbegriff.Enabled = false
                Button12.Enabled = false
                Button9.Enabled = false
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            ' Enables both search fields and both browse buttons. The directory field starts at
            ' the parent of the update folder path.
            Case SpracheGuiArray(502)
                txtUpdates.Text = ""
                txtUpdates.Enabled = False
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Enabled = True
                ' GetDirectoryName on a path ending in a backslash drops just the separator:
                ' "C:\Updates\" gives "C:\Updates".
                txtSuchbegriffVerzeichnis.Text = (System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash))
                txtSuchbegriff.Enabled = True
                Button12.Enabled = True
                Button9.Enabled = True
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
            Case SpracheGuiArray(503)
                txtUpdates.Text = ""
                txtUpdates.Enabled = False
                Button18.Enabled = False
                txtSuchbegriffVerzeichnis.Text = ""
                txtSuchbegriff.Text = ""
                txtSuchbegriffVerzeichnis.Enabled = False
                txtSuchbegriff.Enabled = False
                Button12.Enabled = False
                Button9.Enabled = False
                txtTreiber.Enabled = False
                txtTreiber.Text = ""
                Button19.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Picks the WAIK folder and stores it under the registry value WAIK, which Button1 also
    ''' writes.
    ''' </summary>
    Private Sub Button17_Click_1(sender As Object, e As EventArgs) Handles Button17.Click
        Try
            Dim bfolder As New FolderBrowserDialog
            bfolder.Description = SpracheGUI.GetText(SpracheDiesesSystem, 454)
            ' The dialog is new, so a cancel leaves SelectedPath empty. That case clears the text
            ' box and writes nothing to the registry.
            bfolder.ShowDialog()
            If bfolder.SelectedPath.ToString <> "" Then
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", bfolder.SelectedPath.ToString)
                txtWAIK.Text = bfolder.SelectedPath.ToString
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", bfolder.SelectedPath.ToString)
            End If
            If bfolder.SelectedPath.ToString = "" Then
                txtWAIK.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

    End Sub

    ''' <summary>
    ''' Windows DVD page (tab 49): the WADK folder, stored as registry WAIK like Button17's.
    ''' Cancelling keeps the path shown.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The registry is only written when the helper reports that a folder was chosen.
            If VerzeichnisAuswählen(txtPfadWAIKDVD, 454) Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", txtPfadWAIKDVD.Text)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' Windows DVD page: the source folder of the DVD (Next reads txtPfadDVD).
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        VerzeichnisAuswählen(txtPfadDVD, 1382)
    End Sub

    ''' <summary>
    ''' Windows DVD page, "Where can we get the WADK?": the download pages for cmbWAIKDVD.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Any error from the download helper is shown in a message box and goes no further.
        Try
            Dim BGW_Funktionen As New BGW_Funktionen
            BGW_Funktionen.DownloadWAIKundWADK()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' Picks a .wim image file into txtImage.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim bfile As New OpenFileDialog
            bfile.Title = SpracheGUI.GetText(SpracheDiesesSystem, 459)
            ' With no image yet, the dialog opens at the folder stored under the registry value
            ' Ziel. Otherwise it opens at the folder of the current image.
            If txtImage.Text = "" Then bfile.InitialDirectory = Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel")
            ' GetDirectoryName can throw on text that is not a valid path; the outer Catch shows
            ' that as a message.
            If txtImage.Text <> "" Then bfile.InitialDirectory = (System.IO.Path.GetDirectoryName(txtImage.Text.ToString))
            bfile.Filter = "Image (*.wim)|*.wim"
            bfile.RestoreDirectory = True
            bfile.ShowDialog()
            ' FileName stays empty on cancel, so cancelling clears txtImage.
            txtImage.Text = bfile.FileName
        Catch ex As Exception
            MsgBox(ex.Message.ToString.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

    End Sub

    ''' <summary>
    ''' Picks the updates folder into txtUpdates. The field is enabled by cmbAktion entry 494. A
    ''' cancel empties it.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Dim bfolder As New FolderBrowserDialog
        bfolder.Description = SpracheGUI.GetText(SpracheDiesesSystem, 1086)
        bfolder.ShowDialog()
        If bfolder.SelectedPath.ToString <> "" Then
            txtUpdates.Text = bfolder.SelectedPath.ToString
        End If
        If bfolder.SelectedPath.ToString = "" Then
            txtUpdates.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Picks the driver folder into txtTreiber. The field is enabled by cmbAktion entry 495. A
    ''' cancel empties it.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Dim bfolder As New FolderBrowserDialog
        bfolder.Description = SpracheGUI.GetText(SpracheDiesesSystem, 1085)
        bfolder.ShowDialog()
        If bfolder.SelectedPath.ToString <> "" Then
            txtTreiber.Text = bfolder.SelectedPath.ToString
        End If
        If bfolder.SelectedPath.ToString = "" Then
            txtTreiber.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Picks a folder into txtSuchbegriff. The field is enabled by cmbAktion entry 502. A cancel
    ''' empties it.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim bfolder As New FolderBrowserDialog
        bfolder.Description = SpracheGUI.GetText(SpracheDiesesSystem, 1087)
        bfolder.ShowDialog()
        If bfolder.SelectedPath.ToString <> "" Then
            txtSuchbegriff.Text = bfolder.SelectedPath.ToString
        End If
        If bfolder.SelectedPath.ToString = "" Then
            txtSuchbegriff.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Picks any file into txtDatei, starting in the backup folder for the WUA method and in the
    ''' update folder otherwise.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Try
            Dim bfile As New OpenFileDialog
            bfile.Title = SpracheGUI.GetText(SpracheDiesesSystem, 1418)
            ' The inner Try lets a failure while choosing the start folder show a message and
            ' still open the dialog.
            Try
                If GWC.Verfahren = "WUA" Then
                    bfile.InitialDirectory = GWC.Backupverzeichnis
                Else
                    bfile.InitialDirectory = GWC.UpdateverzeichnisOhneBackshlash
                End If
            Catch ex As Exception
                MsgBox(ex.Message.ToString.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
            bfile.Filter = "(*.*)|*.*"
            bfile.RestoreDirectory = True
            bfile.ShowDialog()
            ' A cancel leaves FileName empty and clears txtDatei.
            txtDatei.Text = (bfile.FileName)
        Catch ex As Exception
            MsgBox(ex.Message.ToString.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' Checked stores "0" and unchecked stores "1" under WelcomeScreen. The indeterminate state
    ''' writes nothing. Registry errors are dropped without a message.
    ''' </summary>
    Private Sub chkWillkommen_CheckedChanged(sender As Object, e As EventArgs) Handles chkWillkommen.CheckedChanged
        If chkWillkommen.CheckState = CheckState.Checked Then
            Try
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WelcomeScreen", "0")
            Catch ex As Exception
            End Try
        End If
        If chkWillkommen.CheckState = CheckState.Unchecked Then
            Try
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WelcomeScreen", "1")
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        EinträgeÜbernehmen_Alle_Kopieren()
    End Sub

    ''' <summary>
    ''' Rebuilds the copy list from every found entry, so pressing it twice does not duplicate
    ''' entries.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Alle_Kopieren()

        ' The counters are reset only together with a non-empty list. When the list is already
        ' empty, they are left as they are.
        If Not lbKopierenNeu.Items.Count < 1 Then
            lbKopierenNeu.Items.Clear()
            Label61.Text = 0
            Label62.Text = 0
        End If
        Dim i As Integer
        Dim iFileSize As Double

        ' An entry whose size cannot be read, such as a file missing from the update folder, is
        ' skipped and the loop goes on with the next entry. Only listed entries are counted.
        For i = 0 To lbGefundenNeu.Items.Count.ToString - 1
            Try
                Dim fi As System.IO.FileInfo
                fi = New System.IO.FileInfo(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, lbGefundenNeu.Items.Item(i)))
                ' Bytes become megabytes rounded to one decimal: 1,572,864 bytes / 1024 / 1024 =
                ' 1.5. The total is a sum of these rounded values.
                iFileSize = Math.Round(fi.Length / 1024 / 1024, 1)
                lbKopierenNeu.Items.Add(lbGefundenNeu.Items.Item(i))
                Label61.Text = lbKopierenNeu.Items.Count.ToString
                ' VB's + with a string and a number adds numerically, so "2.5" + 1.5 shows 4.
                ' Parsing the label text back depends on the current culture's number format.
                Label62.Text = Label62.Text + iFileSize
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Adds the selected found entries to the copy list.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Kopieren()
        Dim i As Integer
        Dim iItemAdd As Integer
        ' Only the entry at SelectedIndex is compared with the copy list. If it is already there,
        ' the whole method returns and none of the selected entries is added. Other selected
        ' entries are added without that check.
        If lbKopierenNeu.Items.Count > 0 Then
            iItemAdd = lbGefundenNeu.SelectedIndex.ToString
            If iItemAdd = -1 Then Exit Sub
            For i = 0 To lbKopierenNeu.Items.Count - 1
                If lbKopierenNeu.Items.Item(i).ToString = lbGefundenNeu.Items.Item(iItemAdd).ToString Then Exit Sub
            Next
        End If

        ' With nothing selected, SelectedItem is Nothing, which VB treats as equal to "". The loop
        ' is then skipped.
        If lbGefundenNeu.SelectedItem <> "" Then
            For i = 0 To lbGefundenNeu.Items.Count - 1
                If lbGefundenNeu.GetSelected(i) = True Then
                    Try
                        Dim fi As System.IO.FileInfo
                        ' A file whose length cannot be read shows a message, and the loop
                        ' continues with the next selected entry.
                        fi = New System.IO.FileInfo(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, lbGefundenNeu.Items.Item(i)))
                        Dim dGroesse As Double = Math.Round(fi.Length / 1024 / 1024, 1)
                        lbKopierenNeu.Items.Add(lbGefundenNeu.Items.Item(i))
                        Label61.Text = lbKopierenNeu.Items.Count.ToString()
                        Label62.Text = Label62.Text + dGroesse
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Empties the copy list and resets the count and size labels to 0.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle_Kopieren()
        Label61.Text = 0
        Label62.Text = 0
        lbKopierenNeu.Items.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the copy list from the entries that are not selected, then recomputes count and
    ''' size from scratch instead of subtracting. The buffer has room for every entry in the copy
    ''' list.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Einzeln_Kopieren()
        ' Unselected entries are packed to the front of ss, and y counts them.
        Dim ss(lbKopierenNeu.Items.Count) As String
        Dim i As Integer
        Dim y As Integer = 0
        If lbKopierenNeu.SelectedItem <> "" Then
            If lbKopierenNeu.SelectedIndex > -1 Then
                For i = 0 To lbKopierenNeu.Items.Count - 1
                    If lbKopierenNeu.GetSelected(i) = False Then
                        ss(y) = lbKopierenNeu.Items.Item(i)
                        y = y + 1
                    End If
                Next
                ' Example: with four entries and the second and third selected, ss keeps entries 0
                ' and 3, and the resize leaves two slots. If every entry is selected, y is 0, the
                ' array is empty, GetUpperBound returns -1 and the rebuild loop adds nothing.
                Array.Resize(ss, y)
                y = 0
                lbKopierenNeu.Items.Clear()
                Label61.Text = 0
                Label62.Text = 0
                For y = 0 To ss.GetUpperBound(0)
                    lbKopierenNeu.Items.Add(ss(y))
                    ' Counting up through the string label relies on VB's numeric + between a
                    ' string and an integer.
                    Label61.Text = Label61.Text + 1
                    Dim fi As System.IO.FileInfo
                    fi = New System.IO.FileInfo(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, ss(y)))
                    Label62.Text = Label62.Text + (Math.Round(fi.Length / 1024 / 1024, 1))
                Next
                Erase ss
            End If
        End If
    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        EinträgeÜbernehmen_Einzeln_Kopieren()
    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        EinträgeZurücknehmen_Alle_Kopieren()
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        EinträgeZurücknehmen_Einzeln_Kopieren()
    End Sub

    ''' <summary>
    ''' Shows details for the selected found entry: file date, size, source folder and a description
    ''' from the updates CSV.
    ''' </summary>
    Private Sub lbGefundenNeu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbGefundenNeu.SelectedIndexChanged


        ' SelectedIndex is -1 when nothing is selected, so clearing the selection leaves the
        ' detail labels as they were.
        If lbGefundenNeu.SelectedIndex.ToString > -1 Then
            Try
                Dim fi As System.IO.FileInfo

                fi = New System.IO.FileInfo(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, lbGefundenNeu.Items.Item(lbGefundenNeu.SelectedIndex.ToString)))

                lblErstelltNeu.Text = fi.LastWriteTime.ToString()

                ' The size shown here is rounded to two decimals, while the copy-list total uses
                ' one.
                lblGrößeNeu.Text = Math.Round(fi.Length / 1024 / 1024, 2)

                lblQuelle.Text = (System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash))

                rtbBeschreibung.Text = ""
                ' Each CSV row is split at semicolons. Field 0 holds a path whose file name is
                ' matched against the list entry, and field 5 holds the description.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
                    MyReader.TextFieldType = FieldType.Delimited
                    MyReader.SetDelimiters(";")
                    Dim csv As String()
                    While Not MyReader.EndOfData
                        csv = MyReader.ReadFields
                        ' Example: a first field "C:\x\a.msu" reduces to "a.msu" and matches a
                        ' list entry "a.msu".
                        If System.IO.Path.GetFileName(csv(0)) = lbGefundenNeu.Items.Item(lbGefundenNeu.SelectedIndex.ToString).ToString Then
                            rtbBeschreibung.Text = csv(5)
                            Exit While
                        Else
                            ' Non-matching rows before a match set the text of language entry 0,
                            ' and a later match overwrites it. If no row matches, that text
                            ' remains. An empty CSV leaves the box empty.
                            If rtbBeschreibung.Text = "" Then rtbBeschreibung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                        End If
                    End While
                End Using
            Catch ex As Exception
                ' Missing files or an unreadable CSV end up here. Detail labels already set before
                ' the failure keep their new values.
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Copy page (tab 13), "Refresh": lists the ready removable drives as targets of
    ''' cmbAuswahlUSBStick; the stored USB-Stick drive (if one is stored) stays chosen while it is present.
    ''' </summary>
    Private Sub lnkAuffrischenUSBStick_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAuffrischenUSBStick.LinkClicked
        Dim Gespeichert As String = Tool.RegLesen("Software\Solvaren\GWC.NET", "USB-Stick")
        ' The text is cleared before refilling, so a stored drive that is no longer listed leaves
        ' no drive chosen.
        cmbAuswahlUSBStick.Text = ""
        Tool.WechsellaufwerkeEintragen(cmbAuswahlUSBStick)
        ' Contains compares the stored string with the combo items, so the stored drive is only
        ' chosen again if an item is equal to that string.
        If Gespeichert <> "" AndAlso cmbAuswahlUSBStick.Items.Contains(Gespeichert) Then cmbAuswahlUSBStick.Text = Gespeichert
    End Sub

    ''' <summary>
    ''' Function keys in a pair of lists, as in frmAuswahl_DL_WUA.lbGefunden_KeyDown: F5 takes all
    ''' entries, F6 the selected ones, F7 removes all and F8 the selected ones. Nothing stands for a
    ''' step that the pair has no helper for.
    ''' </summary>
    Private Sub Listentaste(ByVal e As KeyEventArgs, ByVal F5 As Action, ByVal F6 As Action, ByVal F7 As Action, ByVal F8 As Action)
        Dim Schritt As Action = Nothing
        Select Case e.KeyCode
            Case Keys.F5 : Schritt = F5
            Case Keys.F6 : Schritt = F6
            Case Keys.F7 : Schritt = F7
            Case Keys.F8 : Schritt = F8
        End Select
        ' Keys other than F5 to F8 leave Schritt as Nothing and do nothing.
        If Schritt IsNot Nothing Then Schritt()
    End Sub

    ''' <summary>
    ''' One handler serves both lists, so the keys act on the pair whichever list has focus.
    ''' </summary>
    Private Sub lbGefundenNeu_KeyDown(sender As Object, e As KeyEventArgs) Handles lbGefundenNeu.KeyDown, lbKopierenNeu.KeyDown
        Listentaste(e, AddressOf EinträgeÜbernehmen_Alle_Kopieren, AddressOf EinträgeÜbernehmen_Einzeln_Kopieren, AddressOf EinträgeZurücknehmen_Alle_Kopieren, AddressOf EinträgeZurücknehmen_Einzeln_Kopieren)
    End Sub

    ''' <summary>
    ''' Dispatches function keys by the current GWC.Aktion string. An unknown action, or a key that
    ''' the action does not handle, does nothing. Several actions handle only F7, and only
    ''' favoriten_schreiben handles all four keys.
    ''' </summary>
    Private Sub TabControl1_KeyDown(sender As Object, e As KeyEventArgs) Handles TabControl1.KeyDown
        Select Case GWC.Aktion
            'Updates hinzufügen
            Case "updates_auswählen_alle"
                If e.KeyCode = Keys.F5 Then
                    EinträgeÜbernehmen_Alle_Installierende_Produkte()
                End If
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Installierende_Produkte()
                End If
                'Update Download
            Case "download_wua"
                If e.KeyCode = Keys.F5 Then
                    EinträgeÜbernehmen_Alle_Download()
                End If
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Download()
                End If
                ' Update kopieren
            Case "dateien_kopieren"
                ' The same copy helpers that lbGefundenNeu_KeyDown calls, limited here to F5 and
                ' F7.
                If e.KeyCode = Keys.F5 Then
                    EinträgeÜbernehmen_Alle_Kopieren()
                End If
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Kopieren()
                End If
                ' Update kopieren in die Sequenz
            Case "Installationsequenz_Schritt_1"
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Sequenz()
                End If
                ' Update kopieren in die Sequenz
            Case "Installationsequenz_Schritt_2"
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Datei_Sequenz()
                End If
                ' Bereinigung
            Case "bereinigung"
                If e.KeyCode = Keys.F5 Then
                    EinträgeÜbernehmen_Alle_Bereinigung()
                End If
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Bereinigung()
                End If
                ' Updates ausschließen
            Case "updates_ausschließen"
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Ausschlus()
                End If
                'Updates nach WSUS kopieren
            Case "wsus_dateien_kopieren"
                If e.KeyCode = Keys.F5 Then
                    EinträgeÜbernehmen_Alle_kopieren_WSUS()
                End If
                If e.KeyCode = Keys.F6 Then
                    EinträgeÜbernehmen_Einzeln_kopieren_WSUS()
                End If
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_kopieren_WSUS()
                End If
                ' Eintrag zu Favoritenliste hinzufügen
            Case "favoriten_schreiben"
                If e.KeyCode = Keys.F5 Then
                    EinträgeÜbernehmen_Alle_Favoriten()
                End If
                If e.KeyCode = Keys.F6 Then
                    EinträgeÜbernehmen_Einzeln_Favoriten()
                End If
                If e.KeyCode = Keys.F7 Then
                    EinträgeZurücknehmen_Alle_Favoriten()
                End If
                If e.KeyCode = Keys.F8 Then
                    EinträgeZurücknehmen_Einzeln_Favoriten()
                End If
        End Select
    End Sub
End Class
End Namespace
