' Answers questions about single update files by looking them up in the semicolon-separated lists
' at GWC.ExcludeTXT, GWC.InfosTXT and GWC.UpdatesCSV, and writes entries back from the
' frmVerwaltung form. Each lookup opens its list with a TextFieldParser and scans rows until the
' first match, then exits, so only the first matching row counts. A row that throws, for example
' one too short for the column being read, is swallowed by the per-row catch and skipped.
' Speichern appends the form's current file to GWC.UpdatesCSV, the list PrüfendeEXEDateien
' searches, and Aufräumen removes the selected entries from the form and resets its fields.
Imports System.IO

Namespace WindowsApplication1
Public Class Verwaltung
    Private Zieldatei As String
    Private UpdateDateiName As String
    ''' <summary>
    ''' Returns True when the file name equals the first column of an exclude row, ignoring case,
    ''' with one exception for Office-style .cab files handled below. A name listed in no row
    ''' returns False.
    ''' </summary>
    Public Function NichtAnzuzeigendeDateien(ByVal Datei As String) As Boolean

        Dim SourceDirectory As String = GWC.UpdateverzeichnisMitBackShlash
        Dim SourceDatei As String = Datei
        NichtAnzuzeigendeDateien = False

        'Exclude.txt
        Dim fields() As String
        Using parser As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.ExcludeTXT)
            With parser
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)
                    Try
                        fields = .ReadFields()
                        If LCase(SourceDatei) = LCase(fields(0)) Then
                            ' A listed .cab without "windows" in its name stays visible (False)
                            ' unless both a .msp and a .msi with the same base name exist in the
                            ' update folder. For example, a listed "abc.cab" with only abc.msp
                            ' present returns False. GetExtension keeps the case, so "ABC.CAB"
                            ' skips this branch and returns True like any other listed file.
                            If InStr(LCase(SourceDatei), "windows", CompareMethod.Text) = 0 And Path.GetExtension(SourceDatei) = ".cab" Then
                                If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(SourceDatei) & ".msp")) Then
                                    NichtAnzuzeigendeDateien = False
                                    ' Exit While only ends the scan; the Using block still
                                    ' disposes the parser.
                                    Exit While
                                Else
                                    If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(SourceDatei) & ".msi")) Then
                                        NichtAnzuzeigendeDateien = False
                                        Exit While
                                    End If
                                End If
                            End If
                            NichtAnzuzeigendeDateien = True
                            Exit While
                        End If
                    Catch ex As Exception

                    End Try
                End While
                .Close()
            End With
        End Using
    End Function
    Public Function DefinitionUpdatesEtc(ByVal Datei As String) As Boolean

        Dim SourceDatei As String = Datei
        DefinitionUpdatesEtc = False

        Dim fields() As String
        Using parser As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            With parser
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)
                    Try
                        fields = .ReadFields()
                        ' Only the argument is lowercased, so a row matches only when the file
                        ' name taken from the path in field 5 is already lower case.
                        If LCase(SourceDatei) = System.IO.Path.GetFileName(fields(5)) Then
                            ' Reading fields(12) throws on rows with fewer than 13 fields, and the
                            ' catch then skips them. OrElse plus the length check read fields(13)
                            ' only when it exists, so a 13-field row is tested on column 12 alone.
                            If fields(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) OrElse (fields.Length > 13 AndAlso fields(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547)) Then
                                DefinitionUpdatesEtc = True
                                Exit While
                            End If
                        End If


                    Catch ex As Exception

                    End Try
                End While
                .Close()
            End With
        End Using
    End Function
    Public Function PrüfendeEXEDateien(ByVal Datei As String) As Boolean
        Dim UpdatePfad As String = Tool.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad")
        Dim UpdateVerzeichnis As String = "Updates.csv"
        Dim SourceDatei As String = Datei
        PrüfendeEXEDateien = False

        Dim fields() As String
        Using parser As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
            With parser
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)
                    Try
                        fields = .ReadFields()
                        ' A file counts as recorded when its name matches the first column of any
                        ' row, ignoring case; Speichern writes that column as the bare file name.
                        If LCase(SourceDatei) = LCase(fields(0)) Then
                            PrüfendeEXEDateien = True
                            Exit While
                        End If


                    Catch ex As Exception

                    End Try
                End While
                .Close()
            End With
        End Using
    End Function
    Public Function SpracheDatei(ByVal Datei As String) As String
        Dim SourceDatei As String = Datei

        Dim fields() As String
        Dim was As String
        Using parser As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            With parser
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)




                    Try
                        fields = .ReadFields()
                        ' The first matching row supplies field 9 as the language and ends the
                        ' scan; a later match can still replace a fallback set by earlier rows.
                        If LCase(SourceDatei) = LCase(IO.Path.GetFileName(fields(5).ToString)) Then
                            was = fields(9).ToString
                            Exit While
                        End If
                        ' VB treats Nothing as equal to "", so the first non-matching row already
                        ' sets the fallback: the installed UI culture's three-letter Windows name
                        ' in upper case, e.g. "ENU".
                        If was = "" Then
                            'Eigene Sprache eintragen
                            was = UCase(My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToString)
                        End If
                    Catch ex As Exception
                        'Eigene Sprache eintragen
                        was = UCase(My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToString)
                    End Try


                End While
                .Close()
            End With
        End Using
        ' With an empty list no row runs, so the result is Nothing rather than the fallback.
        SpracheDatei = was
    End Function
    Public Sub ExcludeKillSchreiben(ByVal Art As String, ByVal Format As String, ByVal Datei As String)
        Dim Art_ = Art
        Dim SourceDatei As String = Datei
        Dim Extension As String = Format
        ' Only the art "formate" with the exact extension text "reg" or "bat" is appended; the
        ' comparison is case-sensitive and expects no leading dot, so ".reg" or "REG" writes
        ' nothing.
        If Art_ = "formate" Then
            Dim Arrayfound() As String = {"reg", "bat"}
            For Each tt In Arrayfound
                If Extension = tt.ToString Then
                    Try
                        'Exclude.txt Kill.txt
                        Using sw As StreamWriter = File.AppendText(GWC.ExcludeKillTXT)
                            sw.WriteLine(SourceDatei)

                            sw.Close()
                        End Using
                    Catch ex As Exception
                        ' A write failure is only reported in a message box; the caller is not
                        ' told.
                        MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    End Try
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Enters the file shown in frmVerwaltung into Updates.csv as one catalogue line
    ''' (file;parameter;product;language;phase;description), so it counts as recorded from then on.
    ''' </summary>
    Public Sub Speichern()
        With frmVerwaltung
            Using sw As StreamWriter = File.AppendText(GWC.UpdatesCSV)
                ' Only line feeds in the description are replaced. A ";" typed into any field
                ' becomes an extra column for the readers that split on ";", shifting later
                ' fields.
                sw.WriteLine(Path.GetFileName(.txtUpdate.Text) & ";" & .txtParameter.Text & ";" & .txtOS.Text & ";" & .lblsprache.Text & ";" & .txtArt.Text & ";" & Replace(.rtbBeschreibung.Text, vbLf, " "))
            End Using
        End With
    End Sub
    ''' <summary>
    ''' Takes the saved (selected) files out of both lists of frmVerwaltung, which stay aligned by
    ''' index, and empties the input fields for the next file.
    ''' </summary>
    Public Sub Aufräumen()
        With frmVerwaltung
            ' Removing from the end keeps the indices of the items not yet visited unchanged. A
            ' forward loop would skip the item that moves into a removed slot.
            For i = .lbUpdatesVerarbeiten.Items.Count - 1 To 0 Step -1
                If .lbUpdatesVerarbeiten.GetSelected(i) Then
                    .lbUpdatesVerarbeiten.Items.RemoveAt(i)
                    ' lbVersteckt is kept parallel by index; the guard avoids an out-of-range
                    ' removal when it holds fewer items.
                    If i < .lbVersteckt.Items.Count Then .lbVersteckt.Items.RemoveAt(i)
                End If
            Next
            .txtUpdate.Text = ""
            .txtParameter.Text = ""
            .txtOS.Text = ""
            .txtArt.Text = ""
            .lblGröße.Text = ""
            ' The remaining item count is assigned through implicit conversion to text.
            .lblAnzNeuerDateien.Text = .lbUpdatesVerarbeiten.Items.Count
        End With
    End Sub
End Class
End Namespace
