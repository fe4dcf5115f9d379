' Lets the user move found update files onto a copy list and then hands that list on for copying.
' The left list box holds file names resolved against Updateverzeichnis. Buttons and the F5 to F8
' keys route to four helpers that add all entries, add the selected ones, remove all, or remove
' the selected ones; each helper keeps Label14 at the entry count and Label13 at a running
' megabyte total. Selecting a found entry shows its date, its size and a description looked up in
' a semicolon-delimited file. Button5 joins the copy list into
' Austausch_Modulübergreifend.Einlesen, with a carriage return between names, before calling
' BGW_Funktionen.Dateien_Kopieren_Fehlend.
Namespace WindowsApplication1
Public Class frmKopieren_WUA_fehlend

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        EinträgeÜbernehmen_Alle()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        EinträgeÜbernehmen_Einzeln()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        EinträgeZurücknehmen_Alle()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        EinträgeZurücknehmen_Einzeln()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        ' Both lists are emptied before the form closes and the welcome form is shown again.
        frmWillkommen.Show()
        lbGefunden.Items.Clear()
        lbKopieren.Items.Clear()
        Me.Close()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim Tools As Tools = New Tools
        ' With an empty copy list, the user gets a message and an event log entry, and nothing is
        ' passed on for copying.
        If lbKopieren.Items.Count = 0 Then
            Dim Result As String
            Result = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 477), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
            Tools.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 478))
            Exit Sub

        Else

            ' Clearing first lets the loop assign the first name without a separator and put vbCr
            ' before each later one; for example, "a.msu" and "b.msu" become "a.msu" & vbCr &
            ' "b.msu".
            Austausch_Modulübergreifend.Einlesen = ""
            ' Visual Basic converts the count string back to a number, so the loop still covers
            ' every index.
            For i As Integer = 0 To lbKopieren.Items.Count.ToString - 1
                If Not Austausch_Modulübergreifend.Einlesen = "" Then Austausch_Modulübergreifend.Einlesen = Austausch_Modulübergreifend.Einlesen & vbCr & lbKopieren.Items(i).ToString
                If Austausch_Modulübergreifend.Einlesen = "" Then Austausch_Modulübergreifend.Einlesen = lbKopieren.Items(i).ToString
            Next
            Dim cBGW_Funktionen As BGW_Funktionen = New BGW_Funktionen
            cBGW_Funktionen.Dateien_Kopieren_Fehlend(lbKopieren.Items.Count.ToString)
            Me.Close()
        End If

    End Sub

    Private Sub lbGefunden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGefunden.SelectedIndexChanged

        ' The string is compared as a number, so a missing selection (-1) skips the whole lookup.
        If lbGefunden.SelectedIndex.ToString > -1 Then

            Try
                Dim FI As System.IO.FileInfo
                FI = New System.IO.FileInfo(System.IO.Path.Combine(Updateverzeichnis, lbGefunden.Items.Item(lbGefunden.SelectedIndex.ToString)))

                lblErstellt.Text = FI.LastWriteTime.ToString
                ' The size is shown in megabytes rounded to two places; for example, 3,670,016
                ' bytes gives 3.5.
                lblGröße.Text = Math.Round(FI.Length / 1024 / 1024, 2)
                ' GetDirectoryName returns the parent of Updateverzeichnis when the path has no
                ' trailing separator, and the folder itself when it has one.
                lblQuelle.Text = System.IO.Path.GetDirectoryName(Updateverzeichnis)

                ' Column 5 of each row holds a file name and column 4 its description. Names are
                ' matched lowercased and without extension, so "KB1.msu" matches "kb1.exe". The
                ' first match wins, and Exit Sub inside Using still disposes the reader.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                    Dim currentRow As String()
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(";")
                    While Not MyReader.EndOfData
                        currentRow = MyReader.ReadFields()

                        If LCase(System.IO.Path.GetFileNameWithoutExtension(currentRow(5))) = LCase(System.IO.Path.GetFileNameWithoutExtension(lbGefunden.Items.Item(lbGefunden.SelectedIndex.ToString).ToString)) Then
                            rtbBeschreibung.Text = currentRow(4)
                            Exit Sub
                        End If
                    End While
                End Using

                ' This fallback text is reached only when no row matches. A row with fewer than
                ' six fields throws instead and ends in the Catch below.
                rtbBeschreibung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)

            Catch ex As Exception
                rtbBeschreibung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                Exit Sub
            End Try


        End If

    End Sub

    Private Sub frmKopieren_WUA_fehlend_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' The function keys mirror the buttons: F5 adds all, F6 adds selected, F7 removes all, F8
        ' removes selected.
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

    Private Sub frmKopieren_WUA_fehlend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' All captions come from fixed indices of the language array.
        Me.Text = SpracheGuiArray(247)
        Label6.Text = SpracheGuiArray(248)
        Label9.Text = SpracheGuiArray(249)
        GroupBox1.Text = SpracheGuiArray(250)
        GroupBox2.Text = SpracheGuiArray(251)
        Label1.Text = SpracheGuiArray(252)
        Label2.Text = SpracheGuiArray(253)
        Label3.Text = SpracheGuiArray(254)
        Label4.Text = SpracheGuiArray(255)
        Label7.Text = SpracheGuiArray(256)
        Label8.Text = SpracheGuiArray(257)
        Label9.Text = SpracheGuiArray(258)
        Label5.Text = SpracheGuiArray(259)
        Label10.Text = SpracheGuiArray(260)
        Button5.Text = SpracheGuiArray(261)
        Button6.Text = SpracheGuiArray(262)
        txtSuchGefunden.Text = SpracheGuiArray(263)
        txtSuchKopieren.Text = SpracheGuiArray(264)

        Dim Tools As Tools = New Tools

        ' Only InstArt "0" keeps the USB link visible; values "1" and "2" hide it, and any other
        ' value leaves it as designed.
        If InstArt = "2" Then
            lnkUSB.Visible = False
        End If

        If InstArt = "1" Then
            lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 440)
            lnkUSB.Visible = False
        End If

        If InstArt = "0" Then

            lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 439)
            Dim USBLaufwerk As String = Tools.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")
            Dim drive As System.IO.DriveInfo = New IO.DriveInfo(USBLaufwerk)
            Try
                ' Free space is shown in whole megabytes; for example, 2,147,483,648 free bytes
                ' gives 2048.
                lnkUSB.Text = SpracheGUI.GetText(SpracheDiesesSystem, 474) & UCase(Tools.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")) & SpracheGUI.GetText(SpracheDiesesSystem, 475) & Math.Round(drive.TotalFreeSpace.ToString / 1024 / 1024, 0) & SpracheGUI.GetText(SpracheDiesesSystem, 476)
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
            End Try

        End If

        ' A remote installation replaces whatever info text was set above.
        If IsRemoteInstallation = True Then lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 793)

        ' "Keine Angabe" marks that no leftover temporary data is recorded. Otherwise the recorded
        ' file and directory are deleted, the directory recursively.
        If Not Tools.RegLesen("Software\Solvaren\GWC.NET", "Temp") = "Keine Angabe" Then

            If IsRemoteInstallation = False Then
                Dim DI As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(Tools.RegLesen("Software\Solvaren\GWC.NET", "Temp"))
                Try
                    System.IO.File.Delete(Tools.RegLesen("Software\Solvaren\GWC.NET", "TempFile"))
                    DI.Delete(True)
                    Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    Tools.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                    DI = Nothing
                Catch ex As Exception
                    ' Both values are reset even when deletion fails, so the same cleanup is not
                    ' attempted again on the next load.
                    Tools.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    Tools.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                    DI = Nothing
                End Try
            End If

        End If

    End Sub


    Private Sub txtSuchGefunden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchGefunden.Click

        ' Clicking removes the placeholder text so the user can type a search term.
        txtSuchGefunden.Text = ""
        I_Kopieren = 0

    End Sub
    Private Sub txtSuchKopieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchKopieren.Click

        txtSuchKopieren.Text = ""
        I_Gefunden = 0

    End Sub
    Private Sub txtSuchGefunden_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuchGefunden.KeyDown

        If e.KeyCode = Keys.Enter Then

            Dim TextboxInhalt As String = txtSuchGefunden.Text

            ' The search starts at I_Gefunden, ignores case through CompareMethod.Text, and
            ' selects each match in turn. An empty search text matches every entry, because InStr
            ' returns a position for an empty search string.
            For i As Integer = I_Gefunden To lbGefunden.Items.Count - 1 Step 1
                If InStr(lbGefunden.Items(i).ToString, TextboxInhalt, CompareMethod.Text) > 0 Then
                    lbGefunden.SetSelected(i, True)
                End If
            Next
        End If

    End Sub
    Private Sub txtSuchGefunden_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchGefunden.LostFocus

        ' Leaving the box restores the placeholder text and resets the start index.
        txtSuchGefunden.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
        I_Gefunden = 0

    End Sub
    Private Sub txtSuchKopieren_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuchKopieren.KeyDown
        If e.KeyCode = Keys.Enter Then

            Dim TextboxInhalt As String = txtSuchKopieren.Text

            ' The same search as for the found list, applied to the copy list from I_Kopieren
            ' onward.
            For i As Integer = I_Kopieren To lbKopieren.Items.Count - 1 Step 1
                If InStr(lbKopieren.Items(i).ToString, TextboxInhalt, CompareMethod.Text) > 0 Then
                    lbKopieren.SetSelected(i, True)
                End If
            Next
        End If
    End Sub
    Private Sub txtSuchKopieren_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchKopieren.LostFocus

        txtSuchKopieren.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)

    End Sub
    ''' <summary>
    ''' These hold the start indices for the two searches. The handlers shown only ever set them to
    ''' 0.
    ''' </summary>
    Private I_Gefunden As Integer = 0, I_Kopieren As Integer = 0
    'Alle Dateien auf die zu kopierende Liste übernehmen
    Private Sub EinträgeÜbernehmen_Alle()

        ' Clearing first keeps the Insert positions equal to the source indices and restarts the
        ' total at 0.
        If lbKopieren.Items.Count >= 1 Then
            lbKopieren.Items.Clear()
            Label13.Text = 0
        End If

        Try

            Dim i As Integer, FI As System.IO.FileInfo
            For i = 0 To lbGefunden.Items.Count.ToString - 1 Step 1
                ' If a file lookup throws partway through, the entries added before it stay in the
                ' list.
                FI = New System.IO.FileInfo(System.IO.Path.Combine(Updateverzeichnis, lbGefunden.Items.Item(i)))
                lbKopieren.Items.Insert(i, lbGefunden.Items.Item(i))
                Label14.Text = lbKopieren.Items.Count.ToString
                ' For +, Visual Basic converts the label text to a number, so the label keeps a
                ' running total; for example, 1.5 followed by 2.25 shows 3.75.
                Label13.Text = Label13.Text + Math.Round(FI.Length / 1024 / 1024, 2)
            Next

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
        End Try

    End Sub
    'Die im Listenfeld ausgewählten Dateien auf die zu kopierende Liste übernehmen
    Private Sub EinträgeÜbernehmen_Einzeln()

        Dim i As Integer, geklickt As Integer, FI As System.IO.FileInfo
        ' The duplicate check runs only when the copy list has entries, and it tests only the item
        ' at SelectedIndex. If that item is already listed, none of the selected items are added.
        If lbKopieren.Items.Count > 0 Then
            geklickt = lbGefunden.SelectedIndex.ToString
            If geklickt = -1 Then
                Exit Sub
            End If

            For i = 0 To lbKopieren.Items.Count - 1
                If lbKopieren.Items(i).ToString = lbGefunden.Items(geklickt).ToString Then
                    Exit Sub
                End If
            Next

        End If

        ' When nothing is selected, SelectedItem compares equal to "", so nothing is added.
        If lbGefunden.SelectedItem <> "" Then


            ' Every selected entry is appended, and its size is added to the total.
            For i = 0 To lbGefunden.Items.Count - 1
                If lbGefunden.GetSelected(i) Then
                    lbKopieren.Items.Add(lbGefunden.Items(i))
                    Label14.Text = lbKopieren.Items.Count.ToString
                    FI = New System.IO.FileInfo(System.IO.Path.Combine(Updateverzeichnis, lbGefunden.Items.Item(i)))
                    Label13.Text = Label13.Text + Math.Round(FI.Length / 1024 / 1024, 2)
                End If
            Next

        End If

    End Sub
    'Alle zu kopierenden Dateien bwz. Markierungen löschen
    Private Sub EinträgeZurücknehmen_Alle()

        ' Both counters are reset along with the list.
        Label13.Text = 0
        Label14.Text = 0
        lbKopieren.Items.Clear()

    End Sub
    'Alle markierten Objekte löschen
    Private Sub EinträgeZurücknehmen_Einzeln()

        ' Liste is sized to hold every entry of the copy list.
        Dim i As Integer, Z As Integer = 0, Liste(lbKopieren.Items.Count) As String

        ' A selection is required; otherwise the copy list stays as it is.
        If lbKopieren.SelectedItem <> "" AndAlso lbKopieren.SelectedIndex > -1 Then

            ' The unselected entries are collected in their original order; Z counts them.
            For i = 0 To lbKopieren.Items.Count - 1
                If lbKopieren.GetSelected(i) = False Then
                    Liste(Z) = lbKopieren.Items(i)
                    Z = Z + 1
                End If
            Next

            ' The array is trimmed to the kept entries. If all were selected, Z is 0, the upper
            ' bound becomes -1, the refill loop is skipped and both labels stay 0.
            Array.Resize(Liste, Z)
            Z = 0
            lbKopieren.Items.Clear()

            Label13.Text = 0
            Label14.Text = 0

            Dim FI As System.IO.FileInfo

            For Z = 0 To Liste.GetUpperBound(0)
                lbKopieren.Items.Add(Liste(Z))
                ' The total is rebuilt from the file sizes on disk instead of subtracting the
                ' removed entries.
                FI = New System.IO.FileInfo(System.IO.Path.Combine(Updateverzeichnis, lbKopieren.Items.Item(Z)))
                Label13.Text = Label13.Text + Math.Round(FI.Length / 1024 / 1024, 2)
                ' The count grows through the same text-to-number conversion used for the total.
                Label14.Text = Label14.Text + 1
            Next

            Liste = Nothing

        End If

    End Sub

End Class
End Namespace
