''' <summary>
''' Installs the lists of the three phases in order: phase 1 SP.csv, phase 2 Prereq.csv, phase 3
''' Install.csv. The rows for this system are in %TEMP%\Phase_1..3.txt (written by
''' Tools.AnzahlEinträge at the first start) as file;parameter;language;type. The registry value
''' Phase holds the phase that runs, 4 means all are done. A restart follows every phase that
''' installed something and every exclusive file (ExklInst); the Run key GWC starts the installer
''' again, which goes on with InstallationNachNeustart.
''' </summary>
Public Class Installation

    Dim Prog As New Tools
    Dim OS As New OS_Erkennung
    Dim SpracheGUI As New LangInstaller.TranslationOfflineInstaller
    Const Schlüssel As String = "Software\Solvaren\GWC.NET\"

    Sub InstallationStarten()
        If IsPassiveInstallation = False Then
            Prog.VorbereitendePrüfungen()
        Else
            Austausch_Modulübergreifend.WiederherstellungspunktAnlegen = True
            AutomatischeAnmeldung()
        End If
        If Austausch_Modulübergreifend.WiederherstellungspunktAnlegen Then Prog.WiederherstellungspunktAnlegen()
        Prog.InstallerProductcodesBestimmen()
        Prog.RegSchreiben(Schlüssel, "ExklNeustart", "")
        PhasenInstallieren(NächstePhase(0))
    End Sub

    Sub InstallationNachNeustart()
        PhasenInstallieren(CInt(Prog.RegLesen(Schlüssel, "Phase")))
    End Sub

    ''' <summary>
    ''' Remote.txt (computer;user;password) gives Autologon.exe the account that logs on after each
    ''' restart of a network installation.
    ''' </summary>
    Sub AutomatischeAnmeldung()
        Dim Autologon As String = Path.Combine(My.Application.Info.DirectoryPath, "Autologon.exe")
        If Not File.Exists(Autologon) Then Exit Sub
        Dim Felder() As String = Split(File.ReadAllLines(Path.Combine(My.Application.Info.DirectoryPath, "Remote.txt"))(0), ";")
        If Felder.Length > 2 Then Prog.ProgrammAusführenUnsichtbar(Autologon, "/accepteula " & Felder(1) & " " & Felder(0) & " " & Felder(2))
    End Sub

    ''' <summary>
    ''' The next phase after Phase whose list is present beside the installer, or 4.
    ''' </summary>
    Function NächstePhase(ByVal Phase As Integer) As Integer
        Dim Listen() As String = {"SP.csv", "Prereq.csv", "Install.csv"}
        For Nächste As Integer = Phase + 1 To 3
            If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, Listen(Nächste - 1))) Then Return Nächste
        Next
        Return 4
    End Function

    Sub PhasenInstallieren(ByVal Phase As Integer)
        Dim Installiert As Integer = 0
        Do While Phase < 4
            Prog.RegSchreiben(Schlüssel, "Phase", Phase)
            Prog.RegSchreiben(Schlüssel, "PhaseInst", Phase)
            Dim Phasendatei As String = Path.Combine(Environment.GetEnvironmentVariable("temp").ToString, "Phase_" & Phase & ".txt")
            ' After the restart for an exclusive file the rest of the list is in Phase_N_neu.txt.
            If Prog.RegLesen(Schlüssel, "ExklNeustart") = "1" Then Phasendatei = Path.Combine(Environment.GetEnvironmentVariable("temp").ToString, "Phase_" & Phase & "_neu.txt")
            Dim Zeilen As New List(Of String)
            If File.Exists(Phasendatei) Then Zeilen.AddRange(File.ReadAllLines(Phasendatei).Where(Function(z) z.Trim <> ""))

            For Nummer As Integer = 0 To Zeilen.Count - 1
                Dim Felder() As String = Split(Zeilen(Nummer), ";")
                DateiInstallieren(Felder(0), Felder(1), Nummer + 1, Zeilen.Count)
                Installiert = Installiert + 1
                If Prog.ExklusiveInstallationBestimmen(Felder(0)) Then
                    Austausch_Modulübergreifend.ExklusiveDatei = Felder(0)
                    Prog.AufbereitungExklusiveInstallation(Felder(0), Phase)
                    ' When the exclusive file was the only entry of the phase, the phase has moved
                    ' on already ("eine_datei"); otherwise the rest of the list follows the restart.
                    If Austausch_Modulübergreifend.ExklusiveDatei <> "eine_datei" Then Prog.RegSchreiben(Schlüssel, "ExklNeustart", "1")
                    Neustart()
                    Exit Sub
                End If
            Next

            If OS.qChainAusführen() Then Prog.ProgrammAusführenUnsichtbar(Path.Combine(My.Application.Info.DirectoryPath, "qchain.exe"), "")
            Prog.RegSchreiben(Schlüssel, "ExklNeustart", "")
            Phase = NächstePhase(Phase)
            Prog.RegSchreiben(Schlüssel, "Phase", Phase)
            Prog.RegSchreiben(Schlüssel, "PhaseInst", Phase)
            If Installiert > 0 Then
                Neustart()
                Exit Sub
            End If
        Loop
        Abschluss()
    End Sub

    ''' <summary>
    ''' Runs one file with its parameter through the Windows program for its kind.
    ''' </summary>
    Sub DateiInstallieren(ByVal Datei As String, ByVal Parameter As String, ByVal Nummer As Integer, ByVal Anzahl As Integer)
        Dim Pfad As String = Path.Combine(My.Application.Info.DirectoryPath, Path.GetFileName(Datei))
        Dim Windir As String = Environment.GetEnvironmentVariable("windir").ToString
        Dim System32 As String = Path.Combine(Windir, "system32")

        frmInstallation.Show()
        frmInstallation.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 116) & Path.GetFileName(Datei)
        frmInstallation.Label2.Text = Prog.BeschreibungEinlesen(Datei) & " (" & Prog.VeröffentlichungsdatumEinlesen(Path.GetFileName(Datei)).ToShortDateString & ")"
        frmInstallation.ProgressBar1.Maximum = Anzahl
        frmInstallation.ProgressBar1.Value = Nummer
        Prog.TaskbarAnzeige("inst", "fortschritt", Nummer, Anzahl)
        Application.DoEvents()
        Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 116) & Datei & " " & Parameter)

        Select Case LCase(Path.GetExtension(Pfad))
            Case ".msu"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "wusa.exe"), Chr(34) & Pfad & Chr(34) & " " & Parameter)
            Case ".msi"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "msiexec.exe"), "/i " & Chr(34) & Pfad & Chr(34) & " " & Parameter)
            Case ".msp"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "msiexec.exe"), "/p " & Chr(34) & Pfad & Chr(34) & " " & Parameter)
            Case ".cab"
                ' Without DISM the package manager works in C:\Sandbox (Tools.SandboxAnlegen).
                If VerwendungDISM Then
                    Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "dism.exe"), "/online /add-package /packagepath:" & Chr(34) & Pfad & Chr(34) & " " & Parameter)
                Else
                    Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "pkgmgr.exe"), "/ip /m:" & Chr(34) & Pfad & Chr(34) & " /s:C:\Sandbox " & Parameter)
                End If
            Case ".reg"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(Windir, "regedit.exe"), "/s " & Chr(34) & Pfad & Chr(34))
            Case ".bat", ".cmd"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "cmd.exe"), "/c " & Chr(34) & Pfad & Chr(34) & " " & Parameter)
            Case ".vbs"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "cscript.exe"), "//nologo " & Chr(34) & Pfad & Chr(34) & " " & Parameter)
            Case ".ps1"
                Prog.ProgrammAusführenUnsichtbar(Path.Combine(System32, "WindowsPowerShell\v1.0\powershell.exe"), "-ExecutionPolicy Bypass -File " & Chr(34) & Pfad & Chr(34) & " " & Parameter)
            Case Else
                Prog.ProgrammAusführenUnsichtbar(Pfad, Parameter)
        End Select
    End Sub

    Sub Neustart()
        Prog.TaskbarAnzeige("inst", "neustart", 1, 1)
        Prog.NeustartAufruf()
        Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 118))
        Prog.ComputerNeustart()
    End Sub

    ''' <summary>
    ''' All phases done: the Run entry goes, Phase is back to "0" and the program ends.
    ''' </summary>
    Sub Abschluss()
        My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run\").DeleteValue("GWC", False)
        Prog.RegSchreiben(Schlüssel, "Phase", "0")
        Prog.RegSchreiben(Schlüssel, "PhaseInst", "0")
        Prog.TaskbarAnzeige("inst", "ende", 0, 0)
        frmInstallation.Close()
        Prog.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 117))
        If IsPassiveInstallation = False Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 117), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
        End If
        ' The overview (main window) may never have been shown: without it the message loop ends.
        ProgramInitializationBase.AppContext.MainForm = Nothing
        Application.Exit()
    End Sub
End Class
