' Stand-in for the Windows shortcut file (.lnk/.url) that WScript.Shell and Shell32 write and read:
' here a plain text file of "Name=Wert" lines under a "[Shortcut]" header, e.g.
'   [Shortcut]
'   TargetPath=C:\Programme\GWC\GWC.exe
'   Arguments=
'   Description=
'   WorkingDirectory=C:\Programme\GWC
'   IconLocation=C:\Programme\GWC\GWC.exe,0
'   WindowStyle=1
'   Hotkey=583            (high byte: 1 Shift, 2 Ctrl, 4 Alt; low byte: virtual key; 583 = Ctrl+G)
' An empty or missing file reads as an empty shortcut.
Friend Class Verknuepfung
    Private Shared ReadOnly Namen As String() = {"TargetPath", "Arguments", "Description", "WorkingDirectory", "IconLocation", "WindowStyle", "Hotkey"}
    Friend ReadOnly Werte As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly Datei As String

    Friend Sub New(datei As String)
        Me.Datei = datei
        For Each n In Namen
            Werte(n) = ""
        Next
        Werte("WindowStyle") = "1"
        Werte("Hotkey") = "0"
        If File.Exists(datei) Then
            For Each Zeile In File.ReadAllLines(datei)
                Dim i As Integer = Zeile.IndexOf("="c)
                If i > 0 Then Werte(Zeile.Substring(0, i)) = Zeile.Substring(i + 1)
            Next
        End If
    End Sub

    Friend Sub Speichern()
        Dim Text As New Text.StringBuilder("[Shortcut]" & vbCrLf)
        For Each n In Namen
            Text.Append(n & "=" & Werte(n) & vbCrLf)
        Next
        File.WriteAllText(Datei, Text.ToString)
    End Sub

    ''' <summary>Whether a path names a shortcut file: it ends in .lnk or .url (any letter case).</summary>
    Friend Shared Function IstVerknuepfung(Pfad As String) As Boolean
        Dim Endung As String = Path.GetExtension(Pfad).ToLowerInvariant
        Return Endung = ".lnk" OrElse Endung = ".url"
    End Function

    ''' <summary>"CTRL+G" -> 583 (as the shell stores a hotkey).</summary>
    Friend Shared Function HotkeyZahl(Text As String) As Integer
        If String.IsNullOrEmpty(Text) Then Return 0
        Dim Wert As Integer = 0
        For Each Teil In Text.ToUpperInvariant.Split("+"c)
            Select Case Teil.Trim
                Case "SHIFT" : Wert = Wert Or &H100
                Case "CTRL" : Wert = Wert Or &H200
                Case "ALT" : Wert = Wert Or &H400
                Case "EXT" : Wert = Wert Or &H800
                Case Else
                    Dim t As String = Teil.Trim
                    If t.Length = 1 Then
                        Wert = Wert Or AscW(t(0))
                    ElseIf t.StartsWith("F") AndAlso IsNumeric(t.Substring(1)) Then
                        Wert = Wert Or (&H6F + CInt(t.Substring(1)))
                    End If
            End Select
        Next
        Return Wert
    End Function
End Class
