' Stand-in for the Windows Installer automation object (CreateObject("WindowsInstaller.Installer"),
' msi.dll), used by 005's Tools.InstallerProductcodesBestimmen. The installed products are read
' from the registry of the run: every key HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{code}
' with WindowsInstaller = 1, as Windows Installer registers them. ProductName is its DisplayName,
' the other properties (Version as packed number, PackageCode, URLUpdateInfo) are its values of
' the same name.

<Runtime.InteropServices.ProgId("WindowsInstaller.Installer")>
Public Class Installer

    Const Uninstall As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

    Public ReadOnly Property Products As List(Of String)
        Get
            Dim Liste As New List(Of String)
            Using Schlüssel As RegistryKey = Registry.LocalMachine.OpenSubKey(Uninstall)
                If Schlüssel Is Nothing Then Return Liste
                For Each Name As String In Schlüssel.GetSubKeyNames()
                    Using Produkt As RegistryKey = Schlüssel.OpenSubKey(Name)
                        If Name.StartsWith("{") AndAlso CStr(Produkt.GetValue("WindowsInstaller", "")) = "1" Then Liste.Add(Name)
                    End Using
                Next
            End Using
            Return Liste
        End Get
    End Property

    Public Function ProductInfo(ByVal Product As String, ByVal Attribute As String) As String
        Using Produkt As RegistryKey = Registry.LocalMachine.OpenSubKey(Uninstall & "\" & Product)
            If Produkt Is Nothing Then Throw New ArgumentException("Unknown product " & Product)
            If Attribute = "ProductName" Then Attribute = "DisplayName"
            Return CStr(Produkt.GetValue(Attribute, ""))
        End Using
    End Function
End Class
