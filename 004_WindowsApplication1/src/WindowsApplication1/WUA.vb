' Checks update files against the exclusion, KB-exclusion and catalogue lists, writes catalogue
' rows into per-phase script files, and rewrites GWC.InfosTXT in place. The lookups share one
' pattern: a TextFieldParser splits each row on ";" and scans until the first match, and a per-row
' catch skips rows that fail, such as rows too short for the column read. SkriptFehlendeUpdates
' turns GWC.UpdatesCSV rows into SP.csv, Prereq.csv or Install.csv lines according to their phase
' column. AufbereitungInfoDatei replaces ";" sequences so that later readers of GWC.InfosTXT keep
' their column positions. WUVersion queries the Windows Update Agent through WUApiLib.
Imports System.IO
Imports WUApiLib

Namespace WindowsApplication1
Public Class WUA
    Private N As Integer = 0
    Private Parameter() As String = New String(9999) {}

    ''' <summary>
    ''' Returns the agent's "ProductVersionString" from WindowsUpdateAgentInfo; any failure is
    ''' passed on to the caller.
    ''' </summary>
    Public Function WUVersion() As String
        Try
            Dim Info As New WindowsUpdateAgentInfo
            Dim Version As String
            Version = Info.GetInfo("ProductVersionString")
            WUVersion = Version
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Hidden when either list matches; the result is only ever set to True, and the KB list is
    ''' read even after an exact match in the first list.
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
                            NichtAnzuzeigendeDateien = True
                            Exit While
                        End If


                    Catch ex As Exception

                    End Try
                End While
                .Close()
            End With
        End Using

        'KBExclude.txt
        Using parser2 As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.ExcludeKBTXT)
            With parser2
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)
                    Try
                        fields = .ReadFields()
                        ' Unlike the exact match above, a KB row hides any file whose name
                        ' contains its first column, ignoring case. For example, a row "KB123456"
                        ' hides "windows6.1-kb123456-x64.msu".
                        If InStr(1, SourceDatei, fields(0), CompareMethod.Text) > 0 Then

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
    ''' <summary>
    ''' Same first-column, case-insensitive test as PrüfendeEXEDateien, against the rows Speichern
    ''' appends.
    ''' </summary>
    Public Function ErfassteDateien(ByVal Datei As String) As Boolean

        Dim SourceDirectory As String = GWC.UpdateverzeichnisMitBackShlash
        Dim SourceDatei As String = Datei
        ErfassteDateien = False

        'Updates.CSV
        Dim fields() As String
        Using parser As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
            With parser
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)
                    Try
                        fields = .ReadFields()
                        If LCase(SourceDatei) = LCase(fields(0)) Then
                            ErfassteDateien = True
                            Exit While
                        End If


                    Catch ex As Exception

                    End Try
                End While
                .Close()
            End With
        End Using
    End Function
    ''' <summary>
    ''' Only the file name of the argument is used; its own folder is ignored. For "C:\x\abc.cab" it
    ''' looks for abc.msp and abc.msi in the update folder and returns True if either exists,
    ''' otherwise the default False.
    ''' </summary>
    Public Function DateienOffice(ByVal ArchivDatei As String) As Boolean
        Dim Msi_Msp As String = IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, IO.Path.GetFileName(ArchivDatei))
        If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(Msi_Msp.ToString) & ".msp")) Then
            DateienOffice = True
        End If
        If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, System.IO.Path.GetFileNameWithoutExtension(Msi_Msp.ToString) & ".msi")) Then
            DateienOffice = True
        End If
    End Function
    Public Function SkriptFehlendeUpdates(ByVal Datei As String, ByVal Ziel As String) As Boolean
        Dim SchreibeNach As String = Ziel
        Dim SourceDatei As String = Datei
        Dim Bereich As String
        Dim Name As String
        ' Name is set only for .msp or .msi files. For other files it stays Nothing, which VB
        ' compares as equal to "", so only rows with an empty product column match.
        If System.IO.Path.GetExtension(SourceDatei) = ".msp" Then Name = "office"
        If System.IO.Path.GetExtension(SourceDatei) = ".msi" Then Name = "office"
        Dim fields() As String

        'Updates.csv(Name)
        Dim File As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
        Try
            With File
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(";")
                While Not (.EndOfData)
                    Try
                        fields = .ReadFields()
                        ' The file name is compared with exact case here, unlike the other
                        ' lookups.
                        If fields(0).ToString = SourceDatei Then
                            If fields(2).ToString = Name Then
                                Bereich = Nothing
                                ' The phase column selects the target file. Any other value leaves
                                ' Bereich Nothing, the path then ends in "\" and names the folder,
                                ' opening it throws and the catch skips the row.
                                If fields(4) = "sp" Then Bereich = "SP.csv"
                                If fields(4) = "prereq" Then Bereich = "Prereq.csv"
                                If fields(4) = "update" Then Bereich = "Install.csv"
                                'Schreiben
                                Dim sw As New StreamWriter(SchreibeNach.ToString & "\" & Bereich, True)
                                ' Columns are reordered from file;parameter;product;language to
                                ' file;parameter;language;product. The writer is opened in append
                                ' mode, so repeated calls add duplicate lines.
                                sw.WriteLine(fields(0) & ";" & fields(1) & ";" & fields(3) & ";" & fields(2))
                                sw.Close()
                            End If
                        End If


                    Catch ex As Exception

                    End Try
                End While
            End With
        Finally
            ' Disposing the parser in Finally releases the list file even if the scan throws.
            If Not File Is Nothing Then
                DirectCast(File, System.IDisposable).Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same as the first half of NichtAnzuzeigendeDateien: an exact, case-insensitive match on the
    ''' exclude list only, without the KB list.
    ''' </summary>
    Public Function AusgeschlosseneDateien(ByVal Datei As String) As Boolean
        Dim SourceDirectory As String = GWC.UpdateverzeichnisMitBackShlash
        Dim SourceDatei As String = Datei
        AusgeschlosseneDateien = False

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
                            AusgeschlosseneDateien = True
                            Exit While
                        End If


                    Catch ex As Exception

                    End Try
                End While
                .Close()
            End With
        End Using
    End Function
    Public Sub AufbereitungInfoDatei()
        'Info.txt
        'Doppelte Einträge löschen
        Try
            Dim listA As New List(Of String)
            Dim N As Integer
            ' All lines are read into memory first, because the same file is deleted and replaced
            ' at the end.
            Dim sr As StreamReader = New StreamReader(GWC.InfosTXT)
            Do While sr.EndOfStream = False
                listA.Add(sr.ReadLine())
                N += 1
            Loop
            sr.Close()
            sr.Dispose()
            ' The rewritten content goes to Infos_.txt in the folder named by the TEMP environment
            ' variable, encoded as UTF-8, with any existing copy overwritten.
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos_.txt", False, System.Text.Encoding.UTF8)
            listA = Tool.DeleteDoublicates(listA)
            Dim Was As String
            ' Each line gets at most one rewrite, tried in this order. "; " and "&amp;" both
            ' contain the ";" delimiter the readers split on, so they are changed to keep field
            ' positions stable. A line containing both keeps its "&amp;".
            For Each oValue In listA
                If InStr(oValue, "; ", vbTextCompare) > 0 Then
                    Was = Replace(oValue, "; ", ": ")
                    sw.WriteLine(Was)
                Else
                    If InStr(oValue, "&amp;", vbTextCompare) > 0 Then
                        Was = Replace(oValue, "&amp;", "&amp-")
                        sw.WriteLine(Was)
                    Else
                        ' InStr never returns a negative value, so every line that reaches this
                        ' test is written, with each double space removed; a line without double
                        ' spaces is written unchanged.
                        If Not InStr(oValue, "  ", vbTextCompare) < 0 Then
                            Was = Replace(oValue, "  ", "")
                            sw.WriteLine(Was)
                        Else
                        End If
                    End If
                End If
            Next

            sw.Flush()
            ' The writer must be released before the move, or the temporary file would still be
            ' open.
            sw.Dispose()
            sw.Close()
            ' File.Move fails when the target exists, so the original is deleted first. A failure
            ' between delete and move leaves only the temporary copy.
            System.IO.File.Delete(GWC.InfosTXT)
            System.IO.File.Move(System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos_.txt", GWC.InfosTXT)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub
#Region "Funktionen außer Dienst"

    ''' <summary>
    ''' Unlike DefinitionUpdatesEtc, the name comparison is case-sensitive.
    ''' </summary>
    Public Function DefUpdate(ByVal Datei As String) As Boolean
        Try
            Dim SourceDatei As String = Datei
            Dim Fields() As String
            Using infos As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                With infos
                    .TextFieldType = FileIO.FieldType.Delimited
                    .SetDelimiters(";")
                    While Not (.EndOfData)
                        Fields = .ReadFields()

                        If System.IO.Path.GetFileName(Fields(5)) = SourceDatei Then
                            ' Or evaluates both sides, so Fields(13) is read on every matching
                            ' row. A row with fewer than 14 fields throws into the outer catch,
                            ' which ends the whole scan with the default False.
                            If Fields(12) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Or Fields(13) = SpracheGUI.GetText(SpracheDiesesSystem, 547) Then
                                DefUpdate = True
                                Exit Function
                            End If

                        End If
                    End While
                End With
            End Using
            DefUpdate = False
        Catch ex As Exception
        End Try
    End Function

    Public Function DefUpdateNeuHerunterladen(ByVal Datei As String, ByVal VÖDatum As Date) As Boolean
        Dim UpdateVerzeichnis As String = GWC.UpdateverzeichnisMitBackShlash
        Dim SourceDatei As String = Datei
        ' Both dates go through ToShortDateString and back, so only the calendar day is compared
        ' and the time of day is ignored.
        Dim Datum As Date = CDate(VÖDatum.ToShortDateString)
        If System.IO.File.Exists(UpdateVerzeichnis & SourceDatei) Then
            Try
                Dim fileinfo As New IO.FileInfo(UpdateVerzeichnis & SourceDatei)
                ' A release day later than the file's creation day, for example day 10 against day
                ' 5, deletes the file and any .msp or .msi with the same base name, and returns
                ' True.
                If Datum > CDate(fileinfo.CreationTime.ToShortDateString) Then
                    'Lösche das Update, da es älter ist als das Veröfentlichungsdatum
                    If System.IO.File.Exists(UpdateVerzeichnis & SourceDatei) Then System.IO.File.Delete(UpdateVerzeichnis & SourceDatei)
                    If System.IO.File.Exists(UpdateVerzeichnis & System.IO.Path.GetFileNameWithoutExtension(SourceDatei) & ".msp") Then System.IO.File.Delete(UpdateVerzeichnis & System.IO.Path.GetFileNameWithoutExtension(SourceDatei) & ".msp")
                    If System.IO.File.Exists(UpdateVerzeichnis & System.IO.Path.GetFileNameWithoutExtension(SourceDatei) & ".msi") Then System.IO.File.Delete(UpdateVerzeichnis & System.IO.Path.GetFileNameWithoutExtension(SourceDatei) & ".msi")
                    DefUpdateNeuHerunterladen = True
                End If
                If Datum <= CDate(fileinfo.CreationTime.ToShortDateString) Then
                    DefUpdateNeuHerunterladen = False
                End If
            Catch ex As Exception
                ' A failure while reading or deleting also asks for a new download.
                DefUpdateNeuHerunterladen = True
            End Try
        End If

        ' A missing file, including one just deleted above, always returns True.
        If Not System.IO.File.Exists(UpdateVerzeichnis & SourceDatei) Then DefUpdateNeuHerunterladen = True
    End Function
#End Region
End Class
End Namespace
