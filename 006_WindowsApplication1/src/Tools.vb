' Collects helpers for running external programs, reading and writing under HKEY_LOCAL_MACHINE,
' appending to Protokoll.txt, removing duplicates from a list, creating .lnk shortcuts through
' WScript.Shell, and reading a shortcut's hotkey through Shell32. Download and DownloadProxy build
' a quoted command line for download.exe beside the application. They pass it to ProgrammAusführen
' on a new Tools instance, which blocks until the process ends. Functions declared As Boolean that
' never assign a result return False.
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell

Public Class Tools
    Private mFileName As String
    Private mArguments As String


    ''' <summary>
    ''' Blocks the caller until the started program exits. With shell execution, Process.Start can
    ''' return Nothing, and then the function returns at once without waiting.
    ''' </summary>
    Function ProgrammAusführen(ByVal FileName As String, ByVal Arguments As String) As Boolean
        mFileName = FileName
        mArguments = Arguments

        Dim ProcInfo As New ProcessStartInfo
        Dim Proc As Process
        ' Without the quotes Download puts around the name: Mono finds no file under a quoted name.
        ProcInfo.FileName = mFileName.Trim(Chr(34))
        ProcInfo.Arguments = mArguments
        ProcInfo.CreateNoWindow = True
        ' With UseShellExecute True, CreateNoWindow has no effect; hiding comes from WindowStyle.
        ProcInfo.UseShellExecute = True

        ProcInfo.WindowStyle = ProcessWindowStyle.Hidden

        'Proc starten und auf Beendigung warten
        Proc = System.Diagnostics.Process.Start(ProcInfo)
        If Proc IsNot Nothing Then
            Proc.WaitForExit()
            Proc.Dispose()
        End If

    End Function
    Public Function RegSchreiben(ByVal Schlüssel As String, ByVal Zeichenfolge As String, ByVal Wert As String) As Boolean
        ' Without a closing backslash, as in RegLesen.
        Dim SubKey = Schlüssel.TrimEnd("\"c)
        ' CreateSubKey opens the key or creates it, and the value is stored as a string. Writing
        ' under LocalMachine needs write access there.
        Using Key = My.Computer.Registry.LocalMachine.CreateSubKey(SubKey)
            Key.SetValue(Zeichenfolge, Wert)
        End Using
    End Function

    Public Function RegLesen(ByVal Schlüssel As String, ByVal Zeichenfolge As String) As String
        ' Without a closing backslash: Mono opens "Key\" and "Key" as two keys, each with the values
        ' read when it was first opened, so one does not see what was written through the other.
        Dim SubKey = Schlüssel.TrimEnd("\"c)
        Using Key = My.Computer.Registry.LocalMachine.OpenSubKey(SubKey)
            ' OpenSubKey returns Nothing for a missing key, which makes GetValue throw. A missing
            ' value yields Nothing.
            Return Key.GetValue(Zeichenfolge)
        End Using
    End Function

    Public Function Protokoll(ByVal Text As String, ByVal LeereZeile As Boolean) As Boolean

        Dim Ordner As String = My.Application.Info.DirectoryPath.ToString
        ' Copies all of Ordner; the capacity of 1 grows as needed, giving
        ' "<folder>\Protokoll.txt".
        Dim builder As New System.Text.StringBuilder(Ordner, 0, Len(Ordner), 1)
        builder.Append("\Protokoll.txt")

        ' True appends to the log and creates the file if it is absent.
        Dim sWriter As New IO.StreamWriter(builder.ToString, True)
        sWriter.WriteLine(Text)
        If LeereZeile = True Then
            sWriter.WriteLine()
        End If
        sWriter.Close()
    End Function

    ''' <summary>
    ''' Keeps the first occurrence of each item in its original order, so {3,1,3,2,1} becomes
    ''' {3,1,2}. The dictionary serves only as a set of seen keys, and a Nothing item makes Add
    ''' throw.
    ''' </summary>
    Function DeleteDoublicates(Of Type)(ByVal oList As List(Of Type)) As List(Of Type)
        Dim oNewList As New List(Of Type)

        Dim dicEntries As New Dictionary(Of Type, Type)
        Dim oEntry As Type

        With dicEntries
            For Each oEntry In oList
                If (.ContainsKey(oEntry) = False) Then
                    .Add(oEntry, Nothing)
                    oNewList.Add(oEntry)
                End If
            Next oEntry
        End With

        DeleteDoublicates = oNewList
    End Function

    Function CreateShortcut(ByVal sLinkFile As String, _
    ByVal sTargetFile As String, _
    Optional ByVal sArguments As String = "", _
    Optional ByVal sDescription As String = "", _
    Optional ByVal sWorkingDir As String = "") As Boolean


        Dim oWSH As Object = CreateObject("WScript.Shell")
        Dim oShellLink As Object = oWSH.CreateShortcut(sLinkFile)
        oShellLink.TargetPath = sTargetFile
        oShellLink.Arguments = sArguments
        oShellLink.Description = sDescription
        ' A WScript shortcut window style of 1 opens the target in a normal window.
        oShellLink.WindowStyle = 1
        ' Web targets take their icon from HP-Network.ico in the folder typed into
        ' frmSchritt1.txtZiel. Other targets use their own first icon.
        If Left(sTargetFile, 4) = "http" Then
            oShellLink.IconLocation = frmSchritt1.txtZiel.Text & "\HP-Network.ico"
        End If
        If Left(sTargetFile, 4) <> "http" Then
            oShellLink.IconLocation = sTargetFile & ",0"
        End If


        oShellLink.WorkingDirectory = sWorkingDir

        If GWCHotkey Then
            ' The hotkey is set only when GWCHotkey is on and the target path contains GWC.exe,
            ' compared case-insensitively.
            If InStr(1, sTargetFile, "GWC.exe", CompareMethod.Text) > 0 Then
                oShellLink.hotkey = "CTRL+G"
            End If
        End If


        oShellLink.Save()
    End Function

    Function Download(ByVal URL As String, ByVal Ort As String) As Boolean
        Dim clsTools As New Tools

        ' For URL u and Ort C:\x, the arguments become u /output:"C:\x".
        clsTools.ProgrammAusführen(Chr(34) & My.Application.Info.DirectoryPath & "\download.exe" & Chr(34), URL & " /output:" & Chr(34) & Ort & Chr(34))
    End Function

    Function DownloadProxy(ByVal Proxy As String, ByVal Port As String, ByVal URL As String, ByVal Ort As String) As Boolean
        Dim clsTools As New Tools

        clsTools.ProgrammAusführen(Chr(34) & My.Application.Info.DirectoryPath & "\download.exe" & Chr(34), URL & " /proxy:" & Proxy & ":" & Port & " /output:" & Chr(34) & Ort & Chr(34))
    End Function


    Function LeseShellLinkPath(ByVal datei As String) As String
        ' Shell instanziieren.
        Dim shell As Shell32.Shell = New Shell32.Shell
        ' Ordner und Objekt aus Pfad isolieren
        Dim objektpfad As String = datei
        ' Splits at the last backslash, so "C:\a\b.lnk" gives folder "C:\a" and item "b.lnk". A
        ' path without a backslash makes Left throw.
        Dim ordnerpfad As String = Microsoft.VisualBasic.Left(objektpfad, InStrRev(objektpfad, "\") - 1)
        Dim objekt As String = Microsoft.VisualBasic.Mid(objektpfad, InStrRev(objektpfad, "\") + 1)
        ' Kurzbefehl auslesen.
        Dim folder As Shell32.Folder = shell.NameSpace(ordnerpfad)
        Dim shortcut As Shell32.ShellLinkObject = CType(folder.Items().Item(objekt).GetLink, Shell32.ShellLinkObject)

        ' The numeric hotkey code is returned converted to a string.
        Return shortcut.Hotkey

    End Function

End Class
