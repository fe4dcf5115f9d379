' Runs a WMI query on the local machine and returns the requested property of the first result as
' a string. It returns Nothing when there are no results. Any exception, including a missing
' property or a null value, is swallowed and also yields Nothing.
Imports System.Management

Public Class WMIQuery

    Public Function LokaleWMIAbfrage(ByVal QueryString As String, ByVal GesuchteInformation As String) As String
        Dim mQueryString As String = QueryString
        Dim mGesuchteInformation As String = GesuchteInformation
        Try
            Dim Info As ManagementObject
            Using Search As New ManagementObjectSearcher(mQueryString), Ergebnisse As ManagementObjectCollection = Search.Get
            For Each Info In Ergebnisse
                LokaleWMIAbfrage = Info(mGesuchteInformation).ToString
                Exit For
            Next
            End Using

        Catch ex As Exception
        End Try

    End Function

End Class
