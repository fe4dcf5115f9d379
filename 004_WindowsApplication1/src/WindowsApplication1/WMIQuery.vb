' Runs WMI queries and returns one property as text, from a remote computer's root\cimv2 namespace
' or the local machine. Each function reads only the first returned object, so with no results it
' ends without a Return and yields Nothing. The disk helpers build their own WQL: one maps a
' physical disk number to a logical drive through partition links, the other reads a drive's size.
Imports System.Management

Namespace WindowsApplication1
Public Class WMIQuery
    Public Function RemoteWMIAbfrage(QueryString As String, Computer As String, GesuchteInformation As String) As String
        Dim s As String = GesuchteInformation
        Dim e As String = QueryString
        Dim o As String = Computer
        Dim objConnoption As New ConnectionOptions
        ' The login is the target computer's own administrator account, with the password read
        ' from a shared module value.
        objConnoption.Username = o & "\administrator"
        objConnoption.Password = Austausch_Modulübergreifend.PasswortFürRemoteWMI
        Dim con As New ManagementScope("\\" & o & "\root\cimv2", objConnoption)
        Try
            ' A failed connect only shows a message box; the query still runs, and its failure
            ' returns the fallback text.
            con.Connect()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
        Try
            Dim query As New ObjectQuery(e)
            Using objRemoterSearcher As New ManagementObjectSearcher(con, query)
            Using objRemoteCollection As ManagementObjectCollection = objRemoterSearcher.Get
            For Each objRemotePatchManage As ManagementObject In objRemoteCollection
                Try
                    ' A missing property throws, and so does ToString on a null value; both cases
                    ' return text entry 0 from SpracheGUI.
                    Return objRemotePatchManage(s).ToString()
                Catch ex As Exception
                    Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
                End Try
            Next
            End Using
            End Using
        Catch ex As Exception
            Return SpracheGUI.GetText(SpracheDiesesSystem, 0)
        End Try
    End Function
    Public Function LokaleWMIAbfrage(QueryString As String, GesuchteInformation As String) As String
        Dim e As String = QueryString
        Dim s As String = GesuchteInformation
        Try
            Dim LokaleSuche As New ManagementObjectSearcher(e)
            For Each LokalesManagmentobject As ManagementObject In LokaleSuche.Get
                Return LokalesManagmentobject(s).ToString
            Next
        Catch ex As Exception

        End Try

    End Function
    Public Function PrüfungDisknummerWMI(DiskNummer As Byte) As String
        Dim AbfrageString As String = "select * from Win32_LogicalDisktoPartition"

        Dim o As Byte = DiskNummer
        Try
            Dim Managementobject As ManagementObjectSearcher = New ManagementObjectSearcher(AbfrageString)
            For Each objremoteobject As ManagementObject In Managementobject.Get()
                ' The trailing comma keeps disk 1 from matching "Disk #10,"; case is ignored.
                If InStr(objremoteobject("antecedent").ToString, "Disk #" & o & ",", CompareMethod.Text) > 0 Then
                    Dim Ergebnis As String = objremoteobject("dependent")
                    Dim Ergebnis1() As String = Split(Ergebnis, "=")
                    ' Returns the part of the dependent object path after the first "=", cut off
                    ' at any second "=".
                    Return Ergebnis1(1)
                End If
            Next
        Catch ex As Exception

        End Try

    End Function
    Public Function GrößeLaufwerkWMI(Laufwerk As String) As String
        ' Uppercases the name, escapes backslashes and quotes, adds a colon and wraps it in
        ' quotes, so "c" becomes "C:" in quotes.
        Dim Buchstabe As String = """" & Replace(Replace(UCase(Laufwerk), "\", "\\"), """", "\""") & ":" & """"
        Dim s As String = "select size from Win32_LogicalDisk where name =" & Buchstabe
        Try
            Dim Managementobject As ManagementObjectSearcher = New ManagementObjectSearcher(s)
            For Each objremoteobject As ManagementObject In Managementobject.Get()
                Return objremoteobject("size")
            Next
        Catch ex As Exception

        End Try
    End Function
End Class
End Namespace
