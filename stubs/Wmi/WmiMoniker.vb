' Stand-in for the WMI scripting API reached through GetObject("winmgmts:..."): SWbemServices,
' SWbemObjectSet and SWbemObject (WbemScripting). Mono's GetObject(moniker) cannot bind monikers,
' so this assembly puts a module GetObject in the global namespace: an unqualified GetObject(...)
' in a part that references this assembly binds here before Microsoft.VisualBasic.Interaction.
' "winmgmts:" monikers are answered from the WMI_DATA folder; every other call is handed on to
' Interaction.GetObject.

Public Module WmiMoniker

    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then
            ' winmgmts:[{security}][!]\\server\namespace[:Class]
            Dim Rest As String = PathName.Substring("winmgmts:".Length)
            If Rest.StartsWith("{") Then Rest = Rest.Substring(Rest.IndexOf("}"c) + 1)
            Rest = Rest.TrimStart("!"c)
            Dim Klasse As String = Nothing
            Dim i As Integer = Rest.IndexOf(":"c)
            If i >= 0 Then
                Klasse = Rest.Substring(i + 1)
                Rest = Rest.Substring(0, i)
            End If
            Dim Bereich As New System.Management.ManagementScope(Rest)
            Bereich.Connect()
            Dim Dienst As New WbemScripting.SWbemServices(Bereich)
            If Klasse IsNot Nothing Then Return Dienst.Get(Klasse)
            Return Dienst
        End If
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

End Module

Namespace WbemScripting

    Public Class SWbemServices
        Private ReadOnly Bereich As System.Management.ManagementScope

        Friend Sub New(bereich As System.Management.ManagementScope)
            Me.Bereich = bereich
        End Sub

        Public Function InstancesOf(strClass As String) As SWbemObjectSet
            Return New SWbemObjectSet(New System.Management.ManagementObjectSearcher(Bereich, New System.Management.SelectQuery(strClass)).Get)
        End Function

        Public Function [Get](strObjectPath As String) As SWbemObject
            Return New SWbemObject(New System.Management.ManagementClass(strObjectPath))
        End Function
    End Class

    Public Class SWbemObjectSet
        Implements IEnumerable

        Private ReadOnly Objekte As New List(Of SWbemObject)

        Friend Sub New(objekte As System.Management.ManagementObjectCollection)
            For Each o As System.Management.ManagementObject In objekte
                Me.Objekte.Add(New SWbemObject(o))
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Objekte.GetEnumerator
        End Function
    End Class

    ''' <summary>A WMI object reached late-bound: the methods the parts call by name.</summary>
    Public Class SWbemObject
        Private ReadOnly Objekt As System.Management.ManagementObject

        Friend Sub New(objekt As System.Management.ManagementObject)
            Me.Objekt = objekt
        End Sub

        ''' <summary>Win32_OperatingSystem.Win32Shutdown (flags 6 = forced reboot).</summary>
        Public Function Win32Shutdown(Flags As Integer, Reserved As Integer) As Integer
            Return CInt(Objekt.InvokeMethod("Win32Shutdown", New Object() {Flags, Reserved}))
        End Function

        ''' <summary>SystemRestore.CreateRestorePoint; 0 when the point was created.</summary>
        Public Function CreateRestorePoint(Description As String, RestorePointType As Integer, EventType As Integer) As Integer
            Return CInt(Objekt.InvokeMethod("CreateRestorePoint", New Object() {Description, RestorePointType, EventType}))
        End Function
    End Class

End Namespace
