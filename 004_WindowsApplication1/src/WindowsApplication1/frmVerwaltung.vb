' Lets the user review update files and give each one an install parameter, a target OS code and a
' kind in txtParameter, txtOS and txtArt before Verwaltung.Speichern saves them. Selecting a list
' entry reads semicolon-separated rows from an info file and matches them by file name without
' extension. The match fills the description, size and language, and can add OS_Erkennung
' suggestions; fixed rules for some extensions then overwrite these values. Radio buttons and
' combo boxes write to the same three boxes, so whichever event fires last decides the value.
' _istlokalerpc and _sprache are set only during selection and are read later by the language
' combo handler. Button2 either appends the selected names to an exclusion list or validates and
' saves each selected entry.
Imports Microsoft.Win32
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.FileIO
Imports System.Management
Imports System.IO

Namespace WindowsApplication1
Public Class frmVerwaltung
    ''' <summary>
    ''' True when columns 22, 23 and 24 of a row all equal language text 819, and False when none of
    ''' them do. A row with mixed columns leaves the previous value in place. Both the selection
    ''' handler and the language combo handler read it.
    ''' </summary>
    Dim _istlokalerpc As Boolean
    ''' <summary>
    ''' Column 23 of the last row whose columns 22 to 24 all differ from text 819. lblsprache shows
    ''' it for entries that are not local.
    ''' </summary>
    Dim _sprache As String

    ''' <summary>
    ''' Empties all four lists so no old entries remain when this dialog is reopened, and re-enables
    ''' txtParameter. It then returns to the welcome form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.lbUpdateDatei.Items.Clear()
        Me.lbUpdatesVerarbeiten.Items.Clear()
        Me.lblUpdatesGefunden.Items.Clear()
        lbVersteckt.Items.Clear()
        txtParameter.Enabled = True
        frmWillkommen.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Removes the tooltip that the selection handler adds for long file names.
    ''' </summary>
    Private Sub lbUpdatesVerarbeiten_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbUpdatesVerarbeiten.MouseLeave
        ToolTip.RemoveAll()
    End Sub

    ''' <summary>
    ''' Any exception in here is swallowed by the outer Try. With no selection, for example, the
    ''' form just keeps whatever values it already had.
    ''' </summary>
    Private Sub lbUpdatesVerarbeiten_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbUpdatesVerarbeiten.SelectedIndexChanged


        Dim Erg As String
        Dim lngIndex As Integer
        Try

            Dim tools As New Tools
            Dim produkt As New OS_Erkennung


            lngIndex = lbUpdatesVerarbeiten.SelectedIndex.ToString
            ' Clears the derived values of the previously selected entry before the new values are
            ' worked out.
            Me.txtParameter.Text = ""
            Me.txtOS.Text = ""

            Me.optPassiveQuietNorestart.Checked = False

            If lblAnzNeuerDateien.Text = "0" Then
                rtbBeschreibung.Text = ""
                ' The size label is cleared only when the count label reads "0"; the description
                ' is cleared just below in every case.
                lblGröße.Text = ""
            End If

            rtbBeschreibung.Text = ""

            ' Creates %temp%\Infos.txt with one line if it is missing. Button2 reads this exact
            ' path, while the parser below opens Module1.InfosTXT.
            If (File.Exists(Environment.GetEnvironmentVariable("temp") + "\Infos.txt") = False) Then
                Dim sw As New StreamWriter(Environment.GetEnvironmentVariable("temp") + "\Infos.txt")
                sw.WriteLine("WSUS")
                sw.Close()
            End If


            'UPDATES:  c:\Windows\Temp
            'INSTALL: %Temp%
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Module1.InfosTXT)

                Dim currentRow As String()
                Dim currentField As String
                ' Each row is split on semicolons and its fields are read by zero-based index, up
                ' to index 26. A row with too few fields throws inside the inner Try and is
                ' skipped, but any fields set before the failing index keep their values.
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")


                While Not MyReader.EndOfData

                    Try
                        currentRow = MyReader.ReadFields()
                        ' The description is reset to text 0 on every row, so when no row matches,
                        ' the description ends up as that default text.
                        rtbBeschreibung.Text = Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 0)
                        ' The default language label is this machine's UI language as a
                        ' three-letter Windows name in upper case.
                        lblsprache.Text = UCase(My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToString)

                        'FALLS DER DIALOG MIT EINEM RECHNER IN EINER FREMDEN SPRACHE GEÖFFNET WURDE
                        If currentRow(22) <> Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 819) And currentRow(23) <> Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 819) And currentRow(24) <> Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 819) Then
                            ' Reached only when none of columns 22 to 24 equals text 819. The row
                            ' then describes another machine: column 23 gives its language and
                            ' column 25 gives the combo text.
                            _istlokalerpc = False

                            lblsprache.Text = currentRow(23)
                            _sprache = currentRow(23)
                            cmbSprache.Text = currentRow(25)

                        End If
                        'ENDE

                        If currentRow(22) = Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 819) And currentRow(23) = Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 819) And currentRow(24) = Module1.SpracheGUI.GetText(Module1.SpracheDiesesSystem, 819) Then
                            ' All three columns equal text 819, so the row belongs to this machine
                            ' and column 10 supplies the combo text.
                            _istlokalerpc = True
                            cmbSprache.Text = currentRow(10).ToString
                        End If


                        If Path.GetFileNameWithoutExtension(currentRow(5).ToString) = Path.GetFileNameWithoutExtension(Me.lbUpdatesVerarbeiten.Items(Me.lbUpdatesVerarbeiten.SelectedIndex.ToString)) Then
                            'HINWEISTEXT ANZEIGEN
                            rtbBeschreibung.Text = currentRow(4).ToString

                            ' For a local row, the language comes from column 9.
                            If _istlokalerpc = True Then
                                lblsprache.Text = currentRow(9).ToString
                            End If
                            If _istlokalerpc = False Then
                                ' For a row from another machine whose data source is
                                ' "fremder_pc", the combo shows SpracheOSFürVerwaltungsdialog and
                                ' the label shows this machine's UI language. For any other data
                                ' source, the label shows the saved _sprache.
                                If Austausch_Modulübergreifend.DatenquelleUpdates = "fremder_pc" Then
                                    cmbSprache.Text = SpracheOSFürVerwaltungsdialog
                                    lblsprache.Text = UCase(My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToString)
                                End If

                                If Austausch_Modulübergreifend.DatenquelleUpdates <> "fremder_pc" Then
                                    lblsprache.Text = _sprache
                                End If


                            End If

                            txtUpdate.Text = Me.lbUpdatesVerarbeiten.Items(Me.lbUpdatesVerarbeiten.SelectedIndex.ToString)

                            ' Column 8 holds the size, and " MB" is appended as is.
                            lblGröße.Text = currentRow(8).ToString + " MB"

                            ' Suggested parameter, OS and kind values are filled in only when the
                            ' registry value "Vorschlagswerte" reads "1".
                            If tools.RegLesen("Software\Solvaren\GWC.NET\", "Vorschlagswerte") = "1" Then

                                Try
                                    For z = 14 To 26


                                        If Strings.Left(LCase(currentRow(z).ToString), 14) = "http://schemas" Then
                                            txtParameter.Text = produkt.InstParameterBestimmen(currentRow(z).ToString, Me.lbUpdatesVerarbeiten.Items(Me.lbUpdatesVerarbeiten.SelectedIndex.ToString))
                                            txtOS.Text = produkt.OSAbleiten(currentRow(z).ToString, Me.lbUpdatesVerarbeiten.Items(Me.lbUpdatesVerarbeiten.SelectedIndex.ToString))
                                        End If
                                    Next
                                Catch ex As Exception

                                End Try

                                ' If no OS was found, the product is looked up from column 13
                                ' first and then from column 12. A result equal to text 511 counts
                                ' as no answer, so two such results leave txtOS empty.
                                If txtOS.Text = "" Then
                                    Erg = produkt.ProduktErmitteln(currentRow(13).ToString)
                                    If Erg = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 511) Then
                                        Erg = produkt.ProduktErmitteln(currentRow(12).ToString)
                                        If Erg = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 511) Then
                                            Erg = ""
                                        End If
                                    End If
                                    txtOS.Text = Erg
                                End If


                                ' Column 12 picks the kind radio button: text 512 picks optSp,
                                ' text 513 picks optPrereq, and anything else picks optInstall.
                                ' Their handlers write txtArt. A button that is already checked
                                ' raises no CheckedChanged, so txtArt then keeps its current text.
                                If currentRow(12).ToString = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 512) Then optSp.Checked = True
                                If currentRow(12).ToString = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 513) Then optPrereq.Checked = True

                                If currentRow(12).ToString <> SpracheGUI.GetText(Module1.SpracheDiesesSystem, 512) And currentRow(12).ToString <> SpracheGUI.GetText(Module1.SpracheDiesesSystem, 513) Then optInstall.Checked = True

                            End If

                            ' Only the first matching row is used.
                            Exit While
                        End If
                    Catch ex As Exception
                    End Try
                End While
            End Using


            If Me.lbUpdatesVerarbeiten.SelectedIndex.ToString > -1 Then ' Damit auch Bezeichnungen angezeigt werden wenn Speicher geloscht wurde
                txtUpdate.Text = Me.lbUpdatesVerarbeiten.SelectedItem.ToString

                ' Names longer than 57 characters get a tooltip with the full text, which is
                ' removed again on MouseLeave.
                If Len(lbUpdatesVerarbeiten.SelectedItem.ToString) > 57 Then ToolTip.SetToolTip(lbUpdatesVerarbeiten, Me.lbUpdatesVerarbeiten.SelectedItem.ToString)


                '(HINWEIS: alle Parameter siehe frmExe Form_load ab Zeile 4444)

                '   MSP:  /quiet- unbekannt?
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".msp" Then
                    ' These extension rules run after the info-file values and overwrite them.
                    ' Each rule that matches exits the handler early and sets txtArt directly,
                    ' without touching the kind radio buttons.
                    Me.txtParameter.Text = "office"
                    txtOS.Text = "office"
                    txtArt.Text = "update"
                    Exit Sub
                End If

                '   MSI
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".msi" Then
                    ' An .msi whose lower-cased name starts with "microsoftfixit" gets "fixit";
                    ' every other .msi gets "office".
                    If Strings.Left(LCase(Me.lbUpdatesVerarbeiten.SelectedItem.ToString), 14) = "microsoftfixit" Then
                        Me.txtParameter.Text = "fixit"
                        txtOS.Text = "fixit"
                        txtArt.Text = "update"
                        Exit Sub
                    Else
                        Me.txtParameter.Text = "office"
                        txtOS.Text = "office"
                        txtArt.Text = "update"
                        Exit Sub
                    End If
                End If

                '   BAT
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".bat" Then
                    Me.txtParameter.Text = "bat"
                    txtOS.Text = "bat"
                    txtArt.Text = "update"
                    Exit Sub
                End If

                '   CMD
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".cmd" Then
                    ' .cmd files get the same values as .bat files.
                    Me.txtParameter.Text = "bat"
                    txtOS.Text = "bat"
                    txtArt.Text = "update"
                    Exit Sub
                End If

                '   REG
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".reg" Then
                    Me.txtParameter.Text = "reg"
                    txtOS.Text = "reg"
                    txtArt.Text = "update"
                    Exit Sub
                End If

                '   PS1
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".ps1" Then
                    Me.txtParameter.Text = "powershell"
                    txtOS.Text = "powershell"
                    txtArt.Text = "update"
                    Exit Sub
                End If

                '   VBS
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".vbs" Then
                    Me.txtParameter.Text = "vbs"
                    txtOS.Text = "vbs"
                    txtArt.Text = "update"
                    Exit Sub
                End If

                '   CAB
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".cab" Then
                    ' A .cab whose name starts with "windows6.0" or "windows6.1" only has its kind
                    ' set to "update" and keeps the derived parameter and OS. Any other .cab goes
                    ' on to the step below.
                    If LCase(Strings.Left(Me.lbUpdatesVerarbeiten.SelectedItem.ToString, 10)) = "windows6.0" Then
                        txtArt.Text = "update"
                        Exit Sub
                    ElseIf LCase(Strings.Left(Me.lbUpdatesVerarbeiten.SelectedItem.ToString, 10)) = "windows6.1" Then
                        txtArt.Text = "update"
                        Exit Sub
                    End If
                End If

                '   Sonstige Parameter entfernen wenn nicht benötigt - Diese müssen immer abgeleitet werden
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) <> ".msp" Then

                    ' No name can start with both prefixes, so at least one of these two tests is
                    ' true. As a result, the box is enabled for every file that reaches this
                    ' point.
                    If LCase(Strings.Left(Me.lbUpdatesVerarbeiten.SelectedItem.ToString, 10)) <> "windows6.0" Then
                        Me.txtParameter.Enabled = True
                    End If
                    If LCase(Strings.Left(Me.lbUpdatesVerarbeiten.SelectedItem.ToString, 10)) <> "windows6.1" Then
                        Me.txtParameter.Enabled = True
                    End If
                End If

            End If


            ' Reached only when no extension rule exited earlier.
            txtUpdate.Text = Me.lbUpdatesVerarbeiten.Items(Me.lbUpdatesVerarbeiten.SelectedIndex.ToString)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck, and writes the same fixed switches each time.
    ''' </summary>
    Private Sub optPassiveQuietNorestart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPassiveQuietNorestart.CheckedChanged
        Me.txtParameter.Text = "/u /q /z"
    End Sub


    Private Sub optWin2k_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2k"
    End Sub


    Private Sub optWinXP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "wxp"
    End Sub

    ''' <summary>
    ''' For a .exe the parameter is cleared; every other file gets the OS code as its parameter. The
    ''' extension is compared in lower case.
    ''' </summary>
    Private Sub optWinVista_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "vista"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
            Me.txtParameter.Text = ""
        Else
            Me.txtParameter.Text = "vista"
        End If
    End Sub

    ''' <summary>
    ''' Works in one of two modes. With chkAusschluss checked, the selected names go to the
    ''' exclusion list and nothing is saved. Otherwise each selected entry is checked for complete
    ''' values and then saved.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Ergebnis As String
        Dim i As Integer
        Dim k As Integer


        Dim tools As New Tools
        Dim verw As New Verwaltung
        ' i holds the selected index. The exclusion branch reuses it as a loop variable, and the
        ' save branch reads it after saving.
        i = Me.lbUpdatesVerarbeiten.SelectedIndex.ToString

        ' With nothing selected, message 514 is shown and logged, and the handler stops.
        If Me.lbUpdatesVerarbeiten.SelectedIndex.ToString = -1 Then
            Ergebnis = CStr(MsgBox(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 514), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"))
            tools.EventLog(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 514))
            Exit Sub
        End If
        cmbÄltere.Text = cmbÄltere.Text
        '####################################


        'HIER AUSNAHMEUPDDTES INS EXCLUDE SCHREIBEN
        '#########################################
        If chkAusschluss.Checked = True Then
            ' This has room for every unselected name and is then trimmed to j.
            ' For example, 3 items with 1 selected gives j = 2, a resize to 2 and an upper bound
            ' of 1.
            Dim Verwaltung(lbUpdatesVerarbeiten.Items.Count) As String
            Dim j As Integer

            ' The exclusion file is opened for appending, so existing entries stay. Selected names
            ' are added to it, and unselected names are collected for the rebuild.
            Dim ausnahmeneu As New StreamWriter(GWC.ExcludeTXT, True)
            For y = 0 To lbUpdatesVerarbeiten.Items.Count - 1
                If lbUpdatesVerarbeiten.GetSelected(y) Then
                    ausnahmeneu.WriteLine(lbUpdatesVerarbeiten.Items(y))
                End If

                If lbUpdatesVerarbeiten.GetSelected(y) = False Then
                    Verwaltung(j) = lbUpdatesVerarbeiten.Items(y)
                    j = j + 1
                End If
            Next

            Array.Resize(Verwaltung, j)

            ' Both lists are rebuilt from the same array so that lbVersteckt stays aligned by
            ' index with lbUpdatesVerarbeiten; the save branch depends on that. If nothing is
            ' left, j is 0, the upper bound is -1 and both lists stay empty.
            lbUpdatesVerarbeiten.Items.Clear()
            Me.lbVersteckt.Items.Clear()

            For i = 0 To Verwaltung.GetUpperBound(0)
                lbUpdatesVerarbeiten.Items.Add(Verwaltung(i))
                lbVersteckt.Items.Add(Verwaltung(i))
            Next

            ausnahmeneu.Flush()
            ausnahmeneu.Dispose()
            ausnahmeneu.Close()


            ' The count label now shows how many entries remain.
            lblAnzNeuerDateien.Text = lbUpdatesVerarbeiten.Items.Count

            txtUpdate.Text = ""
            Exit Sub
        End If


        '############################################

        'HIER ARBEITEN BEGINNEN DIE SONST AUGEFÜHRT WERDEN

        For k = 0 To lbUpdatesVerarbeiten.Items.Count - 1
            ' Every selected index is handled in turn. The file name is taken from lbVersteckt at
            ' the same index.
            If lbUpdatesVerarbeiten.GetSelected(k) Then
                txtUpdate.Text = lbVersteckt.Items(k).ToString

                ' These extension tests read SelectedItem, which is the first selected entry and
                ' not necessarily entry k.
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".msp" Then
                    Me.txtParameter.Enabled = True
                End If
                If LCase(System.IO.Path.GetExtension(Me.lbUpdatesVerarbeiten.SelectedItem.ToString)) = ".msi" Then
                    Me.txtParameter.Enabled = True
                End If

                ' Checks run in a fixed order: parameter (515), file (516), OS (517), then kind
                ' (518). The first empty field shows its message, logs it and ends the whole
                ' handler, so later selected entries and Aufräumen are skipped.
                If Me.txtParameter.Text = "" Then
                    Ergebnis = CStr(MsgBox(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 515), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"))
                    tools.EventLog(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 515))
                    Exit Sub
                End If

                If txtUpdate.Text = "" Then
                    Ergebnis = CStr(MsgBox(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 516), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"))
                    tools.EventLog(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 516))
                    Exit Sub
                End If

                If txtOS.Text = "" Then
                    Ergebnis = CStr(MsgBox(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 517), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"))
                    tools.EventLog(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 517))
                    Exit Sub
                End If

                If txtArt.Text = "" Then
                    Ergebnis = CStr(MsgBox(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 518), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"))
                    tools.EventLog(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 518))
                    Exit Sub
                End If
                ' Updates the description from %temp%\Infos.txt. This loop does not stop at the
                ' first match, so the text of the last matching row remains.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Environment.GetEnvironmentVariable("temp") + "\Infos.txt")

                    Dim currentRow As String()
                    Dim currentField As String
                    MyReader.TextFieldType = FieldType.Delimited
                    MyReader.SetDelimiters(";")


                    While Not MyReader.EndOfData

                        Try
                            currentRow = MyReader.ReadFields()

                            If Path.GetFileNameWithoutExtension(currentRow(5).ToString) = Path.GetFileNameWithoutExtension(txtUpdate.Text.ToString) Then
                                'HINWEISTEXT ANZEIGEN
                                rtbBeschreibung.Text = currentRow(4).ToString
                            End If
                        Catch ex As Exception
                        End Try



                    End While
                End Using


                'BEI KEIN LÖSCHEN DES UPDATES


                If Me.chkKeinLöschen.Checked = True Then
                    ' With chkKeinLöschen checked, the file name is appended to ExcludeKillTXT.
                    Dim ausnahmeneu As New StreamWriter(GWC.ExcludeKillTXT, True)

                    ausnahmeneu.WriteLine(txtUpdate.Text.ToString)

                    ausnahmeneu.Flush()
                    ausnahmeneu.Dispose()
                    ausnahmeneu.Close()
                End If


                'Call Importfunktion auf, damit werden Werte aktualisiert
                verw.Speichern()

                ' When the selected index is 0 or 1, i - 1 <= 0 is true and the description goes
                ' back to text 0. For example, i = 1 gives 0 and resets it, while i = 2 gives 1
                ' and leaves it alone.
                If i - 1 <= 0 Then rtbBeschreibung.Text = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 0)

            End If
        Next

        'HIER NUN ALLE LISTBOXEN AUFRÄUMEN
        'alle Listboxen + Textboxen (inkl. Lblgröße und Builder) aufräumen, da sonst alte File noch im Speicher stehen.
        verw.Aufräumen()
        '###############################################
        If lbUpdatesVerarbeiten.Items.Count = 0 Then
            ' Once the list is empty, no stale description or size stays visible.
            rtbBeschreibung.Text = ""
            lblGröße.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Starts the selected file from the update directory with "/?" and waits for it to exit. Any
    ''' failure, such as a missing file, is shown in a message box.
    ''' </summary>
    Private Sub optHilfe_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles optHilfe.Click

        ' The directory and file name are joined without a separator, so Updateverzeichnis has to
        ' end with one.
        Dim Verzeichnis As String = Updateverzeichnis

        If Me.lbUpdatesVerarbeiten.SelectedIndex.ToString > -1 Then
            Dim Proc As Process
            Dim startInfo As ProcessStartInfo

            Try

                ' Unchecks the option so that clicking it again starts the file again.
                Me.optHilfe.Checked = False


                startInfo = New ProcessStartInfo
                startInfo.FileName = Verzeichnis + Me.txtUpdate.Text


                startInfo.Arguments = "/?"
                Proc = Process.Start(startInfo)


                ' WaitForExit blocks the UI thread until the started process ends.
                Proc.WaitForExit()

                Exit Sub

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If

    End Sub

    Private Sub optOffice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOffice.Click
        txtOS.Text = "office"
        txtParameter.Text = "office"
    End Sub

    Private Sub optSonst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Uses language text 99 as the OS value.
        txtOS.Text = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 99)
    End Sub

    ''' <summary>
    ''' Closes this form, removes the temporary install data for local installs, and opens the
    ''' installation selection.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim settings As New Tools
        Me.Close()


        'direkt auf Installationsauswahl gehen
        If settings.RegLesen("Software\Solvaren\GWC.NET", "Temp") <> "Keine Angabe" Then
            If IsRemoteInstallation = False Then
                Dim Dir As New DirectoryInfo(settings.RegLesen("Software\Solvaren\GWC.NET", "Temp"))
                Try
                    File.Delete(settings.RegLesen("Software\Solvaren\GWC.NET", "TempFile"))
                    ' Deletes the directory and everything in it. If File.Delete throws first,
                    ' this step is skipped, but the registry values are still reset in the Catch.
                    Dir.Delete(True)
                    settings.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    settings.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                Catch Exp As Exception
                    settings.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    settings.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                End Try
            End If
        End If

        ' The handler keeps running after Me.Close(), so this form is still shown.
        frmInstallationAuswahl.Show()


    End Sub

    ''' <summary>
    ''' The three kind buttons give txtArt one of "sp", "prereq" or "update".
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSp.CheckedChanged
        txtArt.Text = "sp"
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrereq.CheckedChanged
        txtArt.Text = "prereq"
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInstall.CheckedChanged
        txtArt.Text = "update"
    End Sub

    ''' <summary>
    ''' .exe and .msi files keep their parameter; every other file gets "win7".
    ''' </summary>
    Private Sub optWin7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWin7.CheckedChanged
        txtOS.Text = "win7"
        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
        ElseIf LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".msi" Then
        Else
            Me.txtParameter.Text = "win7"
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2ks"
    End Sub

    Private Sub RadioButton2_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2k3s"
    End Sub

    ''' <summary>
    ''' Works like the Vista handler: a .exe clears the parameter, and other files get "w2k8s".
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2k8s"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
            Me.txtParameter.Text = ""
        Else
            Me.txtParameter.Text = "w2k8s"
        End If
    End Sub

    Private Sub optwxp64_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "wxp64"
    End Sub

    Private Sub optWin2003S64_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2k3s64"
    End Sub

    Private Sub optVista67_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "vista64"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
            Me.txtParameter.Text = ""
        Else
            Me.txtParameter.Text = "vista64"
        End If
    End Sub

    Private Sub optWin764_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWin764.CheckedChanged
        Me.txtOS.Text = "win764"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
        ElseIf LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".msi" Then
        Else
            Me.txtParameter.Text = "win764"
        End If
    End Sub

    Private Sub optWin2008S64_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2k8s64"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
            Me.txtParameter.Text = ""
        Else
            Me.txtParameter.Text = "w2k8s64"
        End If
    End Sub

    ''' <summary>
    ''' Looks for the culture whose DisplayName equals the combo text. For local data, the label
    ''' shows that culture's three-letter Windows name; for other data it shows _sprache. If nothing
    ''' matches, the label stays unchanged.
    ''' </summary>
    Private Sub cmbSprache_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSprache.SelectedIndexChanged
        Dim Eingabe As String
        Eingabe = Me.cmbSprache.Text

        ' GetCultures comes from the CultureInfo import. AllCultures includes neutral and specific
        ' cultures.
        Dim CultureArray = GetCultures(Globalization.CultureTypes.AllCultures)
        For Each C In CultureArray
            If Eingabe = C.DisplayName.ToString Then


                If _istlokalerpc = True Then
                    lblsprache.Text = C.ThreeLetterWindowsLanguageName.ToString
                    Exit For
                End If
                If _istlokalerpc = False Then
                    lblsprache.Text = _sprache
                    Exit For
                End If


            End If
        Next

    End Sub

    Private Sub RadioButton1_CheckedChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWin10.CheckedChanged
        Me.txtOS.Text = "win10"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
        ElseIf LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".msi" Then
        Else
            Me.txtParameter.Text = "win10"
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtOS.Text = "w2k3s"
    End Sub

    ''' <summary>
    ''' txtOS is first set from ProduktZuKürzel. Named legacy systems leave the parameter unchanged.
    ''' Text 519 sets the OS to text 99 and text 520 clears it. Every other choice copies the OS
    ''' code into the parameter.
    ''' </summary>
    Private Sub cmbÄltere_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbÄltere.SelectedIndexChanged

        Dim produkt As New OS_Erkennung

        Me.txtOS.Text = produkt.ProduktZuKürzel(Me.cmbÄltere.Text)
        Select Case Me.cmbÄltere.Text

            Case "Windows 2000"

            Case "Windows Server 2000"

            Case "Windows XP"

            Case "Windows XP 64bit"

            Case "Windows Server 2003"

            Case "Windows Server 2003 64bit"

            Case SpracheGUI.GetText(Module1.SpracheDiesesSystem, 519)
                Me.txtOS.Text = SpracheGUI.GetText(Module1.SpracheDiesesSystem, 99)


            Case SpracheGUI.GetText(Module1.SpracheDiesesSystem, 520)
                Me.txtOS.Text = ""

            Case Else
                Me.txtParameter.Text = Me.txtOS.Text

        End Select
    End Sub

    Private Sub optÄltere_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optÄltere.CheckedChanged
        ' Only enables the combo; unchecking the option does not disable it again.
        Me.cmbÄltere.Enabled = True
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked


        Try
            ' Opens the update directory in the shell, and any failure is ignored.
            Process.Start(Updateverzeichnis)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Opens the updates CSV in Notepad from the Windows directory.
        Process.Start(Environment.GetEnvironmentVariable("windir") + "\notepad.exe", GWC.UpdatesCSV)
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ' Opens the exclusion list in Notepad.
        Process.Start(Environment.GetEnvironmentVariable("windir") + "\notepad.exe", GWC.ExcludeTXT)
    End Sub

    ''' <summary>
    ''' Works like optHilfe, but only for ".exe". The comparison is case-sensitive, so ".EXE" gets
    ''' message 521 instead.
    ''' </summary>
    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Dim Verzeichnis As String = Updateverzeichnis

        If Me.lbUpdatesVerarbeiten.SelectedIndex.ToString > -1 Then
            If Path.GetExtension(txtUpdate.Text) <> ".exe" Then
                MsgBox(SpracheGUI.GetText(Module1.SpracheDiesesSystem, 521), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End If

            If Path.GetExtension(txtUpdate.Text) = ".exe" Then

                Dim Proc As Process
                Dim startInfo As ProcessStartInfo

                Try

                    Me.optHilfe.Checked = False


                    startInfo = New ProcessStartInfo
                    startInfo.FileName = Verzeichnis + Me.txtUpdate.Text


                    startInfo.Arguments = "/?"
                    Proc = Process.Start(startInfo)


                    Proc.WaitForExit()

                    Exit Sub

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' .exe and .msi files keep their parameter; every other file gets the OS code "win1064".
    ''' </summary>
    Private Sub optWin8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWin1064.CheckedChanged
        Me.txtOS.Text = "win1064"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
        ElseIf LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".msi" Then
        Else
            Me.txtParameter.Text = "win1064"
        End If
    End Sub

    ''' <summary>
    ''' Same rule as above, with the OS code "w2k8R264".
    ''' </summary>
    Private Sub optWin2008R2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWin2008R2.CheckedChanged
        Me.txtOS.Text = "w2k8R264"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
        ElseIf LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".msi" Then
        Else
            Me.txtParameter.Text = "w2k8R264"
        End If
    End Sub

    ''' <summary>
    ''' Same rule as above, with the OS code "win10s".
    ''' </summary>
    Private Sub optWin2012_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWin10Server.CheckedChanged
        Me.txtOS.Text = "win10s"

        If LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".exe" Then
        ElseIf LCase(System.IO.Path.GetExtension(txtUpdate.Text).ToString) = ".msi" Then
        Else
            Me.txtParameter.Text = "win10s"
        End If
    End Sub

    ''' <summary>
    ''' Fills all captions from SpracheGuiArray entries 378 to 397. The trailing German comments
    ''' name each caption.
    ''' </summary>
    Private Sub frmVerwaltung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = Module1.SpracheGuiArray(378)        'Formulartitel
        GroupBox2.Text = Module1.SpracheGuiArray(379)                'Dateien gefunden
        GroupBox4.Text = Module1.SpracheGuiArray(380)        'OS
        GroupBox5.Text = Module1.SpracheGuiArray(381)        'Art
        GroupBox1.Text = Module1.SpracheGuiArray(382)        'Update bearbeiten
        Label7.Text = Module1.SpracheGuiArray(383)                   'Beschreibung

        Label8.Text = Module1.SpracheGuiArray(384)                           'Dateigröße

        Label1.Text = Module1.SpracheGuiArray(385)                           'Anz. gefundener Dateien

        optÄltere.Text = Module1.SpracheGuiArray(386)            'Ältere Systeme auswählen
        optPrereq.Text = Module1.SpracheGuiArray(387)            'Voraussetzung / Aktualisierungsrollup
        Label4.Text = Module1.SpracheGuiArray(388)           'Parameter
        LinkLabel4.Text = Module1.SpracheGuiArray(389)        'Parameterinfo

        Label5.Text = Module1.SpracheGuiArray(390)           'OS
        Label6.Text = Module1.SpracheGuiArray(391)           'Art
        Label2.Text = Module1.SpracheGuiArray(392)           'Sprache

        chkKeinLöschen.Text = Module1.SpracheGuiArray(393)   '"Nicht aus Updateverzeichnis löschen"
        chkAusschluss.Text = Module1.SpracheGuiArray(394)
        Button2.Text = Module1.SpracheGuiArray(395)          'Weiter
        Button3.Text = Module1.SpracheGuiArray(396)          'Zurück
        Button1.Text = Module1.SpracheGuiArray(397)          'Zurück       Button wird überall gesondert ausgeblendet - egal welche Sprach gewählt, es bleibt nur 1

    End Sub
End Class
End Namespace
