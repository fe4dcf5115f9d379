Imports Lang
Imports System.Threading
imports System.Windows.FOrms

Module Module1
    Public SpracheDiesesSystem As String
    ''' <summary>
    ''' Starts with 1000 slots (0 to 999) until SpracheGUIinArrayEinlesen shrinks it to 12.
    ''' </summary>
    Public SpracheGuiArray(999) As String
    Public SpracheGUI As New Translation

End Module


Public Class Tools
    Public Function IsAdmin() As Boolean
        ' Thread.CurrentPrincipal must be a WindowsPrincipal, otherwise DirectCast throws
        ' InvalidCastException.
        Dim Identity As System.Security.Principal.WindowsPrincipal = DirectCast(System.Threading.Thread.CurrentPrincipal, System.Security.Principal.WindowsPrincipal)
        ' Under UAC this is True only for an elevated process.
        Return Identity.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
    End Function

    Public Function RegLesen(ByVal Schlüssel As String, ByVal Zeichenfolge As String) As String ' Kompakte Funktion zum Auslesen von Registryeinträgen
        Dim RegistryPfad As String = Schlüssel
        ' The key must exist under HKEY_LOCAL_MACHINE. OpenSubKey returns Nothing otherwise, and
        ' the GetValue call then throws.
        Dim RegSchlüssel As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(RegistryPfad)
        Dim WertDesSchlüssels As String
        ' A missing value name gives Nothing.
        WertDesSchlüssels = RegSchlüssel.GetValue(Zeichenfolge)
        Return WertDesSchlüssels
    End Function

    Public Function RegSchreiben(ByVal Schlüssel As String, ByVal Zeichenfolge As String, ByVal Wert As String) As Boolean ' Kompakte Funktion zum Schreiben von Registryeinträgen
        Dim RegistryPfad As String = Schlüssel
        ' Opens the key writable and creates it if absent. Writing under HKEY_LOCAL_MACHINE needs
        ' administrator rights.
        Dim RegSchlüssel As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey(RegistryPfad)
        RegSchlüssel.SetValue(Zeichenfolge, Wert)
        RegSchlüssel.Close()
        Return True
    End Function

    Public Function CreateShortcut( _
        ByVal sLinkFile As String, _
        ByVal sTargetFile As String, _
        Optional ByVal sArguments As String = "", _
        Optional ByVal sDescription As String = "", _
        Optional ByVal sWorkingDir As String = "") As Boolean
        ' Any failure, such as a link path without a backslash, ends in the Catch block and
        ' returns False instead of throwing.
        Try
            Dim oShell As New Shell32.Shell
            Dim oFolder As Shell32.Folder
            Dim oLink As Shell32.ShellLinkObject
            Dim sPath As String
            Dim sName As String
            'Split the path and filename  
            sPath = sLinkFile.Substring(0, sLinkFile.LastIndexOf("\"))
            ' For "D:\Links\App.lnk" this gives path "D:\Links" and name "App.lnk".
            sName = sLinkFile.Substring(sLinkFile.LastIndexOf("\") + 1)
            'Create the file on disk (an Exception is thrown here if the file's invalid)  
            'This is required otherwise the Shell.Application can't find the link to amend it  
            'Testing in Windows XP shows that Shell (and WScript.Shell) do not throw the exception for invalid names  
            Dim nFile As Short
            nFile = FreeFile()
            FileOpen(nFile, sLinkFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            FileClose(nFile)
            'Get the folder and item links      
            oFolder = oShell.NameSpace(sPath)
            'Cast the return value of Shell32.FolderItem to a Shell32.ShellLinkObject type, so as to access the additional properties  
            oLink = CType(oFolder.Items.Item(sName).GetLink, Shell32.ShellLinkObject)
            With oLink
                'Set the arguments if there are any  
                If sArguments.Length > 0 Then .Arguments = sArguments
                'Set the description if there is one  
                If sDescription.Length > 0 Then .Description = sDescription
                'Set the working directory if there is one  
                If sWorkingDir.Length > 0 Then .WorkingDirectory = sWorkingDir
                'Set the path  
                .Path = sTargetFile
                ' Only targets whose path contains GWC.exe, in any letter case, get a hotkey.
                If InStr(1, sTargetFile, "GWC.exe", CompareMethod.Text) > 0 Then .Hotkey = 583
                'Save the changes already made to the link object  
                CType(oLink, Shell32.IShellLinkDual2).Save()
            End With
            oLink = Nothing
            oFolder = Nothing
            oShell = Nothing
            'All done  
            Return True
        Catch ex As Exception
            'If anything goes wrong remove the shortcut if it's already been created  
            If System.IO.File.Exists(sLinkFile) Then
                Kill(sLinkFile)
            End If
            Return False
        End Try
    End Function

End Class


Public Class WMIQuery

 ''' <summary>
 ''' Returns the named property of the first object the query yields, as text.
 ''' </summary>
 Public Function LokaleWMIAbfrage(ByVal QueryString As String, ByVal GesuchteInformation As String) As String
        Dim Querystr As String = QueryString
        Dim Info As String = GesuchteInformation
        Dim Gefunden As String
        Dim objItem As System.Management.ManagementObject
        Dim retvar As String
        Dim objWMIService As System.Management.ManagementObjectSearcher


        Try

            objWMIService = New System.Management.ManagementObjectSearcher(Querystr)


            ' Only the first result is read. Further objects are ignored.
            Using Ergebnisse As System.Management.ManagementObjectCollection = objWMIService.Get
            For Each objItem In Ergebnisse

                Gefunden = objItem.Item(Info).ToString()
                Exit For


            Next
            End Using

        Catch exp As Exception
        Finally
            If objWMIService IsNot Nothing Then objWMIService.Dispose()

        End Try


        ' Gefunden stays Nothing when the query found nothing or any step threw, so callers get
        ' Nothing.
        retvar = Gefunden  
        Return retvar
    End Function

End Class
