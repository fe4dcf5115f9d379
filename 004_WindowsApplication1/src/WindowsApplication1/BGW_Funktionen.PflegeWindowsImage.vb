' Prepares the wizard's Windows image step on frmWillkommen2. The checked source option decides
' the path: a product DVD is copied from a folder or from an optical drive through DVD_Kopieren,
' or a copy already under the update directory is accepted and the wizard moves on to tab 6. GWC
' holds the shared state, and PfadWindowsImage, Aktion and IsRunnningTask are written there. After
' the folder branch exits early, the other branches go on to relabel the wizard and rebuild the
' action list. They then pick the copied image file and, on systems before 6.1, ask for the kit
' folder and keep it in the registry. DownloadWAIKundWADK opens the kit download pages for the
' version chosen in cmbWAIKDVD.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace WindowsApplication1
Partial Class BGW_Funktionen

    ''' <summary>
    ''' Reads only which source option is checked on frmWillkommen2, so that form must be set up
    ''' before this runs. Results go into GWC, the registry and the form's controls.
    ''' </summary>
    Public Sub PflegeWindowsImage()

        ' Left unassigned, so it is Nothing until a drive is found. The = "" test below is also
        ' True for Nothing under VB string comparison, which is how "no drive found" is detected.
        Dim ProduktDVDLaufwerk As String

        ' GWC.WindowsDVDLokal is only created here if it is missing. Nothing else in this method
        ' reads this DirectoryInfo.
        Dim VerzeichnisWIM As IO.DirectoryInfo = New IO.DirectoryInfo(GWC.WindowsDVDLokal)
        ' This separate instance is used only to call DVD_Kopieren in the two copy branches.
        Dim BGW As New BGW_Funktionen
        ' Every source below ends in this copy, whose Install.wim the image actions mount and the
        ' ESD conversion writes.
        GWC.PfadWindowsImage = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")

        If VerzeichnisWIM.Exists = False Then
            VerzeichnisWIM.Create()
            VerzeichnisWIM = Nothing
        End If


        '--------------------------------------------------
        'aktion nach einem anderen Image als das AIO durchzuführen
        '--------------------------------------------------
        If frmWillkommen2.optVerzeichnis.Checked Then

            ' Navigation and the "already copied" option are locked while the folder source is
            ' checked. Each early exit below re-enables them, also enables btnZurück, and sets
            ' GWC.IsRunnningTask back to False.
            frmWillkommen2.btnWeiter.Enabled = False
            frmWillkommen2.btnEnde.Enabled = False
            frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = False

            ' An empty source folder stops here. The folder path itself is not checked for
            ' existence.
            If frmWillkommen2.txtProduktDVD.Text = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 898), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information") 'index
                frmWillkommen2.btnWeiter.Enabled = True
                frmWillkommen2.btnEnde.Enabled = True
                frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                Exit Sub
            End If

            ' The volume label is required only in this branch. The drive branch reads it from the
            ' disc's DriveInfo instead.
            If frmWillkommen2.txtVolumeBezeichnung.Text = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 947), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information") 'index
                frmWillkommen2.btnWeiter.Enabled = True
                frmWillkommen2.btnEnde.Enabled = True
                frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                Exit Sub
            Else
                'Volumebezeichnung schreiben
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DVD-Label", frmWillkommen2.txtVolumeBezeichnung.Text)

                ' The action list is filled here because this branch leaves the method right after
                ' starting the copy and never reaches the list built further down.
                frmWillkommen2.cmbAktion.Items.Clear()

                ' BSVersionWMI and GWC.OSMajorVersion are tested separately, and each matching
                ' test adds its own copy of the entry. On 6.3, or on version 10 and later, the
                ' entry leads the list, so every later entry moves down by one.
                If Left(BSVersionWMI, 3) = "6.3" Then
                    frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(503)) '"UXThemeIgnored Installieren"
                End If

                If Not GWC.OSMajorVersion < 10 Then
                    frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(503)) '"UXThemeIgnored Installieren"
                End If
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(492)) '"NET35 Installieren"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(493)) '"Media Player entfernen"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(494)) '"DirectX Installieren"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(495)) '"PrintIsolationProxy Capability entfernen"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(496)) '"Dynamic Cache Encoding Capability entfernen"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(502)) '"MathRecognizer Capability entfernen"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(497)) '"RecoveryDrive Capability entfernen"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(498)) '"KMS-Key entfernen"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(499)) '"Open-With-Eintrag für Classic Paint entfernen"
                If Left(BSVersionWMI, 3) = "6.3" Then
                    frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(594)) '"MSU´s für Windows 8.1 entfernen"
                End If

                If Not GWC.OSMajorVersion < 10 Then
                    frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(594)) '"MSU´s für Windows 10 entfernen"
                End If

                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(500)) '"System für WDS vorbereiten"
                frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(501)) '"System für Sysprep vorbereiten"

                ' GWC.Aktion records which source path is running. The drive branch sets
                ' integration_windows_dvd and the copied branch sets image_aktionen.
                GWC.Aktion = "integration_windows_verzeichnis"

                GWC.WindowsDVDQuelleFestplatte = frmWillkommen2.txtProduktDVD.Text

                ' The folder path is passed as the copy source, just as the drive branch passes a
                ' drive root such as "E:".
                BGW.DVD_Kopieren(frmWillkommen2.txtProduktDVD.Text)

                ' Leaving here skips the relabelling and image selection below for the folder
                ' branch.
                Exit Sub

            End If

        End If

        '--------------------------------------------------
        'Produkt-DVD vom Laufwerk kopieren
        '--------------------------------------------------
        If frmWillkommen2.optProduktDVDkopieren.Checked Then

            frmWillkommen2.btnWeiter.Enabled = False
            frmWillkommen2.btnEnde.Enabled = False

            ' Only drives D to Z are probed, so A to C are never searched for a disc.
            Dim Laufwerke As String() = {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

            ' Überprüfe, ob sich die Datei auf der optischen Laufwerk befindet

            For Each Laufwerk In Laufwerke

                ' The first drive from D to Z that holds sources\Install.wim is taken, and its
                ' volume label is stored as DVD-Label.
                If File.Exists(Laufwerk.ToString & ":\sources\Install.wim") Then
                    ProduktDVDLaufwerk = Laufwerk.ToString & ":"

                    Dim di As System.IO.DriveInfo = New System.IO.DriveInfo(Laufwerk.ToString & ":")
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DVD-Label", di.VolumeLabel.ToString)

                    Exit For
                End If

            Next

            ' This second scan always runs, so a drive with Install.esd replaces one found by the
            ' WIM scan. For example, a WIM on E: and an ESD on F: ends with F: and F:'s label in
            ' the registry.
            For Each Laufwerk In Laufwerke
                If File.Exists(Laufwerk.ToString & ":\sources\Install.esd") Then
                    ProduktDVDLaufwerk = Laufwerk.ToString & ":"
                    Dim di As System.IO.DriveInfo = New System.IO.DriveInfo(Laufwerk.ToString & ":")
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DVD-Label", di.VolumeLabel.ToString)
                    Exit For
                End If
            Next

            ' No drive held either file: message 479 is shown, the buttons are restored and the
            ' method stops.
            If ProduktDVDLaufwerk = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 479), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information") 'index
                frmWillkommen2.btnWeiter.Enabled = True
                frmWillkommen2.btnEnde.Enabled = True
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                Exit Sub
            End If

            ' Kopieren, wenn verfügbar
            If ProduktDVDLaufwerk <> "" Then
                ' Unlike the folder branch there is no Exit Sub here, so after the copy starts the
                ' method goes on to relabel the wizard below.
                GWC.Aktion = "integration_windows_dvd"
                frmWillkommen2.Text = SpracheGuiArray(587)
                BGW.DVD_Kopieren(ProduktDVDLaufwerk)
            End If
        End If

        '--------------------------------------------------
        'Aktion für den Default-Fall
        '--------------------------------------------------
        If frmWillkommen2.optProduktDVDbereitsKopiert.Checked Then
            'prüfen ob Produktdvd bereit kopiert wurde
            If Not System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\Setup.exe")) Then
                ' Setup.exe in the DVD copy is the sign that a product DVD was already copied.
                ' Without it, message 1088 is shown and the method stops without changing
                ' GWC.Aktion.
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1088), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                GWC.IsRunnningTask = False
                Exit Sub
            Else

                'aktion für den Default-Fall kopieren
                GWC.Aktion = "image_aktionen"
                frmWillkommen2.Text = SpracheGuiArray(195) '"Aktionen durchführen"
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True

                ' Once the existing copy is accepted, the wizard switches to tab index 6.
                frmWillkommen2.TabControl1.SelectTab(6)

            End If
        End If

        'FormWillkommen-Label für Windows wechseln:
        frmWillkommen2.Label5.Text = SpracheGuiArray(197) '"Windows-Aktionen:"

        frmWillkommen2.Label1.Text = SpracheGuiArray(198) '"Wenn fertig, wird eine neue Image-Datei für die Weiterverarbeitung geklont."

        ' Compares the OS version as a number, e.g. 6.1.7601. Below 6.2, the link text names WAIK
        ' instead of WADK.
        If New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 2) Then
            frmWillkommen2.LinkLabel4.Text = Replace(SpracheGuiArray(199), "WADK", "WAIK")
        Else
            frmWillkommen2.LinkLabel4.Text = SpracheGuiArray(199)    '"Lade das Windows 8 WADK herunter. Doppelklick bitte!"
        End If

        frmWillkommen2.GroupBox1.Text = SpracheGuiArray(200) '"Quelle für (Produkt-)Dateien:"
        frmWillkommen2.Label2.Text = SpracheGuiArray(201) '"Quelle"
        frmWillkommen2.Label3.Text = SpracheGuiArray(202) '"WAIK"
        frmWillkommen2.lblZiel.Text = SpracheGuiArray(203) '"Image:"

        frmWillkommen2.GroupBox6.Text = SpracheGuiArray(206) '"Aktionen"
        frmWillkommen2.optMount.Text = SpracheGuiArray(207) '"Image für die Bearbeitung bereitstellen"
        ' This second assignment overwrites the one above, so optMount shows text 208.
        frmWillkommen2.optMount.Text = SpracheGuiArray(208) '"Image für die Bearbeitung bereitstellen"
        frmWillkommen2.optInstPakete.Text = SpracheGuiArray(209) '"Pakete zum bereitgestelltem Image integrieren"
        frmWillkommen2.optIntegration.Text = SpracheGuiArray(210) '"Wahlweise Pakete integrieren nach Ihren Pfaden"
        frmWillkommen2.optWeitereDateien.Text = SpracheGuiArray(211) '"Weitere Datei(en) zum Image hinzufügen/entfernen"
        frmWillkommen2.optCommit.Text = SpracheGuiArray(212) '"Image verpacken und Zielpfad zuweisen"
        frmWillkommen2.optDiscard.Text = SpracheGuiArray(213) '"Image entpacken und Zielpfad zuweisen"
        frmWillkommen2.optProbleme.Text = SpracheGuiArray(214) '"Nicht integrierte Pakete finden /integration- und commit-Probleme beheben"
        frmWillkommen2.optBootDVD.Text = SpracheGuiArray(215) '"Bootfähige DVD erstellen"
        frmWillkommen2.optTreiber.Text = SpracheGuiArray(216) '"Treiber zum Image hinzufügen"
        ' The subtitle is built from GWC.UntertitelNachher, text 631, a space and the mount folder
        ' path.
        frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher + SpracheGuiArray(631) + " " + GWC.PfadMountVerzeichnis

        ' The list is rebuilt from scratch with the same entries and version-dependent leading
        ' items as in the folder branch, so the index choices below depend on that order.
        frmWillkommen2.cmbAktion.Items.Clear()
        If Left(BSVersionWMI, 3) = "6.3" Then

            frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(503)) '"UXThemeIgnored Installieren"
        End If
        If Not GWC.OSMajorVersion < 10 Then

            frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(503)) '"UXThemeIgnored Installieren"
        End If
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(492)) '"NET35 Installieren"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(493)) '"Media Player entfernen"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(494)) '"DirectX Installieren"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(495)) '"PrintIsolationProxy Capability entfernen"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(496)) '"Dynamic Cache Encoding Capability entfernen"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(502)) '"MathRecognizer Capability entfernen"

        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(497)) '"RecoveryDrive Capability entfernen"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(498)) '"KMS-Key entfernen"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(499)) '"Open-With-Eintrag für Classic Paint entfernen"

        If Left(BSVersionWMI, 3) = "6.3" Then
            frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(594)) '"MSU´s für Windows 8.1 entfernen"
        End If
        If Not GWC.OSMajorVersion < 10 Then
            frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(594)) '"MSU´s für Windows 10 entfernen"
        End If
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(500)) '"System für WDS vorbereiten"
        frmWillkommen2.cmbAktion.Items.Add(SpracheGuiArray(501)) '"System für Sysprep vorbereiten"

        ' Picks the image in the DVD copy. If both Install.wim and Install.esd exist, the ESD test
        ' runs second, so its path and selection win.
        If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then
            frmWillkommen2.txtImage.Text = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")

            If Not GWC.OSMajorVersion < 10 Then
                ' On major version 10 and later the version-10 test has put entry 503 first, so
                ' index 1 preselects the next entry (492). On other versions index 0 is used; that
                ' is 503 on 6.3 and 492 otherwise.
                frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items(1).ToString
            Else
                frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items(0).ToString
            End If

        End If

        If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")) Then
            frmWillkommen2.txtImage.Text = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")
            ' An ESD image always preselects the first entry, whatever the version.
            frmWillkommen2.cmbAktion.Text = frmWillkommen2.cmbAktion.Items(0).ToString
        End If

        ' From version 6.1 on, the kit selection, folder box, button and link are disabled and the
        ' WAIK prompt below is skipped.
        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 1) Then

            frmWillkommen2.cmbSystem.Items.Clear()
            frmWillkommen2.cmbSystem.Enabled = False

            frmWillkommen2.txtWAIK.Text = ""
            frmWillkommen2.txtWAIK.Enabled = False
            frmWillkommen2.Button17.Enabled = False

            frmWillkommen2.LinkLabel4.Enabled = False

        Else
            ' The same strings as cmbWAIKDVD on tab 49, whose literals DownloadWAIKundWADK tests.
            frmWillkommen2.cmbSystem.Items.Add("Windows 11 / Server 2022")
            frmWillkommen2.cmbSystem.Items.Add("Windows 10 / Server 2016")
            frmWillkommen2.cmbSystem.Items.Add("Windows 8.1 / Server 2012 R2")
            frmWillkommen2.cmbSystem.Items.Add("Windows 8 / Server 2012")
            frmWillkommen2.cmbSystem.Items.Add("Windows 7 / Server 2008 R2")
            frmWillkommen2.cmbSystem.Items.Add("Windows Vista / Server 2008")
            ' The first entry, "Windows 11 / Server 2022", is preselected.
            frmWillkommen2.cmbSystem.Text = frmWillkommen2.cmbSystem.Items(0).ToString
            frmWillkommen2.cmbSystem.Enabled = True
            frmWillkommen2.txtWAIK.Enabled = True
            frmWillkommen2.Button17.Enabled = True
            frmWillkommen2.LinkLabel4.Enabled = True

            'zu letzt bei WinPE Folder schauen
            Try

                ' The folder dialog appears only while the WAIK registry value is empty.
                If Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK") = "" Then
                    Dim winpefolder As New FolderBrowserDialog
                    winpefolder.Description = SpracheGUI.GetText(SpracheDiesesSystem, 454) '"Bitte den Namen des neuen Quell-Windows Verzeichnisses angeben:"
                    winpefolder.ShowDialog()
                    If winpefolder.SelectedPath.ToString = "" Then
                        ' Cancelling stores text 819 rather than an empty value. The stored value
                        ' is then not empty, so the dialog is not shown again on later runs.
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", SpracheGUI.GetText(SpracheDiesesSystem, 819))
                    End If
                    If winpefolder.SelectedPath.ToString <> "" Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", winpefolder.SelectedPath.ToString)
                    End If

                    ' txtWAIK takes whatever was just stored, either the chosen path or text 819.
                    frmWillkommen2.txtWAIK.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")
                End If

                ' A stored path is shown in txtWAIK, but text 819 is not copied there by this
                ' check.
                If Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK") <> "" Then
                    If Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK") <> SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                        frmWillkommen2.txtWAIK.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")
                    End If
                End If

            Catch ex As Exception

                ' Any exception in the registry or dialog work above lands here. The dialog is
                ' shown again without a description; an empty choice stores an empty value and
                ' disables optBootDVD, so the normal dialog returns on the next run.
                Dim winpefolder As New FolderBrowserDialog

                winpefolder.ShowDialog()
                If winpefolder.SelectedPath.ToString = "" Then
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", "")
                    frmWillkommen2.optBootDVD.Enabled = False
                End If
                If winpefolder.SelectedPath.ToString <> "" Then
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", winpefolder.SelectedPath.ToString)
                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Opens the download pages for the kit matching cmbWAIKDVD (tab 49, LinkLabel1). With
    ''' GWC.SpracheDiesesOS "DEU" the German pages open, otherwise the English ones. Windows 7
    ''' opens two pages. Any other selection opens nothing.
    ''' </summary>
    Public Sub DownloadWAIKundWADK()

        ' Each test compares the whole combo text with a fixed string. An entry renamed in
        ' cmbWAIKDVD without changing it here leaves that choice with no page.
        If (frmWillkommen2.cmbWAIKDVD.Text = "Windows 11 / Server 2022") Then
            Process.Start("https://developer.microsoft.com/en-us/windows/hardware/windows-assessment-deployment-kit")
        End If
        ' Windows 10 opens the same page as Windows 11, with no language choice.
        If (frmWillkommen2.cmbWAIKDVD.Text = "Windows 10 / Server 2016") Then
            Process.Start("https://developer.microsoft.com/en-us/windows/hardware/windows-assessment-deployment-kit")
        End If
        If (frmWillkommen2.cmbWAIKDVD.Text = "Windows 8.1 / Server 2012 R2") Then
            ' The = "DEU" and <> "DEU" tests are complements, so exactly one language's pages open
            ' for each matched version.
            If GWC.SpracheDiesesOS = "DEU" Then
                Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=39982")
            End If
            If GWC.SpracheDiesesOS <> "DEU" Then
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=39982")
            End If
        End If
        If (frmWillkommen2.cmbWAIKDVD.Text = "Windows 8 / Server 2012") Then
            If GWC.SpracheDiesesOS = "DEU" Then
                Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=30652")
            End If
            If GWC.SpracheDiesesOS <> "DEU" Then
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=30652")
            End If
        End If
        ' In this branch each language opens two pages, one after the other.
        If (frmWillkommen2.cmbWAIKDVD.Text = "Windows 7 / Server 2008 R2") Then
            If GWC.SpracheDiesesOS = "DEU" Then
                Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=5753")
                Process.Start("http://www.microsoft.com/downloads/de-de/details.aspx?FamilyID=0AEE2B4B-494B-4ADC-B174-33BC62F02C5D")
            End If
            If GWC.SpracheDiesesOS <> "DEU" Then
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=5753")
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=5188")
            End If
        End If
        If (frmWillkommen2.cmbWAIKDVD.Text = "Windows Vista / Server 2008") Then
            If GWC.SpracheDiesesOS = "DEU" Then
                Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=9085")
            End If
            If GWC.SpracheDiesesOS <> "DEU" Then
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=9085")
            End If
        End If

    End Sub

End Class
End Namespace
