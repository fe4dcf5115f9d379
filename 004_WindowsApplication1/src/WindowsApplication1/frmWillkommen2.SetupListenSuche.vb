' Event handlers and helpers for the setup and welcome wizard pages: picking the interface
' language, choosing the target folder and copying support files into it, switching between
' portable and installed mode, enabling the proxy and component fields, and running the two-list
' pages (cleanup, favourites, exclusion) and their search boxes. Language changes write the chosen
' three-letter code into both GWC.SpracheDiesesSystem and the form's SpracheDiesesSystem, reload
' SpracheGuiArray, and only then reset captions from the numbered texts. Settings move through
' Tool.RegLesen and Tool.RegSchreiben under one registry key. Global flags such as IsPortable and
' IsOfflineScanMode live on GWC. The exclusion handlers reread GWC.InfosTXT on each use, as
' semicolon rows where field 1 is the KB number, field 3 the title and field 4 the description.
Imports System.Globalization
Imports System.IO

Namespace WindowsApplication1
Partial Public Class frmWillkommen2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the language picked in cmbSpracheGUI: finds the culture whose display name matches,
    ''' stores its code, reloads the texts, rebuilds the task lists and then relabels the wizard. If
    ''' no culture matches, the code stays as it was, but the lists and captions are still rebuilt.
    ''' </summary>
    Private Sub Button36_Click(sender As System.Object, e As System.EventArgs) Handles Button36.Click
        ' Sprache auswählen
        Dim Classe_SpracheGUI As New Sprache_GUI

        Dim objCultureInfo As CultureInfo

        'Alle Windows-Sprachen werden abgefragt und mit der Auswahl verglichen
        For Each objCultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
            ' Every culture is compared, not just the first match. For each culture whose
            ' DisplayName equals the combo text, the code, the text reload and the registry write
            ' below all run again.
            If cmbSpracheGUI.Text = objCultureInfo.DisplayName.ToString Then

                'Windowssprache übernehmen
                GWC.SpracheDiesesSystem = objCultureInfo.ThreeLetterWindowsLanguageName
                ' The form-level copy is kept in step with GWC because the captions below read
                ' SpracheDiesesSystem.
                SpracheDiesesSystem = GWC.SpracheDiesesSystem

                Classe_SpracheGUI.SpracheGUIinArrayEinlesen()
                ' Stores the chosen language code together with the LCID of the installed UI
                ' culture, not the LCID of the chosen one. For example, choosing English (United
                ' States) on a German system writes "ENU;1031".
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", GWC.SpracheDiesesSystem & ";" & CultureInfo.InstalledUICulture.LCID.ToString)
            End If
        Next

        'Aufgaben aufbauen
        lbAufgabenVerfügbar.Items.Clear()
        ' Both lists are emptied before the tree is rebuilt, so favourites already picked on the
        ' favourites page are dropped on a language change.
        lbAufgabenAusgewählt.Items.Clear()
        StartMenue.AufgabenBaumstrukturVerwalten()

        ' Indices into SpracheGuiArray are text numbers, so these captions only show the new
        ' language once the array has been reloaded above.
        btnZurück.Text = SpracheGuiArray(650)
        btnWeiter.Text = SpracheGuiArray(651)
        btnEnde.Text = SpracheGuiArray(652)

        'Titelleiste
        Try
            ' OfflineScan chooses the title: "1" and "2" each add a mode text, while "0" or an
            ' empty value shows the plain title. Any other value leaves the title unchanged, and a
            ' failed registry read is swallowed so the title also stays as it was.
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "1" Then
                lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1389)
            End If
            ' In VB a string equal to Nothing also tests equal to "", so an empty registry value
            ' takes this plain-title branch as well.
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = Nothing Then
                lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString
            End If
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "2" Then
                lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1414)
            End If

        Catch ex As Exception

        End Try

        ' Target-folder page captions: group boxes, the data-store link and the three storage
        ' options (hard disk, stick, network).
        GroupBox33.Text = SpracheGuiArray(402)
        GroupBox35.Text = SpracheGuiArray(11)
        GroupBox34.Text = SpracheGuiArray(14)
        GroupBox58.Text = SpracheGuiArray(857)

        Label155.Text = SpracheGuiArray(12)
        lnkDatenbestand.Text = SpracheGuiArray(13)
        optFestplatte.Text = SpracheGuiArray(408)
        optStick.Text = SpracheGuiArray(409)
        optNetzwerk.Text = SpracheGuiArray(410)

        ' Some labels come from SpracheGUI.GetText and others from the preloaded array. Both are
        ' keyed by text number, and GetText also takes the language code explicitly.
        Label156.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1321)   'Desktopverknüpfung automatisch erstellen
        Label157.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1006)

        'Windowssprache zur Desktopverknüpfung
        GWC.LinkDesktop = SpracheGUI.GetText(GWC.SpracheDiesesSystem, 749) & ".lnk" 'Installieren
        ' The shortcut file name is the localized text 749 plus ".lnk". It is kept both on GWC and
        ' in the form field, so later code can use either one.
        LnkDesktop = GWC.LinkDesktop

        'Alle Ordner im Startmenü anzeigen (Taskleiste, Suchen, Hilfe und Support, Ausführen)
        'Desktop-Eigenschaften durchsuchen und Ändern
        'Startmenü-Eigenschaften, Erweitert durchsuchen, Anzeigen, Suchen und Ausführen
        Tool.SperreStartmenüAufheben()

    End Sub

    ''' <summary>
    ''' Fills this form's txtZiel through the shared routine that frmEinstellung also uses.
    ''' </summary>
    Private Sub Button37_Click(sender As System.Object, e As System.EventArgs) Handles Button37.Click
        ZielverzeichnisAuswählen(txtZiel)
    End Sub

    ''' <summary>
    ''' Picks the storage location into txtZiel (this form's and frmEinstellung's) and stores it as
    ''' registry Ziel.
    ''' </summary>
    Friend Shared Sub ZielverzeichnisAuswählen(txtZiel As TextBox)

        'Zielverzeichnis
        Dim FolderBrowserDialog1 As New FolderBrowserDialog

        ' The dialog result is not checked. An empty SelectedPath is what marks a cancel on this
        ' new dialog.
        FolderBrowserDialog1.Description = SpracheGUI.GetText(SpracheDiesesSystem, 1102)
        FolderBrowserDialog1.ShowDialog()
        ' On cancel the box is emptied, but registry Ziel keeps its old value, and the file checks
        ' and copies below are skipped.
        If FolderBrowserDialog1.SelectedPath.ToString = "" Then
            txtZiel.Text = ""
        End If

        If FolderBrowserDialog1.SelectedPath.ToString <> "" Then
            ' A drive root such as "D:\" is three characters long and already ends in a backslash,
            ' so it is stored as is. A longer path such as "D:\GWC" is stored as "D:\GWC\". The
            ' box itself shows the path without the trailing backslash.
            If Len(FolderBrowserDialog1.SelectedPath.ToString) = 3 Then
                txtZiel.Text = FolderBrowserDialog1.SelectedPath.ToString
                Tool.RegSchreiben("Software\" & "Solvaren\" & "GWC.NET", "Ziel", txtZiel.Text)
            End If
            If Len(FolderBrowserDialog1.SelectedPath.ToString) > 3 Then
                txtZiel.Text = FolderBrowserDialog1.SelectedPath.ToString
                Tool.RegSchreiben("Software\" & "Solvaren\" & "GWC.NET", "Ziel", txtZiel.Text & "\")
            End If
        End If

        'Wenn Updates.csv vorhanden ist, dann ist das Zielverzeichnis bereits installiert, den Nutzer darauf hinweisen
        If txtZiel.Text <> "" Then
            ' Path.Combine inserts a separator only when the path lacks one, so this check works
            ' for both root and subfolder choices. An existing Updates.csv marks the folder as
            ' already set up.
            If File.Exists(Path.Combine(txtZiel.Text, "Updates.csv")) Then
                ' Information only: the text shows text 429, the path and text 430, and the
                ' dialog's answer does not change what happens next.
                Dim Ergebnis As String = CInt(MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 429) & txtZiel.Text & SpracheGUI.GetText(SpracheDiesesSystem, 430), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information"))
            End If

            ' Updates.csv and Exclude.txt are copied from the program folder only when missing, so
            ' lists a user has already edited in the target are never replaced.
            If Not (File.Exists(Path.Combine(txtZiel.Text, "Updates.csv"))) Then
                My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\Updates.csv", FolderBrowserDialog1.SelectedPath.ToString & "\Updates.csv", True)
            End If
            If Not (File.Exists(Path.Combine(txtZiel.Text, "Exclude.txt"))) Then
                My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\Exclude.txt", FolderBrowserDialog1.SelectedPath.ToString & "\Exclude.txt", True)
            End If
        End If

        'Alle Dateien (außer CAB-Dateien, wenn nicht benötigt) in das ausgewählte Installationsverzeichnis kopieren
        If FolderBrowserDialog1.SelectedPath.ToString <> "" Then

            ' All copies run in one Try. The first failure stops the remaining copies and shows
            ' only the exception message, and files copied before it stay in the target.
            Try
                ' The extra installer files and CAB archives are copied only for an older target
                ' system, as flagged in GWC.IsAltesZielsystem.
                If GWC.IsAltesZielsystem = True Then
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\BRANDING.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\BRANDING.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\CRLUPD.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\CRLUPD.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\ie6setup.exe"), FolderBrowserDialog1.SelectedPath.ToString & "\ie6setup.exe")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\IEEXINST.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\IEEXINST.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\IEW2K_1.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\IEW2K_1.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\IEW2K_2.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\IEW2K_2.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\IEW2K_3.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\IEW2K_3.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\IEW2K_4.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\IEW2K_4.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\MAILNEWS.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\MAILNEWS.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\MPLAY2U.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\MPLAY2U.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\OEEXCEP.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\OEEXCEP.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\README.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\README.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\WAB.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\WAB.CAB")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\dotnet_x86.exe"), FolderBrowserDialog1.SelectedPath.ToString & "\dotnet_x86.exe")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\langpack_x86.exe"), FolderBrowserDialog1.SelectedPath.ToString & "\langpack_x86.exe")
                    FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\WinInstaller31.exe"), FolderBrowserDialog1.SelectedPath.ToString & "\WinInstaller31.exe")
                    ' Exactly one script CAB is copied: the German one when IsDeutschesOS is True,
                    ' otherwise the English one.
                    If Austausch_Modulübergreifend.IsDeutschesOS = True Then
                        FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\SCRIPTDE.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\SCRIPTDE.CAB")
                    End If
                    If Austausch_Modulübergreifend.IsDeutschesOS = False Then
                        FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\SCRIPTEN.CAB"), FolderBrowserDialog1.SelectedPath.ToString & "\SCRIPTEN.CAB")
                    End If
                End If

                'Dateien auch auf dem Stick kopieren
                FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\Installer.exe.manifest"), FolderBrowserDialog1.SelectedPath.ToString & "\Installer.exe.manifest")
                ' These manifests, interop and language libraries and helper executables are
                ' copied on every successful pick, whatever the target system, and they overwrite
                ' copies already in the folder.
                FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\Starter.exe.manifest"), FolderBrowserDialog1.SelectedPath.ToString & "\Starter.exe.manifest")
                FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\Interop.WUApiLib.dll"), FolderBrowserDialog1.SelectedPath.ToString & "\Interop.WUApiLib.dll")
                ' As above, an Exclude.txt already in the target is kept.
                If Not File.Exists(FolderBrowserDialog1.SelectedPath.ToString & "\Exclude.txt") Then FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\Exclude.txt"), FolderBrowserDialog1.SelectedPath.ToString & "\Exclude.txt")
                ' Lang.dll and LangInstaller.dll travel with the target folder next to the other
                ' support files.
                FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\Lang.dll"), FolderBrowserDialog1.SelectedPath.ToString & "\Lang.dll")
                FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\LangInstaller.dll"), FolderBrowserDialog1.SelectedPath.ToString & "\LangInstaller.dll")
                FileSystem.FileCopy((My.Application.Info.DirectoryPath.ToString & "\PsExec.exe"), FolderBrowserDialog1.SelectedPath.ToString & "\PsExec.exe")
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            End Try
        End If

        'Inhalte aus der Registry einlesen
        Tool.VariablenEinlesen()

    End Sub

    ''' <summary>
    ''' Takes over the existing data store through a new BGW_Funktionen instance each time the link
    ''' is clicked.
    ''' </summary>
    Private Sub lnkDatenbestand_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDatenbestand.LinkClicked

        Dim BGW_Funktionen As New BGW_Funktionen
        BGW_Funktionen.DatenbestandÜbernehmen()
    End Sub

    ''' <summary>
    ''' Opens the system update window through the shared helper that frmEinstellung also uses.
    ''' </summary>
    Private Sub LinkLabel10_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel10.LinkClicked
        WindowsUpdateAnzeigen()
    End Sub

    ''' <summary>
    ''' WUA settings page, "Update identified products": Einstellungen_Lesen_Allgemein reads the
    ''' products from Infos.txt only while Produkte is empty, so emptying it shows those of the
    ''' latest scan.
    ''' </summary>
    Private Sub lnkProdukteAktualisieren_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProdukteAktualisieren.LinkClicked
        ' Emptying the product list first is what makes the next call load the products of the
        ' latest scan.
        Produkte.Clear()
        Dim AWFunk As New AusgelagerteFunktionen
        AWFunk.Einstellungen_Lesen_Allgemein("einstellungen_wua")
    End Sub

    ''' <summary>
    ''' Text 199 "download updates for Office, Visual Studio and more": LinkLabel10 here and
    ''' LinkLabel7 of frmEinstellung.
    ''' </summary>
    Friend Shared Sub WindowsUpdateAnzeigen()
        ' Starts wuauclt.exe from the Windows system32 folder, found through the windir
        ' environment variable, with /ShowWindowsUpdate.
        Process.Start(Environment.GetEnvironmentVariable("windir").ToString & "\system32\wuauclt.exe", "/ShowWindowsUpdate")
    End Sub

    ''' <summary>
    ''' Runs both when optPortable becomes checked and when it is unchecked. Each time, it
    ''' recomputes the offline-scan flag and the portable flag, then disables the options that only
    ''' apply to an installed copy.
    ''' </summary>
    Private Sub optPortable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optPortable.CheckedChanged

        ' Temp_lblTitel gets no value when OfflineScan is "2" or any other value. In that case the
        ' portable title below ends with an empty suffix.
        Dim Temp_lblTitel As String
        Try
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "1" Then
                GWC.IsOfflineScanMode = True
                Temp_lblTitel = SpracheGUI.GetText(SpracheDiesesSystem, 1389)
            End If
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = Nothing Then
                GWC.IsOfflineScanMode = False
                Temp_lblTitel = ""
            End If

        Catch ex As Exception

        End Try
        ' Setup "0" or empty means this copy has not been installed. Only then can Portable "1" in
        ' the registry mark it portable and give it the portable title; an installed copy is never
        ' portable.
        Try
            'Wenn in der Registry ein Pfad eingetragen ist, dann wurde GWC .NET bereits installiert.
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET", "Setup") = "0" Or Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET", "Setup") = Nothing Then
                'Wenn in der Registry Portable durch ein Portable-Stick aktiviert ist, deaktivieren sich einige Bedienelemente
                If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET", "Portable") = "1" Then
                    GWC.IsPortable = True
                    lblTitel.Text = "Get WSUS Content .NET Portable " & My.Application.Info.Version.ToString & " " & Temp_lblTitel
                Else
                    GWC.IsPortable = False
                End If
            Else
                GWC.IsPortable = False
            End If

        Catch ex As Exception
            ' If the registry cannot be read, the radio button's own state decides the flag.
            If optPortable.Checked = True Then
                GWC.IsPortable = True
            Else
                GWC.IsPortable = False
            End If
        End Try

        ' Portable mode leaves the program and update folders, their browse buttons and the
        ' hotkey, desktop, control panel and later-restart options disabled and unchecked,
        ' whichever way the option just changed.
        txtProgrammverzeichnis.Enabled = False
        txtUpdate.Enabled = False
        Button41.Enabled = False
        Button40.Enabled = False
        chkHotkey.Enabled = False
        chkHotkey.Checked = False
        chkDesktop.Enabled = False
        chkDesktop.Checked = False
        chkSystemsteuerung.Enabled = False
        chkSystemsteuerung.Checked = False
        chkNeustartSpäter.Enabled = False
        chkNeustartSpäter.Checked = False
    End Sub

    ''' <summary>
    ''' Click fires even when optPortable is already checked, when CheckedChanged does not. This
    ''' repeats the control state without touching the flags or the title.
    ''' </summary>
    Private Sub optPortable_Click(sender As System.Object, e As System.EventArgs) Handles optPortable.Click

        txtProgrammverzeichnis.Enabled = False
        txtUpdate.Enabled = False
        Button41.Enabled = False
        Button40.Enabled = False
        chkHotkey.Enabled = False
        chkHotkey.Checked = False
        chkDesktop.Enabled = False
        chkDesktop.Checked = False
        chkSystemsteuerung.Enabled = False
        chkSystemsteuerung.Checked = False
        chkNeustartSpäter.Enabled = False
        chkNeustartSpäter.Checked = False
    End Sub

    ''' <summary>
    ''' Counterpart for installed mode: recomputes the title suffix, including the "2" case that the
    ''' portable handler skips, clears IsPortable, and enables the install options with their
    ''' defaults.
    ''' </summary>
    Private Sub optStationär_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optStationär.CheckedChanged

        Dim Temp_lblTitel As String
        Try
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "1" Then
                GWC.IsOfflineScanMode = True
                Temp_lblTitel = SpracheGUI.GetText(SpracheDiesesSystem, 1389)
            End If
            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = Nothing Then
                GWC.IsOfflineScanMode = False
                Temp_lblTitel = ""
            End If

            If Tool.RegLesen("Software\" & "Solvaren\" & "GWC.NET\", "OfflineScan") = "2" Then
                Temp_lblTitel = SpracheGUI.GetText(SpracheDiesesSystem, 1414)
            End If
        Catch ex As Exception

        End Try

        ' IsPortable is cleared here on both check and uncheck of optStationär.
        GWC.IsPortable = False
        lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & Temp_lblTitel
        txtProgrammverzeichnis.Enabled = True
        txtUpdate.Enabled = True
        Button41.Enabled = True
        Button40.Enabled = True
        chkHotkey.Enabled = True
        chkHotkey.Checked = True
        chkDesktop.Enabled = True
        chkDesktop.Checked = True
        chkSystemsteuerung.Enabled = True
        chkSystemsteuerung.Checked = True
        chkNeustartSpäter.Enabled = True
        chkNeustartSpäter.Checked = True
        ' The defaults are written on every state change of optStationär, so paths typed before
        ' are replaced. For example, with programfiles set to "C:\Program Files", the program
        ' folder becomes "C:\Program Files\GWC" and the update folder "C:\Updates".
        txtUpdate.Text = "C:\" & "Updates"
        txtProgrammverzeichnis.Text = Environment.GetEnvironmentVariable("programfiles").ToString & "\GWC"

    End Sub

    ''' <summary>
    ''' As with optPortable_Click, this only restores the enabled and checked state when the option
    ''' is clicked again while already selected; the paths are left alone.
    ''' </summary>
    Private Sub optStationär_Click(sender As System.Object, e As System.EventArgs) Handles optStationär.Click
        txtProgrammverzeichnis.Enabled = True
        txtUpdate.Enabled = True
        Button41.Enabled = True
        Button40.Enabled = True
        chkHotkey.Enabled = True
        chkHotkey.Checked = True
        chkDesktop.Enabled = True
        chkDesktop.Checked = True
        chkSystemsteuerung.Enabled = True
        chkSystemsteuerung.Checked = True
        chkNeustartSpäter.Enabled = True
        chkNeustartSpäter.Checked = True
    End Sub

    ''' <summary>
    ''' A folder for a path box; cancelling keeps the path shown. True when a folder was chosen.
    ''' </summary>
    Private Function VerzeichnisAuswählen(ByVal Feld As TextBox, ByVal Textnummer As Integer) As Boolean
        ' Textnummer chooses the localized dialog description. A new dialog starts with an empty
        ' SelectedPath, so a cancel leaves it empty and the field is not touched.
        Dim fbd As New FolderBrowserDialog
        fbd.Description = SpracheGUI.GetText(SpracheDiesesSystem, Textnummer)
        fbd.ShowDialog()
        If fbd.SelectedPath.ToString = "" Then Return False
        Feld.Text = fbd.SelectedPath.ToString
        Return True
    End Function

    Private Sub Button40_Click(sender As System.Object, e As System.EventArgs) Handles Button40.Click
        ' Update folder for the installed mode. The result of the folder pick is not used by any
        ' of the callers here.
        VerzeichnisAuswählen(txtUpdate, 1160)
    End Sub

    Private Sub Button41_Click(sender As System.Object, e As System.EventArgs) Handles Button41.Click
        ' Program folder for the installed mode.
        VerzeichnisAuswählen(txtProgrammverzeichnis, 1159)
    End Sub

    ''' <summary>
    ''' Setup step 2, "Browse": the folder holding the components for older systems, which
    ''' setup_schritt_2 checks file by file.
    ''' </summary>
    Private Sub Button50_Click(sender As System.Object, e As System.EventArgs) Handles Button50.Click
        VerzeichnisAuswählen(txtPfadKomponenten, 1067)
    End Sub

    ' Languages page (tab 30): Button39 "Add" from lbSprachen, Button38 "Remove" from
    ' lbSprachenAusgewählt, the same rules as frmEinstellung's language buttons.
    Private Sub Button39_Click(sender As System.Object, e As System.EventArgs) Handles Button39.Click
        ' Adds the languages selected in lbSprachen to lbSprachenAusgewählt, using
        ' frmEinstellung's routine.
        frmEinstellung.SprachenHinzufügen(lbSprachen, lbSprachenAusgewählt)
    End Sub

    Private Sub Button38_Click(sender As System.Object, e As System.EventArgs) Handles Button38.Click
        ' Removes the chosen entries from lbSprachenAusgewählt, using frmEinstellung's routine.
        frmEinstellung.SprachenEntfernen(lbSprachenAusgewählt)
    End Sub

    ''' <summary>
    ''' Setup step 0 (tab 51): the chosen language applies at once, matched by display name as in
    ''' frmEinstellung.cmbSpracheGUI_SelectedIndexChanged; setup_schritt_1 stores it as registry GUI.
    ''' The captions of tabs 51 and 32 follow it; Case "Setup" raises it by choosing the first entry.
    ''' </summary>
    Private Sub cmbSpracheSetup2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSpracheSetup2.SelectedIndexChanged
        ' The last culture whose display name matches wins. With no match, GWC.SpracheDiesesSystem
        ' keeps its previous code and the captions are reloaded in that language.
        For Each Sprache As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
            If Sprache.DisplayName = cmbSpracheSetup2.Text Then GWC.SpracheDiesesSystem = Sprache.ThreeLetterWindowsLanguageName
        Next
        ' Both copies are set before the array is reloaded, and every caption below is read from
        ' the reloaded array.
        SpracheDiesesSystem = GWC.SpracheDiesesSystem
        Dim Classe_SpracheGUI As New Sprache_GUI
        Classe_SpracheGUI.SpracheGUIinArrayEinlesen()
        btnZurück.Text = SpracheGuiArray(650)
        btnWeiter.Text = SpracheGuiArray(651)
        btnEnde.Text = SpracheGuiArray(652)
        GroupBox59.Text = SpracheGuiArray(637)
        GroupBox60.Text = SpracheGuiArray(865)
        Label180.Text = SpracheGuiArray(635)
        Label179.Text = SpracheGuiArray(636)
        GroupBox42.Text = SpracheGuiArray(639)
        optPortable.Text = SpracheGuiArray(640)
        optStationär.Text = SpracheGuiArray(641)
        Label182.Text = SpracheGuiArray(642)
        Label183.Text = SpracheGuiArray(643)
        Button41.Text = SpracheGuiArray(644)
        ' Both browse buttons share text 644.
        Button40.Text = SpracheGuiArray(644)
        GroupBox45.Text = SpracheGuiArray(645)
        chkHotkey.Text = SpracheGuiArray(646)
        chkDesktop.Text = SpracheGuiArray(647)
        chkSystemsteuerung.Text = SpracheGuiArray(648)
        chkNeustartSpäter.Text = SpracheGuiArray(649)
    End Sub

    ''' <summary>
    ''' Setup step 2 (tab 33): existing components (path and Button50) only for the old systems;
    ''' setup_schritt_2 checks the path only while chkKomponentenVorhanden is checked.
    ''' </summary>
    Private Sub chkZusätzlicheKomponenten_CheckedChanged(sender As Object, e As EventArgs) Handles chkZusätzlicheKomponenten.CheckedChanged
        ' Unchecking the outer box also unchecks chkKomponentenVorhanden. That raises its
        ' CheckedChanged, which disables the path box and Button50 as well.
        chkKomponentenVorhanden.Enabled = chkZusätzlicheKomponenten.Checked
        If Not chkZusätzlicheKomponenten.Checked Then chkKomponentenVorhanden.Checked = False
    End Sub

    Private Sub chkKomponentenVorhanden_CheckedChanged(sender As Object, e As EventArgs) Handles chkKomponentenVorhanden.CheckedChanged
        ' The path and its browse button follow the checkbox directly, so they are never enabled
        ' while it is clear.
        txtPfadKomponenten.Enabled = chkKomponentenVorhanden.Checked
        Button50.Enabled = chkKomponentenVorhanden.Checked
    End Sub

    ''' <summary>
    ''' Setup step 2, "Proxy server": the two setting options only with a proxy; address, port,
    ''' user and password only for the different settings, the only case setup_schritt_2 reads them.
    ''' </summary>
    Private Sub chkProxy_CheckedChanged(sender As Object, e As EventArgs) Handles chkProxy.CheckedChanged, optProxyStandardeinstellungen.CheckedChanged, optProxyBenutzerdefinierteEinstellungen.CheckedChanged
        ' One handler serves the checkbox and both option buttons, so every change recomputes the
        ' whole proxy group.
        optProxyStandardeinstellungen.Enabled = chkProxy.Checked
        optProxyBenutzerdefinierteEinstellungen.Enabled = chkProxy.Checked
        ' For example, chkProxy checked with the standard settings selected enables both options
        ' but keeps address, port, user and password disabled. Clearing chkProxy disables all six
        ' controls whatever option is selected.
        Dim EigeneEinstellungen As Boolean = chkProxy.Checked And optProxyBenutzerdefinierteEinstellungen.Checked
        txtProxy.Enabled = EigeneEinstellungen
        txtProxyPort.Enabled = EigeneEinstellungen
        txtProxyBenutzername.Enabled = EigeneEinstellungen
        txtProxyPasswort.Enabled = EigeneEinstellungen
    End Sub

#Region "Update-Bereinigung"

    ''' <summary>
    ''' Copies each selected supported entry into the cleanup choice, comparing by text. An entry
    ''' already present, or one added earlier in the same pass, is skipped. For example, if "A" and
    ''' "B" are selected and the choice already holds "B", only "A" is added.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Bereinigung()

        Dim x As Integer
        Dim y As Integer
        Dim IstImArray As Boolean

        'Gibt es etwas zu kopieren
        For x = 0 To lbUnterstütztBereinigung.Items.Count - 1
            IstImArray = False
            'Wenn etwas zur Auswahl markiert ist, überprüfen, ob der Eintrag bereits im Auswahl-Listview vorhanden ist
            'Wenn nicht, dann übernehmen
            If lbUnterstütztBereinigung.GetSelected(x) = True Then
                For y = 0 To lbAuswahlBereinigung.Items.Count - 1
                    If lbUnterstütztBereinigung.Items.Item(x).ToString = lbAuswahlBereinigung.Items.Item(y).ToString Then
                        IstImArray = True
                        Exit For
                    End If
                Next
                If IstImArray = False Then
                    lbAuswahlBereinigung.Items.Add(lbUnterstütztBereinigung.Items.Item(x).ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' SelectedIndex gives only the first selected entry, so each call removes at most one line.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Einzeln_Bereinigung()

        'Einzelnen Eintrag zurücknehmen (Löschen)
        If lbAuswahlBereinigung.SelectedIndex > -1 Then
            lbAuswahlBereinigung.Items.RemoveAt(lbAuswahlBereinigung.SelectedIndex)
        End If
    End Sub

    Private Sub EinträgeZurücknehmen_Alle_Bereinigung()

        'Alle Einträge löschen
        lbAuswahlBereinigung.Items.Clear()
    End Sub

    ''' <summary>
    ''' The choice list is rebuilt from scratch as a full copy of the supported list, in the same
    ''' order and without a duplicate check.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Alle_Bereinigung()

        'Alle unterstützten Einträge übernehmen
        lbAuswahlBereinigung.Items.Clear()
        For x = 0 To lbUnterstütztBereinigung.Items.Count - 1
            lbAuswahlBereinigung.Items.Add(lbUnterstütztBereinigung.Items.Item(x).ToString)
        Next
    End Sub

    ''' <summary>
    ''' Takes the selected cleanup entries.
    ''' </summary>
    Private Sub Button42_Click(sender As System.Object, e As System.EventArgs) Handles Button42.Click

        EinträgeÜbernehmen_Einzeln_Bereinigung()
    End Sub

    ''' <summary>
    ''' Empties the cleanup choice.
    ''' </summary>
    Private Sub Button43_Click(sender As System.Object, e As System.EventArgs) Handles Button43.Click

        'Einträge löschen
        EinträgeZurücknehmen_Alle_Bereinigung()
    End Sub

    ''' <summary>
    ''' Removes one entry from the cleanup choice.
    ''' </summary>
    Private Sub Button44_Click(sender As System.Object, e As System.EventArgs) Handles Button44.Click

        EinträgeZurücknehmen_Einzeln_Bereinigung()
    End Sub

    Private Sub lbUnterstütztBereinigung_KeyDown(sender As Object, e As KeyEventArgs) Handles lbUnterstütztBereinigung.KeyDown, lbAuswahlBereinigung.KeyDown
        ' Both cleanup lists pass the same four actions to Listentaste: take all, take selected,
        ' remove all, remove selected.
        Listentaste(e, AddressOf EinträgeÜbernehmen_Alle_Bereinigung, AddressOf EinträgeÜbernehmen_Einzeln_Bereinigung, AddressOf EinträgeZurücknehmen_Alle_Bereinigung, AddressOf EinträgeZurücknehmen_Einzeln_Bereinigung)
    End Sub

#End Region

#Region "Favoriten"

    ''' <summary>
    ''' lbAufgabenVerfügbar lists the tree: groups (and Setup) start with "+ ", tasks with three
    ''' spaces. Only tasks become favourites, without the indent and each once.
    ''' </summary>
    Private Sub FavoritAufnehmen(ByVal Eintrag As String)
        ' For example, "+ Extras" is skipped, while "   Scan" is stored as "Scan". The duplicate
        ' check uses the trimmed text, so each task appears only once.
        If Eintrag.StartsWith("+ ") Then Exit Sub
        If Not lbAufgabenAusgewählt.Items.Contains(Eintrag.Trim) Then lbAufgabenAusgewählt.Items.Add(Eintrag.Trim)
    End Sub

    Private Sub EinträgeÜbernehmen_Alle_Favoriten()
        ' Rebuilds the favourites from every task line. Group lines are still filtered out by
        ' FavoritAufnehmen.
        lbAufgabenAusgewählt.Items.Clear()
        For x = 0 To lbAufgabenVerfügbar.Items.Count - 1
            FavoritAufnehmen(lbAufgabenVerfügbar.Items.Item(x).ToString)
        Next
    End Sub

    ''' <summary>
    ''' Only the selected lines are offered, and group lines among them are ignored.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Favoriten()
        For x = 0 To lbAufgabenVerfügbar.Items.Count - 1
            If lbAufgabenVerfügbar.GetSelected(x) Then FavoritAufnehmen(lbAufgabenVerfügbar.Items.Item(x).ToString)
        Next
    End Sub

    Private Sub EinträgeZurücknehmen_Alle_Favoriten()
        lbAufgabenAusgewählt.Items.Clear()
    End Sub

    Private Sub EinträgeZurücknehmen_Einzeln_Favoriten()
        ' Runs from the end so that RemoveAt does not shift entries that are still to be checked.
        ' For example, with entries 1 and 2 selected out of 0 to 2, entry 2 goes first and entry 1
        ' keeps its index.
        For x = lbAufgabenAusgewählt.Items.Count - 1 To 0 Step -1
            If lbAufgabenAusgewählt.GetSelected(x) Then lbAufgabenAusgewählt.Items.RemoveAt(x)
        Next
    End Sub

    ' Favourites page (tab 48): all, selected, remove all, remove selected (F5-F8). Button8_Click
    ' is the name of the Back handler, hence Button8_Click_1.
    Private Sub Button8_Click_1(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        EinträgeÜbernehmen_Alle_Favoriten()
    End Sub

    Private Sub Button53_Click(sender As System.Object, e As System.EventArgs) Handles Button53.Click
        EinträgeÜbernehmen_Einzeln_Favoriten()
    End Sub

    Private Sub Button54_Click(sender As System.Object, e As System.EventArgs) Handles Button54.Click
        EinträgeZurücknehmen_Alle_Favoriten()
    End Sub

    Private Sub Button55_Click(sender As System.Object, e As System.EventArgs) Handles Button55.Click
        EinträgeZurücknehmen_Einzeln_Favoriten()
    End Sub

#End Region

    ''' <summary>
    ''' A click clears the prompt so the search word can be typed; leaving the box puts the prompt
    ''' back.
    ''' </summary>
    Private Sub txtSuchGefunden_Click(sender As System.Object, e As System.EventArgs) Handles txtSuchGefunden.Click
        txtSuchGefunden.Text = ""
    End Sub

    Private Sub txtSuchGefunden_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSuchGefunden.KeyDown

        'Suchfenster
        If e.KeyCode = Keys.Enter Then
            ' Enter selects every entry of lbGefunden that contains the text, ignoring case.
            ' Earlier selections are kept, so repeated searches add to the selection.
            Dim x As Integer = 0
            Dim SucheNachWort As String = txtSuchGefunden.Text
            For x = x To lbGefunden.Items.Count - 1
                ' InStr returns a 1-based position, or 0 when the word is missing. With an empty
                ' search word it returns 1, so Enter on an empty box selects every entry.
                If InStr(lbGefunden.Items.Item(x).ToString, SucheNachWort, CompareMethod.Text) > 0 Then
                    lbGefunden.SetSelected(x, True)
                End If
            Next
        End If
    End Sub

    Private Sub txtSuchGefunden_LostFocus(sender As Object, e As System.EventArgs) Handles txtSuchGefunden.LostFocus

        ' Text 384 is the prompt shown while the box is not being edited.
        txtSuchGefunden.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
    End Sub

    ''' <summary>
    ''' Same behaviour as txtSuchGefunden, for the lbKopieren list.
    ''' </summary>
    Private Sub txtSuchKopieren_Click(sender As System.Object, e As System.EventArgs) Handles txtSuchKopieren.Click

        txtSuchKopieren.Text = ""
    End Sub

    Private Sub txtSuchKopieren_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSuchKopieren.KeyDown

        'Suchfenster
        If e.KeyCode = Keys.Enter Then
            Dim x As Integer = 0
            Dim SucheNachWort As String = txtSuchKopieren.Text
            ' Like the search above: a case-insensitive containment test that only adds to the
            ' selection in lbKopieren.
            For x = x To lbKopieren.Items.Count - 1
                If InStr(lbKopieren.Items.Item(x).ToString, SucheNachWort, CompareMethod.Text) > 0 Then
                    lbKopieren.SetSelected(x, True)
                End If
            Next
        End If
    End Sub

    Private Sub txtSuchKopieren_LostFocus(sender As Object, e As System.EventArgs) Handles txtSuchKopieren.LostFocus

        txtSuchKopieren.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
    End Sub

    ''' <summary>
    ''' A change of the control's region also empties the box.
    ''' </summary>
    Private Sub txtSuchGefunden_RegionChanged(sender As System.Object, e As System.EventArgs) Handles txtSuchGefunden.RegionChanged

        txtSuchGefunden.Text = ""
    End Sub

    ''' <summary>
    ''' The search boxes of the copy lists (tab 13) and of the WSUS lists (tab 26) work as
    ''' txtSuchGefunden: a click empties the box, Enter selects every entry of its list that holds
    ''' the text (case ignored, the selection only grows), leaving it shows "Enter search word"
    ''' again.
    ''' </summary>
    Private Function Suchliste(ByVal Suchfeld As Object) As ListBox
        ' Maps a search box to its list by reference. Any sender not matched above, including
        ' txtSuchKopierenWSUS, gets lbKopierenWSUS.
        If Suchfeld Is txtSuchGefundenNeu Then Return lbGefundenNeu
        If Suchfeld Is txtSuchKopierenNeu Then Return lbKopierenNeu
        If Suchfeld Is txtSuchGefundenWSUS Then Return lbGefundenWSUS
        Return lbKopierenWSUS
    End Function

    Private Sub txtSuchListe_Click(sender As Object, e As EventArgs) Handles txtSuchGefundenNeu.Click, txtSuchKopierenNeu.Click, txtSuchGefundenWSUS.Click, txtSuchKopierenWSUS.Click
        ' One handler for all four boxes; the sender is always one of the TextBoxes listed in
        ' Handles.
        CType(sender, TextBox).Text = ""
    End Sub

    Private Sub txtSuchListe_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSuchGefundenNeu.KeyDown, txtSuchKopierenNeu.KeyDown, txtSuchGefundenWSUS.KeyDown, txtSuchKopierenWSUS.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' The list is looked up from the box that raised the key, so one loop serves all four
        ' pairs.
        Dim Liste As ListBox = Suchliste(sender)
        For x = 0 To Liste.Items.Count - 1
            ' Uses the same InStr test as the single boxes above, so an empty box selects every
            ' entry of its list.
            If InStr(Liste.Items.Item(x).ToString, CType(sender, TextBox).Text, CompareMethod.Text) > 0 Then Liste.SetSelected(x, True)
        Next
    End Sub

    Private Sub txtSuchListe_LostFocus(sender As Object, e As EventArgs) Handles txtSuchGefundenNeu.LostFocus, txtSuchKopierenNeu.LostFocus, txtSuchGefundenWSUS.LostFocus, txtSuchKopierenWSUS.LostFocus
        ' These boxes take their prompt from array text 245, while the two boxes above use GetText
        ' 384.
        CType(sender, TextBox).Text = SpracheGuiArray(245)
    End Sub

    ''' <summary>
    ''' Looks up the selected title in GWC.InfosTXT, matching field 3, and shows field 4 of the
    ''' first matching row. Leaving through Exit Sub still disposes the parser because of the Using
    ''' block.
    ''' </summary>
    Private Sub lbUpdatesGefundenTitel_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

        If lbUpdatesGefundenTitel.SelectedIndex.ToString > -1 Then
            ' The parser reads the file from the start on every change of selection. Each row must
            ' have at least five fields for indices 3 and 4.
            Using SuchenWsusInCSV As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                SuchenWsusInCSV.TextFieldType = FileIO.FieldType.Delimited
                SuchenWsusInCSV.SetDelimiters(";")
                Dim DatenÜbernehmenaus As String()
                While Not SuchenWsusInCSV.EndOfData
                    DatenÜbernehmenaus = SuchenWsusInCSV.ReadFields()
                    If lbUpdatesGefundenTitel.Items.Item(lbUpdatesGefundenTitel.SelectedIndex).ToString = DatenÜbernehmenaus(3) Then
                        rtbBeschreibungAusschluss.Text = DatenÜbernehmenaus(4)
                        Exit Sub
                    End If
                End While
            End Using
        End If
    End Sub

#Region "Ausschlussliste"
    ''' <summary>
    ''' For each selected title, the whole of GWC.InfosTXT is scanned again from the top. Field 1,
    ''' the KB number, of a row whose field 3 equals the title is added to lbAusschluss unless that
    ''' KB is already listed.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Ausschluss()

        Dim Durchlaeufe_Selektionsgruppe As Integer
        Dim Durchlaeufe_Array_rechts As Integer

        For Durchlaeufe_Selektionsgruppe = 0 To lbUpdatesGefundenTitel.Items.Count - 1
            ' The flag is reset for each title, so it only records whether this title's KB is
            ' already in the list.
            Dim IstImArray As Boolean = False
            If lbUpdatesGefundenTitel.GetSelected(Durchlaeufe_Selektionsgruppe) = True Then

                Using SuchenWsusInCSV As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                    SuchenWsusInCSV.TextFieldType = FileIO.FieldType.Delimited
                    SuchenWsusInCSV.SetDelimiters(";")
                    Dim DatenÜbernehmenaus As String()
                    While Not SuchenWsusInCSV.EndOfData
                        DatenÜbernehmenaus = SuchenWsusInCSV.ReadFields()
                        If lbUpdatesGefundenTitel.Items.Item(Durchlaeufe_Selektionsgruppe).ToString = DatenÜbernehmenaus(3) Then
                            For Durchlaeufe_Array_rechts = 0 To lbAusschluss.Items.Count - 1
                                ' The KB is compared as exact text with every entry, and the loop
                                ' does not stop at the first hit.
                                If lbAusschluss.Items.Item(Durchlaeufe_Array_rechts).ToString = DatenÜbernehmenaus(1) Then
                                    IstImArray = True
                                End If
                            Next
                            If IstImArray = False Then
                                lbAusschluss.Items.Add(DatenÜbernehmenaus(1))
                                ' Setting Sorted sorts the entries already present, and later adds
                                ' keep the sort order. For example, adding "KB200" to "KB100" and
                                ' "KB300" places it between them.
                                lbAusschluss.Sorted = True
                                ' The scan ends at the first row whose KB is added. When the KB is
                                ' already listed, reading continues with later rows that have the
                                ' same title.
                                Exit While
                            End If
                        End If
                    End While
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties the exclusion list.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle_Ausschlus()

        'Alle Einträge löschen
        lbAusschluss.Items.Clear()
    End Sub

    ''' <summary>
    ''' Removes only the first selected KB, as SelectedIndex gives.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Einzeln_Ausschluss()
        'Einzelnen Eintrag zurücknehmen (Löschen)
        If lbAusschluss.SelectedIndex > -1 Then
            lbAusschluss.Items.RemoveAt(lbAusschluss.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Takes the KBs of the selected titles.
    ''' </summary>
    Private Sub Button48_Click(sender As System.Object, e As System.EventArgs) Handles Button48.Click
        EinträgeÜbernehmen_Einzeln_Ausschluss()
    End Sub

    ''' <summary>
    ''' Empties the exclusion list.
    ''' </summary>
    Private Sub Button47_Click(sender As System.Object, e As System.EventArgs) Handles Button47.Click
        'Einträge löschen
        EinträgeZurücknehmen_Alle_Ausschlus()
    End Sub

    ''' <summary>
    ''' Removes one KB from the exclusion list.
    ''' </summary>
    Private Sub Button46_Click(sender As System.Object, e As System.EventArgs) Handles Button46.Click
        EinträgeZurücknehmen_Einzeln_Ausschluss()
    End Sub

    Private Sub lbUpdatesGefundenTitel_KeyDown(sender As Object, e As KeyEventArgs) Handles lbUpdatesGefundenTitel.KeyDown, lbAusschluss.KeyDown
        ' Nothing sits in the take-all slot where the cleanup lists pass their take-all routine.
        ' The other three actions match Button48, Button47 and Button46.
        Listentaste(e, Nothing, AddressOf EinträgeÜbernehmen_Einzeln_Ausschluss, AddressOf EinträgeZurücknehmen_Alle_Ausschlus, AddressOf EinträgeZurücknehmen_Einzeln_Ausschluss)
    End Sub

    ''' <summary>
    ''' lbAusschluss holds KB numbers (field 1 of GWC.InfosTXT). The first row of the selected KB
    ''' gives the description, as lbUpdatesGefundenTitel does by title; an excluded KB that the
    ''' last scan did not find leaves the description as it is.
    ''' </summary>
    Private Sub lbAusschluss_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbAusschluss.SelectedIndexChanged
        ' Removing or clearing entries can raise this event with no selection. Returning here
        ' keeps SelectedItem from being read while it is Nothing.
        If lbAusschluss.SelectedIndex < 0 Then Exit Sub
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            While Not MyReader.EndOfData
                Dim fields() As String = MyReader.ReadFields()
                ' The row's KB field is compared with the selected text, and the first row that
                ' matches supplies the description.
                If lbAusschluss.SelectedItem.ToString = fields(1) Then
                    rtbBeschreibungAusschluss.Text = fields(4)
                    Exit While
                End If
            End While
        End Using
    End Sub

#End Region
End Class
End Namespace
