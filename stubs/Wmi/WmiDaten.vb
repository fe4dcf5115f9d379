' Stand-in for the WMI repository (Windows Management Instrumentation): the machine facts that WMI
' reports are read from the folder named by the environment variable WMI_DATA, and the methods
' that the parts call are carried out on the files of that folder.
'   <WMI_DATA>\<Klasse>.txt   one record per instance: lines "Eigenschaft=Wert", records separated
'                             by an empty line (e.g. Win32_OperatingSystem.txt, Win32_Share.txt).
'   <WMI_DATA>\<Computer>\    the same for a remote computer (ManagementScope "\\<Computer>\root\cimv2").
'   <WMI_DATA>\calls.log      one line per method call that has no data to change (Win32Shutdown).

Namespace System.Management

    Friend Module WmiDaten

        ''' <summary>Folder of the machine facts for a computer ("" or "." is this computer).</summary>
        Function Ordner(Computer As String) As String
            Dim Basis As String = Environment.GetEnvironmentVariable("WMI_DATA")
            If String.IsNullOrEmpty(Basis) OrElse Not Directory.Exists(Basis) Then
                Throw New ManagementException("Invalid namespace (WMI_DATA names no folder)")
            End If
            If String.IsNullOrEmpty(Computer) OrElse Computer = "." OrElse
                String.Equals(Computer, "localhost", StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(Computer, Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then
                Return Basis
            End If
            Dim Entfernt As String = Path.Combine(Basis, Computer)
            If Not Directory.Exists(Entfernt) Then Throw New ManagementException("The RPC server is unavailable: " & Computer)
            Return Entfernt
        End Function

        Function Datei(DatenOrdner As String, Klasse As String) As String
            For Each d In Directory.GetFiles(DatenOrdner, "*.txt")
                If String.Equals(Path.GetFileNameWithoutExtension(d), Klasse, StringComparison.OrdinalIgnoreCase) Then Return d
            Next
            Return Path.Combine(DatenOrdner, Klasse & ".txt")
        End Function

        Function Lesen(DatenOrdner As String, Klasse As String) As List(Of Dictionary(Of String, Object))
            Dim Liste As New List(Of Dictionary(Of String, Object))
            Dim d As String = Datei(DatenOrdner, Klasse)
            ' A class without a file gives no instances here, where WMI throws an Invalid class
            ' error.
            If Not File.Exists(d) Then Return Liste
            Dim Satz As Dictionary(Of String, Object) = Nothing
            For Each Zeile In File.ReadAllLines(d)
                If Zeile.Trim = "" Then
                    Satz = Nothing
                    Continue For
                End If
                Dim i As Integer = Zeile.IndexOf("="c)
                If i <= 0 Then Continue For
                If Satz Is Nothing Then
                    Satz = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    Liste.Add(Satz)
                End If
                ' Every value is kept as the String after the first "=", so queries return strings
                ' where WMI gives typed values such as UInt32 or Boolean.
                Satz(Zeile.Substring(0, i).Trim) = Zeile.Substring(i + 1)
            Next
            Return Liste
        End Function

        Sub Anhängen(DatenOrdner As String, Klasse As String, Satz As IDictionary(Of String, Object))
            Dim d As String = Datei(DatenOrdner, Klasse)
            Dim Text As New Text.StringBuilder
            If File.Exists(d) AndAlso New FileInfo(d).Length > 0 Then Text.AppendLine()
            For Each p In Satz
                Text.AppendLine(p.Key & "=" & Convert.ToString(p.Value, Globalization.CultureInfo.InvariantCulture))
            Next
            File.AppendAllText(d, Text.ToString)
        End Sub

        Sub Protokoll(DatenOrdner As String, Zeile As String)
            File.AppendAllText(Path.Combine(DatenOrdner, "calls.log"), Zeile & Environment.NewLine)
        End Sub

        ''' <summary>Runs a WQL query "SELECT a, b FROM Klasse [WHERE x = 'y' [AND ...]]".</summary>
        Function Abfrage(Computer As String, Wql As String) As List(Of ManagementObject)
            Dim m = Regex.Match(Wql, "^\s*select\s+(.+?)\s+from\s+(\w+)(?:\s+where\s+(.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New ManagementException("Invalid query")
            Dim Felder As String = m.Groups(1).Value.Trim
            Dim Klasse As String = m.Groups(2).Value
            Dim Bedingungen As New List(Of String())
            If m.Groups(3).Success Then
                ' Only the name, operator and value triples are picked out, and words such as OR
                ' between them are skipped, so every condition must hold, unlike WQL; LIKE and
                ' other operators are not read at all.
                For Each b As Match In Regex.Matches(m.Groups(3).Value, "(\w+)\s*(=|<>|!=)\s*('(?:[^'\\]|\\.)*'|""(?:[^""\\]|\\.)*""|[^\s]+)", RegexOptions.IgnoreCase)
                    Dim Wert As String = b.Groups(3).Value
                    If Wert.Length >= 2 AndAlso (Wert(0) = "'"c OrElse Wert(0) = """"c) Then Wert = Regex.Replace(Wert.Substring(1, Wert.Length - 2), "\\(.)", "$1")
                    Bedingungen.Add({b.Groups(1).Value, b.Groups(2).Value, Wert})
                Next
            End If
            Dim DatenOrdner As String = Ordner(Computer)
            Dim Ergebnis As New List(Of ManagementObject)
            For Each Satz In Lesen(DatenOrdner, Klasse)
                Dim Passt As Boolean = True
                For Each b In Bedingungen
                    Dim v As Object = Nothing
                    Dim Gleich As Boolean = Satz.TryGetValue(b(0), v) AndAlso String.Equals(CStr(v), b(2), StringComparison.OrdinalIgnoreCase)
                    If Gleich = (b(1) <> "=") Then Passt = False
                Next
                If Not Passt Then Continue For
                If Felder <> "*" Then
                    Dim Auswahl As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    For Each f In Felder.Split(","c)
                        Dim v As Object = Nothing
                        If Satz.TryGetValue(f.Trim, v) Then Auswahl(f.Trim) = v
                    Next
                    Satz = Auswahl
                End If
                Ergebnis.Add(New ManagementObject(Klasse, Satz, DatenOrdner))
            Next
            Return Ergebnis
        End Function

        ''' <summary>Carries out a WMI method of a class (Objekt Nothing) or of an instance.</summary>
        Function Methode(DatenOrdner As String, Klasse As String, Name As String, Objekt As ManagementBaseObject, Parameter As Object()) As UInteger
            Select Case (Klasse & "." & Name).ToLowerInvariant
                Case "win32_share.create"
                    ' Parameter: Path, Name, Type, Description (Win32_Share.Create return codes).
                    Dim Pfad As String = CStr(Parameter(0)), Freigabe As String = CStr(Parameter(1))
                    If String.IsNullOrEmpty(Freigabe) OrElse String.IsNullOrEmpty(Pfad) Then Return 21UI
                    For Each s In Lesen(DatenOrdner, "Win32_Share")
                        Dim n As Object = Nothing
                        If s.TryGetValue("Name", n) AndAlso String.Equals(CStr(n), Freigabe, StringComparison.OrdinalIgnoreCase) Then Return 22UI
                    Next
                    If Not Directory.Exists(Pfad) Then Return 24UI
                    Dim Neu As New Dictionary(Of String, Object) From {{"Name", Freigabe}, {"Path", Pfad}, {"Type", Parameter(2)}, {"Description", Parameter(3)}}
                    ' No folder is really shared; the share exists only as a record that later
                    ' Win32_Share queries read back.
                    Anhängen(DatenOrdner, "Win32_Share", Neu)
                    Return 0UI
                Case "win32_process.getowner"
                    Dim Benutzer As Object = Nothing, Domäne As Object = Nothing
                    If Not Objekt.Werte.TryGetValue("User", Benutzer) Then Return 2UI
                    Objekt.Werte.TryGetValue("Domain", Domäne)
                    If Parameter IsNot Nothing AndAlso Parameter.Length > 0 Then Parameter(0) = CStr(Benutzer)
                    If Parameter IsNot Nothing AndAlso Parameter.Length > 1 Then Parameter(1) = CStr(Domäne)
                    Return 0UI
                Case "win32_operatingsystem.win32shutdown"
                    ' Nothing is shut down or logged off; the call is only written to calls.log.
                    Protokoll(DatenOrdner, "Win32_OperatingSystem.Win32Shutdown " & String.Join(" ", Parameter.Select(Function(p) CStr(p))))
                    Return 0UI
                Case "systemrestore.createrestorepoint"
                    Dim Nummer As Integer = Lesen(DatenOrdner, "SystemRestore").Count + 1
                    Dim Punkt As New Dictionary(Of String, Object) From {
                        {"Description", Parameter(0)}, {"RestorePointType", Parameter(1)}, {"EventType", Parameter(2)},
                        {"SequenceNumber", Nummer}, {"CreationTime", Date.UtcNow.ToString("yyyyMMddHHmmss.ffffff+000")}}
                    ' No restore point is taken; only a record is added to the SystemRestore file.
                    Anhängen(DatenOrdner, "SystemRestore", Punkt)
                    Return 0UI
            End Select
            Throw New ManagementException("Method not found: " & Klasse & "." & Name)
        End Function

    End Module

End Namespace
