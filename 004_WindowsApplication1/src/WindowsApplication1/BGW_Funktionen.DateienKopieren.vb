' Gathers the update files chosen in a shared, carriage-return-separated selection into one
' working folder and adds the language settings, per-update info CSVs and installer files.
' Depending on the install mode, the folder is then left in place, gets a desktop shortcut, or is
' moved onto a USB stick. For remote installation it first creates a folder under the update
' directory, publishes it as a network share through WMI Win32_Share, and clears the files already
' in it. The worker sets Austausch.Anzahl and Austausch.Sonstiges before each ReportProgress call,
' and the progress handler reads those fields rather than the reported percentage.
Imports System.Management
Imports System.Text
Imports WindowsApplication1.Module1
Imports System.Timers
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports WUApiLib
Imports System.ComponentModel
Imports TaskScheduler
Imports Microsoft.Win32.TaskScheduler
Imports System.Linq
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab


Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "Kopieren"

    ''' <summary>
    ''' Inputs come from shared state. GWC.Installationsart picks the target: "0" is a USB stick,
    ''' "1" is temp or appdata with a shortcut, and "2" is a subfolder of the update directory.
    ''' Austausch_Modulübergreifend.Einlesen holds the entries, and NurUpdatesKopieren limits the
    ''' work to update files. Exceptions are caught and shown in message boxes instead of being left
    ''' in e.
    ''' </summary>
    Private Sub bgw_Kopieren(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Dim LesenKopie As String
        Dim LesenKopieArray() As String
        Dim UpdatesKopieren = "Updates.csv"
        Dim SPKopieren = "SP.csv"
        Dim PrereqKopieren = "Prereq.csv"
        Dim InstallKopieren = "Install.csv"
        Dim Pfad As String = GWC.UpdateverzeichnisMitBackShlash & "\"
        Dim Rückgabe As String
        Dim TempVerz As String
        Dim Ergebnis As String
        Dim bgw As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Gives each run its own random subfolder name, so files from earlier runs in temp or
        ' appdata are not mixed in.
        Dim UniqueTempDirName = System.IO.Path.GetRandomFileName
        Dim sUNCsharePath As String
        Dim NeueFreigabe As String
        Dim sDescription As String
        Dim FileList As IEnumerable(Of FileInfo)
        Dim Files As Object
        Dim objShares As ManagementClass
        Dim objInputParameters As ManagementBaseObject
        Dim objOutputParameters As ManagementBaseObject
        Dim NAExFehler As Exception
        Dim NAEx As Exception

        If GWC.IsRemoteInstallation = True Then 'Wenn Fernwartung aktiv dann...
            sUNCsharePath = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786)) 'Freigabename
            NeueFreigabe = "GWC"
            sDescription = SpracheGUI.GetText(SpracheDiesesSystem, 787)
            ' The replacement covers the whole combined path, not only the share name, so "C:\Up
            ' Dir\Share X" becomes "C:\Up_Dir\Share_X".
            If InStr(1, sUNCsharePath, " ", CompareMethod.Text) > 0 Then sUNCsharePath = Replace(sUNCsharePath, " ", "_")

            Try

                Dim DirInfo As New System.IO.DirectoryInfo(sUNCsharePath)
                ' A share is created only when the folder is new. If the folder already exists,
                ' Freigabe and the access-hint flag are left as they were.
                If Not DirInfo.Exists = True Then
                    DirInfo.Create()
                    objShares = New ManagementClass("Win32_Share")
                    objInputParameters = objShares.GetMethodParameters("Create")
                    objInputParameters("Description") = sDescription
                    objInputParameters("Name") = NeueFreigabe
                    objInputParameters("Path") = sUNCsharePath
                    ' Type 0 is the disk-drive share type of Win32_Share.Create. A ReturnValue of
                    ' 0 means success, and the UNC path \\computername\GWC is then published in
                    ' Freigabe.
                    objInputParameters("Type") = 0
                    objOutputParameters = objShares.InvokeMethod("Create", objInputParameters, Nothing)
                    If Convert.ToUInt32(objOutputParameters.Properties("ReturnValue").Value) = 0 Then
                        Austausch_Modulübergreifend.Freigabe = ""
                        Austausch_Modulübergreifend.Freigabe = "\\" & My.Computer.Name & "\" & NeueFreigabe

                        Austausch_Modulübergreifend.StatusHinweisZugriffsberechtigung = True
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 789))
                    Else
                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 788))
                    End If
                End If

                'Temp-Daten löschen
                If DirInfo.Exists = True Then
                    ' Deletes every file in the share, including those in subfolders, but keeps
                    ' the folders themselves. Each delete failure is swallowed so that one locked
                    ' file does not stop the cleanup.
                    FileList = From file In New IO.DirectoryInfo(sUNCsharePath).EnumerateFiles("*.*", IO.SearchOption.AllDirectories) Select file
                    For Each Files In FileList
                        Try
                            IO.File.Delete(CType(Files, IO.FileInfo).FullName.ToString())
                        Catch ex As Exception
                        End Try
                    Next
                End If
            Catch ex As Exception
                ' A failure while creating the folder or the share is only shown, and the copying
                ' below still runs.
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
        End If
        ' The two InStr tests are complementary, so exactly one of them sets the folder. Systems
        ' whose name contains "Server" use %appdata%\GWC\<random>, and all others use
        ' %temp%\<random>.
        If GWC.Installationsart = "1" Then
            If InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0 Then TempVerz = System.Environment.GetEnvironmentVariable("temp").ToString() & "\" & UniqueTempDirName : Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1419) & " " & TempVerz)
            If InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0 Then TempVerz = System.Environment.GetEnvironmentVariable("appdata").ToString() & "\GWC\" & UniqueTempDirName : Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 1419) & " " & TempVerz)
        ElseIf GWC.Installationsart = "0" Then
            TempVerz = System.Environment.GetEnvironmentVariable("temp").ToString() & "\" & UniqueTempDirName
        ElseIf GWC.Installationsart = "2" Then
            ' Mode "2" uses the share subfolder. For remote installation it switches to
            ' sUNCsharePath, which carries the underscore replacement.
            TempVerz = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786))
            If GWC.IsRemoteInstallation = True Then TempVerz = sUNCsharePath
        End If
        Dim DatenTemp As New DirectoryInfo(TempVerz)

        Try
            ' Publishes the working folder path for other procedures. Mode "0" later overwrites it
            ' with the USB stick location.
            TempVerzProzedurübergreifend = DatenTemp.ToString
        Catch ex As Exception
        End Try

        Try
            ' If the working folder cannot be created, the message is shown and nothing is copied.
            If Not (DatenTemp.Exists) Then
                DatenTemp.Create()
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            Exit Sub
        End Try

        Dim i As Integer
        Try
            i = 0
            If Austausch_Modulübergreifend.NurUpdatesKopieren <> True Then
                ' GUI.txt is written in ASCII with the registry "GUI" value. It falls back to
                ' "ENU;1033" when that value is empty or reading it throws.
                Dim sw As New StreamWriter(Path.Combine(DatenTemp.ToString, "GUI.txt"), False, System.Text.Encoding.ASCII)
                Try
                    Dim RegGUI = Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI")
                    ' In VB, Nothing compares equal to "" for strings, so this test and the next
                    ' one are complementary and exactly one line is written.
                    If Not RegGUI = "" Or Not RegGUI = Nothing Then sw.WriteLine(RegGUI)
                    If RegGUI = "" Or RegGUI = Nothing Then sw.WriteLine("ENU;1033")
                Catch NAEx
                    sw.WriteLine("ENU;1033")
                End Try
                sw.Flush()
                sw.Dispose()
                sw.Close()
                My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "1031.txt"), DatenTemp.ToString & "\1031.txt", True)
                My.Computer.FileSystem.CopyFile(Path.Combine(My.Application.Info.DirectoryPath, "1033.txt"), DatenTemp.ToString & "\1033.txt", True)
            End If

            'Kopiervorgang und Infodateien kopieren
            LesenKopieArray = Split(Austausch_Modulübergreifend.Einlesen.ToString, Chr(13), , CompareMethod.Binary)
            Austausch.Anzahl = 0
            ' Handles one selection entry per pass. The counter i feeds both ReportProgress and
            ' Austausch.Anzahl. The 50 ms pause per entry adds at least 5 seconds for 100 entries.
            For Each LesenKopie In LesenKopieArray
                i = i + 1
                Austausch.Anzahl = i
                bgw.ReportProgress(i)
                Threading.Thread.Sleep(50)
                Ergebnis = LesenKopie.ToString

                Try
                    ' The entry is split on "-" and its second part becomes a wildcard. For
                    ' example, "Windows6.1-KB123456-x64.msu" gives "*KB123456*.*", and every
                    ' top-level file in the update directory that matches it is copied with
                    ' overwrite. An entry without "-" throws IndexOutOfRange, which the empty
                    ' Catch below skips.
                    Dim LesenKopieKB As String() = Split(Ergebnis, "-", , CompareMethod.Binary)
                    FileList = From file In New IO.DirectoryInfo(GWC.UpdateverzeichnisOhneBackshlash).EnumerateFiles("*" & LesenKopieKB(1) & "*.*", IO.SearchOption.TopDirectoryOnly) Select file
                    For Each Files In FileList

                        My.Computer.FileSystem.CopyFile(System.IO.Path.Combine(Pfad, Files.Name), DatenTemp.ToString & "\" & Files.Name, True)

                    Next
                Catch NAExFehler
                End Try

                ' A ".seq" entry is copied itself and then read as ';'-delimited rows. The first
                ' field of each row is matched the same way as an entry. Here a row without "-" is
                ' not caught locally, so it ends the whole copy at the outer Catch.
                If System.IO.Path.GetExtension(Ergebnis) = ".seq" Then
                    My.Computer.FileSystem.CopyFile(Pfad & Ergebnis, DatenTemp.ToString & "\" & Ergebnis, True)

                    Using MyReader4 As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(Pfad, Ergebnis))
                        MyReader4.TextFieldType = FileIO.FieldType.Delimited
                        MyReader4.SetDelimiters(";")
                        Dim currentRow As String()

                        'Loop through all fields in the file. 

                        While Not MyReader4.EndOfData
                            currentRow = MyReader4.ReadFields()

                            Dim currentRowKB As String() = Split(currentRow(0), "-", , CompareMethod.Binary)
                            FileList = From file In New IO.DirectoryInfo(GWC.UpdateverzeichnisOhneBackshlash).EnumerateFiles("*" & currentRowKB(1) & "*.*", IO.SearchOption.TopDirectoryOnly) Select file
                            For Each Files In FileList

                                My.Computer.FileSystem.CopyFile(System.IO.Path.Combine(Pfad, Files.Name), DatenTemp.ToString & "\" & Files.Name, True)

                            Next
                        End While
                    End Using
                End If

                'Info-Dateien kopieren
                If Austausch_Modulübergreifend.NurUpdatesKopieren <> True Then
                    ' Updates.csv is read again for every entry. Rows whose first field has the
                    ' entry as its file name (compared case-sensitively) are sorted by column 4.
                    ' "sp" rows go to SP.csv, "prereq" rows to Prereq.csv and "update" rows to
                    ' Install.csv. Each is written as columns 0;1;3;2 and appended one row at a
                    ' time.
                    Using MyReader7 As New Microsoft.VisualBasic.FileIO.TextFieldParser(Path.Combine(System.IO.Path.GetDirectoryName(Pfad), UpdatesKopieren))
                        MyReader7.TextFieldType = FileIO.FieldType.Delimited
                        MyReader7.SetDelimiters(";")
                        Dim currentRow As String()

                        'Loop through all fields in the file. 
                        While Not MyReader7.EndOfData
                            currentRow = MyReader7.ReadFields()
                            If System.IO.Path.GetFileName(currentRow(0)) = LesenKopie.ToString Then
                                If currentRow(4) = "sp" Then
                                    Dim changelog As New StreamWriter(DatenTemp.ToString & "\" & SPKopieren, True)
                                    changelog.WriteLine(currentRow(0) & ";" & currentRow(1) & ";" & currentRow(3) & ";" & currentRow(2))
                                    changelog.Close()
                                End If
                                If currentRow(4) = "prereq" Then
                                    Dim changelog As New StreamWriter(DatenTemp.ToString & "\" & PrereqKopieren, True)
                                    changelog.WriteLine(currentRow(0) & ";" & currentRow(1) & ";" & currentRow(3) & ";" & currentRow(2))
                                    changelog.Close()
                                End If
                                If currentRow(4) = "update" Then
                                    Dim changelog As New StreamWriter(DatenTemp.ToString & "\" & InstallKopieren, True)
                                    changelog.WriteLine(currentRow(0) & ";" & currentRow(1) & ";" & currentRow(3) & ";" & currentRow(2))
                                    changelog.Close()
                                End If
                            End If
                        End While
                    End Using
                End If
            Next
            LesenKopieArray = Nothing


            If Austausch_Modulübergreifend.NurUpdatesKopieren <> True Then
                'Dateien für Installation kopieren
                Dim DateiName As String
                ' Autorun.inf, Starter.exe and Installer.exe are checked in the application
                ' folder. A missing file only raises a notice, and
                ' Tool.DateienFürInstallationKopieren is still called to do the actual copying.
                DateiName = My.Application.Info.DirectoryPath & "\Autorun.inf"
                If Not (System.IO.File.Exists(DateiName)) Then Rückgabe = MsgBox(System.IO.Path.GetFileName(DateiName) & SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                DateiName = My.Application.Info.DirectoryPath & "\Starter.exe"
                If Not (System.IO.File.Exists(DateiName)) Then Rückgabe = MsgBox(System.IO.Path.GetFileName(DateiName) & SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                DateiName = My.Application.Info.DirectoryPath & "\Installer.exe"
                If Not (System.IO.File.Exists(DateiName)) Then Rückgabe = MsgBox(System.IO.Path.GetFileName(DateiName) & SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                Tool.DateienFürInstallationKopieren(My.Application.Info.DirectoryPath, DatenTemp.ToString)
                ' A missing Autologon.exe is reported both on screen and in the event log, but the
                ' copy is not stopped.
                If Not (System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Autologon.exe")) Then Rückgabe = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 584), MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information") : Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 584))

                ' Mode "1" stores the folder in the registry value "Temp". For a local install it
                ' also stores the shortcut path in "TempFile" and places the shortcut on the
                ' desktop.
                If GWC.Installationsart = "1" Then
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "Temp", DatenTemp.ToString)
                    If GWC.IsRemoteInstallation = False Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "TempFile", Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop)
                        ' The OS version's first character picks the shortcut target. "6.1.7601"
                        ' points it at Installer.exe, while "10.0.19045" starts with "1" and
                        ' points it at Starter.exe.
                        If Left(My.Computer.Info.OSVersion.ToString, 1) = "6" Then Rückgabe = CreateShortcut(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop, DatenTemp.ToString & "\Installer.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 585), DatenTemp.ToString)
                        If Not Left(My.Computer.Info.OSVersion.ToString, 1) = "6" Then Rückgabe = CreateShortcut(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop, DatenTemp.ToString & "\Starter.exe", "", SpracheGUI.GetText(SpracheDiesesSystem, 585), DatenTemp.ToString)
                    End If
                End If
            End If
            If GWC.Installationsart = "0" Then
                'Kopiervorgang gestarten
                If Austausch_Modulübergreifend.NurUpdatesKopieren <> True Then
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "Temp", DatenTemp.ToString)
                    If GWC.IsRemoteInstallation = False Then Tool.RegSchreiben("Software\Solvaren\GWC.NET\", "TempFile", Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & LnkDesktop)
                End If
                'Überprüfen ob ausreichend Speicherplatz auf dem USB-Stick vorhanden ist
                Dim USB_Stick = Tool.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")
                Dim SpeicherFrei As Boolean
                ' USB_Stick comes from the registry. The move happens only if
                ' Tool.AusreichendSpeicherplatz reports enough space for the working folder.
                SpeicherFrei = Tool.AusreichendSpeicherplatz(DatenTemp.ToString, USB_Stick)
                If SpeicherFrei = True Then
                    ' Sonstiges is set before ReportProgress(1) so that the handler switches the
                    ' bar to marquee for the duration of the move.
                    Austausch.Sonstiges = "stick"
                    bgw.ReportProgress(1)
                    Dim TempDatenName = System.IO.Path.GetRandomFileName
                    My.Computer.FileSystem.MoveDirectory(DatenTemp.ToString, USB_Stick & "\GWC\Installation\" & TempDatenName, True)
                    ' The published path joins USB_Stick and "GWC" without a separator. It names
                    ' the same folder as the move target only when the registry value ends with a
                    ' backslash.
                    TempVerzProzedurübergreifend = USB_Stick & "GWC\Installation\" & TempDatenName
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 586))
                End If
                ' When there is not enough space, only an event-log entry is written, and the
                ' working folder stays where it was created.
                If SpeicherFrei = False Then
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 587))
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub


    ''' <summary>
    ''' BackgroundWorker raises this handler on the UI thread, so it can set the form's controls
    ''' directly. The bar range makes the fill equal Anzahl/GesamtAnzahl. With GesamtAnzahl 10 and
    ''' Anzahl 4, Minimum is 6, Maximum is 16 and Value is 10, which fills 4 of 10 steps, or 40%.
    ''' </summary>
    Private Sub bgw_Kopieren_Fortschritt(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        If Austausch.Sonstiges <> "stick" Then
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
            TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
        End If
        ' In "stick" mode the counters are ignored, and both the window bar and the taskbar show
        ' an indeterminate marquee.
        If Austausch.Sonstiges = "stick" Then
            Tool.ProgressbarAuswählen("marquee", True, 0, 0)
            TaskbarAnzeige("wua", "marquee", 0, 0)
        End If
    End Sub

#End Region


End Class
End Namespace
