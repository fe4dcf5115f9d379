Imports System.Globalization
Imports System.IO
Imports System.Threading.Thread
Imports System.Management
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Text
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Namespace WindowsApplication1
Partial Public Class Startmenue_Instanz


    ''' <summary>
    ''' Runs the wizard step named in GWC.Aktion. Most branches mark a task as running and disable
    ''' Back and Next. They then check the form input, showing a message and leaving when it is
    ''' missing, and hand the work to BGW_Funktionen.
    ''' </summary>
    Public Sub AufgabeStarten()
        ' A fresh BGW_Funktionen is created on every call, and each branch hands its work to one
        ' of its methods as its last step. AufgabeStarten never looks at a result from those
        ' calls. Whatever they need must already be in GWC, in Austausch_Modulübergreifend or in
        ' the controls of frmWillkommen2 when they are called.
        Dim Wrapper As New BGW_Funktionen
        ' AusgelagerteFunktionen is used by four branches: the two settings branches, sprachen_xp
        ' and wsus_datenbank_infos. Each passes a key string to Einstellungen_Schreiben_Allgemein.
        ' That key, not Aktion, is what the helper receives.
        Dim AusgelagerteFunktionen As New AusgelagerteFunktionen

        ' The tree is usable only when no action is set. An empty Aktion also matches no case
        ' below.
        frmWillkommen2.TreeView1.Enabled = False
        If GWC.Aktion = "" Then frmWillkommen2.TreeView1.Enabled = True
        ' Each Case is a literal action name, and only "produkt" and "produktfamilie" share one
        ' branch. An action with no matching Case runs nothing after the tree state above, so the
        ' buttons and IsRunnningTask stay as they were.
        Select Case GWC.Aktion

                ' The local update scan. HybridModus chooses between the online hybrid scan, which
                ' takes only the computer name, and ScanSoftware, which is called with both extra
                ' flags False. The same choice appears again in the hide, unhide and exclude
                ' branches further down.
                Case "wua_scan"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' AutomatischeErfassung is set True by this scan and by the network scan. It
                    ' is set False by the outdated-update scans and by the entry-screen scans for
                    ' excluding, hiding and unhiding, so each scan leaves the flag in the state it
                    ' set itself.
                    GWC.AutomatischeErfassung = True
                    If GWC.HybridModus Then
                        Wrapper.ScanSoftwareHybridOnline(My.Computer.Name.ToString)
                    Else
                        Wrapper.ScanSoftware(My.Computer.Name.ToString, False, False)
                    End If

                ' The download queue is filled without any input check here.
                ' DownloadWarteschleifeFüllen receives no arguments, so it works only from shared
                ' state.
                Case "download_wua"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.DownloadWarteschleifeFüllen()

                Case "wua_scan_netzwerk"
                    ' The flag and the running state are set before the two input checks below, so
                    ' AutomatischeErfassung stays True even when a check stops the network scan.
                    GWC.AutomatischeErfassung = True
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' These checks end the task by releasing the start-menu lock, which also
                    ' resets IsRunnningTask.
                    If frmWillkommen2.txtNetzwerk.Text = "" Then
                        ' Text 451 comes from the preloaded SpracheGuiArray, while the password
                        ' message below is fetched with SpracheGUI.GetText. Both return localized
                        ' text by number, and this method uses the two sources side by side.
                        MsgBox(SpracheGuiArray(451), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Tool.SperreStartmenüAufheben()
                        Exit Sub
                    End If
                    If frmWillkommen2.txtPasswortDownload.Text = "" Then
                        ' Text 1157 is the same password message that the other remote branches
                        ' show when their password box is empty.
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1157), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Tool.SperreStartmenüAufheben()
                        Exit Sub
                    End If
                    ' The remote scan action is saved in AktionVorher before the scan starts.
                    GWC.AktionVorher = GWC.Aktion
                    ' Only the computer name from txtNetzwerk is handed to the remote scan,
                    ' together with two False flags.
                    Wrapper.WUA_Remote_Scan(frmWillkommen2.txtNetzwerk.Text, False, False)

                Case "fremder_computer"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The update list is read from the file named in GWC.InfosTXT, the same result
                    ' file that later branches parse with TextFieldParser.
                    Wrapper.UpdatesEinlesen(GWC.InfosTXT)

                Case "integration_windows"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Texts 706 to 722 of SpracheGuiArray are written into the image page before
                    ' PflegeWindowsImage runs, so the labels are in place when the work starts.
                    frmWillkommen2.Label23.Text = SpracheGuiArray(706)
                    frmWillkommen2.Label24.Text = SpracheGuiArray(707)
                    frmWillkommen2.GroupBox7.Text = SpracheGuiArray(708)
                    ' This compares version numbers. OSVersion "6.2.9200..." or "10.0..." is 6.2
                    ' or higher, so the WADK texts are used. "6.1.7601..." is below 6.2, so the
                    ' WAIK texts stay.
                    If New Version(My.Computer.Info.OSVersion).CompareTo(New Version(6, 2)) < 0 Then
                        frmWillkommen2.optLokalesDISM.Text = SpracheGuiArray(709)
                        frmWillkommen2.optWAIKnutzen.Text = SpracheGuiArray(710)
                        frmWillkommen2.Label39.Text = SpracheGuiArray(711)
                    Else
                        ' For the newer systems the same localized texts are reused, with every
                        ' "WAIK" replaced by "WADK".
                        frmWillkommen2.optLokalesDISM.Text = Replace(SpracheGuiArray(709), "WAIK", "WADK")
                        frmWillkommen2.optWAIKnutzen.Text = Replace(SpracheGuiArray(710), "WAIK", "WADK")
                        frmWillkommen2.Label39.Text = Replace(SpracheGuiArray(711), "WAIK", "WADK")
                    End If
                    frmWillkommen2.Label15.Text = SpracheGuiArray(712)
                    ' The same version test is evaluated a second time here for the link text. For
                    ' example, on an OSVersion of "6.1.7601.65536" both tests are below 6.2, and
                    ' all four affected texts keep "WAIK".
                    If New Version(My.Computer.Info.OSVersion).CompareTo(New Version(6, 2)) < 0 Then
                        frmWillkommen2.LinkLabel4.Text = SpracheGuiArray(713)
                    Else
                        frmWillkommen2.LinkLabel4.Text = Replace(SpracheGuiArray(713), "WAIK", "WADK")
                    End If
                    ' Texts 714 to 722 are taken unchanged on every system, because they do not
                    ' depend on the version test.
                    frmWillkommen2.GroupBox8.Text = SpracheGuiArray(714)
                    frmWillkommen2.Label42.Text = SpracheGuiArray(715)
                    frmWillkommen2.Label17.Text = SpracheGuiArray(716)
                    frmWillkommen2.Label16.Text = SpracheGuiArray(717)
                    frmWillkommen2.Label18.Text = SpracheGuiArray(718)
                    frmWillkommen2.Label19.Text = SpracheGuiArray(719)
                    frmWillkommen2.Label6.Text = SpracheGuiArray(720)
                    frmWillkommen2.Label25.Text = SpracheGuiArray(721)
                    frmWillkommen2.LinkLabel5.Text = SpracheGuiArray(722)

                    ' The subtitle saved earlier in UntertitelVorher is put back before the image
                    ' maintenance starts.
                    frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
                    Wrapper.PflegeWindowsImage()

                Case "image_aktionen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' UntertitelNachher gets a fixed credit line. Its end year is the current
                    ' year, read from DateTime.Now when this branch runs, and it ends with a " - "
                    ' separator. It is set before the image actions start.
                    GWC.UntertitelNachher = "© 2007 - " & DateTime.Now.Year & " Peter Solvaren - "
                    Wrapper.AktionenWindowsImageAusführen()

                Case "stick_erstellen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' USBStickErstellen is called without any check in this method, and it
                    ' receives no arguments.
                    Wrapper.USBStickErstellen()

                Case "integration_office"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' If neither architecture option is checked, OfficeArchitektur keeps whatever
                    ' value it had before.
                    If frmWillkommen2.opt32bit.Checked Then Austausch_Modulübergreifend.OfficeArchitektur = "32bit"
                    ' The 64bit test runs last, so it decides the value if both options report
                    ' Checked.
                    If frmWillkommen2.opt64bit.Checked Then Austausch_Modulübergreifend.OfficeArchitektur = "64bit"

                    ' There are three Office sources, checked in this order: a folder on disk, a
                    ' copy taken from a drive, and a copy already in the update folder. The first
                    ' two branches end the method after starting the copy.
                    If frmWillkommen2.optOfficeDVDVerzeichnis.Checked Then
                        ' An empty folder path shows text 1091. These three early exits reset
                        ' IsRunnningTask and both wizard buttons directly instead of calling
                        ' Tool.SperreStartmenüAufheben.
                        If frmWillkommen2.txtVerzeichnisOffice.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1091), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        End If

                        If frmWillkommen2.txtLabelOffice.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1092), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")

                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        End If

                        ' Text 520 is what the version box shows when no version has been picked.
                        ' Leaving it unchanged stops the integration here.
                        If frmWillkommen2.cmbOfficeVersion.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 520) Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1090), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")

                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        End If

                        ' From here on, Next and the finish button are disabled, and the window
                        ' title switches to text 1094 while the copy is prepared.
                        frmWillkommen2.btnWeiter.Enabled = False
                        frmWillkommen2.btnEnde.Enabled = False
                        frmWillkommen2.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 1094)

                        If frmWillkommen2.txtVerzeichnisOffice.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 898), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")

                            frmWillkommen2.btnWeiter.Enabled = True
                            frmWillkommen2.btnEnde.Enabled = True
                            Exit Sub
                        End If

                        If frmWillkommen2.txtLabelOffice.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 947), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")

                            frmWillkommen2.btnWeiter.Enabled = True
                            frmWillkommen2.btnEnde.Enabled = True
                            Exit Sub
                        End If

                        ' The label typed by the user is stored under "DVD-Label". The drive-copy
                        ' branch writes the volume label to the same value.
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DVD-Label", frmWillkommen2.txtLabelOffice.Text)

                        ' Aktion is switched before the copy starts, so later stages see the
                        ' directory variant of the Office integration.
                        GWC.Aktion = "integration_office_verzeichnis"

                        ' The folder typed by the user is also kept in
                        ' GWC.OfficeDVDQuelleFestplatte, while the same path is passed to
                        ' DVD_Kopieren below.
                        GWC.OfficeDVDQuelleFestplatte = frmWillkommen2.txtVerzeichnisOffice.Text

                        ' The version is set only when the combo text equals text 984 or 985. Any
                        ' other text leaves OfficeVersion at its earlier value, and that value
                        ' then goes into the product key.
                        If frmWillkommen2.cmbOfficeVersion.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 984) Then Austausch_Modulübergreifend.OfficeVersion = "2007"
                        If frmWillkommen2.cmbOfficeVersion.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 985) Then Austausch_Modulübergreifend.OfficeVersion = "2010"
                        ' The product key is the version followed by the first two characters of
                        ' the architecture. "2010" with "64bit" gives "201064"; "2007" with
                        ' "32bit" gives "200732".
                        Austausch_Modulübergreifend.OfficeProduktUndBitversion = Austausch_Modulübergreifend.OfficeVersion & Left(Austausch_Modulübergreifend.OfficeArchitektur, 2)

                        ' The copy starts from the typed folder. Because of Exit Sub, the drive
                        ' option and the existing-copy option are never looked at once this option
                        ' is checked.
                        Wrapper.DVD_Kopieren(frmWillkommen2.txtVerzeichnisOffice.Text)
                        Exit Sub
                    End If

                    If frmWillkommen2.optOfficeDVDkopieren.Checked Then
                        GWC.Aktion = "integration_office"

                        ' Only drive letters D to Z are searched, in that order. The first drive
                        ' with setup.exe in its root wins.
                        Dim Alphabet() As String = {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                        ' strOffice receives the drive root with colon and backslash, for example
                        ' "E:\". It also serves as the found marker tested after the loop.
                        Dim strOffice As String = ""
                        For Each Var As String In Alphabet
                            ' Drives that are not ready or cannot be read throw here. The empty
                            ' Catch lets the search go on with the next letter.
                            Try
                                If File.Exists(Var.ToString & ":\setup.exe") Then
                                    ' FileVersionInfo reads the version resource of setup.exe.
                                    ' FileVersion is its version text, which the test below cuts
                                    ' to two characters.
                                    Dim FileVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(Var.ToString & ":\setup.exe")
                                    ' This is also a string comparison of the first two characters
                                    ' of the file version. "12.0.4518" gives "12", so Office 2007;
                                    ' "14.0.4763" gives "14", so 2010. A setup.exe without version
                                    ' info yields "", which is not greater than "12", so it counts
                                    ' as 2007.
                                    If Not Left(FileVersion.FileVersion, 2) > "12" Then
                                        Austausch_Modulübergreifend.OfficeVersion = "2007"
                                        strOffice = Var.ToString & ":\"
                                        Exit For
                                    ElseIf Left(FileVersion.FileVersion, 2) > "12" Then
                                        Austausch_Modulübergreifend.OfficeVersion = "2010"
                                        strOffice = Var.ToString & ":\"
                                        Exit For
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        Next

                        ' strOffice stays empty when no drive from D to Z has a setup.exe in its
                        ' root.
                        If strOffice = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 479), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")

                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        End If

                        ' The key follows the same rule as in the folder branch: with "2007" found
                        ' and "32bit" chosen, the key is "200732". If no architecture was ever
                        ' set, Left of an empty value gives "" and the key is the version alone.
                        Austausch_Modulübergreifend.OfficeProduktUndBitversion = Austausch_Modulübergreifend.OfficeVersion & Left(Austausch_Modulübergreifend.OfficeArchitektur, 2)

                        ' The volume label is taken from the drive where setup.exe was found.
                        Dim DVD As New IO.DriveInfo(strOffice)
                        ' DriveInfo is built from the root found above, such as "E:\". Its volume
                        ' label replaces any label stored earlier under "DVD-Label".
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DVD-Label", DVD.VolumeLabel.ToString)

                        ' The copy starts from the drive root, and Exit Sub again skips the third
                        ' option.
                        Wrapper.DVD_Kopieren(strOffice)
                        Exit Sub
                    End If

                    If frmWillkommen2.optOfficeDVDbereitsvorhanden.Checked Then
                        ' If setup.exe is missing, OfficeVersion keeps its earlier value. If that
                        ' value is neither "2007" nor "2010", no updates are copied.
                        If IO.File.Exists(GWC.UpdateverzeichnisMitBackShlash & "\Office\setup.exe") Then
                            ' The version test reads setup.exe in the Office subfolder of the
                            ' update folder. It uses the same two-character string comparison as
                            ' the drive search.
                            Dim FileVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(GWC.UpdateverzeichnisMitBackShlash & "\Office\setup.exe")
                            If Not Left(FileVersion.FileVersion, 2) > "12" Then Austausch_Modulübergreifend.OfficeVersion = "2007"
                            If Left(FileVersion.FileVersion, 2) > "12" Then Austausch_Modulübergreifend.OfficeVersion = "2010"
                        End If
                        If Austausch_Modulübergreifend.OfficeVersion = "2007" Then Wrapper.IntegrationOfficeUpdatesKopieren(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\updates"))

                        If Austausch_Modulübergreifend.OfficeVersion = "2010" Then
                            If Austausch_Modulübergreifend.OfficeArchitektur = "32bit" Then Wrapper.IntegrationOfficeUpdatesKopieren(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\x86\updates"))
                            If Austausch_Modulübergreifend.OfficeArchitektur = "64bit" Then Wrapper.IntegrationOfficeUpdatesKopieren(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\x64\updates"))
                        End If
                    End If

                Case "wua_einstellungen_setzen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Only the network-PC option needs a computer name and an admin password. Any
                    ' other choice goes straight to WindowsUpdateEinstellungen without input
                    ' checks.
                    If frmWillkommen2.optWUNetzwerkPC.Checked = True Then
                        If frmWillkommen2.txtWUAComputer.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1156).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        End If
                        If frmWillkommen2.txtAdminPasswort.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1157).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        End If
                    End If
                    ' WindowsUpdateEinstellungen receives no arguments. The choice between the
                    ' local and the network PC is made on the form and is not passed here.
                    Wrapper.WindowsUpdateEinstellungen()

                Case "einstellungen_schreiben"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Settings are written by AusgelagerteFunktionen with the key
                    ' "einstellungen_allgemein". The Case named einstellungen_allgemein further
                    ' down is a separate branch that writes registry values itself.
                    AusgelagerteFunktionen.Einstellungen_Schreiben_Allgemein("einstellungen_allgemein")

                Case "einstellungen_wua"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The WUA settings use the key "einstellungen_wua" with the same helper.
                    AusgelagerteFunktionen.Einstellungen_Schreiben_Allgemein("einstellungen_wua")

                Case "verwaltung"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Erfassung_zusätzlicher_Dateien is called with no arguments and no input
                    ' check.
                    Wrapper.Erfassung_zusätzlicher_Dateien()

                Case "Alte_Updates_entfernen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' AutomatischeErfassung is switched off before the outdated-update scan of the
                    ' local computer starts.
                    GWC.AutomatischeErfassung = False
                    Wrapper.ScanVeralteteUpdates(My.Computer.Name.ToString, False, False)

                Case "dateien_löschen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' VeralteteUpdatesLöschen takes no arguments, so the set of files it works on
                    ' comes from state outside this branch.
                    Wrapper.VeralteteUpdatesLöschen()

                Case "updates_auswählen_alle"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The action name is saved in AktionVorher before the list is built, so it is
                    ' saved even when the empty-list check below stops the step.
                    GWC.AktionVorher = GWC.Aktion
                    ' The builder starts with capacity 0 and grows as needed. Entries are
                    ' separated by ";" with none after the last, so A, B, C gives "A;B;C".
                    Dim Sonstiges1 As New Text.StringBuilder("", 0, 0, 0)

                    ' Each list item is taken with ToString, so the text shown in lbAuswahl is
                    ' what gets joined.
                    For I As Integer = 0 To frmWillkommen2.lbAuswahl.Items.Count - 1
                        Sonstiges1.Append(frmWillkommen2.lbAuswahl.Items.Item(I).ToString)
                        If I < frmWillkommen2.lbAuswahl.Items.Count - 1 Then
                            Sonstiges1.Append(";")
                        End If
                    Next

                    ' An empty selection list produces an empty string, which stops here instead
                    ' of listing updates.
                    If Sonstiges1.ToString = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1128), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    Else
                        ' UpdatesAuflisten gets the whole selection as one semicolon-separated
                        ' string. Installationsequenz_Schritt_1 passes the same format.
                        Wrapper.UpdatesAuflisten(Sonstiges1.ToString)
                    End If

                Case "dateien_kopieren"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Einlesen is cleared here, unlike in Installationsequenz_Schritt_2, so only
                    ' the items of lbKopierenNeu end up in it.
                    Austausch_Modulübergreifend.Einlesen = ""

                    ' Installationsart 0 needs an existing target folder in the stick box. That
                    ' path is stored under "USB-Stick" before copying starts.
                    If GWC.Installationsart = 0 Then
                        If frmWillkommen2.cmbAuswahlUSBStick.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 437), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            GWC.IsRunnningTask = False
                            frmWillkommen2.btnZurück.Enabled = True
                            frmWillkommen2.btnWeiter.Enabled = True
                            Exit Sub
                        Else
                            ' Exists is read from the folder named by the combo text. A text such
                            ' as "F:\Updates" that points to no folder leads to message 1104 and
                            ' stops the step.
                            Dim infoVerzeichnis As New IO.DirectoryInfo(frmWillkommen2.cmbAuswahlUSBStick.Text)
                            If infoVerzeichnis.Exists = False Then
                                MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1104), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                                infoVerzeichnis = Nothing
                                GWC.IsRunnningTask = False
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                                Exit Sub
                            Else
                                ' Only a path that exists at this moment is written under
                                ' "USB-Stick". A missing folder returns before this line.
                                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "USB-Stick", frmWillkommen2.cmbAuswahlUSBStick.Text)
                            End If
                        End If
                    End If

                    ' Count.ToString is turned back into a number by VB's implicit conversion.
                    ' Items are joined with vbCr and no trailing separator, for example "A" & vbCr
                    ' & "B". An item with empty text leaves Einlesen empty, so the next item
                    ' starts without a separator.
                    For I As Integer = 0 To frmWillkommen2.lbKopierenNeu.Items.Count.ToString - 1
                        If Not Austausch_Modulübergreifend.Einlesen = "" Then
                            Austausch_Modulübergreifend.Einlesen = Austausch_Modulübergreifend.Einlesen & vbCr & frmWillkommen2.lbKopierenNeu.Items(I).ToString
                            Continue For
                        End If
                        If Austausch_Modulübergreifend.Einlesen = "" Then
                            Austausch_Modulübergreifend.Einlesen = frmWillkommen2.lbKopierenNeu.Items(I).ToString
                        End If
                    Next

                    ' The list is checked for emptiness only after joining. An empty list leaves
                    ' Einlesen as "" and shows message 1154.
                    If frmWillkommen2.lbKopierenNeu.Items.Count = 0 Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1154).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    ' Dateien_Kopieren receives the item count as text, for example "3" for three
                    ' entries. The joined entries are left in
                    ' Austausch_Modulübergreifend.Einlesen.
                    Wrapper.Dateien_Kopieren(frmWillkommen2.lbKopierenNeu.Items.Count.ToString)

                Case "Installationsequenz_Schritt_1"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The sequence list is joined the same way as in updates_auswählen_alle, for
                    ' example "A;B;C". There is no empty check here, so an empty list passes "" on
                    ' to UpdatesAuflisten.
                    Dim Sonstiges4 As New Text.StringBuilder("", 0, 0, 0)
                    For I As Integer = 0 To frmWillkommen2.lbAuswahlSequenz.Items.Count - 1
                        Sonstiges4.Append(frmWillkommen2.lbAuswahlSequenz.Items(I).ToString)
                        If I < frmWillkommen2.lbAuswahlSequenz.Items.Count - 1 Then
                            Sonstiges4.Append(";")
                        End If
                    Next
                    Wrapper.UpdatesAuflisten(Sonstiges4.ToString)

                Case "Installationsequenz_Schritt_2"
                    ' This step neither sets IsRunnningTask nor disables the buttons, so an early
                    ' exit here leaves the wizard state unchanged.
                    If frmWillkommen2.lbReihenfolge.Items.Count = 0 Then
                        ' The three checks test the order list, the file name box and the
                        ' description box, in that order. The first empty one decides which
                        ' message is shown.
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1158), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        Exit Sub
                    End If
                    If frmWillkommen2.txtSequenzDatei.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 982), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        Exit Sub
                    End If
                    If frmWillkommen2.txtBeschreibungSequenzdatei.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 983), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        Exit Sub
                    End If

                    ' Einlesen is not cleared in this step, so the order list is appended with
                    ' vbCr after any text already in it.
                    For I As Integer = 0 To frmWillkommen2.lbReihenfolge.Items.Count.ToString - 1
                        If Not Austausch_Modulübergreifend.Einlesen = vbNullString Then
                            Austausch_Modulübergreifend.Einlesen = Austausch_Modulübergreifend.Einlesen & vbCr & frmWillkommen2.lbReihenfolge.Items(I).ToString
                            Continue For
                        End If
                        If Austausch_Modulübergreifend.Einlesen = vbNullString Then
                            Austausch_Modulübergreifend.Einlesen = frmWillkommen2.lbReihenfolge.Items(I).ToString
                        End If
                    Next

                    ' InstallationsSphase is always assigned by the Select Case below, since Case
                    ' Else covers every other text.
                    Dim InstallationsSphase As String
                    Dim SpracheSequenzdatei As String
                    ' SequenzDatei takes the name exactly as typed. The extension rule below may
                    ' then rewrite it.
                    Austausch_Modulübergreifend.SequenzDatei = frmWillkommen2.txtSequenzDatei.Text
                    ' The extension check is case-sensitive. GetFileNameWithoutExtension also
                    ' drops any folder part, so "C:\x\order.txt" becomes "order.seq" and
                    ' "order.SEQ" also becomes "order.seq".
                    If Not Path.GetExtension(Austausch_Modulübergreifend.SequenzDatei) = ".seq" Then Austausch_Modulübergreifend.SequenzDatei = Path.GetFileNameWithoutExtension(Austausch_Modulübergreifend.SequenzDatei) & ".seq"
                    Dim Sprache As CultureInfo
                    ' GetCultures with AllCultures returns neutral and specific cultures together,
                    ' so the combo text is compared with every display name .NET knows.
                    Dim Sprachen() As CultureInfo = CultureInfo.GetCultures(CultureTypes.AllCultures)


                    ' Every culture whose display name matches the combo box text overwrites the
                    ' value, so the last match is the one kept. If nothing matches,
                    ' SpracheSequenzdatei stays Nothing and the language field is written empty.
                    For Each Sprache In Sprachen
                        If frmWillkommen2.cmbSpracheSequenzdatei.Text = Sprache.DisplayName.ToString Then
                            ' ThreeLetterWindowsLanguageName gives the Windows three-letter code,
                            ' for example "DEU" for German. This code becomes field 4 of the CSV
                            ' line.
                            SpracheSequenzdatei = Sprache.ThreeLetterWindowsLanguageName.ToString
                        End If
                    Next

                    ' Both sides are lower-cased, so the match ignores case. Text 387 is the
                    ' localized label for the prereq phase. Any other text gives an empty phase
                    ' field.
                    Select Case LCase(frmWillkommen2.cmbInstallationsphaseSequenzdatei.Text)
                        Case "service pack"
                            InstallationsSphase = "sp"
                        ' The Case values are tried from top to bottom. This one is computed at
                        ' run time from text 387 and is lower-cased like the selector.
                        Case LCase(SpracheGuiArray(387))
                            InstallationsSphase = "prereq"
                        Case "update"
                            InstallationsSphase = "update"
                        Case Else
                            InstallationsSphase = ""
                    End Select

                    ' The line has six fields: name;seq;seq;language;phase;description, for
                    ' example "order.seq;seq;seq;DEU;update;Text". A ";" inside the description
                    ' would add an extra field.
                    Using writer As StreamWriter = File.AppendText(GWC.UpdatesCSV)
                        writer.WriteLine(Austausch_Modulübergreifend.SequenzDatei & ";" & "seq" & ";" & "seq" & ";" & SpracheSequenzdatei & ";" & InstallationsSphase & ";" & frmWillkommen2.txtBeschreibungSequenzdatei.Text)
                        writer.Close()
                    End Using

                    ' The sequence file name is appended to both Exclude.txt and ExcludeKill.txt
                    ' before the sequence is written.
                    Dim LeseDateiWriter As New StreamWriter(GWC.ExcludeTXT, True)
                    LeseDateiWriter.WriteLine(Austausch_Modulübergreifend.SequenzDatei)
                    LeseDateiWriter.Flush()
                    LeseDateiWriter.Dispose()
                    LeseDateiWriter.Close()

                    ' ExcludeKill.txt gets the same name, in the same append mode.
                    Dim LeseDateiWriter1 As New StreamWriter(GWC.ExcludeKillTXT, True)
                    LeseDateiWriter1.WriteLine(Austausch_Modulübergreifend.SequenzDatei)
                    LeseDateiWriter1.Flush()
                    LeseDateiWriter1.Dispose()
                    LeseDateiWriter1.Close()
                    ' Installationssequenz_schreiben is called without arguments after both
                    ' exclude files are written. The order list is in Einlesen and the file name
                    ' in SequenzDatei.
                    Wrapper.Installationssequenz_schreiben()

                Case "fehlende_updates_auswählen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Dim Computer1 As String
                    ' Computer1 is set only when the local option is checked. Otherwise
                    ' FehlendeUpdates receives Nothing.
                    If frmWillkommen2.optLokalerPC.Checked = True Then Computer1 = My.Computer.Name

                    ' An older installation is removed through Tool before the desktop shortcut is
                    ' looked at.
                    Tool.AlteInstallationEntfernen()
                    Try
                        ' WScript.Shell is created by its COM ProgID and used late-bound, so
                        ' CreateShortcut and targetpath are resolved only at run time.
                        Dim objVBS As Object = CreateObject("WScript.Shell")
                        ' CreateShortcut on an existing link path returns that link with its
                        ' stored properties, so targetpath is known here. It stays readable after
                        ' the file is deleted on the next line. This call must come before the
                        ' delete, or the target would be empty.
                        Dim objLink As Object = objVBS.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop)

                        ' The shortcut file is deleted only if it exists, so a missing shortcut
                        ' does not raise an error at this point.
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop) Then File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop)

                        ' For a local installation, the whole folder holding the shortcut's target
                        ' is deleted, subfolders included. Any failure in this block is swallowed,
                        ' and the missing-updates scan still starts.
                        If GWC.IsRemoteInstallation = False Then
                            ' If the shortcut had no target, GetDirectoryName or the DirectoryInfo
                            ' constructor throws. The Catch below then skips the folder delete,
                            ' and the scan still runs.
                            Dim infoGWCVerzeichnis As New IO.DirectoryInfo(Path.GetDirectoryName(objLink.targetpath))
                            infoGWCVerzeichnis.Delete(True)
                            infoGWCVerzeichnis = Nothing
                        End If

                        objVBS = Nothing
                        objLink = Nothing
                    Catch ex As Exception

                    End Try

                    ' The scan runs on Computer1, which holds this computer's name only for the
                    ' local option, with both extra flags False.
                    Wrapper.FehlendeUpdates(Computer1, False, False)

                Case "bericht"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The password moves into the shared field and the text box is cleared right
                    ' after.
                    Austausch_Modulübergreifend.PasswortFürRemoteWMI = ""
                    ' The field is cleared first and then assigned, so it holds exactly the box
                    ' text, including "" when the box is empty.
                    Austausch_Modulübergreifend.PasswortFürRemoteWMI = frmWillkommen2.txtPasswortBericht.Text
                    frmWillkommen2.txtPasswortBericht.Text = ""
                    Dim bericht_computer As String
                    Try
                        ' If neither option is checked, bericht_computer stays Nothing. In VB,
                        ' Nothing equals "", so this ends up at message 853. Names are upper-cased
                        ' before the report is built.
                        If frmWillkommen2.optDieserPC.Checked = True Then bericht_computer = My.Computer.Name.ToUpper

                        ' The network option is tested last, so its name wins if both options
                        ' report Checked. For example, "pc01" typed in txtName becomes "PC01".
                        If frmWillkommen2.optNetzPC.Checked = True Then bericht_computer = frmWillkommen2.txtName.Text.ToUpper

                        If bericht_computer = "" Then
                            ' Unlike most messages in this method, this one is not system-modal.
                            ' The lock is released through Tool.SperreStartmenüAufheben rather
                            ' than by resetting the buttons directly.
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 853), MsgBoxStyle.Information, "Information")
                            Tool.SperreStartmenüAufheben()
                            Exit Sub
                        End If
                        ' BerichtErstellen receives the upper-cased name and two False flags.
                        Wrapper.BerichtErstellen(bericht_computer, False, False)
                    Catch ex As Exception
                        ' Any exception inside the Try, whether from the name checks or from the
                        ' report call, is shown as a message, and frmWillkommen2 is shown again.
                        MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.Show()
                    End Try

                Case "wsus_extrahieren_kbnummer"
                    ' This flag is set before the input is checked, so it stays True even when the
                    ' KB box is empty.
                    Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = True
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Wert indexes the split parts from 0 up to the last index of Sonstiges2.
                    Dim Wert As Integer
                    Dim Sonstiges2() As String
                    If frmWillkommen2.txtKB.Text.ToString = "" Then
                        Dim antwort = MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 464), MsgBoxStyle.Information, "Information")
                        ' For an empty KB box, text 465 is written to the event log as well as
                        ' being shown.
                        Tool.EventLog([SpracheGUI].GetText(SpracheDiesesSystem, 465))
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    Else
                        ' The KB numbers are split on commas. Each numeric part starts its own
                        ' WSUS query, and non-numeric parts only show a message. "123456,abc,789"
                        ' queries 123456 and 789.
                        Sonstiges2 = Split(frmWillkommen2.txtKB.Text.ToString, ",")

                        ' The raw text of the KB box, commas included, is logged after text 466
                        ' before any part is checked.
                        Tool.EventLog([SpracheGUI].GetText(SpracheDiesesSystem, 466) & frmWillkommen2.txtKB.Text)

                        For Wert = 0 To Sonstiges2.GetUpperBound(0)
                            ' An empty part, as from "123,,789" or from a trailing comma, is not
                            ' numeric. It gets the message, and the loop moves on to the next
                            ' part.
                            If Not IsNumeric(Sonstiges2(Wert)) Then
                                MsgBox(Sonstiges2(Wert) & " " & SpracheGuiArray(834), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                                ' The buttons are re-enabled for a non-numeric part even though
                                ' later parts may still start queries.
                                frmWillkommen2.btnZurück.Enabled = True
                                frmWillkommen2.btnWeiter.Enabled = True
                                ' The start-menu lock is released once for each non-numeric part,
                                ' so several such parts release it several times.
                                Tool.SperreStartmenüAufheben()
                                Continue For
                            End If
                            If IsNumeric(Sonstiges2(Wert)) Then
                                ' Queries start in input order, one call for each numeric part.
                                ' Parts are passed exactly as Split returned them, without
                                ' trimming.
                                Wrapper.WSUS_DBAbfrage(Sonstiges2(Wert))
                            End If
                        Next
                    End If

                Case "wsus_extrahieren_id"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The Update ID is taken as typed and is not checked for being empty before
                    ' the query.
                    Dim Sonstiges3 As String = frmWillkommen2.txtUpdateID.Text.ToString
                    ' Text 467 and the ID are logged before the old result file is removed.
                    Tool.EventLog([SpracheGUI].GetText(SpracheDiesesSystem, 467) & frmWillkommen2.txtUpdateID.Text)
                    ' The old result file is deleted so the Update ID query starts from an empty
                    ' InfosTXT.
                    If File.Exists(GWC.InfosTXT) Then File.Delete(GWC.InfosTXT)
                    Wrapper.WSUS_UpdateID_Abfrage(Sonstiges3)

                Case "wsus_computer"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The computer name for the per-computer update list is taken from the text of
                    ' cmdComputer.
                    Wrapper.Updates_pro_Computer(frmWillkommen2.cmdComputer.Text)

                Case "temp_wsus_hinzufügen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' All five WSUS fields are required. The registry copies are lower-cased,
                    ' while the in-memory values keep the case the user typed.
                    If frmWillkommen2.txtWSUSServer.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 480), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If
                    If frmWillkommen2.txtStatusServer.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 481), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If
                    If frmWillkommen2.txtComputergruppe.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 482), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If
                    If frmWillkommen2.txtComputerTempWSUS.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 483), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If
                    If frmWillkommen2.txtAlternativerServer.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1358), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If
                    ' The values are copied only after all five checks pass, so a stopped step
                    ' leaves the earlier WSUS values in place.
                    Austausch_Modulübergreifend.WSUS_Server = frmWillkommen2.txtWSUSServer.Text
                    Austausch_Modulübergreifend.WSUS_Statusserver = frmWillkommen2.txtStatusServer.Text
                    Austausch_Modulübergreifend.WSUS_Computergruppe = frmWillkommen2.txtComputergruppe.Text
                    Austausch_Modulübergreifend.WSUS_Computer = frmWillkommen2.txtComputerTempWSUS.Text
                    Austausch_Modulübergreifend.WSUS_AlternativerDownloadserver = frmWillkommen2.txtAlternativerServer.Text

                    ' ToLower uses the current culture. For example, "SERVER01" is stored as
                    ' "server01", while WSUS_Server in memory keeps "SERVER01".
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WSUS-Server", Austausch_Modulübergreifend.WSUS_Server.ToLower)
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WSUS-StatusServer", Austausch_Modulübergreifend.WSUS_Statusserver.ToLower)
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WSUS-Computergruppe", Austausch_Modulübergreifend.WSUS_Computergruppe.ToLower)
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WSUS-Computer", Austausch_Modulübergreifend.WSUS_Computer.ToLower)
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WSUS-AlternativerDownloadserver", Austausch_Modulübergreifend.WSUS_AlternativerDownloadserver.ToLower)

                    ' Temp_WSUS_Zugang_hinzufügen is called after both the in-memory values and
                    ' the registry copies are set.
                    Wrapper.Temp_WSUS_Zugang_hinzufügen()

                Case "temp_wsus_entfernen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Removal reads back the five registry values written by the add step. They
                    ' arrive lower-cased, not as originally entered.
                    Austausch_Modulübergreifend.WSUS_Server = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-Server")
                    Austausch_Modulübergreifend.WSUS_Statusserver = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-StatusServer")
                    Austausch_Modulübergreifend.WSUS_Computergruppe = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-Computergruppe")
                    Austausch_Modulübergreifend.WSUS_Computer = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-Computer")
                    Austausch_Modulübergreifend.WSUS_AlternativerDownloadserver = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-AlternativerDownloadserver")
                    ' The removal runs with the five values that were just read back from the
                    ' registry.
                    Wrapper.Temp_WSUS_Zugang_entfernen()

                Case "einstellungen_allgemein"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    ' The hard-disk option writes "1" and the stick option writes "0". With
                    ' neither checked, "KeineCD" is left as it was.
                    If frmWillkommen2.optFestplatte.Checked = True Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "1")
                    End If

                    If frmWillkommen2.optStick.Checked = True Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", "0")
                    End If

                    If frmWillkommen2.optNetzwerk.Checked = True Then
                        ' "Netzwerkinstallation" is set to "1" as soon as the network option is
                        ' checked, before any share is tried. It stays "1" even when sharing
                        ' fails.
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "1")

                        ' All four names are Strings, because VB applies the As clause to every
                        ' name in the list.
                        Dim Ordner, Verzeichnis, ShareComputerName, Beschreibung As String
                        ' NetzwerkLinkFunktioniert starts False. It is set True only after a share
                        ' attempt on a newly created folder.
                        Dim NetzwerkLinkFunktioniert As Boolean

                        ' The share folder is the update folder plus localized folder name 786.
                        ' Spaces become underscores in Ordner only, so "D:\Up dates\Net Setup" is
                        ' shared as "D:\Up_dates\Net_Setup", while Verzeichnis keeps the original
                        ' path for the message.
                        Ordner = IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, [SpracheGUI].GetText(SpracheDiesesSystem, 786))
                        Verzeichnis = Ordner

                        ' The share name is the fixed text "GWC" in both share attempts below.
                        ShareComputerName = "GWC"
                        Beschreibung = [SpracheGUI].GetText(SpracheDiesesSystem, 787)

                        ' InStr returns the 1-based position of the first space, so any space
                        ' anywhere in the path triggers the replacement.
                        If InStr(1, Ordner, " ", CompareMethod.Text) > 0 Then Ordner = Replace(Ordner, " ", "_")

                        ' DateiExplorerErstellt starts True. Only the portable check below can
                        ' turn it off, and False skips both share attempts.
                        Dim DateiExplorerErstellt As Boolean = True

                        ' In portable mode, a path containing spaces shows message 846 and skips
                        ' creating the share, unless a folder exists at the underscored path.
                        If GWC.IsPortable Then
                            If Directory.Exists(Ordner) = False Then
                                If InStr(1, Verzeichnis, " ", CompareMethod.Text) > 0 Then
                                    MsgBox(Verzeichnis & vbCr & vbCr & [SpracheGUI].GetText(SpracheDiesesSystem, 846), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                    DateiExplorerErstellt = False
                                End If
                            End If
                        End If

                        If DateiExplorerErstellt = True Then
                            Try
                                ' DirectoryInfo caches its state on the first read of Exists. The
                                ' second Exists test below therefore gives the same answer as the
                                ' first, even after the share call.
                                Dim infoNetzwerk As New IO.DirectoryInfo(Ordner)

                                If infoNetzwerk.Exists = True Then
                                    ' Win32_Share.Create with Type 0 creates a disk-drive share.
                                    ' The share is always named "GWC", with description text 787.
                                    Dim WMIShare As New ManagementClass("Win32_Share")
                                    ' GetMethodParameters returns the input object for Create. Its
                                    ' Name, Path, Type and Description fields are filled before
                                    ' the call.
                                    Dim inpar As ManagementBaseObject = WMIShare.GetMethodParameters("Create")
                                    Dim outpar As ManagementBaseObject
                                    inpar("Description") = Beschreibung
                                    inpar("Name") = ShareComputerName
                                    inpar("Path") = Ordner
                                    inpar("Type") = 0
                                    ' InvokeMethod runs Create on the local Win32_Share class and
                                    ' returns the output parameters. Their ReturnValue is 0 on
                                    ' success.
                                    outpar = WMIShare.InvokeMethod("Create", inpar, Nothing)

                                    If Convert.ToUInt32(outpar.Properties("ReturnValue").Value) <> 0 Then
                                    Else
                                    End If
                                End If

                                ' If the folder does not exist, it is created first and then
                                ' shared. Errors in this inner part are swallowed; only errors
                                ' outside it are shown in a message box.
                                If infoNetzwerk.Exists = True Then

                                Else
                                    Try
                                        ' The folder is created before the share call, so the new
                                        ' share points to a folder that exists.
                                        infoNetzwerk.Create()
                                        Dim WMIShare As New ManagementClass("Win32_Share")
                                        Dim inpar As ManagementBaseObject = WMIShare.GetMethodParameters("Create")
                                        Dim outpar As ManagementBaseObject
                                        inpar("Description") = Beschreibung
                                        inpar("Name") = ShareComputerName
                                        inpar("Path") = Ordner
                                        inpar("Type") = 0
                                        ' This is the same Create call as in the existing-folder
                                        ' branch, with identical parameters.
                                        outpar = WMIShare.InvokeMethod("Create", inpar, Nothing)

                                        ' A non-zero WMI return code only adds text 788 to the
                                        ' event log. NetzwerkLinkFunktioniert is set to True
                                        ' either way.
                                        If Convert.ToUInt32(outpar.Properties("ReturnValue").Value) <> 0 Then
                                            NetzwerkLinkFunktioniert = True

                                            Tool.EventLog([SpracheGUI].GetText(SpracheDiesesSystem, 788))


                                        Else
                                            NetzwerkLinkFunktioniert = True


                                        End If
                                    Catch ex5 As Exception

                                    End Try
                                End If
                            Catch ex8 As Exception
                                ' Errors outside the inner Try, such as those from the first share
                                ' call, are shown with MessageBox.Show.
                                MessageBox.Show(ex8.Message)
                            End Try
                        End If
                    End If

                    ' Without the network option, the value is reset to "0" and only the top-level
                    ' files of the share folder are deleted. Subfolders and the share itself stay.
                    ' A failed delete is logged per file, and a missing folder is ignored.
                    If Not frmWillkommen2.optNetzwerk.Checked = True Then
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0")
                        ' The folder is computed exactly as in the network branch, underscores
                        ' included, so the cleanup works on the same folder that would be shared.
                        Dim Ordner As String = IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, [SpracheGUI].GetText(SpracheDiesesSystem, 786))
                        If InStr(1, Ordner, " ", CompareMethod.Text) > 0 Then Ordner = Replace(Ordner, " ", "_")

                        Try
                            ' EnumerateFiles with TopDirectoryOnly lists only the files directly
                            ' in the folder. A missing folder throws once enumeration starts, and
                            ' the outer Catch swallows that.
                            Dim Dateien = From file In New IO.DirectoryInfo(Ordner).EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select file
                            For Each Datei As IO.FileInfo In Dateien

                                Try
                                    ' Each file is deleted on its own, so one file that cannot be
                                    ' deleted does not stop the others.
                                    File.Delete(Datei.FullName)
                                Catch ex5 As Exception
                                    Tool.EventLog(ex5.Message)
                                End Try

                            Next
                        Catch ex9 As Exception

                        End Try
                    End If


                Case "setup_schritt_1"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Dim PrüfeCultureInfo As CultureInfo
                    ' The full culture list is fetched once and searched below for the language
                    ' chosen in cmbSpracheSetup2.
                    Dim PrüfeCultureInfoArray() As CultureInfo = CultureInfo.GetCultures(CultureTypes.AllCultures)
                    Dim Verzeichnis As IO.DirectoryInfo

                    ' A stationary setup refuses a program folder that already exists.
                    If frmWillkommen2.optStationär.Checked Then
                        ' The program folder text is checked only for a stationary setup. A
                        ' portable setup never reads txtProgrammverzeichnis in this step.
                        Verzeichnis = New IO.DirectoryInfo(frmWillkommen2.txtProgrammverzeichnis.Text)
                        If Verzeichnis.Exists = True Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 47), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            frmWillkommen2.btnWeiter.Enabled = True
                            frmWillkommen2.btnZurück.Enabled = True
                            Exit Sub
                        Else
                            Verzeichnis = Nothing
                        End If
                    End If

                    ' Back is enabled again before the language is applied, while Next stays
                    ' disabled until the end of this step.
                    frmWillkommen2.btnZurück.Enabled = True

                    ' Every culture whose display name matches repeats the steps below. The
                    ' language is set, the texts reloaded and the registry written once for each
                    ' match.
                    For Each PrüfeCultureInfo In PrüfeCultureInfoArray
                        If frmWillkommen2.cmbSpracheSetup2.Text = PrüfeCultureInfo.DisplayName.ToString Then
                            GWC.SpracheDiesesSystem = PrüfeCultureInfo.ThreeLetterWindowsLanguageName
                            ' The module-level SpracheDiesesSystem is kept equal to GWC's value,
                            ' and the GetText calls in this method read the module value.
                            SpracheDiesesSystem = GWC.SpracheDiesesSystem
                            Dim Sprache As New Sprache_GUI
                            ' SpracheGUIinArrayEinlesen runs right after the language changes,
                            ' before the tab 33 labels below are filled from SpracheGuiArray.
                            Sprache.SpracheGUIinArrayEinlesen()
                            ' The stored GUI value is the chosen three-letter language plus the
                            ' LCID of the installed UI culture, not of the chosen one. For
                            ' example, German picked on an English system gives "DEU;1033".
                            Tool.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", GWC.SpracheDiesesSystem & ";" & Globalization.CultureInfo.InstalledUICulture.LCID.ToString)
                        End If
                    Next

                    ' Portable setup uses the program's own folder, with "Updates" under it, and
                    ' overwrites Portable.txt with "1" in UTF-8. Stationary setup deletes that
                    ' file, so the marker exists only in portable mode.
                    If frmWillkommen2.optPortable.Checked = True Then
                        ' A portable setup ignores the folder text boxes. Both setup folders come
                        ' from My.Application.Info.DirectoryPath, so "C:\Tools\App" gives
                        ' "C:\Tools\App\Updates".
                        GWC.IsPortableSetup = True
                        GWC.SetupProgrammverzeichnis = My.Application.Info.DirectoryPath.ToString
                        GWC.SetupUpdateverzeichnis = IO.Path.Combine(My.Application.Info.DirectoryPath.ToString, "Updates")
                        ' The False argument overwrites the file. Encoding.UTF8 also writes a byte
                        ' order mark before the "1".
                        Dim PortableIO As New StreamWriter(Path.Combine(My.Application.Info.DirectoryPath.ToString, "Portable.txt"), False, System.Text.Encoding.UTF8)
                        PortableIO.WriteLine("1")
                        PortableIO.Flush()
                        PortableIO.Dispose()
                        PortableIO.Close()
                    Else
                        ' Only the stationary branch also sets UpdateverzeichnisMitBackShlash and
                        ' the two exclude-file paths, both next to the running program.
                        GWC.IsPortableSetup = False
                        GWC.SetupProgrammverzeichnis = frmWillkommen2.txtProgrammverzeichnis.Text
                        GWC.SetupUpdateverzeichnis = frmWillkommen2.txtUpdate.Text
                        GWC.UpdateverzeichnisMitBackShlash = GWC.SetupUpdateverzeichnis
                        GWC.ExcludeTXT = Path.Combine(My.Application.Info.DirectoryPath, "Exclude.txt")
                        GWC.ExcludeKillTXT = Path.Combine(My.Application.Info.DirectoryPath, "ExcludeKill.txt")
                        If File.Exists(Path.Combine(My.Application.Info.DirectoryPath.ToString, "Portable.txt")) Then File.Delete(Path.Combine(My.Application.Info.DirectoryPath.ToString, "Portable.txt"))
                    End If

                    ' The four check boxes below are copied one to one into GWC flags. Each flag
                    ' is set to True or False on every run, so no earlier value survives.
                    If frmWillkommen2.chkHotkey.Checked = True Then
                        GWC.IsHotkeySetup = True
                    Else
                        GWC.IsHotkeySetup = False
                    End If

                    If frmWillkommen2.chkDesktop.Checked = True Then
                        GWC.LinkDesktop = True
                    Else
                        GWC.LinkDesktop = False
                    End If

                    If frmWillkommen2.chkSystemsteuerung.Checked = True Then
                        GWC.IsLinkSystemsteuerung = True
                    Else
                        GWC.IsLinkSystemsteuerung = False
                    End If

                    If frmWillkommen2.chkNeustartSpäter.Checked = True Then
                        GWC.IsNeustartNachSetup = True
                    Else
                        GWC.IsNeustartNachSetup = False
                    End If

                    ' Step 1 only collects choices. It moves on to "setup_schritt_2", frees the
                    ' buttons, relabels tab 33 and returns without starting any task.
                    GWC.Aktion = "setup_schritt_2"
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    ' Label186 takes text 25 through GetText, while the other tab 33 texts come
                    ' from SpracheGuiArray. That array was just reloaded if a language matched.
                    frmWillkommen2.Label186.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 25)
                    frmWillkommen2.Label185.Text = SpracheGuiArray(636)
                    frmWillkommen2.GroupBox43.Text = SpracheGuiArray(653)
                    frmWillkommen2.chkZusätzlicheKomponenten.Text = SpracheGuiArray(654)
                    frmWillkommen2.chkKomponentenVorhanden.Text = SpracheGuiArray(655)
                    frmWillkommen2.Button50.Text = SpracheGuiArray(644)
                    frmWillkommen2.GroupBox44.Text = SpracheGuiArray(656)
                    frmWillkommen2.chkProxy.Text = SpracheGuiArray(657)
                    frmWillkommen2.Label187.Text = SpracheGuiArray(658)
                    frmWillkommen2.Label184.Text = SpracheGuiArray(659)
                    frmWillkommen2.Label231.Text = SpracheGuiArray(810)
                    frmWillkommen2.Label232.Text = SpracheGuiArray(811)
                    frmWillkommen2.optProxyStandardeinstellungen.Text = SpracheGuiArray(806)
                    frmWillkommen2.optProxyBenutzerdefinierteEinstellungen.Text = SpracheGuiArray(807)
                    ' The tab switches only after all its labels are set, and Exit Sub then ends
                    ' the step without starting any wrapper call.
                    frmWillkommen2.TabControl1.SelectTab(33)
                    Exit Sub

                Case "setup_schritt_2"
                    ' Variable1 and Variable2 are the required file lists for DEU and ENU. They
                    ' are filled only when existing components are to be reused.
                    Dim Variable1 As String()
                    Dim Variable2 As String()

                    ' Reusing existing components requires a path. An empty path stops the step
                    ' before any download.
                    If frmWillkommen2.chkKomponentenVorhanden.Checked = True Then
                        If frmWillkommen2.txtPfadKomponenten.Text = "" Then
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1067), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            Exit Sub
                        Else
                            ' Two different flags are involved.
                            ' IsZusätzlicheKomponentenBereitsVorhanden is set here as soon as a
                            ' path is given, while ZusätzlicheKomponentenBereitsVorhanden is set
                            ' only after the file check below.
                            GWC.IsZusätzlicheKomponentenBereitsVorhanden = True
                        End If
                    End If

                    ' The continuous progress bar is shown before the proxy and file checks, so it
                    ' is already visible if the file check stops the step.
                    frmWillkommen2.pgrHauptContinous.Visible = True

                    If frmWillkommen2.chkZusätzlicheKomponenten.Checked = True Then
                        GWC.IsZusätzlicheKomponentenSetup = True
                    Else
                        GWC.IsZusätzlicheKomponentenSetup = False
                    End If

                    If frmWillkommen2.chkProxy.Checked = True Then
                        GWC.IsProxySetup = True

                        ' With neither proxy option checked, ProxyEinstellungenStandard keeps its
                        ' earlier value.
                        If frmWillkommen2.optProxyStandardeinstellungen.Checked = True Then
                            GWC.ProxyEinstellungenStandard = True
                        End If

                        If frmWillkommen2.optProxyBenutzerdefinierteEinstellungen.Checked = True Then
                            GWC.ProxyEinstellungenStandard = False
                            ' The custom proxy values, the port included, are stored as the raw
                            ' texts of their boxes.
                            GWC.SetupProxyAdresse = frmWillkommen2.txtProxy.Text
                            GWC.SetupProxyPort = frmWillkommen2.txtProxyPort.Text
                            GWC.SetupProxyBenutzername = frmWillkommen2.txtProxyBenutzername.Text
                            GWC.SetupProxyKennwort = frmWillkommen2.txtProxyPasswort.Text

                        End If
                    Else
                        GWC.IsProxySetup = False
                    End If

                    If frmWillkommen2.chkKomponentenVorhanden.Checked = True Then
                        ' The two lists differ only in their language-specific files. DEU also
                        ' needs langpack_x86.exe and SCRIPTDE.CAB, while ENU needs SCRIPTEN.CAB
                        ' instead. Other languages skip the file check.
                        Variable1 = New String() {"BRANDING.CAB", "CRLUPD.CAB", "dotnet_x86.exe", "ie6setup.exe", "IEEXINST.CAB", "IEEXINST.CAB", "IEW2K_1.CAB", "IEW2K_2.CAB", "IEW2K_2.CAB", "IEW2K_3.CAB", "IEW2K_4.CAB", "langpack_x86.exe", "MAILNEWS.CAB", "MPLAY2U.CAB", "msvcp60.dll", "OEEXCEP.CAB", "README.CAB", "SCRIPTDE.CAB", "WAB.CAB", "windowsupdateagent30-x64.exe", "WindowsUpdateAgent30-x86.exe", "WinInstaller31.exe", "qchain.exe"}
                        Variable2 = New String() {"BRANDING.CAB", "CRLUPD.CAB", "dotnet_x86.exe", "ie6setup.exe", "IEEXINST.CAB", "IEEXINST.CAB", "IEW2K_1.CAB", "IEW2K_2.CAB", "IEW2K_2.CAB", "IEW2K_3.CAB", "IEW2K_4.CAB", "MAILNEWS.CAB", "MPLAY2U.CAB", "msvcp60.dll", "OEEXCEP.CAB", "README.CAB", "SCRIPTEN.CAB", "WAB.CAB", "windowsupdateagent30-x64.exe", "WindowsUpdateAgent30-x86.exe", "WinInstaller31.exe", "qchain.exe"}

                        Dim Wert As String
                        ' Path.Combine can throw on characters that are not allowed in paths. The
                        ' Catch then handles it exactly like a missing file.
                        Try
                            If GWC.SpracheDiesesSystem = "DEU" Then
                                ' Files are checked in list order, and the first missing one stops
                                ' the loop and the step.
                                For Each Wert In Variable1
                                    ' The first missing file clears the component path, disables
                                    ' its controls, writes "AlteZielsysteme" = "0" and ends the
                                    ' step before any download.
                                    If Not File.Exists(IO.Path.Combine(frmWillkommen2.txtPfadKomponenten.Text, Wert.ToString)) Then
                                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1147), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                                        ' The reset clears the flag and stores "0" under
                                        ' "AlteZielsysteme". It also empties and disables the path
                                        ' box, disables its button and unchecks the box, so the
                                        ' user has to choose reuse again.
                                        GWC.ZusätzlicheKomponentenBereitsVorhanden = False
                                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
                                        frmWillkommen2.txtPfadKomponenten.Text = ""
                                        frmWillkommen2.txtPfadKomponenten.Enabled = False
                                        frmWillkommen2.Button50.Enabled = False
                                        frmWillkommen2.chkKomponentenVorhanden.Checked = False
                                        Exit Sub
                                    End If
                                Next
                            End If
                            If GWC.SpracheDiesesSystem = "ENU" Then
                                For Each Wert In Variable2
                                    If Not File.Exists(IO.Path.Combine(frmWillkommen2.txtPfadKomponenten.Text, Wert.ToString)) Then
                                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1147), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                                        GWC.ZusätzlicheKomponentenBereitsVorhanden = False
                                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
                                        frmWillkommen2.txtPfadKomponenten.Text = ""
                                        frmWillkommen2.txtPfadKomponenten.Enabled = False
                                        frmWillkommen2.Button50.Enabled = False
                                        frmWillkommen2.chkKomponentenVorhanden.Checked = False
                                        Exit Sub
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                            ' An exception during the check leads to the same reset as a missing
                            ' file.
                            MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1147), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                            GWC.ZusätzlicheKomponentenBereitsVorhanden = False
                            Tool.RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
                            frmWillkommen2.txtPfadKomponenten.Text = ""
                            frmWillkommen2.txtPfadKomponenten.Enabled = False
                            frmWillkommen2.Button50.Enabled = False
                            frmWillkommen2.chkKomponentenVorhanden.Checked = False
                            Exit Sub
                        End Try

                        ' This line is reached when every file was found or when the language is
                        ' neither DEU nor ENU.
                        GWC.ZusätzlicheKomponentenBereitsVorhanden = True
                        ' The checked folder is kept in ZusätzlicheKomponentenBereitsVorhandenPfad
                        ' before KomponentenHerunterladen is called.
                        GWC.ZusätzlicheKomponentenBereitsVorhandenPfad = frmWillkommen2.txtPfadKomponenten.Text
                    End If

                    ' All three wizard buttons, the finish button included, are disabled before
                    ' the download. IsRunnningTask is not touched in this step.
                    frmWillkommen2.btnWeiter.Enabled = False
                    frmWillkommen2.btnEnde.Enabled = False
                    frmWillkommen2.btnZurück.Enabled = False
                    Wrapper.KomponentenHerunterladen()

                Case "bereinigung"
                    ' The empty check comes before IsRunnningTask and the buttons are changed, so
                    ' stopping here needs no reset.
                    If frmWillkommen2.lbAuswahlBereinigung.Items.Count = 0 Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 434), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        Exit Sub
                    End If

                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    ' Sonstiges2 joins the selected products as "A;B;C", and the string is split
                    ' again below into Variable.
                    Dim Sonstiges2 As New Text.StringBuilder("", 0, 0, 0)
                    For I As Integer = 0 To frmWillkommen2.lbAuswahlBereinigung.Items.Count - 1
                        Sonstiges2.Append(frmWillkommen2.lbAuswahlBereinigung.Items(I).ToString)
                        If I < frmWillkommen2.lbAuswahlBereinigung.Items.Count - 1 Then
                            Sonstiges2.Append(";")
                        End If
                    Next

                    Dim produktpruefen As New Integer
                    Dim Variable As String()
                    produktpruefen = 0
                    Dim OS As New OS_Erkennung
                    Dim SystemumwandelnGelesen As String
                    Dim strprodukte1 As New List(Of String)
                    Dim produkte1 As String = ""

                    ' Splitting "A;B;C" on ";" gives three products, and a single product gives an
                    ' array of one.
                    Variable = Split(Sonstiges2.ToString, ";")

                    ' Each selected product is turned into its abbreviation. Its sister system is
                    ' added too, unless OS_Erkennung returns text 0. With P1 (sister S1) and P2
                    ' (none) the list is K1, S1, K2.
                    For produktpruefen = 0 To Variable.GetUpperBound(0)
                        strprodukte1.Add(OS.ProduktZuKürzel(Variable(produktpruefen).ToString))
                        ' ProduktZuKürzel is called a second time for the same product, and
                        ' SchwesterSystem maps that abbreviation to its sister system.
                        SystemumwandelnGelesen = OS.SchwesterSystem(OS.ProduktZuKürzel(Variable(produktpruefen).ToString))
                        ' The result is compared with text 0 of the current language, and only a
                        ' different value is added.
                        If Not SystemumwandelnGelesen = [SpracheGUI].GetText(SpracheDiesesSystem, 0) Then
                            strprodukte1.Add(SystemumwandelnGelesen)
                        End If
                    Next
                    ' Duplicates are removed because two products can share a sister system.
                    strprodukte1 = Tool.DeleteDoublicates(Of String)(strprodukte1)

                    ' Each entry is followed by ";", and the test below strips that separator once
                    ' at the end.
                    For Each it As String In strprodukte1
                        produkte1 = produkte1 & it.ToString & ";"
                    Next

                    ' Only the trailing separator is cut, so "K1;S1;K2;" becomes "K1;S1;K2". An
                    ' empty list stays "".
                    If Right(produkte1, 1) = ";" Then
                        produkte1 = Left(produkte1, Len(produkte1) - 1)
                    End If

                    ' UpdatedateiVerkleinern receives the de-duplicated abbreviations as one
                    ' semicolon-separated string.
                    Wrapper.UpdatedateiVerkleinern(produkte1)

                Case "updates_ausschließen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    ' The list copies the displayed text of every item in lbAusschluss.
                    Dim Liste As New List(Of String)
                    For I As Integer = 0 To frmWillkommen2.lbAusschluss.Items.Count - 1
                        Liste.Add(frmWillkommen2.lbAusschluss.Items(I).ToString)
                    Next
                    ' The exclusion list is de-duplicated and sorted before ExcludeKBTXT is
                    ' overwritten with it.
                    Liste = Tool.DeleteDoublicates(Of String)(Liste)
                    ' Sort uses the default string comparer for the current culture, so the KB
                    ' file is written in that order.
                    Liste.Sort()


                    ' The False argument overwrites ExcludeKBTXT, so each run replaces the whole
                    ' exclusion list. ExcludeTXT below is only appended to.
                    Using LeseDatei1 As New StreamWriter(GWC.ExcludeKBTXT, False, System.Text.Encoding.UTF8)

                    Dim x As Integer
                    ' A second BGW_Funktionen instance, w, is used here only for
                    ' NichtAnzuzeigendeDateien.
                    Dim w As New BGW_Funktionen()
                    Dim Einlesen2 As String
                    For x = 0 To Liste.Count - 1
                        ' Einlesen2 is reset for each entry, so an entry with no matching row ends
                        ' up with no file name.
                        Einlesen2 = vbNullString
                        ' Every entry goes into the KB file, whether or not it is found in
                        ' InfosTXT.
                        LeseDatei1.WriteLine(Liste(x).ToString)
                        ' InfosTXT is reopened and read from the top for every excluded entry.
                        ' Field 1 is matched against the entry, and the file name from field 5 is
                        ' taken.
                        Using sourceFile As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                            sourceFile.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                            sourceFile.SetDelimiters(";")
                            Dim currentRow As String()

                            While Not sourceFile.EndOfData
                                ' Fields 1 and 5 are indexed directly. Every row therefore needs
                                ' at least two fields, and a matching row at least six.
                                currentRow = sourceFile.ReadFields()
                                If Liste(x).ToString = currentRow(1) Then
                                    ' GetFileName keeps only the last part of the path in field 5,
                                    ' so "C:\U\a.msu" gives "a.msu".
                                    Einlesen2 = Path.GetFileName(currentRow(5))
                                    Exit While
                                End If
                            End While
                        End Using
                        ' NichtAnzuzeigendeDateien is called even for an empty name. Its answer
                        ' decides whether the name goes into ExcludeTXT.
                        Dim istEineDateiAnzuzeigen As Boolean = w.NichtAnzuzeigendeDateien(Einlesen2)

                        ' Only files that NichtAnzuzeigendeDateien does not flag are appended to
                        ' ExcludeTXT. An empty name is skipped.
                        If istEineDateiAnzuzeigen = False Then
                            If Einlesen2 = vbNullString Then Continue For
                            Using writer As StreamWriter = File.AppendText(GWC.ExcludeTXT)
                                writer.WriteLine(Path.GetFileName(Einlesen2))
                                writer.Close()
                            End Using
                        End If

                    Next x
                    LeseDatei1.Flush()
                    LeseDatei1.Dispose()
                    LeseDatei1.Close()
                    End Using

                    ' This step finishes inside this method. Message 1074 is shown and the
                    ' start-menu lock is released, with no BGW_Funktionen task started.
                    MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1074), MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")

                    Tool.SperreStartmenüAufheben()



                Case "ausgewählte_dateien_kopieren"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    ' Einlesen is cleared first, as in dateien_kopieren, so only the current list
                    ' is joined.
                    Austausch_Modulübergreifend.Einlesen = ""

                    For I As Integer = 0 To frmWillkommen2.lbKopierenNeu.Items.Count.ToString - 1
                        If Not Austausch_Modulübergreifend.Einlesen = "" Then
                            Austausch_Modulübergreifend.Einlesen = Austausch_Modulübergreifend.Einlesen & vbCr & frmWillkommen2.lbKopierenNeu.Items(I).ToString
                            Continue For
                        End If
                        If Austausch_Modulübergreifend.Einlesen = "" Then
                            Austausch_Modulübergreifend.Einlesen = frmWillkommen2.lbKopierenNeu.Items(I).ToString
                        End If
                    Next

                    ' Here the joined text is tested, not the item count, so a list whose items
                    ' all have empty text is treated as empty too.
                    If Austausch_Modulübergreifend.Einlesen = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1155).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    ' Only this path sets NurUpdatesKopieren. "dateien_kopieren" leaves the flag
                    ' at its previous value.
                    Austausch_Modulübergreifend.NurUpdatesKopieren = True

                    ' The count is again passed as text, for example "2" for two entries.
                    Wrapper.Dateien_Kopieren(frmWillkommen2.lbKopierenNeu.Items.Count.ToString)

                Case "SHA1_werte"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    ' The SHA-1 step runs through Tool.SHA1_Ausgewählte_Dateien, with no arguments
                    ' and no input check.
                    Tool.SHA1_Ausgewählte_Dateien()

                Case "updates_ausblenden_sammeln"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Dim Sonstiges4 As New Text.StringBuilder("", 0, 0, 0)
                    ' Selected titles are matched against field 3 of InfosTXT, and field 1 of each
                    ' matching row is collected with a trailing ";", for example "id1;id2;". A
                    ' title that appears on several rows adds several ids.
                    For I As Integer = 0 To frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Count - 1
                        ' Only selected items are looked up, and unselected ones add nothing.
                        If frmWillkommen2.lbUpdatesZumEinUndAusblenden.GetSelected(I) = True Then
                            Dim results As String()
                            ' InfosTXT is parsed again from the start for every selected item, so
                            ' three selected titles read the file three times.
                            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                                parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                                parser.SetDelimiters(";")
                                While Not parser.EndOfData
                                    results = parser.ReadFields()
                                    ' The list item is an Object, so = is a late-bound comparison
                                    ' with field 3 of the row.
                                    If frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items(I) = results(3) Then
                                        Sonstiges4.Append(results(1))
                                        Sonstiges4.Append(";")
                                    End If
                                End While
                            End Using
                        End If
                    Next

                    ' Sonstiges is cleared first and then set, so it holds only the ids found in
                    ' this step.
                    GWC.Sonstiges = ""
                    GWC.Sonstiges = Sonstiges4.ToString
                    Sonstiges4 = Nothing
                    ' No matching row leaves Sonstiges empty, so nothing is hidden and no scan
                    ' starts.
                    If GWC.Sonstiges = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1152).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    ' The hide flags are set before the rescan, which then hides the ids held in
                    ' GWC.Sonstiges.
                    GWC.HideAndUnhideUpdates = True
                    ' HideUpdates True with UnhideUpdates False selects hiding. The unhide branch
                    ' below sets the reverse pair.
                    GWC.HideUpdates = True
                    GWC.UnhideUpdates = False
                    ' The rescan uses the same choice between hybrid and plain scanning as
                    ' wua_scan.
                    If GWC.HybridModus Then
                        Wrapper.ScanSoftwareHybridOnline(My.Computer.Name.ToString)
                    Else
                        Wrapper.ScanSoftware(My.Computer.Name.ToString, False, False)
                    End If

                Case "updates_einblenden_sammeln"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Ids are gathered from InfosTXT exactly as in the hide branch above: field 1
                    ' of each row whose field 3 matches a selected title.
                    Dim Sonstiges5 As New Text.StringBuilder("", 0, 0, 0)
                    For I As Integer = 0 To frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Count - 1
                        If frmWillkommen2.lbUpdatesZumEinUndAusblenden.GetSelected(I) = True Then
                            Dim results As String()
                            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                                parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                                parser.SetDelimiters(";")
                                While Not parser.EndOfData
                                    results = parser.ReadFields()
                                    If frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items(I) = results(3) Then
                                        Sonstiges5.Append(results(1))
                                        Sonstiges5.Append(";")
                                    End If
                                End While
                            End Using
                        End If
                    Next

                    GWC.Sonstiges = ""
                    GWC.Sonstiges = Sonstiges5.ToString
                    Sonstiges5 = Nothing
                    ' Message 1153 is shown when none of the selected titles was found in
                    ' InfosTXT.
                    If GWC.Sonstiges = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1153).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If
                    ' The same rescan as for hiding runs here, but with UnhideUpdates set.
                    GWC.HideAndUnhideUpdates = True
                    GWC.HideUpdates = False
                    GWC.UnhideUpdates = True
                    If GWC.HybridModus Then
                        Wrapper.ScanSoftwareHybridOnline(My.Computer.Name.ToString)
                    Else
                        Wrapper.ScanSoftware(My.Computer.Name.ToString, False, False)
                    End If

                Case "wsus_dateien_kopieren"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Dim Temp As String
                    ' A new random folder under %TEMP% receives the download. Its path is handed
                    ' on through Austausch_Modulübergreifend.Sonstiges.
                    Temp = IO.Path.Combine(Environment.GetEnvironmentVariable("temp").ToString, IO.Path.GetRandomFileName)
                    Dim infoTemp As New IO.DirectoryInfo(Temp)
                    ' The folder named by GetRandomFileName is created only if it is missing.
                    If infoTemp.Exists = False Then infoTemp.Create()
                    Austausch_Modulübergreifend.Sonstiges = ""
                    ' DirectoryInfo.ToString returns the path it was built with, so Sonstiges
                    ' holds the full temp folder path.
                    Austausch_Modulübergreifend.Sonstiges = infoTemp.ToString
                    ' The progress bar and the taskbar indicator switch to marquee mode, with 0
                    ' for both numeric arguments, before the list file is written.
                    Tool.ProgressbarAuswählen("marquee", True, 0, 0)
                    Wrapper.TaskbarAnzeige("wua", "marquee", 0, 0)
                    frmWillkommen2.pgrHauptMarquee.Refresh()
                    frmWillkommen2.pgrHauptContinous.Refresh()

                    Dim i As Integer
                    Dim x As Integer
                    ' tmpWSUS.txt has a fixed name directly in %TEMP%, not in the random folder.
                    ' The False argument overwrites it with UTF-8 text.
                    Dim LeseDatei1 As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\tmpWSUS.txt", False, System.Text.Encoding.UTF8)
                    ' lbGefundenWSUS and lbVerstecktKopierenWSUS are parallel lists. A selected
                    ' title found at index x writes the hidden entry at the same x (the source) and
                    ' the title (the file name). tmpWSUS.txt is overwritten each time.
                    For i = 0 To frmWillkommen2.lbKopierenWSUS.Items.Count.ToString - 1
                        Dim tmpWSUS As String = frmWillkommen2.lbKopierenWSUS.Items.Item(i)
                        ' Each selected title is compared with every found title. A title that
                        ' appears twice in lbGefundenWSUS writes two lines and is counted twice.
                        For x = 0 To frmWillkommen2.lbGefundenWSUS.Items.Count.ToString - 1
                            If tmpWSUS = frmWillkommen2.lbGefundenWSUS.Items(x) Then
                                ' Each line reads "source;title", where the source is the hidden
                                ' entry at the same index x.
                                LeseDatei1.WriteLine(frmWillkommen2.lbVerstecktKopierenWSUS.Items(x) & ";" & frmWillkommen2.lbGefundenWSUS.Items(x))
                                ' GesamtAnzahl is only increased here and not reset first, so it
                                ' adds to any count left from before.
                                Austausch_Modulübergreifend.GesamtAnzahl += 1
                            End If
                        Next
                    Next
                    LeseDatei1.Flush()
                    LeseDatei1.Dispose()
                    LeseDatei1.Close()
                    ' DownloadFormatieren is given the temp folder path that was stored in
                    ' Sonstiges.
                    Wrapper.DownloadFormatieren(Austausch_Modulübergreifend.Sonstiges)

                Case "sprachen_xp"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The language settings use the key "einstellungen_sprache" with the shared
                    ' helper.
                    AusgelagerteFunktionen.Einstellungen_Schreiben_Allgemein("einstellungen_sprache")

                Case "netzwerkinstallation_starten"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Same handling as the report step: the password is copied to the shared field
                    ' and the box is cleared before the network installation starts.
                    Austausch_Modulübergreifend.PasswortFürRemoteWMI = ""
                    Austausch_Modulübergreifend.PasswortFürRemoteWMI = frmWillkommen2.txtPasswortNetzwerkinstallation.Text
                    ' The user name and the restart password are copied as typed. Only the
                    ' installation password box is cleared afterwards.
                    Austausch_Modulübergreifend.BenutzerFürVerbindung = frmWillkommen2.txtBenutzer.Text
                    Austausch_Modulübergreifend.PasswortFürVerbindung = frmWillkommen2.txtKennwortNeustart.Text
                    frmWillkommen2.txtPasswortNetzwerkinstallation.Text = ""
                    Wrapper.Netzwerkinstallation()

                Case "computerinformationen_netzwerkrechner_anzeigen"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    ' Computer name and password are both required. Texts 1156 and 1157 are the
                    ' same messages the other remote branches show.
                    If frmWillkommen2.txtComputerWMI.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1156).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    If frmWillkommen2.txtPasswort.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1157).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    ' Computerinformationen_Netzwerkrechner receives no arguments, so the computer
                    ' name is not passed from here.
                    Wrapper.Computerinformationen_Netzwerkrechner()

                Case "ausgewählte_dateien_kopieren_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Try
                        ' NurUpdatesKopieren is set inside the Try. An exception from the copy
                        ' call is shown as a message, and the form is shown again.
                        Austausch_Modulübergreifend.NurUpdatesKopieren = True
                        Wrapper.AusgewählteUpdatesKopieren()
                    Catch ex1 As Exception
                        MsgBox(ex1.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.Show()
                    End Try

                Case "Updatedienst_neustarten_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.UpdatedienstNeustart()

                Case "beschreibung_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.BeschreibungUpdateAnzeigen()

                Case "ergebnisprotokoll_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.EreignisprotokollAuflisten()

                Case "updateverzeichnis_neu_erstellen_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Try
                        ' "einstellung" is put into Sonstiges right before
                        ' UpdateverzeichnisAnlegen is called.
                        Austausch_Modulübergreifend.Sonstiges = "einstellung"
                        Tool.UpdateverzeichnisAnlegen()
                    Catch ex2 As Exception
                        MsgBox(ex2.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.Show()
                    End Try

                Case "sysinternalssuite_aktualisieren_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.SysinternalsSuiteAktualisieren()

                Case "Systemwiederherstellung_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Try
                        ' rstrui.exe is tried in system32\restore first and then in system32. A
                        ' message appears only if both fail.
                        Process.Start(IO.Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\restore\rstrui.exe"))
                        ' The lock is released right after Process.Start, so the task ends as soon
                        ' as the restore tool is launched. The tool is not waited for.
                        Tool.SperreStartmenüAufheben()
                    Catch ex As Exception
                        Try
                            Process.Start(IO.Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\rstrui.exe"))
                            Tool.SperreStartmenüAufheben()
                        Catch ex1 As Exception
                            ' Only the error from the second attempt is shown. The first error is
                            ' dropped.
                            MsgBox(ex1.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        End Try
                    End Try

                Case "treiber_lokal_einstiegsbild"
                    ' The entry-screen name is stored in AktionEinstiegsbild before the driver
                    ' scan starts.
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Austausch_Modulübergreifend.Art = "treiber"
                    If Austausch_Modulübergreifend.Art = "treiber" Then
                        ' The info link is hidden for driver scans.
                        frmWillkommen2.lnkInfos.Visible = False
                    End If
                    ' The local computer name is lower-cased here, so "PC01" becomes "pc01", while
                    ' the update scans pass the name unchanged.
                    Wrapper.ScanTreiber(My.Computer.Name.ToLower, False, False)

                Case "Alle_heruntergeladenen_WSUS_einstiegsbild"
                    GWC.AktionVorher = GWC.Aktion
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' AktionVorher is captured before Aktion is reassigned to the same name, and
                    ' AktionEinstiegsbild keeps that name too.
                    GWC.Aktion = "Alle_heruntergeladenen_WSUS_einstiegsbild"
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    ' WSUS_Vollzugriff is called with no arguments after both action fields hold
                    ' the entry-screen name.
                    Wrapper.WSUS_Vollzugriff()

                Case "Updateinformationen_WSUS_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Label131 shows text 399 followed directly by GWC.WSUSServer, with no
                    ' separator added.
                    frmWillkommen2.Label131.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 399) & GWC.WSUSServer
                    frmWillkommen2.Label130.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 1000)
                    ' Aktion becomes the name without the entry-screen suffix before the list view
                    ' is rebuilt.
                    GWC.Aktion = "Updateinformationen_WSUS"

                    ' Clear also removes the columns, so all seven are added again, each with a
                    ' fixed width.
                    frmWillkommen2.lvBerichtWSUS.Clear()
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 996), 241)
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 997), 152)
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 1444), 137)
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 1445), 137)
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 1446), 137)
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 998), 137)
                    frmWillkommen2.lvBerichtWSUS.Columns.Add([SpracheGUI].GetText(SpracheDiesesSystem, 999), 191)
                    GWC.Verfahren = "WSUS"
                    ' Both the GWC field and the module-level Verfahren are set to "WSUS".
                    Verfahren = "WSUS"
                    Wrapper.UpdateInformationen()

                Case "Liste_aller_Dateien_einstiegsbild"
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.WSUS_Alle_Dateien_auflisten()

                Case "fehlende_updates_auswählen_remote"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    If frmWillkommen2.txtRemoteComputer.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1156).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    If frmWillkommen2.txtPasswortFehlend.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1157).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        GWC.IsRunnningTask = False
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Exit Sub
                    End If

                    ' The result panes and the counter label are reset before the remote scan
                    ' fills them again.
                    frmWillkommen2.lbGefundenNeu.Items.Clear()
                    frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245)
                    frmWillkommen2.lblQuelle.Text = ""
                    frmWillkommen2.lblGrößeNeu.Text = ""
                    frmWillkommen2.lblErstelltNeu.Text = ""
                    frmWillkommen2.rtbBeschreibung.Text = ""
                    frmWillkommen2.lbKopierenNeu.Items.Clear()
                    frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245)
                    ' Assigning 0 to Text goes through VB's implicit conversion, so the label
                    ' shows "0".
                    frmWillkommen2.Label62.Text = 0
                    frmWillkommen2.Label61.Text = ""
                    ' The remote name is passed as typed, with both extra flags False.
                    Wrapper.FehlendeUpdates(frmWillkommen2.txtRemoteComputer.Text, False, False)

                Case "treiber_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' AktionEinstiegsbild is set before the empty check, so it keeps this name
                    ' even when the check stops the scan.
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    If frmWillkommen2.txtTreiberNetzwerkcomputer.Text = "" Then
                        MsgBox([SpracheGUI].GetText(SpracheDiesesSystem, 1133).ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Information")
                        frmWillkommen2.btnZurück.Enabled = True
                        frmWillkommen2.btnWeiter.Enabled = True
                        Tool.SperreStartmenüAufheben()
                        Exit Sub
                    End If
                    ' The network computer's name is passed as typed, unlike the local driver
                    ' scan, which lower-cases it.
                    Wrapper.ScanTreiber(frmWillkommen2.txtTreiberNetzwerkcomputer.Text, False, False)

                Case "ausschließen_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The entry-screen variants keep their own name in AktionEinstiegsbild and
                    ' then switch Aktion to the follow-up action before the scan starts.
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    GWC.Aktion = "updates_ausschließen"
                    GWC.AutomatischeErfassung = False
                    If GWC.HybridModus Then
                        Wrapper.ScanSoftwareHybridOnline(My.Computer.Name.ToString)
                    Else
                        Wrapper.ScanSoftware(My.Computer.Name.ToString, False, False)
                    End If

                Case "ausblenden_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    ' Texts 1026 and 1027 label the hide page. The unhide branch below puts 1030
                    ' and 1031 on the same labels and clears the same list.
                    frmWillkommen2.Label208.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 1026)
                    frmWillkommen2.Label176.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 1027)
                    frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Clear()
                    frmWillkommen2.rtbBeschreibungAusschlussAusblenden.Text = ""
                    ' Aktion becomes "updates_ausblenden" before the scan starts, while
                    ' AktionEinstiegsbild keeps the entry-screen name.
                    GWC.Aktion = "updates_ausblenden"
                    GWC.AutomatischeErfassung = False
                    If GWC.HybridModus Then
                        Wrapper.ScanSoftwareHybridOnline(My.Computer.Name.ToString)
                    Else
                        Wrapper.ScanSoftware(My.Computer.Name.ToString, False, False)
                    End If

                Case "einblenden_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    GWC.AktionEinstiegsbild = GWC.Aktion
                    frmWillkommen2.Label208.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 1030)
                    frmWillkommen2.Label176.Text = [SpracheGUI].GetText(SpracheDiesesSystem, 1031)
                    frmWillkommen2.lbUpdatesZumEinUndAusblenden.Items.Clear()
                    frmWillkommen2.rtbBeschreibungAusschlussAusblenden.Text = ""
                    ' Aktion becomes "updates_einblenden" before the scan, in the same pattern as
                    ' the hide branch.
                    GWC.Aktion = "updates_einblenden"
                    GWC.AutomatischeErfassung = False
                    If GWC.HybridModus Then
                        Wrapper.ScanSoftwareHybridOnline(My.Computer.Name.ToString)
                    Else
                        Wrapper.ScanSoftware(My.Computer.Name.ToString, False, False)
                    End If

                Case "Zwischenablage_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' Aktion is changed before AktionVorher is copied, so both hold
                    ' "wsus_zwischenablage".
                    GWC.Aktion = "wsus_zwischenablage"
                    GWC.AktionVorher = GWC.Aktion
                    Wrapper.Zwischenablage()

                Case "Alte_Updates_entfernen_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' This entry-screen variant runs the same outdated-update scan as
                    ' Alte_Updates_entfernen, with AutomatischeErfassung off.
                    GWC.AutomatischeErfassung = False
                    Wrapper.ScanVeralteteUpdates(My.Computer.Name.ToString, False, False)

                Case "komponenten_xp_herunterladen_einstiegsbild"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.FehlendeKomponentenHerunterladen()

                ' Setup step 0 (tab 51) leads to step 1 (tab 32); Back does the reverse.
                Case "setup_schritt_0"
                    GWC.Aktion = "setup_schritt_1"
                    ' Step 0 only switches Aktion and the tab. It sets no running state and
                    ' disables no buttons.
                    frmWillkommen2.TabControl1.SelectTab(32)

                Case "produkt", "produktfamilie"
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    ' The product or product-family parameter is read from
                    ' Austausch_Modulübergreifend, not from the form.
                    Wrapper.WSUS_Produktfamilie_Produkt_ermitteln(Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter)

                Case "wsus_produktfamilien_extrahieren"
                    ' The action name is saved in AktionVorher before copying. This branch neither
                    ' sets IsRunnningTask nor changes the buttons.
                    GWC.AktionVorher = GWC.Aktion
                    Wrapper.WSUS_Produkt_Produktfamilie_kopieren(frmWillkommen2.cmb_Produktfamilie_Produkt.Text)

                Case "wsus_updates_ablehnen_einstiegsbild"
                    ' The three decline stages each disable only Back and Next and leave
                    ' IsRunnningTask untouched.
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.WSUS_Updates_ablehnen_Schritt_1()

                Case "wsus_updates_ablehnen"
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.WSUS_Updates_ablehnen_Schritt_2()

                Case "wsus_updates_ablehnen_durchführen"
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False
                    Wrapper.WSUS_Updates_ablehnen_Schritt_3()

                Case "wsus_datenbank_infos"
                    ' "wsus_datenbank_infos" is passed on as the helper key, and no running state
                    ' is set.
                    AusgelagerteFunktionen.Einstellungen_Schreiben_Allgemein("wsus_datenbank_infos")

                ' The ISO is built from the source folder and kit chosen on tab 49.
                Case "dvd_erstellen_windows"
                    ' The Windows source path is kept in GWC, the chosen kit version in
                    ' Austausch_Modulübergreifend, and the kit path in the registry under "WAIK",
                    ' all before ISO_Erstellen runs.
                    GWC.PfadQuelleWindowsDVD = frmWillkommen2.txtPfadDVD.Text
                    Austausch_Modulübergreifend.WAIKVersion = frmWillkommen2.cmbWAIKDVD.Text
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", frmWillkommen2.txtPfadWAIKDVD.Text)
                    Wrapper.ISO_Erstellen()

                Case "sequenz_laden"
                    ' Path.Combine joins the update folder and the typed name. A rooted name such
                    ' as "D:\x.seq" is returned on its own, and the update folder is ignored.
                    Wrapper.Installationssequenz_laden(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, frmWillkommen2.txtSequenzDatei.Text))

                Case "nichts"
                    ' The branch named "nichts" runs a WSUS file search on the folder typed in
                    ' txtDateiWSUSVerzeichnis.
                    Wrapper.WSUS_Update_Finden(frmWillkommen2.txtDateiWSUSVerzeichnis.Text)

                ' The chosen favourites are stored as text numbers (FavoritenTextIndex) and as
                ' positions in the task list (FavoritenTagIndex), which AufgabenBaumstrukturVerwalten reads.
                Case "favoriten_schreiben"
                    Dim TextIndex As New List(Of String)
                    Dim TagIndex As New List(Of String)
                    For Each Eintrag As Object In frmWillkommen2.lbAufgabenAusgewählt.Items
                        ' Entries are trimmed on both sides, so padding in the list text does not
                        ' stop a match.
                        Dim Aufgabe As String = Trim(Eintrag.ToString)
                        For Position As Integer = 0 To frmWillkommen2.lbAufgabenVerfügbar.Items.Count - 1
                            ' The first matching position wins. An entry not found in
                            ' lbAufgabenVerfügbar adds nothing to TagIndex, so the two lists can
                            ' differ in length.
                            If Trim(frmWillkommen2.lbAufgabenVerfügbar.Items(Position).ToString) = Aufgabe Then TagIndex.Add(Position.ToString) : Exit For
                        Next
                        ' Text numbers 1 to 2000 are scanned in order, and the first one whose
                        ' text equals the entry is taken. An entry with no match adds nothing to
                        ' TextIndex.
                        For Textnummer As Integer = 1 To 2000
                            If SpracheGUI.GetText(SpracheDiesesSystem, Textnummer) = Aufgabe Then TextIndex.Add(Textnummer.ToString) : Exit For
                        Next
                    Next
                    ' String.Join gives, for example, "12;345" for two favourites and "" when none
                    ' matched.
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "FavoritenTextIndex", String.Join(";", TextIndex))
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "FavoritenTagIndex", String.Join(";", TagIndex))
                    ' The favourites node at FavoritenEbeneKnoten loses its children, and the
                    ' chosen list is emptied before the tree is rebuilt.
                    frmWillkommen2.TreeView1.Nodes(GWC.FavoritenEbeneKnoten).Nodes.Clear()
                    frmWillkommen2.lbAufgabenAusgewählt.Items.Clear()
                    ' AufgabenBaumstrukturVerwalten rebuilds the tree after both registry values
                    ' are written.
                    AufgabenBaumstrukturVerwalten()

            End Select

    End Sub


End Class

End Namespace
