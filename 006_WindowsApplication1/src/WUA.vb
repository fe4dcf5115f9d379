''' <summary>
''' Reads the Windows Update Agent product version string through WUApiLib. Failures are rethrown,
''' with the stack trace starting again here.
''' </summary>
Public Class WUA

    Public Function WUVersion() As String
        Dim WUAInfo As WUApiLib.WindowsUpdateAgentInfo
        Dim Version As String
        Try
            WUAInfo = New WUApiLib.WindowsUpdateAgentInfo
            Version = CStr(WUAInfo.GetInfo("ProductVersionString"))
            WUVersion = Version
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
