' Rewrites Infos.txt in the temp folder in place. It reads every line into a list, then writes a
' corrected copy as UTF-8 to Infos_.txt. Finally it deletes the original and renames the copy to
' the original name. Any exception shows a system-modal message box and ends the run. If the
' failure comes after Infos_.txt was written but before the move, that file stays behind.
Imports Microsoft.Win32
Imports System.IO
Imports System.Text.Encoding

Public Class Klasse_WUA

    Public Sub AufbereitungInfoDatei()
        Try
            Dim Zähler As Integer
            Dim Zeile As String
            Dim Liste As New Collections.Generic.List(Of String)
            'Zeilen einlesen
            Dim sr As New StreamReader(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")
            While Not sr.EndOfStream
                Liste.Add(sr.ReadLine())
                Zähler += 1
            End While
            sr.Close()
            sr.Dispose()

            'Korrektur Zeilen
            Dim sWriter As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_.txt", False, System.Text.Encoding.UTF8)

            Dim Zeile_Neu As String
            For Each Zeile In Liste
                'Semikolon durch doppelpunkt ersetzen, wenn vorhanden
                If InStr(Zeile, "; ", CompareMethod.Text) > 0 Then
                    Zeile_Neu = Replace(Zeile, "; ", ": ")
                    sWriter.WriteLine(Zeile_Neu)
                    'Leerstellen komplett durch spalte ersetzen, sofern vorhanden
                ElseIf InStr(Zeile, "  ", CompareMethod.Text) >= 0 Then
                    Zeile_Neu = Replace(Zeile, "  ", "")
                    sWriter.WriteLine(Zeile_Neu)
                End If
            Next
            'Dateioperationen
            sWriter.Flush()
            sWriter.Dispose()
            sWriter.Close()
            ' The original is deleted first because File.Move throws when the destination already
            ' exists.
            File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")
            File.Move(Environment.GetEnvironmentVariable("temp").ToString & "\Infos_.txt", Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt")

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
        End Try
    End Sub
End Class
