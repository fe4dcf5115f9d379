' Lets the user move update files from the found list lbGefunden into the copy list lbKopieren,
' then hands the chosen names to BGW_Funktionen for copying. While entries move, Label14 keeps
' their count and Label13 keeps their total size in megabytes. Sizes and dates are read from disk
' by joining each entry with Updateverzeichnis, and descriptions come from the semicolon-separated
' GWC.UpdatesCSV. Buttons 1 to 4 and keys F5 to F8 call the same four transfer routines. When
' InstArt is "0", the target is a drive whose root is kept in the registry, and its free bytes go
' into Austausch before the names are joined into Austausch_Modulübergreifend.Einlesen.
Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms

Namespace WindowsApplication1
Public Class frmKopieren
    ''' <summary>
    ''' Shared object whose FreierSpeicher is set to the target drive's free bytes just before
    ''' copying.
    ''' </summary>
    Dim Austausch As New BGW_Austausch
    ''' <summary>
    ''' Start indices for the Enter-key searches in lbGefunden and lbKopieren; the handlers below
    ''' only ever set them back to 0.
    ''' </summary>
    Dim I_Gefunden As Integer = 0, I_Kopieren As Integer = 0

    ''' <summary>
    ''' Going back shows frmWillkommen again, empties both lists and closes this form.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        frmWillkommen.Show()
        lbGefunden.Items.Clear()
        lbKopieren.Items.Clear()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copy button: refuses an empty copy list with a message and an event log entry, checks the
    ''' target drive for InstArt "0", joins the names, starts the copy and closes the form.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim Tool As New Tools
        'Eingaben prüfen
        If lbKopieren.Items.Count = 0 Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 468), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 469))
            Exit Sub
        End If

        'USB-Stick reservieren
        If InstArt = "0" Then
            Dim USBLW As String = ""
            Try
                ' The registry value holds a drive root such as "E:\", as written by the dialog
                ' branch below.
                USBLW = Tool.RegLesen("Software\Solvaren\GWC.NET", "USB-Stick")

                If USBLW = Nothing Then

                    Dim FD As New System.Windows.Forms.FolderBrowserDialog
                    FD.Description = SpracheGUI.GetText(SpracheDiesesSystem, 470)
                    FD.ShowDialog()
                    ' A cancelled dialog leaves SelectedPath empty, so the copy is abandoned.
                    If FD.SelectedPath.ToString = "" Then Exit Sub
                    If FD.SelectedPath.ToString <> "" Then
                        ' Only the root is kept: choosing E:\Daten\Updates stores and uses "E:\".
                        USBLW = System.IO.Path.GetPathRoot(FD.SelectedPath.ToString)
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "USB-Stick", System.IO.Path.GetPathRoot(FD.SelectedPath.ToString))
                    End If

                End If

                ' IsReady is false when the drive has no usable media, and the copy stops with a
                ' message naming the root.
                Dim INFO_USB As New System.IO.DriveInfo(USBLW)
                If INFO_USB.IsReady = False Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 471) & USBLW & SpracheGUI.GetText(SpracheDiesesSystem, 472), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Exit Sub
                End If

                If INFO_USB.IsReady Then
                    ' The free bytes are stored for the copy routine before it is called below.
                    Austausch.FreierSpeicher = 0
                    Austausch.FreierSpeicher = INFO_USB.TotalFreeSpace
                    INFO_USB = Nothing
                End If
            Catch ex As Exception
                ' A root that was read but is no drive, e.g. a network share, ends here with the
                ' message that the drive is no valid stick.
                If USBLW <> Nothing Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 471) & USBLW & SpracheGUI.GetText(SpracheDiesesSystem, 472), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Exit Sub
                End If
                ' Reached when nothing could be read: the same folder dialog is offered, but
                ' cancelling here also shows frmWillkommen again.
                If USBLW = Nothing Then
                    Dim FD As New System.Windows.Forms.FolderBrowserDialog
                    FD.Description = SpracheGUI.GetText(SpracheDiesesSystem, 470)
                    FD.ShowDialog()
                    If FD.SelectedPath.ToString = "" Then
                        frmWillkommen.Show()
                        Exit Sub
                    End If
                    If FD.SelectedPath.ToString <> "" Then
                        USBLW = System.IO.Path.GetPathRoot(FD.SelectedPath.ToString)
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "USB-Stick", System.IO.Path.GetPathRoot(FD.SelectedPath.ToString))
                    End If
                End If

                ' The newly chosen root gets the same readiness check and free-space step as in
                ' the Try block.
                Dim INFO_USB As New System.IO.DriveInfo(USBLW)
                If INFO_USB.IsReady = False Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 471) & USBLW & SpracheGUI.GetText(SpracheDiesesSystem, 472), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Exit Sub
                End If

                If INFO_USB.IsReady Then
                    Austausch.FreierSpeicher = 0
                    Austausch.FreierSpeicher = INFO_USB.TotalFreeSpace
                    INFO_USB = Nothing
                End If
            End Try
        End If

        'Dateien kopieren
        Austausch_Modulübergreifend.Einlesen = ""
        ' Joins the entries with vbCr: names a, b, c become "a" & vbCr & "b" & vbCr & "c"; while
        ' Einlesen is still "", an entry is stored without a separator.
        For i As Integer = 0 To lbKopieren.Items.Count - 1 Step 1
            If Austausch_Modulübergreifend.Einlesen <> "" Then
                Austausch_Modulübergreifend.Einlesen = Austausch_Modulübergreifend.Einlesen & vbCr & lbKopieren.Items.Item(i).ToString
            End If
            If Austausch_Modulübergreifend.Einlesen = "" Then
                Austausch_Modulübergreifend.Einlesen = lbKopieren.Items.Item(i).ToString
            End If
        Next
        Dim BGW_Funktionen_ausfahren As New BGW_Funktionen
        ' The entry count is passed as a string; the names themselves travel in Einlesen.
        BGW_Funktionen_ausfahren.Dateien_Kopieren(lbKopieren.Items.Count.ToString)

        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Einträge übernehmen
        EinträgeÜbernehmen_Alle()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'Einträge übernehmen
        EinträgeÜbernehmen_Einzeln()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        'Einträge zurücknehmen
        EinträgeZurücknehmen_Alle()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        'Einträge zurücknehmen
        EinträgeZurücknehmen_Einzeln()
    End Sub

    ''' <summary>
    ''' Shows the selected file's last write time, its size rounded to two decimals of a megabyte,
    ''' and the folder name returned by GetDirectoryName for Updateverzeichnis.
    ''' </summary>
    Private Sub lbGefunden_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbGefunden.SelectedIndexChanged
        If lbGefunden.SelectedIndex > -1 Then
            Try
                Dim Inf_file As New IO.FileInfo(Path.Combine(Updateverzeichnis, lbGefunden.Items.Item(lbGefunden.SelectedIndex)))
                lblErstellt.Text = Inf_file.LastWriteTime.ToString
                ' 3,670,016 bytes / 1024 / 1024 gives 3.5.
                lblGröße.Text = Math.Round(Inf_file.Length / 1024 / 1024, 2)
                lblQuelle.Text = System.IO.Path.GetDirectoryName(Updateverzeichnis)
                rtbBeschreibung.Text = ""

                ' Each CSV row is matched by the file name of column 0; the first match puts
                ' column 5 in the box and ends the search. Until a match, non-matching rows set
                ' the fallback text. A row too short for column 5 throws into the Catch message.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(";")
                    Dim currentRow As String()
                    While Not MyReader.EndOfData
                        currentRow = MyReader.ReadFields
                        If Path.GetFileName(currentRow(0)) = lbGefunden.Items.Item(lbGefunden.SelectedIndex).ToString Then
                            rtbBeschreibung.Text = currentRow(5)
                            Exit While
                        ElseIf rtbBeschreibung.Text = "" Then
                            rtbBeschreibung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                        End If
                    End While
                End Using

            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' F5 to F8 do the same as Button1 to Button4.
    ''' </summary>
    Private Sub frmKopieren_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            'Einträge übernehmen
            EinträgeÜbernehmen_Alle()
        End If
        If e.KeyCode = Keys.F6 Then
            'Einträge übernehmen
            EinträgeÜbernehmen_Einzeln()
        End If
        If e.KeyCode = Keys.F7 Then
            'Einträge zurücknehmen
            EinträgeZurücknehmen_Alle()
        End If
        If e.KeyCode = Keys.F8 Then
            'Einträge zurücknehmen
            EinträgeZurücknehmen_Einzeln()
        End If
    End Sub

    ''' <summary>
    ''' Sets the captions from SpracheGuiArray, then overwrites Label1 with a text that ends in the
    ''' found count, e.g. "... (12)".
    ''' </summary>
    Private Sub frmKopieren_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(231)
        Label1.Text = SpracheGuiArray(232)
        Label2.Text = SpracheGuiArray(233)
        GroupBox1.Text = SpracheGuiArray(234)
        GroupBox2.Text = SpracheGuiArray(235)
        Label4.Text = SpracheGuiArray(236)
        Label5.Text = SpracheGuiArray(237)
        Label6.Text = SpracheGuiArray(238)
        Label9.Text = SpracheGuiArray(239)
        Label7.Text = SpracheGuiArray(240)
        Label8.Text = SpracheGuiArray(241)
        Label3.Text = SpracheGuiArray(242)
        Button5.Text = SpracheGuiArray(243)
        Button6.Text = SpracheGuiArray(244)
        txtSuchGefunden.Text = SpracheGuiArray(245)
        txtSuchKopieren.Text = SpracheGuiArray(246)

        Dim Tool As New Tools
        Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 278) & " (" & lbGefunden.Items.Count & ")"

        ' InstArt "2" hides the drive link, "1" only sets the info text, and "0" shows the link
        ' with the stored drive.
        If InstArt = "2" Then lnkUSB.Visible = False

        If InstArt = "1" Then
            lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 440)
        End If

        If InstArt = "0" Then
            lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 439)
            lnkUSB.Visible = True
            Dim USBLW As String = Tool.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")
            Try
                Dim INFO_USB As New IO.DriveInfo(USBLW)
                ' The link names the stored root in upper case and its free space in whole
                ' megabytes: 5,368,709,120 bytes gives 5120. If reading the drive throws, the link
                ' keeps its designer text.
                lnkUSB.Text = SpracheGUI.GetText(SpracheDiesesSystem, 474) & UCase(Tool.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")) & SpracheGUI.GetText(SpracheDiesesSystem, 475) & Math.Round(CDbl(INFO_USB.TotalFreeSpace.ToString) / 1024 / 1024, 0) & SpracheGUI.GetText(SpracheDiesesSystem, 476)
            Catch ex As Exception

            End Try
        End If
        ' A remote installation replaces whatever info text was set above.
        If IsRemoteInstallation Then lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 793)
    End Sub

    Private Sub lnkUSB_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUSB.LinkClicked
        Try
            Dim Tool As New Tools
            ' Starting a process on the stored drive root opens it in the shell.
            Process.Start(Tool.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick"))
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub

    Private Sub txtSuchGefunden_Click(sender As Object, e As EventArgs) Handles txtSuchGefunden.Click
        txtSuchGefunden.Text = "" : I_Kopieren = 0
    End Sub

    Private Sub txtSuchKopieren_Click(sender As Object, e As EventArgs) Handles txtSuchKopieren.Click
        txtSuchKopieren.Text = "" : I_Gefunden = 0
    End Sub

    ''' <summary>
    ''' Enter walks lbGefunden from I_Gefunden and selects every entry containing the typed text,
    ''' ignoring case through CompareMethod.Text.
    ''' </summary>
    Private Sub txtSuchGefunden_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSuchGefunden.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim S_text As String = txtSuchGefunden.Text
            For i As Integer = I_Gefunden To lbGefunden.Items.Count - 1
                If InStr(lbGefunden.Items.Item(i).ToString, S_text, CompareMethod.Text) > 0 Then
                    lbGefunden.SetSelected(i, True)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box puts the placeholder text back and resets the start index.
    ''' </summary>
    Private Sub txtSuchGefunden_LostFocus(sender As Object, e As EventArgs) Handles txtSuchGefunden.LostFocus
        txtSuchGefunden.Text = SpracheGuiArray(245)
        I_Gefunden = 0
    End Sub

    ''' <summary>
    ''' Same search as for lbGefunden, applied to lbKopieren from I_Kopieren.
    ''' </summary>
    Private Sub txtSuchKopieren_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSuchKopieren.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim S_text As String = txtSuchKopieren.Text
            For i As Integer = I_Kopieren To lbKopieren.Items.Count - 1
                If InStr(lbKopieren.Items.Item(i).ToString, S_text, CompareMethod.Text) > 0 Then
                    lbKopieren.SetSelected(i, True)
                End If
            Next
        End If
    End Sub

    Private Sub txtSuchKopieren_LostFocus(sender As Object, e As EventArgs) Handles txtSuchKopieren.LostFocus
        txtSuchKopieren.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
    End Sub

    ''' <summary>
    ''' Replaces the copy list with the whole found list in the same order and sums the sizes.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Alle()
        If lbKopieren.Items.Count >= 1 Then
            lbKopieren.Items.Clear()
            Label13.Text = 0
        End If
        Try
            For n As Integer = 0 To lbGefunden.Items.Count - 1
                ' FileInfo is created before the insert, but Length is read after it; a missing
                ' file leaves the entry listed and counted without its size, and the Catch ends
                ' the loop there.
                Dim Inf As New IO.FileInfo(Path.Combine(Updateverzeichnis, lbGefunden.Items.Item(n)))
                lbKopieren.Items.Insert(n, lbGefunden.Items.Item(n))
                Label14.Text = lbKopieren.Items.Count.ToString
                ' Label13 holds a running sum that is read back through CDbl each time, e.g. 1.25
                ' + 3.5 = 4.75.
                Label13.Text = CDbl(Label13.Text) + Math.Round(Inf.Length / 1024 / 1024, 2)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds each selected found entry to the end of the copy list with its size. Only the entry at
    ''' SelectedIndex is checked for duplicates; if it is already listed, nothing is added.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln()

        'Einträge übernehmen
        If lbKopieren.Items.Count > 0 Then
            Dim GewählteIndex As Integer = lbGefunden.SelectedIndex
            If GewählteIndex = -1 Then Exit Sub
            For i As Integer = 0 To lbKopieren.Items.Count - 1
                If lbKopieren.Items.Item(i).ToString = lbGefunden.Items.Item(GewählteIndex).ToString Then Exit Sub
            Next
        End If

        ' With nothing selected, SelectedItem is Nothing, which compares equal to "", so nothing
        ' is added.
        If lbGefunden.SelectedItem <> "" Then
            For i As Integer = 0 To lbGefunden.Items.Count - 1
                If lbGefunden.GetSelected(i) Then
                    lbKopieren.Items.Add(lbGefunden.Items.Item(i))
                    Label14.Text = (lbKopieren.Items.Count.ToString)
                    Dim Inf As New IO.FileInfo(Path.Combine(Updateverzeichnis, lbGefunden.Items.Item(i)))
                    Label13.Text = CDbl(Label13.Text) + Math.Round((Inf.Length / 1024 / 1024), 2)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Empties the copy list and sets both count and size back to 0.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle()
        Label13.Text = 0
        Label14.Text = 0
        lbKopieren.Items.Clear()
    End Sub

    Private Sub EinträgeZurücknehmen_Einzeln()
        ' Has room for every entry; it collects the entries that are not selected, and the
        ' list is rebuilt from them.
        Dim s_Übertragen(lbKopieren.Items.Count) As String
        Dim i_übertragen As Integer = 0

        If lbKopieren.SelectedItem <> "" Then
            If lbKopieren.SelectedIndex > -1 Then
                ' Keeps every entry that is not selected, in order: with a, b, c and b selected,
                ' the array receives a and c.
                For i = 0 To lbKopieren.Items.Count - 1
                    If Not (lbKopieren.GetSelected(i)) Then
                        s_Übertragen(i_übertragen) = lbKopieren.Items.Item(i)
                        i_übertragen = i_übertragen + 1
                    End If
                Next
                ' Trims the array to the entries kept; if every entry was selected, the upper
                ' bound becomes -1, the loop below never runs, and the list stays empty with zero
                ' totals.
                Array.Resize(s_Übertragen, i_übertragen)
                i_übertragen = 0
                lbKopieren.Items.Clear()
                Label14.Text = 0
                Label13.Text = 0
                ' Rebuilds the list from the kept names; the count and size are counted up again
                ' and sizes are read fresh from disk.
                For i_übertragen = 0 To s_Übertragen.GetUpperBound(0)
                    lbKopieren.Items.Add(s_Übertragen(i_übertragen))
                    Label14.Text = CDbl(Label14.Text) + 1
                    Dim Inf As New IO.FileInfo(Path.Combine(Updateverzeichnis, s_Übertragen(i_übertragen)))
                    Label13.Text = CDbl(Label13.Text) + Math.Round((Inf.Length / 1024 / 1024), 2)
                Next
                s_Übertragen = Nothing
            End If
        End If
    End Sub
End Class
End Namespace
