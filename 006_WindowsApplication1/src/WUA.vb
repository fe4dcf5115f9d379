Public Class WUA

    ''' <summary>
    ''' Returns the Windows Update agent's product version string; failures reach the caller.
    ''' </summary>
    Public Function WUVersion() As String
        Dim WUAInfo As WUApiLib.WindowsUpdateAgentInfo
        Dim Version As String
        Try
            ' COM class ID used to create the WindowsUpdateAgentInfo object without a registered
            ' type reference.
            Dim CLSID_WUAInfo As New Guid("C2E88C2F-6F5B-4AAA-894B-55C847AD3A2D")
            WUAInfo = CType(Activator.CreateInstance(Type.GetTypeFromCLSID(CLSID_WUAInfo)), WUApiLib.WindowsUpdateAgentInfo)
            Version = CStr(WUAInfo.GetInfo("ProductVersionString"))
            WUVersion = Version
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
