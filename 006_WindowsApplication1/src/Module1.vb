' Main is the startup routine. It fills the module-level fields that forms and other modules
' share, then hands control to MyPrograminitialization. It sets the German-OS flag on the shared
' setup object and the Vista-or-later flag. Then it branches on whether Langugage.txt exists
' beside the executable. If it does, Main reads the language choices from it, writes
' LangUpdate.txt, loads the GUI strings and starts with frmBegrüßung followed by frmWillkommen.
' Otherwise it starts with frmBegrüßung followed by frmSprache.
Imports Lang
Module Module1

    ''' <summary>
    ''' Created when the module is first used, so every form shares these same instances.
    ''' </summary>
    Public Austausch_Modulübergreifend As New Klasse_Austausch
    Public Austausch_Modulübergreifend_Setup As New BGW_Austausch_Setup

    Public Produkte As New List(Of String)
    Public AnzEinträge As Integer = 0
    Public SpracheDiesesSystem As String
    Public SpracheOberfläche As String
    Public SpracheOSFürUpdatesEinlesen As String
    Public SpracheFürPortable As String

    Public VistaUndHöher As Boolean

    Public SpracheGUI As New Lang.Translation
    ''' <summary>
    ''' Indices 0 to 999, that is 1000 slots.
    ''' </summary>
    Public SpracheGuiArray(999) As String
    Public Ort
    Public ProgrammName As String
    Public Programm As String
    Public Pfad
    Public OfficeVersion As Integer
    Public GWCHotkey As Boolean
    Public ZielOrdner As String
    Public Neustart As Boolean
    Public BSBitVersion As Byte

    Sub Main()

        Application.EnableVisualStyles()
        ' Uses the installed UI culture of the operating system, not the current user's culture.
        If My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName = "DEU" Then
            Austausch_Modulübergreifend_Setup.IsDeutschesOS = True
        End If
        If My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName <> "DEU" Then
            Austausch_Modulübergreifend_Setup.IsDeutschesOS = False
        End If

        ' This is a numeric comparison of the major version, e.g. 10 >= 6 is True
        ' and 5 < 6 is True.
        If New Version(My.Computer.Info.OSVersion).Major >= 6 Then
            VistaUndHöher = True
        End If

        If New Version(My.Computer.Info.OSVersion).Major < 6 Then
            VistaUndHöher = False
        End If

        If IO.File.Exists(My.Application.Info.DirectoryPath & "\Langugage.txt") Then 'Alle Daten übernehmen
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(My.Application.Info.DirectoryPath & "\Langugage.txt")
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                ' Each record is "GUI;OS". For "A;B", the interface language is A, the system and
                ' update languages are B, and the portable value is "B;A". Every record overwrites
                ' these, so the last one wins. A record with fewer than two fields throws outside
                ' the Try below.
                While Not MyReader.EndOfData
                    Dim currentField As String() = MyReader.ReadFields()
                    SpracheDiesesSystem = currentField(1)
                    SpracheOberfläche = currentField(0)
                    SpracheOSFürUpdatesEinlesen = currentField(1)
                    SpracheFürPortable = currentField(1) & ";" & currentField(0)
                    Try
                        ' Opened without append for every record, so the file ends up holding only
                        ' the last record's swapped pair.
                        Dim sWriter As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
                        sWriter.WriteLine(SpracheFürPortable)
                        sWriter.Flush()
                        sWriter.Dispose()
                        sWriter.Close()
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                    End Try
                End While
            End Using

            Dim Sprache_GUI As New Sprache_GUI

            Sprache_GUI.SpracheGUIinArrayEinlesen()

            ' The default instance, which the later steps read and show again.
            Dim Initialisierung As New MyPrograminitialization(New frmBegrüßung, frmWillkommen)

        End If


        ' A separate existence check rather than an Else, so the file is tested again after the
        ' first branch.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\Langugage.txt") = False Then
            Dim Initialisierung As New MyPrograminitialization(New frmBegrüßung, New frmSprache)
        End If
    End Sub
End Module
