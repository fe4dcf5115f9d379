' Collects facts about the local system for the overview form, counts the update entries in the
' CSV lists beside the executable, and hands the installation phases their work lists through text
' files in the temp folder. AnzahlEinträge writes %temp%\Phase_1.txt to Phase_3.txt, sorted by
' file date. AufbereitungExklusiveInstallation later cuts a phase file after an exclusive entry
' and records the next phase in the registry. The values ExklNeustart, ExklInst, Phase and
' PhaseInst under one HKLM key are shared between these steps through RegLesen and RegSchreiben.
' Most methods log to the Windows event log through a fresh Tools instance, so each such call also
' builds its own exchange and translation objects.
Imports System.Globalization
Imports System.IO
Imports System.Management
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Principal
Imports System.Threading
Imports System.Runtime.InteropServices
Imports TaskbarLib
Imports Microsoft.Win32
Public Class Tools

    ''' <summary>
    ''' Receives columns 12 and 13 of the row that ProduktVorhanden matches, so those values are
    ''' only reachable through this same instance.
    ''' </summary>
    Dim Austausch As New BGW_Austausch
    ''' <summary>
    ''' Source of all user-facing and logged texts, fetched by numeric index for the language held
    ''' in SpracheDiesesSystem.
    ''' </summary>
    Dim SpracheGUI As New LangInstaller.TranslationOfflineInstaller

    ''' <summary>
    ''' Shows the display name of the installed UI culture and logs it in passive mode; if setting
    ''' the label fails, the fallback text is shown and logged with the culture name appended.
    ''' </summary>
    Sub SystemSprache()
        Try
            frmÜbersicht.lblSprache.Text = CultureInfo.InstalledUICulture.DisplayName.ToString
            If IsPassiveInstallation = True Then
                Dim EventLog As New Tools
                EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 96) & CultureInfo.InstalledUICulture.DisplayName.ToString)
            End If
        Catch ex As Exception
            frmÜbersicht.lblSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
            If IsPassiveInstallation = True Then
                Dim EventLog As New Tools
                EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 0) & CultureInfo.InstalledUICulture.DisplayName.ToString)
            End If
        End Try
        ' Runs outside the Try, so Sprache is set to the three-letter Windows language code even
        ' when the label could not be filled.
        Sprache = CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName

    End Sub

    ''' <summary>
    ''' Builds an OS description as full name plus bitness in brackets, shows it on the overview
    ''' form and logs it in passive mode.
    ''' </summary>
    Sub ComputerSystem()
        Dim SystemBezeichnung As String
        Dim CompArch As String
        ' From version 6.0 on, the bitness text comes from the WMI OSArchitecture property of
        ' Win32_OperatingSystem.
        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0) Then
            Dim CompWMI As New WMIQuery
            CompArch = CompWMI.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture")
            SystemBezeichnung = My.Computer.Info.OSFullName & " (" & CompArch & ")"
        End If
        If New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 0) Then
            ' Below 6.0 the bitness is taken from the pointer size, which reflects this process
            ' and not necessarily the OS: a 32-bit process on a 64-bit system reports "(32-bit)".
            If IntPtr.Size = 4 Then
                SystemBezeichnung = My.Computer.Info.OSFullName & " (32-bit)"
            End If
            If IntPtr.Size = 8 Then
                SystemBezeichnung = My.Computer.Info.OSFullName & " (64-bit)"
            End If
        End If
        Try
            frmÜbersicht.lblSystem.Text = SystemBezeichnung
            If IsPassiveInstallation = True Then
                Dim EventLog As New Tools
                EventLog.EventLog(SystemBezeichnung)
            End If
        Catch ex As Exception
            frmÜbersicht.lblSystem.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
            Dim EventLog As New Tools
            EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 0))
        End Try
    End Sub

    ''' <summary>
    ''' Creates C:\Sandbox on OS version 6.0 or later; older versions get no folder.
    ''' </summary>
    Sub SandboxAnlegen()
        If Not New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 0) Then
            Dim SandboxVerzeichnis As DirectoryInfo
            SandboxVerzeichnis = New DirectoryInfo("C:\Sandbox")
            If Not SandboxVerzeichnis.Exists Then SandboxVerzeichnis.Create()
        End If
    End Sub

    ''' <summary>
    ''' Only warns with a system-modal box when Autologon.exe is missing next to the executable;
    ''' execution goes on either way.
    ''' </summary>
    Sub VorbereitendePrüfungen()
        If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Autologon.exe") Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 99), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
        End If

    End Sub

    ''' <summary>
    ''' Counts the phase lists present: SP.csv, Prereq.csv and Install.csv each add one, so the
    ''' label shows a value from 0 to 3.
    ''' </summary>
    Sub AnzahlNeustarts()
        Dim AnzahlCSV As Byte = 0
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\SP.csv") Then AnzahlCSV = AnzahlCSV + 1
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Prereq.csv") Then AnzahlCSV = AnzahlCSV + 1
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Install.csv") Then AnzahlCSV = AnzahlCSV + 1

        frmÜbersicht.lblAnzNeustart.Text = AnzahlCSV

        If IsPassiveInstallation = True Then
            Dim EventLog As New Tools
            EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 95) & AnzahlCSV)
        End If
    End Sub

    ''' <summary>
    ''' Counts the entries of one phase list that apply to this system and writes them, ordered by
    ''' the last-write date of each update file, to %temp%\Phase_N.txt, where N is 1 for SP.csv, 2
    ''' for Prereq.csv and 3 for Install.csv. The count goes to the matching label and to AnzSP,
    ''' AnzPrereq or AnzUpdate. Rows are semicolon-separated; field 0 is the update file, field 2
    ''' the language, field 3 the OS or a type keyword. Both fixed arrays hold at most 1000 entries.
    ''' </summary>
    Sub AnzahlEinträge(ByVal Datei As String)
        'Anzahl Einträge in Phase1 und 2 bestimmen
        Dim Updates(999) As String
        Dim Zeitstempel(999) As String
        Dim Temp As String
        Dim Recordcount As Integer
        Dim RecordcountA As Integer
        Dim Suche As String = Datei
        Dim j As Integer
        Dim day As String
        Dim month As String
        Dim year As String
        Dim ZeitstempelAktionTemp As String
        Dim EventLog As New Tools
        Recordcount = 0
        RecordcountA = 0
        j = 0

        'Updatedatei einlesen und in Array schreiben
        Dim ExklNeustart As Integer = 0
        ' An ExklNeustart value of "1" skips the whole count, leaving labels, counters and phase
        ' files unchanged; AufbereitungExklusiveInstallation clears this value.
        If EventLog.RegLesen("Software\Solvaren\GWC.NET\", "ExklNeustart") = "1" Then Exit Sub
        Try
            ' Any read error, a row with fewer than four fields included, ends the scan; entries
            ' collected before it stay in Updates.
            Using Reader As New FileIO.TextFieldParser(My.Application.Info.DirectoryPath & "\" & Suche)
                Reader.TextFieldType = FileIO.FieldType.Delimited
                Reader.SetDelimiters(";")
                While Not Reader.EndOfData
                    Dim LCPAUpdate As String() = Reader.ReadFields
                    ' Recordcount counts rows with a non-empty first field and serves as the slot
                    ' index, so a row counted by several conditions below overwrites the same slot
                    ' while RecordcountA rises each time.
                    If Not LCPAUpdate(0) = "" Then Recordcount = Recordcount + 1
                    ' A row is taken when it names this OS and this OS language, or when field 3
                    ' is one of the type keywords or the localized text at index 99, in which case
                    ' the language is not checked.
                    If LCPAUpdate(3) = DiesesOS And LCPAUpdate(2) = SpracheDiesesOS Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "office" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "reg" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "bat" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "fixit" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "vbs" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "powershell" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = "seq" Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                    If LCPAUpdate(3) = SpracheGUI.GetText(SpracheDiesesSystem, 99) Then
                        Updates(Recordcount - 1) = LCPAUpdate(0)
                        RecordcountA = RecordcountA + 1
                    End If
                End While
            End Using
        Catch ex As Exception
            Recordcount = 0
        End Try


        'Leere Einträge aus Updatearray entfernen
        If RecordcountA = 0 Then
            ' With no matching row the label and counter are set to 0 and no phase file is
            ' written; a file name other than the three lists falls through to the code below.
            If Suche = "SP.csv" Then
                frmÜbersicht.lblAnzSP.Text = "0"
                AnzSP = 0
                Exit Sub
            End If
            If Suche = "Prereq.csv" Then
                frmÜbersicht.lblAnzPrereq.Text = "0"
                AnzPrereq = 0
                Exit Sub
            End If
            If Suche = "Install.csv" Then
                frmÜbersicht.lblAnzUpdates.Text = "0"
                AnzUpdate = 0
                Exit Sub
            End If
        End If

        Try
            ' Sorting puts the empty slots first and the reverse moves them to the end, so the
            ' filled names form a block starting at index 0.
            Array.Sort(Updates)
            Array.Reverse(Updates)
            RecordcountA = 0
            ' Counts up to the first empty slot, starting at index 1, so the result is never below
            ' 1; if all 1000 slots are filled, the index error ends the loop with the count at
            ' 1000.
            Do
                RecordcountA = RecordcountA + 1
            Loop Until Updates(RecordcountA) = Nothing
        Catch ex As Exception
        End Try

        ' Cuts the array to the filled block so later loops touch only real names.
        Array.Resize(Updates, RecordcountA)
        RecordcountA = Updates.GetUpperBound(0) + 1

        Try
            For Recordcount = 0 To RecordcountA - 1

                ' Only the file-name part of the entry is looked up next to the executable to get
                ' its last-write time.
                Dim DatumLetzteVeränderung As New FileInfo(My.Application.Info.DirectoryPath & "\" & Path.GetFileName(Updates(Recordcount)))
                day = DatumLetzteVeränderung.LastWriteTime.Day
                month = DatumLetzteVeränderung.LastWriteTime.Month
                year = DatumLetzteVeränderung.LastWriteTime.Year
                DatumLetzteVeränderung = Nothing

                ' Pads day and month to two digits so the string compares in date order: day 7 and
                ' month 3 become "07" and "03".
                If Len(day) < 2 Then
                    day = "0" & day
                End If

                If Len(month) < 2 Then
                    month = "0" & month
                End If

                If Len(year) < 2 Then
                    year = "20" & year
                End If
                ' Year, month and day form an eight-digit key such as year followed by "0307",
                ' which the update name is appended to; sorting these strings orders the updates
                ' by file date and then by name.
                ZeitstempelAktionTemp = year + month + day
                Zeitstempel(Recordcount) = ZeitstempelAktionTemp & Updates(Recordcount)
                j = j + 1
            Next
            Array.Resize(Zeitstempel, RecordcountA)
            Array.Sort(Zeitstempel)
        Catch
        End Try

        ' If the only entry failed before its timestamp was built, j stays 0 and the reported
        ' count becomes 0.
        If RecordcountA = 1 Then
            If j = 0 Then
                RecordcountA = 0
            End If
        End If

        ' Each list name fills its own label, counter and phase tag; the tag picks the temp file
        ' below.
        If Suche = "SP.csv" Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\" & Suche) Then
                frmÜbersicht.lblAnzSP.Text = RecordcountA
                Temp = "Phase_1"
                AnzSP = RecordcountA
                If IsPassiveInstallation = True Then
                    EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 92) & RecordcountA)
                End If
            End If
        End If

        If Suche = "Prereq.csv" Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\" & Suche) Then
                frmÜbersicht.lblAnzPrereq.Text = RecordcountA
                Temp = "Phase_2"
                AnzPrereq = RecordcountA
                If IsPassiveInstallation = True Then
                    EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 93) & RecordcountA)
                End If
            End If
        End If

        If Suche = "Install.csv" Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\" & Suche) Then
                frmÜbersicht.lblAnzUpdates.Text = RecordcountA
                Temp = "Phase_3"
                AnzUpdate = RecordcountA
                If IsPassiveInstallation = True Then
                    EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 94) & RecordcountA)
                End If
            End If
        End If

        ' Without a phase tag, such as when the list file is gone, no phase file is written.
        If Temp = "" Then Exit Sub
        If Temp = Nothing Then Exit Sub

        ' The phase file is overwritten in UTF-8 and is written even when the count is 0, in which
        ' case it stays empty.
        Dim SW As New System.IO.StreamWriter(((System.Environment.GetEnvironmentVariable("temp").ToString & "\" & Temp & ".txt")), False, System.Text.Encoding.UTF8)
        Try
            For Recordcount = 0 To Zeitstempel.GetUpperBound(0)
                Using Reader2 As New FileIO.TextFieldParser(My.Application.Info.DirectoryPath & "\" & Suche)
                    Reader2.TextFieldType = FileIO.FieldType.Delimited
                    Reader2.SetDelimiters(";")
                    While Not Reader2.EndOfData
                        Dim LCPAUpdate As String() = Reader2.ReadFields
                        ' The list is reread once per sorted timestamp, so rows are written in
                        ' date order; a row matches when its first field occurs, case-sensitively,
                        ' inside the file-name part of the timestamp entry.
                        If InStr(1, Path.GetFileName(Zeitstempel(Recordcount)), LCPAUpdate(0), CompareMethod.Binary) > 0 Then
                            If LCPAUpdate(3) = DiesesOS Then
                                ' For rows naming this OS, systems from Vista on get this system's
                                ' three-letter UI language in field 2, older ones keep the
                                ' language from the list.
                                If VistaUndHöher Then
                                    SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName & ";" & LCPAUpdate(3))
                                End If
                                If Not VistaUndHöher Then
                                    SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                                End If
                            End If
                            If LCPAUpdate(3) = "office" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = "reg" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = "bat" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = "fixit" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = "vbs" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = "powershell" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = "seq" Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))
                            If LCPAUpdate(3) = SpracheGUI.GetText(SpracheDiesesSystem, 99) Then SW.WriteLine(LCPAUpdate(0) & ";" & LCPAUpdate(1) & ";" & LCPAUpdate(2) & ";" & LCPAUpdate(3))

                        End If
                    End While
                End Using
            Next
        Catch
        End Try
        SW.Dispose()
        SW.Close()
        Updates = Nothing
        Zeitstempel = Nothing
        Temp = Nothing
    End Sub

    ''' <summary>
    ''' Starts a program through the shell with a normal window.
    ''' </summary>
    Sub ProgrammAusführen(ByVal FileName As String, ByVal Arguments As String)
        Dim EventLog As New Tools
        Try
            Dim EXECMD As String

            EXECMD = FileName
            Dim ARGS As String
            ARGS = Arguments

            Dim T As Process
            Dim TI As System.Diagnostics.ProcessStartInfo

            TI = New System.Diagnostics.ProcessStartInfo
            TI.FileName = EXECMD
            TI.Arguments = ARGS
            TI.CreateNoWindow = True
            ' The call blocks until the program exits, and start errors are logged, not raised.
            TI.UseShellExecute = True
            TI.WindowStyle = ProcessWindowStyle.Normal

            ' If Process.Start returns Nothing, the WaitForExit call throws and the error is
            ' logged like a start failure.
            T = Process.Start(TI)
            T.WaitForExit()
            T.Dispose()
        Catch ex As Exception
            EventLog.EventLog(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same as ProgrammAusführen, but the window is requested hidden; it also blocks until the
    ''' program exits and only logs start errors.
    ''' </summary>
    Sub ProgrammAusführenUnsichtbar(ByVal FileName As String, ByVal Arguments As String)
        Dim EventLog As New Tools
        Try
            Dim EXECMD As String

            EXECMD = FileName
            Dim ARGS As String
            ARGS = Arguments

            Dim T As Process
            Dim TI As System.Diagnostics.ProcessStartInfo

            TI = New System.Diagnostics.ProcessStartInfo
            TI.FileName = EXECMD
            TI.Arguments = ARGS
            TI.CreateNoWindow = True
            TI.UseShellExecute = True
            TI.WindowStyle = ProcessWindowStyle.Hidden

            T = Process.Start(TI)
            T.WaitForExit()
            T.Dispose()
        Catch ex As Exception
            EventLog.EventLog(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the key under HKEY_LOCAL_MACHINE if needed and stores the value as a string,
    ''' replacing any previous value.
    ''' </summary>
    Sub RegSchreiben(ByVal Schlüssel As String, _
                         ByVal Zeichenfolge As String, _
                         ByVal Wert As String)
        ' Without a closing backslash: Mono opens "Key\" and "Key" as two keys, each with the values
        ' read when it was first opened, so one does not see what was written through the other.
        Dim SchlüsselwertArt1 As String = Schlüssel.TrimEnd("\"c)
        Dim RegSchlüssel As Microsoft.Win32.RegistryKey

        RegSchlüssel = My.Computer.Registry.LocalMachine.CreateSubKey(SchlüsselwertArt1)
        RegSchlüssel.SetValue(Zeichenfolge, Wert)
        RegSchlüssel.Close()
    End Sub

    ''' <summary>
    ''' Returns the named value under HKEY_LOCAL_MACHINE as a string, or Nothing when the value is
    ''' absent.
    ''' </summary>
    Function RegLesen(ByVal Schlüssel As String, _
                                          ByVal Zeichenfolge As String) As String
        Dim RegSchlüssel As Microsoft.Win32.RegistryKey
        ' Without a closing backslash, as in RegSchreiben.
        Dim SchlüsselwertArt1 As String = Schlüssel.TrimEnd("\"c)

        ' If the key itself is missing, OpenSubKey returns Nothing and the GetValue call throws,
        ' so callers get an exception instead of Nothing.
        RegSchlüssel = My.Computer.Registry.LocalMachine.OpenSubKey(SchlüsselwertArt1)
        Using RegSchlüssel
            Return RegSchlüssel.GetValue(Zeichenfolge)
        End Using
    End Function

    ''' <summary>
    ''' Tests the principal attached to the current thread for membership in the built-in
    ''' Administrators role.
    ''' </summary>
    Function IsAdmin() As Boolean
        Return CType(Thread.CurrentPrincipal, WindowsPrincipal).IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' Asks WMI for the operating system instances with impersonation and the Debug and Shutdown
    ''' privileges, then calls Win32Shutdown on them.
    ''' </summary>
    Sub ComputerNeustart()

        ' OS-Objekt von WMI erwerben (als Member der Auflistung...):
        Dim ObjectWMI = GetObject("Winmgmts:{impersonationLevel=impersonate,(Debug,Shutdown)}").InstancesOf("Win32_OperatingSystem")
        For Each OS In ObjectWMI
            Dim ergebnis As Single
            Try
                ' End stops this process right after the first successful call, so later instances
                ' are never reached; a failing call shows its message and the loop goes on.
                ergebnis = OS.Win32Shutdown(6, 0)
                End
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes a one-line command file that starts Installer2.exe from the program folder, quoted so
    ''' paths with spaces work.
    ''' </summary>
    Sub NeustartAufruf()
        Try
            Dim Neustart As String
            ' Systems whose full OS name contains "Server" get the file in the program folder, all
            ' others in %temp%.
            If InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) = 0 Then
                Neustart = System.Environment.GetEnvironmentVariable("temp").ToString & "\GWC_Neustart.cmd"
            End If

            If InStr(My.Computer.Info.OSFullName, "Server", CompareMethod.Text) > 0 Then
                Neustart = My.Application.Info.DirectoryPath & "\GWC_Neustart.cmd"
            End If

            ' Written as ASCII and overwritten on each call; a path with non-ASCII characters is
            ' not written as is.
            Dim SW As New System.IO.StreamWriter(Neustart, False, System.Text.Encoding.ASCII)
            SW.WriteLine(Chr(34) & My.Application.Info.DirectoryPath & "\Installer2.exe" & Chr(34))
            EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 100) & Chr(34) & My.Application.Info.DirectoryPath & "\Installer2.exe" & Chr(34))
            SW.Dispose()
            SW.Close()

        Catch ex As Exception
            Dim EventLog As New Tools
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            EventLog.EventLog(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the given file in %temp%\Infos.txt by name without extension, compared against
    ''' field 5; on a match it stores fields 12 and 13 in Austausch and returns True, otherwise
    ''' False. A missing Infos.txt throws to the caller.
    ''' </summary>
    Function ProduktVorhanden(ByVal Datei As String) As Boolean
        Dim Suche As String = Datei
        Using reader3 As FileIO.TextFieldParser = New FileIO.TextFieldParser((System.Environment.GetEnvironmentVariable("temp").ToString & "\Infos.txt"))
            Dim zaehler3 As Integer = 0
            reader3.TextFieldType = FileIO.FieldType.Delimited
            reader3.SetDelimiters(";")
            Dim currentRow3 As String()
            While Not reader3.EndOfData
                currentRow3 = reader3.ReadFields()
                If Path.GetFileNameWithoutExtension(currentRow3(5)) = Path.GetFileNameWithoutExtension(Suche) Then
                    Austausch.Produkt1 = currentRow3(12)
                    Austausch.Produkt2 = currentRow3(13)

                    Return True
                End If
            End While
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Cuts the phase work list after an exclusive update so later runs go on with the entries that
    ''' follow it, and when the list held a single entry it moves the registry phase on.
    ''' </summary>
    Sub AufbereitungExklusiveInstallation(ByVal ExklusiveDatei As String, ByVal Phase As String)
        Try
            'Variablen deklarieren
            Dim ListPhase As New List(Of String)
            Dim Temp As System.IO.StreamReader
            Dim Recordcount As Integer
            Dim RecordcountA As Integer
            Dim SuchZähler As Integer
            Dim Eventlog As Tools
            Dim phase2update As String
            Dim array() As String

            'Einlesen der Phasendatei
            Temp = New System.IO.StreamReader((System.Environment.GetEnvironmentVariable("temp").ToString & "\Phase_" & Phase & ".txt"))
            Eventlog = New Tools
            ' Recordcount ends as the number of lines in the phase file; the 1 checked below means
            ' that file held a single entry.
            Do Until Temp.EndOfStream
                ListPhase.Add(Temp.ReadLine())
                Recordcount = Recordcount + 1
            Loop
            Temp.Dispose()
            Temp.Close()

            'Suchen der exklusiven Datei in der Phasendatei
            SuchZähler = 0
            ' SuchZähler ends as the 1-based position of the exclusive file; if it is not found,
            ' it equals the line count, so the new file below stays empty.
            For Each phaseupdate As String In ListPhase
                array = phaseupdate.Split(";")
                SuchZähler = SuchZähler + 1
                If Path.GetFileNameWithoutExtension(array(0)) = Path.GetFileNameWithoutExtension(ExklusiveDatei) Then
                    Eventlog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 101) & System.Environment.GetEnvironmentVariable("temp").ToString & "\Phase_" & Phase & ".txt: " & SuchZähler)
                    Exit For
                End If
            Next

            'Erstellung einer neuen PhasendateiA
            Dim SW As New System.IO.StreamWriter((System.Environment.GetEnvironmentVariable("temp").ToString & "\Phase_" & Phase & "_neu.txt"), False, System.Text.Encoding.UTF8)
            RecordcountA = 0
            For Each phase2update In ListPhase
                RecordcountA = RecordcountA + 1
                If RecordcountA > SuchZähler Then
                    SW.WriteLine(phase2update)
                End If
            Next

            SW.Flush()
            SW.Close()
            SW.Dispose()

            ' The next phase is Phase plus an offset; an offset of 0 becomes 4 minus Phase, so the
            ' result is 4 when no later list exists.
            If Recordcount = 1 Then
                SuchZähler = 0
                ' Phase 1 goes to 2 if Prereq.csv exists, else to 3 if Install.csv exists, else to
                ' 4; phase 2 goes to 3 or 4; phase 3 always goes to 4.
                Select Case Phase
                    Case 1
                        If File.Exists(My.Application.Info.DirectoryPath & "\Prereq.csv") Then
                            'prereqs noch nicht durch, deshalb Neustart notwendig
                            SuchZähler = SuchZähler + 1
                        Else
                            If File.Exists(My.Application.Info.DirectoryPath & "\Install.csv") Then
                                'info, updates noch nicht durch, deshalb Neustart notwendig
                                SuchZähler = SuchZähler + 2
                            Else
                                'alles durch, Neustart vorbei, exklusive Datei aber nur einmal ausführen
                            End If
                        End If
                    Case 2
                        If File.Exists(My.Application.Info.DirectoryPath & "\Install.csv") Then
                            'info zusätzlich und kritisch noch nicht durch, deshalb Neustart notwendig
                            SuchZähler = SuchZähler + 1
                        Else
                            'info und kritisch schon durch, Neustart vorbei
                        End If
                    Case 3
                        SuchZähler = SuchZähler + 1
                End Select

                If SuchZähler = 0 Then
                    SuchZähler = 4 - Phase
                End If

                Austausch_Modulübergreifend.ExklusiveDatei = "eine_datei"
                ' Clearing ExklNeustart lets AnzahlEinträge count the lists again on the next run.
                Eventlog.RegSchreiben("Software\Solvaren\GWC.NET", "ExklNeustart", "")
                ' Phase and PhaseInst both receive the new phase number, stored as a string.
                Eventlog.RegSchreiben("Software\Solvaren\GWC.NET", "Phase", CByte(Phase) + SuchZähler)
                Eventlog.RegSchreiben("Software\Solvaren\GWC.NET", "PhaseInst", CByte(Phase) + SuchZähler)

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the text to the Application log under a fixed source name, registering that source
    ''' first when it does not exist yet.
    ''' </summary>
    Function EventLog(Text As String) As Boolean
        ' Checking and creating the source sits outside the Try, so an error here, for example
        ' from missing rights, reaches the caller.
        If Not System.Diagnostics.EventLog.SourceExists("Get WSUS Content .NET Offline Installer") Then System.Diagnostics.EventLog.CreateEventSource("Get WSUS Content .NET Offline Installer", "Application")

        Try
            ' In Standardanwendungsprotokoll schreiben
            ' Zu schreibender Text als letzter Parameter von Write($text)
            Dim myLog As New System.Diagnostics.EventLog("Application")
            myLog.Source = "Get WSUS Content .NET Offline Installer"
            myLog.WriteEntry(Text)

        Catch ex As Exception
            ' If writing to the Application log fails, a second attempt goes to a log named like
            ' the source; an error there is not caught.
            Dim myLog As New System.Diagnostics.EventLog("Get WSUS Content .NET Offline Installer")
            myLog.Source = "Get WSUS Content .NET Offline Installer"
            myLog.WriteEntry(Text)
        End Try
    End Function

    ''' <summary>
    ''' Returns field 5 of the Updates.csv row whose first field names the given file, compared
    ''' without extension; with no matching row the result is Nothing, and a read error returns the
    ''' fallback text at index 102.
    ''' </summary>
    Function BeschreibungEinlesen(ByVal Datei As String)
        Try

            Dim Suche As String = Datei
            'Updates.csv einlesen
            Using reader3 As FileIO.TextFieldParser = New FileIO.TextFieldParser((My.Application.Info.DirectoryPath & "\Updates.csv"), System.Text.Encoding.UTF8)
                Dim zaehler3 As Integer = 0
                reader3.TextFieldType = FileIO.FieldType.Delimited
                reader3.SetDelimiters(";")
                Dim currentRow3 As String()
                While Not reader3.EndOfData
                    currentRow3 = reader3.ReadFields()
                    If Path.GetFileNameWithoutExtension(currentRow3(0)) = Path.GetFileNameWithoutExtension(Suche) Then

                        Return currentRow3(5)
                    End If
                End While
            End Using
        Catch ex As Exception
            Return SpracheGUI.GetText(SpracheDiesesSystem, 102)
        End Try
    End Function

    ''' <summary>
    ''' Tells whether an update belongs to the exclusive installs listed, separated by semicolons,
    ''' in the ExklInst registry value.
    ''' </summary>
    Function ExklusiveInstallationBestimmen(Update As String) As Boolean
        Dim Zähler As Integer
        Dim Suchupdate As String = Update
        Dim ExklInst() As String = Split(RegLesen("Software\Solvaren\GWC.NET\", "ExklInst"), ";")

        For Zähler = 0 To ExklInst.GetUpperBound(0)
            ' The comparison is a case-insensitive prefix test: an entry "kb12" matches an update
            ' named "KB1234.msu". An empty entry, such as one left by a trailing semicolon, has
            ' length 0 and so matches any update.
            If Left(Suchupdate, Len((ExklInst(Zähler)).ToString)).ToLower = ExklInst(Zähler).ToLower Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Drives the taskbar progress display: Verfahren "inst" targets frmInstallation, "wua" targets
    ''' frmStatusWUA, and Anzeigeart picks marquee, progress, error-coloured progress or no
    ''' progress; Wert and Maximum set the bar fill.
    ''' </summary>
    Sub TaskbarAnzeige(ByVal Verfahren As String, ByVal Anzeigeart As String, Wert As Integer, Maximum As Integer)

        Try
            Dim ArtAnzeige As String = Anzeigeart
            Dim VerfahrenAnzeige As String = Verfahren
            Dim WertTemp As Integer = Wert
            Dim MaxTemp As Integer = Maximum

            ' The taskbar progress interface needs OS version 6.1 or later, so older systems skip
            ' the whole display.
            If Not New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 1) Then
                Dim TaskbarList As TaskbarLib.TaskbarList = New TaskbarLib.TaskbarList
                ' Both keys are compared in lower case, so "Inst" and "INST" are treated alike;
                ' unknown values do nothing.
                If LCase(VerfahrenAnzeige) = "inst" Then
                    If LCase(ArtAnzeige) = "marquee" Then
                        TaskbarList.HrInit()
                        TaskbarList.SetProgressState(frmInstallation.Handle, TBPFLAG.TBPF_INDETERMINATE)
                    End If

                    If LCase(ArtAnzeige) = "fortschritt" Then
                        TaskbarList.SetProgressState(frmInstallation.Handle, TBPFLAG.TBPF_NORMAL)
                        TaskbarList.SetProgressValue(frmInstallation.Handle, CType(WertTemp, ULong), CType(MaxTemp, ULong))
                    End If

                    If LCase(ArtAnzeige) = "neustart" Then
                        TaskbarList.SetProgressState(frmInstallation.Handle, TBPFLAG.TBPF_ERROR)
                        TaskbarList.SetProgressValue(frmInstallation.Handle, CType(WertTemp, ULong), CType(MaxTemp, ULong))
                    End If

                    If LCase(ArtAnzeige) = "ende" Then
                        TaskbarList.SetProgressState(frmInstallation.Handle, TBPFLAG.TBPF_NOPROGRESS)
                    End If
                End If
                If LCase(VerfahrenAnzeige) = "wua" Then
                    If LCase(ArtAnzeige) = "marquee" Then
                        TaskbarList.HrInit()
                        TaskbarList.SetProgressState(frmStatusWUA.Handle, TBPFLAG.TBPF_INDETERMINATE)
                    End If

                    If LCase(ArtAnzeige) = "fortschritt" Then
                        TaskbarList.SetProgressState(frmStatusWUA.Handle, TBPFLAG.TBPF_NORMAL)
                        TaskbarList.SetProgressValue(frmStatusWUA.Handle, CType(WertTemp, ULong), CType(MaxTemp, ULong))
                    End If

                    If LCase(ArtAnzeige) = "neustart" Then
                        TaskbarList.SetProgressState(frmStatusWUA.Handle, TBPFLAG.TBPF_ERROR)
                        TaskbarList.SetProgressValue(frmStatusWUA.Handle, CType(WertTemp, ULong), CType(MaxTemp, ULong))
                    End If

                    If LCase(ArtAnzeige) = "ende" Then
                        TaskbarList.SetProgressState(frmStatusWUA.Handle, TBPFLAG.TBPF_NOPROGRESS)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes every product registered with Windows Installer to %temp%\ProductCodes.txt as product
    ''' code, name, package code, update URL and version, separated by semicolons.
    ''' </summary>
    Sub InstallerProductcodesBestimmen()
        Dim Installer
        Dim Produkt1
        Dim Version
        Dim Zähler As Integer
        Dim writer As New System.IO.StreamWriter(((System.Environment.GetEnvironmentVariable("temp").ToString & "\ProductCodes.txt")), False, System.Text.Encoding.UTF8)
        Try
            Installer = Nothing
            Installer = CreateObject("WindowsInstaller.Installer")
            Produkt1 = Installer.Products
            Zähler = 0
            For Each Produkt2 As String In Produkt1
                Zähler = Zähler + 1
                Version = Installer.ProductInfo(Produkt2, "Version")
                ' Products without a version string are written as "0.0.0".
                If Version = "" Then
                    Version = 0
                End If
                Version = CLng(Version)
                ' Unpacks the packed integer as major, minor and build: 16908291 gives 16908291 \
                ' 65536 = 258, 258 \ 256 = 1, 258 Mod 256 = 2 and 16908291 Mod 65536 = 3, so
                ' "1.2.3".
                Version = (Version \ 65536) \ 256 & "." & (Version \ 65536) Mod 256 & "." & Version Mod 65536
                writer.WriteLine(Produkt2 & ";" & Installer.ProductInfo(Produkt2, "ProductName") & ";" & Installer.ProductInfo(Produkt2, "PackageCode") & ";" & Installer.ProductInfo(Produkt2, "URLUpdateInfo") & ";" & Version)

            Next
        Catch ex As Exception
        End Try
        writer.Dispose()
        writer.Close()
    End Sub

    ''' <summary>
    ''' Runs a WMI query on the local machine and returns the requested property of the first result
    ''' as a string.
    ''' </summary>
    Function LokaleWMIAbfrage(ByVal QueryString As String, ByVal GesuchteInformation As String) As String
        Dim WMIQueryString As String = QueryString
        Dim WMIInfo As String = GesuchteInformation
        Dim Ergebnis As String
        Dim searcher As ManagementObjectSearcher
        Dim queryResult As ManagementObject
        Dim result As ManagementObject
        Try
            searcher = New ManagementObjectSearcher(WMIQueryString)
            Using Ergebnisse As ManagementObjectCollection = searcher.Get()
            For Each queryResult In Ergebnisse
                result = queryResult
                ' Only the first result is read; with no results, or on any error, the function
                ' returns Nothing.
                Ergebnis = result(WMIInfo).ToString
                Return Ergebnis
            Next
            End Using
        Catch

        Finally
            ' The searcher is disposed in every case, including the early return from inside the
            ' loop.
            If searcher IsNot Nothing Then searcher.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Creates a system restore point through the WMI SystemRestore class, with a description
    ''' naming the installer and its version, and logs whether the call returned 0 or another value.
    ''' </summary>
    Sub WiederherstellungspunktAnlegen()
        Try
            Dim RestorePoint As Object
            Dim EventLog As New Tools
            RestorePoint = GetObject("winmgmts:\\.\root\default:Systemrestore")
            If RestorePoint.createrestorepoint("Get WSUS Content .NET Offline Installer v" & My.Application.Info.Version.ToString, 0, 100) = 0 Then
                EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 103))
            Else
                EventLog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 104))
            End If
        Catch ex As Exception
            Dim EventLog As New Tools
            EventLog.EventLog(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the last-write date of a file in the program folder with the time of day removed.
    ''' </summary>
    Function VeröffentlichungsdatumEinlesen(ByVal Datei As String) As Date
        Dim Suche As String = Datei
        Dim DatumLetzteVeränderung As New FileInfo(Path.Combine(My.Application.Info.DirectoryPath, Suche))

        ' The short date string is converted back to Date using the current culture, which drops
        ' the time part.
        Return DatumLetzteVeränderung.LastWriteTime.ToShortDateString()
    End Function

    ''' <summary>
    ''' Returns the user name owning the first running process whose name matches, ignoring case, or
    ''' Nothing when none matches.
    ''' </summary>
    Function GetProcessOwnerByName(ByVal ProcessName As String) As String
        ' use select query to retrieve a particular process by its name
        Dim selectQuery As New Management.SelectQuery("Win32_Process")

        Using searcher As Management.ManagementObjectSearcher = New Management.ManagementObjectSearcher(selectQuery)
            For Each currentObject As Management.ManagementObject In searcher.Get()
                Dim owner(1) As String
                ' Names in Win32_Process include the extension, so a caller must pass "name.exe"
                ' and not just "name".
                If currentObject("Name").ToString.ToLower = ProcessName.ToLower Then
                    ' GetOwner fills the array with the user name at index 0 and the domain at
                    ' index 1; only the user name is returned.
                    currentObject.InvokeMethod("GetOwner", owner)
                    Return owner(0)
                End If
            Next
        End Using
        Return Nothing
    End Function
End Class
