' Stand-in for Microsoft.Deployment.Compression.Cab.CabInfo (WiX DTF), whose engine needs Windows'
' cabinet.dll: unpacks a cabinet file with Debian's cabextract.
Namespace Microsoft.Deployment.Compression.Cab

    Public Class CabInfo
        Private ReadOnly Datei As String

        Public Sub New(path As String)
            Datei = path
        End Sub

        ''' <summary>Extracts all files of the cabinet into destDirectory (created when missing).</summary>
        Public Sub Unpack(destDirectory As String)
            Dim Ziel As String = Unix(destDirectory)
            Directory.CreateDirectory(Ziel)
            Dim Start As New Diagnostics.ProcessStartInfo("cabextract", "-q -d " & Zitat(Ziel) & " " & Zitat(Unix(Datei))) With {
                .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True}
            Using p = Diagnostics.Process.Start(Start)
                Dim Fehler As String = p.StandardError.ReadToEnd
                p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New IOException("cabextract " & Datei & ": " & Fehler.Trim)
            End Using
        End Sub

        ''' <summary>A Windows path of the run ("X:\a\b" or "/a\b") as a path cabextract can open.</summary>
        Private Shared Function Unix(Pfad As String) As String
            Dim p As String = Pfad.Replace("\"c, "/"c)
            If p.Length >= 2 AndAlso p(1) = ":"c Then p = p.Substring(2)
            Return p
        End Function

        Private Shared Function Zitat(Text As String) As String
            Return "'" & Text.Replace("'", "'\''") & "'"
        End Function
    End Class

End Namespace
