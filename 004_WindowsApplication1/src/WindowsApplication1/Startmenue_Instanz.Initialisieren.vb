' Maps one task key to the preparation of a page on frmWillkommen2, all inside a single Select
' Case wrapped in one Try. Each call first resets the same inputs. The matching branch then fills
' captions and lists and records its state in the module values Aktion, AktionVorher and
' AktionEinstiegsbild, which stay set after the method returns. Some branches hand the rest of the
' work to Tool, BGW_Funktionen or AusgelagerteFunktionen instead of selecting a page. Branches
' that open a file or folder end with Tool.SperreStartmenüAufheben. Many branches share tab 46 and
' differ only in the heading, text and Aktion they put there, so Aktion is the only value this
' method leaves to tell those pages apart.
Option Explicit On
Imports Microsoft.Win32
Imports System.IO
Imports System.Globalization
Namespace WindowsApplication1
Partial Public Class Startmenue_Instanz


    ''' <summary>
    ''' Prepares frmWillkommen2 for one start menu task. It clears shared input fields and fills
    ''' captions from the language tables. It sets Aktion, and for some tasks AktionVorher or
    ''' AktionEinstiegsbild, and selects the tab page. TreeView1 is disabled on entry, and in this
    ''' method only Case Else and the outer Catch enable it again. The Catch shows the message of a
    ''' failure halfway through a branch, so another task can be chosen.
    ''' </summary>
    Public Sub AufgabeInitialisieren(ByVal Aufgabe As String)

        ' Only the Setup branch assigns this. It stays Nothing when the OfflineScan value is
        ' neither 1, 0 nor empty. VB string concatenation treats Nothing as an empty string, so
        ' the title then ends with the version and a space.
        Dim StrCasual As String = Nothing
        ' Two separate AusgelagerteFunktionen objects are created on every call, whatever the
        ' task. AWFunk is used by the Allgemein and WUA branches to load settings, and AusgFunk
        ' only by the Umgebung branch to show IP addresses. BGWFunk serves the branches that pass
        ' their work on to a BGW_Funktionen method.
        Dim AWFunk As New AusgelagerteFunktionen
        Dim BGWFunk As New BGW_Funktionen
        Dim AusgFunk As New AusgelagerteFunktionen


        ' Task is a plain copy of the argument. The Select Case compares it with fixed keys, and a
        ' key without a Case, including an empty string or Nothing, lands in Case Else.
        Dim Task As String
        Task = Aufgabe
        Try
            ' Locking comes first so that a second click in the tree cannot start another task
            ' while this one is being prepared. A failure anywhere after this point still reaches
            ' the outer Catch with the tree locked.
            frmWillkommen2.TreeView1.Enabled = False
            ' This is reset on every call, before the task is known, so a remote WMI password
            ' entered for an earlier task is not reused by the next one.
            Austausch_Modulübergreifend.PasswortFürRemoteWMI = ""

            'Alles alte löschen
            frmWillkommen2.chkWSUSErfassung.Checked = False

            ' These inputs are cleared for every task, not only for the tasks that show them, so
            ' targets, account names and passwords from a previous task do not carry over to the
            ' next page. The netzwerkinstallation branch clears the first six of them again.
            frmWillkommen2.txtZielcomputer.Text = ""
            frmWillkommen2.txtBenutzer.Text = ""
            frmWillkommen2.txtKennwortNeustart.Text = ""
            frmWillkommen2.txtGastkonto.Text = ""
            frmWillkommen2.txtKennwortGastkonto.Text = ""
            frmWillkommen2.txtNetzlaufwerkZielsystem.Text = ""
            frmWillkommen2.txtPasswortNetzwerkinstallation.Text = ""
            frmWillkommen2.txtRemoteComputer.Text = ""
            frmWillkommen2.txtPasswortFehlend.Text = ""

            ' Each Case key is compared as a whole string. Branches end in different ways: most
            ' select a page of TabControl1, some only start a helper, and the file and folder
            ' branches open something through Process.Start and then call SperreStartmenüAufheben.
            Select Case Task

                ' Download search: the captions are set, the search and copy lists are emptied,
                ' and the page opens with the local computer option preselected.
                Case "Updates_herunterladen"

                    frmWillkommen2.Label43.Text = SpracheGuiArray(370)


                    frmWillkommen2.Label44.Text = SpracheGuiArray(449)

                    frmWillkommen2.rtbBeschreibungDownload.Text = SpracheGuiArray(371)


                    'Updatesuche
                    '===========================================
                    frmWillkommen2.txtNetzwerk.Text = ""
                    frmWillkommen2.txtFremde.Text = ""
                    ' Both result lists are emptied so that results from a previous search are not
                    ' offered again. lblVol restarts at the text 0, not at an empty string.
                    frmWillkommen2.lbGefunden.Items.Clear()
                    frmWillkommen2.lbKopieren.Items.Clear()
                    frmWillkommen2.txtSuchGefunden.Text = ""

                    frmWillkommen2.lnkInformation.Text = ""
                    frmWillkommen2.rtbBeschreibungDownload.Text = ""
                    frmWillkommen2.lblGröße.Text = ""
                    frmWillkommen2.lblVeröffentlicht.Text = ""
                    frmWillkommen2.lblVol.Text = "0"
                    frmWillkommen2.lblComputer.Text = ""
                    frmWillkommen2.lblZiel.Text = ""
                    frmWillkommen2.txtSuchKopieren.Text = ""

                    'Textbeschreibungen festlegen - Auswahlmenüs
                    frmWillkommen2.Label43.Text = SpracheGuiArray(669)
                    frmWillkommen2.Label44.Text = SpracheGuiArray(670)
                    frmWillkommen2.GroupBox13.Text = SpracheGUI.GetText(SpracheDiesesSystem, 395)
                    frmWillkommen2.optLokal.Text = SpracheGuiArray(671)
                    frmWillkommen2.optNetzwerkcomputer.Text = SpracheGuiArray(672)
                    frmWillkommen2.Label14.Text = SpracheGuiArray(673)
                    frmWillkommen2.optDritte.Text = SpracheGuiArray(674)


                    frmWillkommen2.Label7.Text = SpracheGuiArray(675)

                    ' Art is cleared so that the update source starts undecided each time the page
                    ' opens. The default choice here is optLokal, which is checked a few lines
                    ' below.
                    Austausch_Modulübergreifend.Art = Nothing
                    frmWillkommen2.rtbText.Enabled = True
                    'Radiobuttons Updateart festlegen
                    frmWillkommen2.optLokal.Checked = True
                    ' Tab 2 holds the download search. Aktion is assigned only after the tab is
                    ' selected, so any handler run by the tab change still sees the Aktion of the
                    ' previous task.
                    frmWillkommen2.TabControl1.SelectTab(2)

                    Aktion = "wua_scan"


                ' Management page. Aktion and AktionVorher are both set to the same key before any
                ' control is touched, so both already hold the new task if a later step throws and
                ' the outer Catch shows its message.
                Case "Verwalten"

                    Aktion = "verwaltung"
                    AktionVorher = Aktion

                    'Produkt Datei leeren
                    frmWillkommen2.txtDatei.Text = ""

                    ' All three lists are cleared before they are refilled. Without this, every
                    ' visit to the page would append another full copy of the products, phases and
                    ' languages.
                    frmWillkommen2.cmbProdukte.Items.Clear()
                    frmWillkommen2.cmbInstallationsphase.Items.Clear()
                    frmWillkommen2.cmbSprache.Items.Clear()

                    ' The first product entry is the localized text 533. The same text is the
                    ' first phase entry and the preset text of the language list, so all three
                    ' start on the same localized text.
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 98))
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 719))
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 720))
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 844))
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 845))
                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 785))
                    ' From here on, the product names are fixed English literals and are not
                    ' translated. They follow the localized entries, with the newer Windows
                    ' releases and Office ahead of the older releases.
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
                    frmWillkommen2.cmbProdukte.Items.Add("Office")

                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")

                    ' Selecting index 0 shows the first item added, text 533, as long as the list
                    ' does not sort itself. The phase list below is preset the same way.
                    frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString

                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Update")
                    frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString


                    ' The language list holds the DisplayName of every culture the runtime
                    ' reports, both neutral and specific, so its length depends on the runtime and
                    ' the operating system rather than on this code.
                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSprache.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
                    ' Sorted is switched on after the list is filled, which sorts the items
                    ' already in it.
                    frmWillkommen2.cmbSprache.Sorted = True
                    frmWillkommen2.Label49.Text = SpracheGuiArray(676)
                    frmWillkommen2.Label48.Text = SpracheGuiArray(677)

                    frmWillkommen2.GroupBox16.Text = SpracheGuiArray(678)
                    frmWillkommen2.Label54.Text = SpracheGuiArray(679)
                    frmWillkommen2.chkLöschenVerhindern.Text = SpracheGuiArray(680)
                    frmWillkommen2.Label46.Text = SpracheGuiArray(681)

                    frmWillkommen2.Label53.Text = SpracheGuiArray(682)
                    frmWillkommen2.Label47.Text = SpracheGuiArray(683)
                    frmWillkommen2.Label50.Text = SpracheGuiArray(684)
                    frmWillkommen2.Label51.Text = SpracheGuiArray(685)

                    ' Tab 5 is selected last, after every caption and list on the management page
                    ' is ready.
                    frmWillkommen2.TabControl1.SelectTab(5)


                ' Integration into a Windows image. The branch checks whether an image already
                ' copied into the update directory is newer than the one on any disc in a drive,
                ' and it picks the servicing tool depending on whether dism.exe is present.
                Case "Updates_integrieren_Windows"

                    'Vor Zuweisung der Texte die Wörter für die neuen Einstellungen hinzufügen See GWC.INI

                    frmWillkommen2.Label21.Text = SpracheGuiArray(698)
                    frmWillkommen2.Label20.Text = SpracheGuiArray(699)

                    frmWillkommen2.GroupBox10.Text = SpracheGuiArray(700)
                    frmWillkommen2.optProduktDVDkopieren.Text = SpracheGuiArray(701)
                    frmWillkommen2.optProduktDVDbereitsKopiert.Text = SpracheGuiArray(702)
                    frmWillkommen2.GroupBox9.Text = SpracheGuiArray(703)
                    frmWillkommen2.optVerzeichnis.Text = SpracheGuiArray(704)
                    frmWillkommen2.Label22.Text = SpracheGuiArray(705)
                    frmWillkommen2.Label38.Text = SpracheGuiArray(812)

                    ' The default is to copy the product disc. The checks below may move the
                    ' choice to the already-copied option when a copy exists.
                    frmWillkommen2.optProduktDVDkopieren.Checked = True
                    frmWillkommen2.optProduktDVDbereitsKopiert.Checked = False

                    ' The current subtitle is stored in GWC.UntertitelVorher before this page is
                    ' shown. This branch itself does not change lblUntertitel.
                    GWC.UntertitelVorher = frmWillkommen2.lblUntertitel.Text

                    ' This block runs only when a copied Install.wim sits under DVD\sources in the
                    ' update directory. Without such a copy, the already-copied option keeps
                    ' whatever visibility and state it had.
                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then
                        Dim ISOModifiziert As New IO.FileInfo(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim"))

                        ' Only the drive letters D to Z are scanned, in alphabetical order. A, B
                        ' and C are never tested for a disc.
                        Dim Laufwerksbuchstaben() As String = {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                        Dim TestLaufwerk As String = ""
                        For Each Buchstabe In Laufwerksbuchstaben
                            ' File.Exists returns False rather than throwing for a letter with no
                            ' drive or no disc, so absent drives are simply skipped.
                            If IO.File.Exists(Buchstabe.ToString & ":\sources\Install.wim") Then
                                ' TestLaufwerk keeps the last drive that had the file. It ends
                                ' empty only when no drive from D to Z has sources\Install.wim.
                                ' For example, if the copy is older than the file on E:, the
                                ' option is left selectable but unchecked, and the scan moves on
                                ' to F.
                                TestLaufwerk = Buchstabe.ToString & ":"
                                Dim ISO As New FileInfo(TestLaufwerk & "\sources\Install.wim")

                                ' This compares last write times. A result of
                                ' zero or less means the copy was written no later than the disc
                                ' file, so the option is shown and stays selectable. A positive
                                ' result means the copy is newer, so the option is forced on and
                                ' locked, and the scan stops at that drive. For example, a copy
                                ' written at 10:00 against a disc file written at 09:00 gives a
                                ' positive result and the locked state.
                                If Date.Compare(ISOModifiziert.LastWriteTime, ISO.LastWriteTime) <= 0 Then
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Visible = True
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
                                End If
                                If Date.Compare(ISOModifiziert.LastWriteTime, ISO.LastWriteTime) > 0 Then
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Visible = True
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Checked = True
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = False
                                    Exit For
                                End If
                            End If
                        Next
                        ' No disc was found, so the existing copy is the only source, and the
                        ' already-copied option is shown, preselected and left changeable. If
                        ' discs were found but each one holds a newer file, this block is skipped
                        ' and the option is not checked.
                        If TestLaufwerk = "" Then
                            frmWillkommen2.optProduktDVDbereitsKopiert.Visible = True
                            frmWillkommen2.optProduktDVDbereitsKopiert.Checked = True
                            frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
                        End If
                    End If

                    ' The same check is repeated for an Install.esd copy. It runs after the
                    ' Install.wim block, so when both copies exist, each property this block sets
                    ' replaces the value the first block left. For example, an option locked by
                    ' the wim check becomes enabled again if a disc here holds a newer esd.
                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")) Then
                        Dim ISOModifiziert As New IO.FileInfo(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd"))

                        Dim Laufwerksbuchstaben() As String = {"D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
                        Dim TestLaufwerk As String = ""
                        For Each Buchstabe In Laufwerksbuchstaben
                            If IO.File.Exists(Buchstabe.ToString & ":\sources\Install.esd") Then
                                TestLaufwerk = Buchstabe.ToString & ":"
                                Dim ISO As New FileInfo(TestLaufwerk & "\sources\Install.esd")

                                If Date.Compare(ISOModifiziert.LastWriteTime, ISO.LastWriteTime) <= 0 Then
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Visible = True
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
                                End If
                                If Date.Compare(ISOModifiziert.LastWriteTime, ISO.LastWriteTime) > 0 Then
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Visible = True
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Checked = True
                                    frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = False
                                    Exit For
                                End If
                            End If

                        Next
                        If TestLaufwerk = "" Then
                            frmWillkommen2.optProduktDVDbereitsKopiert.Visible = True
                            frmWillkommen2.optProduktDVDbereitsKopiert.Checked = True
                            frmWillkommen2.optProduktDVDbereitsKopiert.Enabled = True
                        End If
                    End If

                    ' The presence of dism.exe under %windir%\system32 decides the tool. If windir
                    ' is not set, GetEnvironmentVariable returns Nothing, ToString throws, and the
                    ' outer Catch reports the error before any page is shown.
                    If IO.File.Exists(Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")) Then
                        ' With local DISM, the WAIK path box, LinkLabel4 and Button17 are
                        ' disabled, the path is emptied, and GWC.IsLokalesDISM is set to True. The
                        ' Else path enables those controls but does not reset GWC.IsLokalesDISM,
                        ' so a True from an earlier visit remains.
                        frmWillkommen2.optLokalesDISM.Checked = True
                        frmWillkommen2.txtWAIK.Enabled = False
                        frmWillkommen2.LinkLabel4.Enabled = False
                        frmWillkommen2.Button17.Enabled = False
                        frmWillkommen2.txtWAIK.Text = ""
                        GWC.IsLokalesDISM = True
                    Else
                        frmWillkommen2.optWAIKnutzen.Checked = True
                        frmWillkommen2.txtWAIK.Enabled = True
                        frmWillkommen2.LinkLabel4.Enabled = True
                        frmWillkommen2.Button17.Enabled = True
                    End If
                    ' These two controls are enabled on both tool paths. The updates folder box
                    ' and the controls that go with it start disabled and empty, so a path from an
                    ' earlier integration is not reused.
                    frmWillkommen2.NumIndex.Enabled = True
                    frmWillkommen2.LinkLabel5.Enabled = True

                    frmWillkommen2.txtUpdates.Enabled = False
                    frmWillkommen2.Button18.Enabled = False
                    frmWillkommen2.txtSuchbegriff.Enabled = False
                    frmWillkommen2.txtSuchbegriffVerzeichnis.Enabled = False
                    frmWillkommen2.Button12.Enabled = False
                    frmWillkommen2.txtUpdates.Text = ""

                    ' Aktion and AktionVorher are set only after all the checks above succeed, so
                    ' a failure during the drive scan leaves both with the previous task's values.
                    Aktion = "integration_windows"
                    AktionVorher = Aktion

                    frmWillkommen2.TabControl1.SelectTab(7)

                ' USB stick: this branch only sets captions before the helper takes over.
                ' lblLaufwerkDatenpartition reads its text through SpracheGUI.GetText, while the
                ' other captions come from SpracheGuiArray.
                Case "Stick"

                    frmWillkommen2.GroupBox14.Text = SpracheGuiArray(504)
                    frmWillkommen2.GroupBox15.Text = SpracheGuiArray(505)
                    frmWillkommen2.GroupBox54.Text = SpracheGuiArray(803)
                    frmWillkommen2.Label29.Text = SpracheGuiArray(796)
                    frmWillkommen2.LinkLabel2.Text = SpracheGuiArray(797)
                    frmWillkommen2.Label26.Text = SpracheGuiArray(798)
                    frmWillkommen2.Label27.Text = SpracheGuiArray(799)
                    frmWillkommen2.chkNTFS.Text = SpracheGuiArray(800)
                    frmWillkommen2.lblVolumeLabel.Text = SpracheGuiArray(802)
                    frmWillkommen2.optPartitionierung.Text = SpracheGuiArray(804)
                    frmWillkommen2.optNurKopieren.Text = SpracheGuiArray(805)
                    frmWillkommen2.lblLaufwerkDatenpartition.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1453)

                    ' After the captions, USBStick_erstellen fills the drive list, sets Aktion and
                    ' selects the stick page.
                    Tool.USBStick_erstellen()

                ' Windows Update client settings: captions, the placement of the day and time
                ' lists by language, their fixed entries, and which options apply to the running
                ' OS version.
                Case "WUAEinstellungen"

                    frmWillkommen2.lblAdminkonto.Text = SpracheGuiArray(622) & " " & SpracheGuiArray(776)
                    frmWillkommen2.Label32.Text = SpracheGuiArray(777)
                    frmWillkommen2.Label33.Text = SpracheGuiArray(778)
                    frmWillkommen2.GroupBox11.Text = SpracheGuiArray(779)
                    frmWillkommen2.optWULokalerPC.Text = SpracheGuiArray(780)
                    frmWillkommen2.optWUNetzwerkPC.Text = SpracheGuiArray(781)
                    frmWillkommen2.lblAdminkonto.Text = SpracheGuiArray(782)
                    frmWillkommen2.GroupBox12.Text = SpracheGuiArray(783)
                    frmWillkommen2.optWUNichtNutzen.Text = SpracheGuiArray(784)
                    frmWillkommen2.optWUNutzen.Text = SpracheGuiArray(785)
                    frmWillkommen2.Label34.Text = SpracheGuiArray(786)
                    frmWillkommen2.Label36.Text = SpracheGuiArray(787)
                    frmWillkommen2.Label35.Text = SpracheGuiArray(788)
                    frmWillkommen2.chkUpdatesVerschieben.Text = SpracheGuiArray(789)

                    frmWillkommen2.optEinstellungenEntfernen.Text = SpracheGuiArray(790)

                    frmWillkommen2.GroupBox48.Text = SpracheGuiArray(791)
                    frmWillkommen2.optAutoUpdateAufWin10Verhindern.Text = SpracheGuiArray(792)

                    ' In English the day and time lists sit at x = 147. Every other language
                    ' places them at x = 125. The vertical positions 116 and 155 are the same in
                    ' both cases.
                    If GWC.SpracheDiesesSystem = "ENU" Then
                        frmWillkommen2.cmbTag.Location = New System.Drawing.Point(147, 116)
                        frmWillkommen2.cmbZeit.Location = New System.Drawing.Point(147, 155)
                    Else
                        frmWillkommen2.cmbTag.Location = New System.Drawing.Point(125, 116)
                        frmWillkommen2.cmbZeit.Location = New System.Drawing.Point(125, 155)
                    End If

                    ' The three lists are cleared first so that a return to this page does not
                    ' append a second set of entries.
                    frmWillkommen2.cmbOptionen.Items.Clear()
                    frmWillkommen2.cmbTag.Items.Clear()
                    frmWillkommen2.cmbZeit.Items.Clear()

                    ' The four option entries come from SpracheGuiArray 455 to 458, the eight day
                    ' entries from 459 to 466, and the twenty-four time entries from 467 to 490.
                    ' Each index is used once, in ascending order.
                    frmWillkommen2.cmbOptionen.Items.Add(SpracheGuiArray(455))
                    frmWillkommen2.cmbOptionen.Items.Add(SpracheGuiArray(456))
                    frmWillkommen2.cmbOptionen.Items.Add(SpracheGuiArray(457))
                    frmWillkommen2.cmbOptionen.Items.Add(SpracheGuiArray(458))

                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(459))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(460))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(461))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(462))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(463))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(464))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(465))
                    frmWillkommen2.cmbTag.Items.Add(SpracheGuiArray(466))

                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(467))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(468))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(469))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(470))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(471))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(472))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(473))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(474))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(475))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(476))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(477))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(478))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(479))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(480))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(481))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(482))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(483))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(484))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(485))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(486))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(487))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(488))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(489))
                    frmWillkommen2.cmbZeit.Items.Add(SpracheGuiArray(490))


                    ' Each list is preset to its first entry, so the three lists show texts 455,
                    ' 459 and 467 when the page opens.
                    frmWillkommen2.cmbOptionen.Text = frmWillkommen2.cmbOptionen.Items(0).ToString
                    frmWillkommen2.cmbTag.Text = frmWillkommen2.cmbTag.Items(0).ToString
                    frmWillkommen2.cmbTag.Text = frmWillkommen2.cmbTag.Items(0).ToString
                    frmWillkommen2.cmbZeit.Text = frmWillkommen2.cmbZeit.Items(0).ToString

                    ' The stored major OS version is compared with 9. For example, a value of 6
                    ' enables optAutoUpdateAufWin10Verhindern and disables chkUpdatesVerschieben,
                    ' while 10 does the opposite. Exactly one of the two controls is enabled
                    ' either way.
                    If GWC.OSMajorVersion < 9 Then
                        frmWillkommen2.optAutoUpdateAufWin10Verhindern.Enabled = True
                        frmWillkommen2.chkUpdatesVerschieben.Enabled = False
                    Else
                        frmWillkommen2.optAutoUpdateAufWin10Verhindern.Enabled = False
                        frmWillkommen2.chkUpdatesVerschieben.Enabled = True
                    End If

                    ' Tab 9 is selected before Aktion changes. Only Aktion is set here;
                    ' AktionVorher keeps its earlier value.
                    frmWillkommen2.TabControl1.SelectTab(9)
                    Aktion = "wua_einstellungen_setzen"


                ' Installing all updates: AlteInstallationEntfernen runs first, a leftover desktop
                ' link and its target folder are removed, and then Tool.InstallationsAuswahl fills
                ' the selection before tab 10 is shown.
                Case "Alle_Updates"

                    'Instanzen setzen
                    Tool.AlteInstallationEntfernen()

                    'Standardtext setzen
                    frmWillkommen2.Text = SpracheGuiArray(181)
                    ' frmWillkommen2.Text is the window title, so this branch also renames the
                    ' whole form. Alle_Updates_WSUS sets the same four captions.
                    frmWillkommen2.Label37.Text = SpracheGuiArray(182)
                    frmWillkommen2.Label41.Text = SpracheGuiArray(183)
                    frmWillkommen2.Label40.Text = SpracheGuiArray(184)
                    frmWillkommen2.Label45.Text = SpracheGuiArray(508)

                    ' Both variables are untyped, so the shell object and the shortcut are used
                    ' through late binding, and their members are resolved only at run time.
                    Dim WSH
                    Dim WSHShortcut

                    ' Everything in this Try is best effort. A missing shell object, a missing
                    ' link or a failed delete is swallowed, and the branch continues to the
                    ' selection list.
                    Try
                        WSH = CreateObject("WScript.Shell")
                        ' CreateShortcut loads the properties of an existing link file at this
                        ' desktop path, so the target path is already in memory before the file is
                        ' deleted. When no link exists, the target path is empty.
                        WSHShortcut = WSH.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop)
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop) Then
                            ' The link file is removed from disk only if it is present. The
                            ' shortcut object in memory still holds the target for the next step.
                            File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop)
                        End If

                        ' On local runs only, the folder that contains the link's target is
                        ' deleted together with everything in it. For example, a target of
                        ' C:\Temp\Setup\run.cmd removes C:\Temp\Setup. An empty target makes the
                        ' path calls throw, and the Catch below swallows the error.
                        If Not IsRemoteInstallation Then

                            Dim objINFO As DirectoryInfo
                            objINFO = New DirectoryInfo(IO.Path.GetDirectoryName(CStr(WSHShortcut.targetpath)))
                            'löschen
                            objINFO.Delete(True)
                            'deaktivieren
                            objINFO = Nothing

                        End If
                        ' The references are dropped so the late-bound objects are no longer held.
                        ' After an earlier exception these lines are skipped, and the variables
                        ' simply go out of scope.
                        WSH = Nothing
                        WSHShortcut = Nothing

                    Catch ex As Exception
                    End Try

                    ' Aktion is set before InstallationsAuswahl runs, and the list is cleared
                    ' first so the helper starts from an empty list. Alle_Updates_WSUS does the
                    ' same work but sets Aktion only after the helper and the tab change.
                    Aktion = "updates_auswählen_alle"
                    frmWillkommen2.lbVorhandenNeu.Items.Clear()
                    '#################################################################################


                    Tool.InstallationsAuswahl()


                    '#################################################################################
                    frmWillkommen2.TabControl1.SelectTab(10)


                ' General settings: the stored settings are read while Aktion holds the reading
                ' key, and Aktion switches to the writing key before the page is shown.
                Case "Allgemein"

                    ' SprachenGUI, spelled with an n, is a new local Sprache_GUI instance used
                    ' only for SpracheGUIAuswahlEintragen. It is a separate object from
                    ' SpracheGUI, which supplies GetText everywhere in this method.
                    Dim SprachenGUI As New Sprache_GUI

                    frmWillkommen2.GroupBox33.Text = SpracheGuiArray(402)
                    frmWillkommen2.GroupBox35.Text = SpracheGuiArray(11)
                    frmWillkommen2.GroupBox34.Text = SpracheGuiArray(14)
                    frmWillkommen2.Label155.Text = SpracheGuiArray(12)
                    frmWillkommen2.lnkDatenbestand.Text = SpracheGuiArray(13)


                    frmWillkommen2.optFestplatte.Text = SpracheGuiArray(408)
                    frmWillkommen2.optStick.Text = SpracheGuiArray(409)
                    frmWillkommen2.optNetzwerk.Text = SpracheGuiArray(410)

                    frmWillkommen2.GroupBox58.Text = SpracheGuiArray(857)
                    frmWillkommen2.Label156.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1321)
                    frmWillkommen2.Label157.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1006)

                    ' Aktion holds the reading key while Einstellungen_Lesen_Allgemein and
                    ' SpracheGUIAuswahlEintragen run. It changes to the writing key only after
                    ' both have returned, so any code they trigger sees the reading state.
                    Aktion = "einstellungen_allgemein"

                    ' The key is also passed explicitly. The WUA branch calls the same method with
                    ' its own key.
                    AWFunk.Einstellungen_Lesen_Allgemein("einstellungen_allgemein")
                    SprachenGUI.SpracheGUIAuswahlEintragen()

                    'einstellungen_allgemein in Schreibmodus versetzen
                    Aktion = "einstellungen_schreiben"
                    'Rückgängig machen Umstellung
                    GWC.SkalierungAufDesingerwerteZurücksetzen = False

                    ' Tab 11 is selected last, after the switch to the writing key and the reset
                    ' of the scaling flag.
                    frmWillkommen2.TabControl1.SelectTab(11)


                ' Entry-page branch: a heading and a text go onto tab 46, and Aktion gets a key
                ' ending in _einstiegsbild that is also copied to AktionEinstiegsbild. Several
                ' later branches follow this pattern with other text indexes.
                Case "Alte_Updates_entfernen"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(266)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(267)



                    Aktion = "Alte_Updates_entfernen_einstiegsbild"
                    ' AktionEinstiegsbild is set instead of AktionVorher. A value that a branch
                    ' does not set keeps whatever the last task put there.
                    AktionEinstiegsbild = Aktion
                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Install sequence, step one: the sequence, selection and order lists are emptied,
                ' the sequence file fields are reset, the language and phase lists are rebuilt,
                ' and InstallationsAuswahl then fills the available entries.
                Case "Installationsequenz"

                    'Alle Lösch Instanzen starten
                    Tool.AlteInstallationEntfernen()

                    'Teil 1
                    'Listen leeren
                    frmWillkommen2.lbVorhandenSequenz.Items.Clear()
                    frmWillkommen2.lbAuswahlSequenz.Items.Clear()

                    '#################################################################################
                    'Texte eintragen

                    frmWillkommen2.Label56.Text = SpracheGuiArray(511)
                    frmWillkommen2.Label58.Text = SpracheGuiArray(514)

                    frmWillkommen2.Label67.Text = SpracheGUI.GetText(SpracheDiesesSystem, 75)
                    frmWillkommen2.Label66.Text = SpracheGUI.GetText(SpracheDiesesSystem, 76)

                    'Listboxen leeren
                    frmWillkommen2.lbSelektion.Items.Clear()

                    'Suchfelder mit text füllen
                    frmWillkommen2.txtSuchSelektion.Text = SpracheGuiArray(245)
                    frmWillkommen2.lbReihenfolge.Items.Clear()

                    'Suchfelder mit text füllen
                    frmWillkommen2.txtSuchReihenfolge.Text = SpracheGuiArray(245)
                    frmWillkommen2.txtSequenzDatei.Text = ""

                    ' Both combo texts are set to text 245 here and set again after the lists are
                    ' rebuilt, so text 533 is what they finally show.
                    frmWillkommen2.cmbSpracheSequenzdatei.Text = SpracheGuiArray(245)
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Text = SpracheGuiArray(245)
                    frmWillkommen2.txtBeschreibungSequenzdatei.Text = ""

                    'liste leeren
                    frmWillkommen2.lbAuswahlSequenz.Items.Clear()

                    frmWillkommen2.cmbSpracheSequenzdatei.Items.Clear()
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Clear()


                    ' Unlike the language list on the management page, this one gets text 533 as
                    ' an item ahead of the cultures. Sorted is switched on afterwards, so that
                    ' entry ends up among the culture names in alphabetical order rather than at
                    ' the top.
                    frmWillkommen2.cmbSpracheSequenzdatei.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSpracheSequenzdatei.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSpracheSequenzdatei.Sorted = True
                    frmWillkommen2.cmbSpracheSequenzdatei.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)


                    ' The phase list holds four entries: text 533, the literal Service Pack, text
                    ' 387 and the literal Update. The management and WSUS branches use the same
                    ' four.
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add("Update")
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)




                    ' Aktion and AktionVorher are both set before InstallationsAuswahl, so the
                    ' helper runs with this step's key already in place.
                    Aktion = "Installationsequenz_Schritt_1"
                    AktionVorher = Aktion

                    '#################################################################################
                    'Suchbefehl starten
                    Tool.InstallationsAuswahl()

                    ' Tab 14 is selected only after the helper returns. If the helper throws, the
                    ' outer Catch reports the error and the page does not change.
                    frmWillkommen2.TabControl1.SelectTab(14)


                ' Office integration: the branch preselects whether Office is copied from disc or
                ' is already present, and fills the two Office version entries.
                Case "Updates_integrieren_Office"

                    frmWillkommen2.Text = SpracheGuiArray(300)
                    frmWillkommen2.Label84.Text = SpracheGuiArray(723)
                    frmWillkommen2.Label82.Text = SpracheGuiArray(724)

                    frmWillkommen2.GroupBox18.Text = SpracheGuiArray(725)
                    frmWillkommen2.optOfficeDVDkopieren.Text = SpracheGuiArray(726)
                    frmWillkommen2.optOfficeDVDbereitsvorhanden.Text = SpracheGuiArray(727)
                    frmWillkommen2.GroupBox19.Text = SpracheGuiArray(728)
                    frmWillkommen2.optOfficeDVDVerzeichnis.Text = SpracheGuiArray(729)
                    frmWillkommen2.Label80.Text = SpracheGuiArray(730)
                    frmWillkommen2.Label79.Text = SpracheGuiArray(731)
                    frmWillkommen2.Label83.Text = SpracheGuiArray(732)
                    frmWillkommen2.GroupBox20.Text = SpracheGuiArray(733)
                    frmWillkommen2.opt32bit.Text = SpracheGuiArray(734)
                    frmWillkommen2.opt64bit.Text = SpracheGuiArray(735)


                    ' A setup.exe in the Office folder of the update directory counts as an
                    ' existing copy and preselects the already-present option. Otherwise copying
                    ' is preselected.
                    If IO.File.Exists(IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Office\setup.exe")) Then
                        frmWillkommen2.optOfficeDVDbereitsvorhanden.Checked = True
                    Else
                        frmWillkommen2.optOfficeDVDkopieren.Checked = True
                    End If

                    ' The version list is cleared and refilled with two entries, texts 984 and
                    ' 985, but no entry is selected here.
                    frmWillkommen2.cmbOfficeVersion.Items.Clear()
                    frmWillkommen2.cmbOfficeVersion.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 984))
                    frmWillkommen2.cmbOfficeVersion.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 985))

                    ' Only Aktion is set; AktionVorher keeps its previous value, unlike in the
                    ' Windows integration branch.
                    Aktion = "integration_office"
                    frmWillkommen2.TabControl1.SelectTab(16)

                ' Missing updates on this computer: the branch repeats the link and folder cleanup
                ' of Alle_Updates, then shows whether the information file exists and when it was
                ' last written.
                Case "Fehlend_Lokal"

                    'Instanzen setzen
                    Tool.AlteInstallationEntfernen()

                    ' This is the same best-effort cleanup as in Alle_Updates, here with the shell
                    ' variables declared inside the Try. Any failure is swallowed.
                    Try
                        Dim WSH
                        Dim WSHShortcut

                        WSH = CreateObject("WScript.Shell")
                        WSHShortcut = WSH.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop)
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop) Then
                            File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToString & "\" & GWC.LinkDesktop)
                        End If

                        If Not IsRemoteInstallation Then

                            Dim objINFO As DirectoryInfo
                            objINFO = New DirectoryInfo(IO.Path.GetDirectoryName(CStr(WSHShortcut.targetpath)))
                            'löschen
                            objINFO.Delete(True)
                            'deaktivieren
                            objINFO = Nothing

                        End If
                        WSH = Nothing
                        WSHShortcut = Nothing

                    Catch ex As Exception
                    End Try

                    frmWillkommen2.Label85.Text = SpracheGUI.GetText(SpracheDiesesSystem, 986)
                    frmWillkommen2.Label86.Text = SpracheGUI.GetText(SpracheDiesesSystem, 989)

                    frmWillkommen2.GroupBox21.Text = SpracheGUI.GetText(SpracheDiesesSystem, 990)
                    frmWillkommen2.optLokalerPC.Text = SpracheGUI.GetText(SpracheDiesesSystem, 991)
                    frmWillkommen2.chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 992)
                    ' The offline option starts unchecked every time. Only its caption depends on
                    ' the information file.
                    frmWillkommen2.chkOffline.Checked = False

                    ' Two separate tests pick the caption. If the file is present, the caption is
                    ' text 447, then the file's last write time converted with the default VB
                    ' date-to-string conversion, then text 448. If the file is absent, the caption
                    ' is text 449 alone.
                    If IO.File.Exists(InfosTXT) Then

                        Dim DATFile As New IO.FileInfo(InfosTXT)
                        frmWillkommen2.chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 447) & DATFile.LastWriteTime & SpracheGUI.GetText(SpracheDiesesSystem, 448)

                    End If

                    If IO.File.Exists(InfosTXT) = False Then
                        frmWillkommen2.chkOffline.Text = SpracheGUI.GetText(SpracheDiesesSystem, 449)
                    End If

                    Aktion = "fehlende_updates_auswählen"
                    AktionVorher = Aktion
                    frmWillkommen2.TabControl1.SelectTab(17)

                ' Missing updates on a remote computer: there is no link cleanup here, only
                ' AlteInstallationEntfernen, the shared captions and tab 21.
                Case "Fehlend_Netzwerk"
                    'Instanzen setzen
                    Tool.AlteInstallationEntfernen()
                    ' The two heading captions use the same texts, 986 and 989, as the local
                    ' branch. The group and option captions differ.
                    frmWillkommen2.Label85.Text = SpracheGUI.GetText(SpracheDiesesSystem, 986)
                    frmWillkommen2.Label86.Text = SpracheGUI.GetText(SpracheDiesesSystem, 989)

                    'Grupppe
                    frmWillkommen2.GroupBox21.Text = SpracheGUI.GetText(SpracheDiesesSystem, 993)
                    frmWillkommen2.optLokalerPC.Text = SpracheGUI.GetText(SpracheDiesesSystem, 994)
                    frmWillkommen2.Label116.Text = SpracheGUI.GetText(SpracheDiesesSystem, 152)

                    frmWillkommen2.txtRemoteComputer.Text = ""

                    ' Aktion and AktionVorher are set before the remaining captions. If a later
                    ' caption fails, the new key is already in place while the page stays
                    ' unchanged.
                    Aktion = "fehlende_updates_auswählen_remote"
                    AktionVorher = Aktion

                    frmWillkommen2.Label118.Text = SpracheGuiArray(688)
                    frmWillkommen2.Label117.Text = SpracheGuiArray(689)
                    frmWillkommen2.GroupBox27.Text = SpracheGuiArray(690)
                    frmWillkommen2.optRemotePC.Text = SpracheGuiArray(691)
                    frmWillkommen2.Label116.Text = SpracheGuiArray(692)
                    frmWillkommen2.Label260.Text = SpracheGuiArray(866)

                    frmWillkommen2.TabControl1.SelectTab(21)

                ' Update information: a task is marked as running, both navigation buttons are
                ' disabled, and UpdateInformationen is started. No Aktion is set and no tab is
                ' selected here, and the buttons are not re-enabled in this method.
                Case "Updateinformationen"

                    'Programm hält an
                    GWC.IsRunnningTask = True
                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    '#################################################################################
                    BGWFunk.UpdateInformationen()


                ' Reports page: only captions, Aktion and tab 19. Neither AktionVorher nor
                ' AktionEinstiegsbild is touched.
                Case "Berichte"

                    'PC scannen Menüpunkte eintragen
                    '====================================================
                    frmWillkommen2.LinkLabel9.Text = SpracheGuiArray(134)
                    frmWillkommen2.LinkLabel7.Text = SpracheGuiArray(135)
                    frmWillkommen2.LinkLabel8.Text = SpracheGuiArray(136)

                    frmWillkommen2.Label115.Text = SpracheGuiArray(744)
                    frmWillkommen2.Label111.Text = SpracheGuiArray(738)
                    frmWillkommen2.Label112.Text = SpracheGuiArray(739)
                    frmWillkommen2.GroupBox25.Text = SpracheGuiArray(740)
                    frmWillkommen2.optDieserPC.Text = SpracheGuiArray(741)
                    frmWillkommen2.optNetzPC.Text = SpracheGuiArray(742)
                    frmWillkommen2.Label113.Text = SpracheGuiArray(743)
                    frmWillkommen2.Label270.Text = SpracheGuiArray(866)

                    Aktion = "bericht"


                    frmWillkommen2.TabControl1.SelectTab(19)

                ' Extract by KB number. WSUS_Produkt_Erfassung is set before the mode check, so in
                ' WUA mode it is still set to True although the branch exits straight afterwards.
                Case "KB_Nummern"


                    '#####
                    'KB Nummern
                    'Instanz öffnen, um festzustellen KB Datenbank aktuell ist
                    'ist für Update bezogen auf WSUS nicht erforderlich
                    Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = True
                    ' Exit Select leaves only the Select, and the Try then ends normally. In WUA
                    ' mode no page is selected and the tree stays locked.
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If
                    ' These are the same product, phase and language lists as on the management
                    ' page. The product list leaves out several localized entries and starts with
                    ' texts 533 and 973, followed by the literal names.
                    frmWillkommen2.cmbProdukte.Items.Clear()
                    frmWillkommen2.cmbInstallationsphase.Items.Clear()
                    frmWillkommen2.cmbSprache.Items.Clear()

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
                    frmWillkommen2.cmbProdukte.Items.Add("Office")

                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")
                    ' The list is preset to its first entry, text 533, as on the management page.
                    frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Update")

                    frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSprache.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
                    frmWillkommen2.cmbSprache.Sorted = True
                    '############################

                    'Suchergebnis Liste leeren
                    frmWillkommen2.lbGefundenWSUS.Items.Clear()

                    'txt Box Text
                    frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
                    'label info
                    frmWillkommen2.lblUrspr.Text = ""
                    ' The detail labels for a selected update are emptied so the page does not
                    ' show data from a previous selection.
                    frmWillkommen2.lblPFad.Text = ""
                    frmWillkommen2.lblGr.Text = ""
                    frmWillkommen2.lblErs.Text = ""


                    'leeren Liste 
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
                    ' Both copy lists, the visible list and lbVerstecktKopierenWSUS, are cleared,
                    ' and the counter label lblVolumen restarts at the text 0.
                    frmWillkommen2.lbKopierenWSUS.Items.Clear()
                    'txt feld füllen
                    frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)
                    'lable füllen
                    frmWillkommen2.lblVolumen.Text = "0"
                    frmWillkommen2.Label134.Text = ""
                    frmWillkommen2.Label135.Text = ""
                    frmWillkommen2.lblWSUSServer.Text = ""

                    ' Apart from Aktion and the tab, these three captions are all that separate
                    ' this page from the UpdateID page.
                    frmWillkommen2.Label101.Text = SpracheGuiArray(220)
                    frmWillkommen2.Label87.Text = SpracheGuiArray(221)
                    frmWillkommen2.Label89.Text = SpracheGuiArray(222)

                    ' Both keys get the same value before tab 22 is selected.
                    Aktion = "wsus_extrahieren_kbnummer"
                    AktionVorher = Aktion

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(22)

                ' Extract by update ID: the same list setup as KB_Nummern, with its own captions,
                ' its own Aktion and tab 23. WSUS_Produkt_Erfassung is again set before the WUA
                ' check.
                Case "UpdateID"

                    'KB Nummern
                    'Instanz öffnen, um festzustellen KB Datenbank aktuell ist
                    'ist für Update bezogen auf WSUS nicht erforderlich
                    Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = True
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If
                    frmWillkommen2.cmbProdukte.Items.Clear()
                    frmWillkommen2.cmbInstallationsphase.Items.Clear()
                    frmWillkommen2.cmbSprache.Items.Clear()

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
                    frmWillkommen2.cmbProdukte.Items.Add("Office")

                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")
                    frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Update")
                    frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSprache.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
                    frmWillkommen2.cmbSprache.Sorted = True
                    '############################

                    'Suchergebnis Liste leeren
                    frmWillkommen2.lbGefundenWSUS.Items.Clear()

                    'txt Box Text
                    frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
                    'label info
                    frmWillkommen2.lblUrspr.Text = ""
                    frmWillkommen2.lblPFad.Text = ""
                    frmWillkommen2.lblGr.Text = ""
                    frmWillkommen2.lblErs.Text = ""


                    'leeren Liste 
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
                    frmWillkommen2.lbKopierenWSUS.Items.Clear()
                    'txt feld füllen
                    frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)
                    'lable füllen
                    frmWillkommen2.lblVolumen.Text = "0"
                    frmWillkommen2.Label134.Text = ""
                    frmWillkommen2.Label135.Text = ""
                    frmWillkommen2.lblWSUSServer.Text = ""


                    'Texte laden

                    frmWillkommen2.Label120.Text = SpracheGuiArray(228)
                    ' Texts 228, 226 and 227 are what distinguish this page from the KB number
                    ' page.
                    frmWillkommen2.Label119.Text = SpracheGuiArray(226)

                    'Info Icon 
                    frmWillkommen2.Label103.Text = SpracheGuiArray(227)


                    'TabControl auswählen
                    Aktion = "wsus_extrahieren_id"
                    ' AktionVorher is set to the same key before tab 23 is selected.
                    AktionVorher = Aktion
                    frmWillkommen2.TabControl1.SelectTab(23)


                ' All downloaded WSUS updates. Here the WUA check comes first, so
                ' WSUS_Produkt_Erfassung is set only when the branch actually runs.
                Case "Alle_heruntergeladenen_WSUS"

                    'Instanz öffnen, um festzustellen KB Datenbank aktuell ist
                    'ist für Update bezogen auf WSUS nicht erforderlich
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If
                    Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = True

                    frmWillkommen2.cmbProdukte.Items.Clear()
                    frmWillkommen2.cmbInstallationsphase.Items.Clear()
                    frmWillkommen2.cmbSprache.Items.Clear()

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
                    frmWillkommen2.cmbProdukte.Items.Add("Office")

                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")
                    frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Update")

                    frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSprache.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
                    frmWillkommen2.cmbSprache.Sorted = True
                    '############################

                    'Suchergebnis Liste leeren
                    frmWillkommen2.lbGefundenWSUS.Items.Clear()

                    'txt Box Text
                    frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
                    'label info
                    frmWillkommen2.lblUrspr.Text = ""
                    frmWillkommen2.lblPFad.Text = ""
                    frmWillkommen2.lblGr.Text = ""
                    frmWillkommen2.lblErs.Text = ""


                    'leeren Liste 
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
                    frmWillkommen2.lbKopierenWSUS.Items.Clear()
                    'txt feld füllen
                    frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)
                    'lable füllen
                    frmWillkommen2.lblVolumen.Text = "0"
                    frmWillkommen2.Label134.Text = ""
                    frmWillkommen2.Label135.Text = ""
                    frmWillkommen2.lblWSUSServer.Text = ""


                    'Texte laden
                    'Überschrift 
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(616)
                    ' This leads to the shared entry page, tab 46, with texts 616 and 617.
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(617)

                    'Programm weiterleiten
                    Aktion = "Alle_heruntergeladenen_WSUS_einstiegsbild"
                    ' This entry-page branch sets AktionVorher, not AktionEinstiegsbild, so
                    ' AktionEinstiegsbild keeps the value from the last task that set it.
                    AktionVorher = Aktion

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)

                ' WSUS computers: after the shared list setup, the form title and page captions
                ' are set, an old computer listing in the temp folder is deleted, and
                ' Computer_ermitteln takes over.
                Case "Computer"

                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If
                    Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = True

                    frmWillkommen2.cmbProdukte.Items.Clear()
                    frmWillkommen2.cmbInstallationsphase.Items.Clear()
                    frmWillkommen2.cmbSprache.Items.Clear()

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
                    frmWillkommen2.cmbProdukte.Items.Add("Office")

                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")
                    frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Update")

                    frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSprache.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
                    frmWillkommen2.cmbSprache.Sorted = True
                    '############################

                    'Suchergebnis Liste leeren
                    frmWillkommen2.lbGefundenWSUS.Items.Clear()

                    'txt Box Text
                    frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
                    'label info
                    frmWillkommen2.lblUrspr.Text = ""
                    frmWillkommen2.lblPFad.Text = ""
                    frmWillkommen2.lblGr.Text = ""
                    frmWillkommen2.lblErs.Text = ""


                    'leeren Liste 
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
                    frmWillkommen2.lbKopierenWSUS.Items.Clear()
                    'txt feld füllen
                    frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)
                    'lable füllen
                    frmWillkommen2.lblVolumen.Text = "0"
                    frmWillkommen2.Label134.Text = ""
                    frmWillkommen2.Label135.Text = ""
                    frmWillkommen2.lblWSUSServer.Text = ""

                    'Alle Computer von WSUS Server auslesen
                    frmWillkommen2.Text = SpracheGuiArray(152)
                    ' The window title of the whole form changes as well, to text 152.
                    frmWillkommen2.Label129.Text = SpracheGuiArray(153)
                    frmWillkommen2.Label128.Text = SpracheGuiArray(154)
                    frmWillkommen2.Label127.Text = SpracheGuiArray(155)
                    frmWillkommen2.Label125.Text = SpracheGuiArray(157)
                    frmWillkommen2.Label126.Text = SpracheGuiArray(158)
                    frmWillkommen2.Label122.Text = SpracheGuiArray(159)
                    frmWillkommen2.Label124.Text = SpracheGuiArray(160)

                    frmWillkommen2.Label123.Text = SpracheGuiArray(161)


                    ' Both keys are set before the listing file is removed and the helper starts.
                    Aktion = "wsus_computer"
                    AktionVorher = Aktion

                    ' Auflistung_WSUS.txt in the temp folder is removed if present, so no listing
                    ' from a previous run is there when Computer_ermitteln starts. The produkt and
                    ' produktfamilie entry branches remove the same file.
                    If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
                        File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
                    End If

                    ' The branch ends with this call and selects no page itself.
                    BGWFunk.Computer_ermitteln()

                ' Clipboard entry page: the product, phase and language lists are rebuilt, then
                ' tab 46 is shown. Unlike the WSUS branches around it, this one neither sets
                ' WSUS_Produkt_Erfassung nor clears the result lists.
                Case "Zwischenablage"

                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If
                    frmWillkommen2.cmbProdukte.Items.Clear()
                    frmWillkommen2.cmbInstallationsphase.Items.Clear()
                    frmWillkommen2.cmbSprache.Items.Clear()

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
                    frmWillkommen2.cmbProdukte.Items.Add("Office")

                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
                    frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")
                    frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphase.Items.Add("Update")

                    frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSprache.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
                    frmWillkommen2.cmbSprache.Sorted = True

                    'Eintragungen für Computerauswahl
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(629)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(630)

                    'Programm weiterleiten
                    Aktion = "Zwischenablage_einstiegsbild"
                    ' AktionEinstiegsbild is set here, while AktionVorher keeps its earlier value.
                    AktionEinstiegsbild = Aktion

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)


                ' The same captions and selection helper as Alle_Updates, but without
                ' AlteInstallationEntfernen, the link cleanup or clearing lbVorhandenNeu.
                Case "Alle_Updates_WSUS"
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If

                    'Standardtext setzen
                    frmWillkommen2.Text = SpracheGuiArray(181)
                    frmWillkommen2.Label37.Text = SpracheGuiArray(182)
                    frmWillkommen2.Label41.Text = SpracheGuiArray(183)
                    frmWillkommen2.Label40.Text = SpracheGuiArray(184)
                    frmWillkommen2.Label45.Text = SpracheGuiArray(508)

                    '#################################################################################


                    Tool.InstallationsAuswahl()

                    ' Here the tab is selected and Aktion is set only after InstallationsAuswahl
                    ' returns, so the helper runs with the previous task's Aktion. Alle_Updates
                    ' uses the reverse order.
                    frmWillkommen2.TabControl1.SelectTab(10)
                    Aktion = "updates_auswählen_alle"
                    AktionVorher = Aktion

                ' WSUS update information uses the entry page with texts 618 and 619 and sets
                ' AktionEinstiegsbild.
                Case "Updateinformationen_WSUS"
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(618)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(619)

                    'Programm weiterleiten
                    Aktion = "Updateinformationen_WSUS_einstiegsbild"
                    AktionEinstiegsbild = Aktion

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Temporary WSUS client setup: the captions are set, then five stored values from
                ' the program's registry key prefill the fields before tab 27 is selected.
                Case "Temp_WSUS"

                    frmWillkommen2.Label147.Text = SpracheGuiArray(308)
                    frmWillkommen2.Label154.Text = SpracheGuiArray(309)
                    frmWillkommen2.Label153.Text = SpracheGuiArray(310)

                    frmWillkommen2.Label243.Text = SpracheGuiArray(813)
                    frmWillkommen2.Label242.Text = SpracheGuiArray(314)

                    frmWillkommen2.Label152.Text = SpracheGuiArray(311)
                    frmWillkommen2.Label149.Text = SpracheGuiArray(312)
                    frmWillkommen2.Label151.Text = SpracheGuiArray(313)
                    frmWillkommen2.Label150.Text = SpracheGuiArray(314)

                    frmWillkommen2.Label148.Text = SpracheGuiArray(315)

                    frmWillkommen2.Label146.Text = SpracheGuiArray(519)

                    frmWillkommen2.optTempWSUSHerstellen.Text = SpracheGuiArray(520)
                    frmWillkommen2.optTempWSUSEntfernen.Text = SpracheGuiArray(521)

                    frmWillkommen2.GroupBox31.Text = SpracheGuiArray(522)

                    frmWillkommen2.GroupBox32.Text = SpracheGuiArray(599)

                    ' The five reads share one Try. If one throws, the fields already filled keep
                    ' their new values, the remaining fields keep whatever they held, and the
                    ' branch continues without a message.
                    Try
                        frmWillkommen2.txtWSUSServer.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-Server")
                        frmWillkommen2.txtStatusServer.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-StatusServer")
                        frmWillkommen2.txtComputergruppe.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-Computergruppe")
                        frmWillkommen2.txtComputerTempWSUS.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-Computer")
                        frmWillkommen2.txtAlternativerServer.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WSUS-AlternativerDownloadserver")
                    Catch ex As Exception
                    End Try


                    ' Only Aktion is set; AktionVorher is not touched.
                    Aktion = "temp_wsus_hinzufügen"

                    'Tab Control auswählen
                    frmWillkommen2.TabControl1.SelectTab(27)


                ' WUA settings: Aktion is set before the stored settings are read with the same
                ' key. Unlike the general settings branch, Aktion is not switched to a writing key
                ' afterwards.
                Case "WUA"

                    Aktion = "einstellungen_wua"
                    AWFunk.Einstellungen_Lesen_Allgemein("einstellungen_wua")

                    frmWillkommen2.Label159.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1321)
                    frmWillkommen2.Label158.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1006)
                    frmWillkommen2.GroupBox36.Text = SpracheGUI.GetText(SpracheDiesesSystem, 187)
                    frmWillkommen2.Label233.Text = SpracheGUI.GetText(SpracheDiesesSystem, 197)
                    frmWillkommen2.GroupBox47.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1322)
                    frmWillkommen2.LinkLabel10.Text = SpracheGUI.GetText(SpracheDiesesSystem, 199)
                    frmWillkommen2.lnkProdukteAktualisieren.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1387)
                    frmWillkommen2.optOnline.Text = SpracheGuiArray(858)
                    frmWillkommen2.optOffline.Text = SpracheGuiArray(859)
                    frmWillkommen2.optHybrid.Text = SpracheGuiArray(860)
                    frmWillkommen2.Label259.Text = SpracheGuiArray(861)

                    ' English places cmbUpdatequelle at x = 95 and every other language at x = 88;
                    ' y stays at 22.
                    If GWC.SpracheDiesesSystem = "ENU" Then
                        frmWillkommen2.cmbUpdatequelle.Location = New System.Drawing.Point(95, 22)
                    Else
                        frmWillkommen2.cmbUpdatequelle.Location = New System.Drawing.Point(88, 22)
                    End If

                    frmWillkommen2.TabControl1.SelectTab(28)

                ' Environment information: the start menu is released first, then the system,
                ' user, version and language labels are filled from the runtime, WMI and shared
                ' values, and the IP addresses come last.
                Case "Umgebung"

                    Aktion = "umgebung_infos"
                    ' SperreStartmenüAufheben runs before any of the reads below, so it has
                    ' already run if a later step fails.
                    Tool.SperreStartmenüAufheben()


                    'Fenster vorbereiten
                    frmWillkommen2.Label161.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1323)
                    frmWillkommen2.Label160.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1324)

                    '==================================================================================
                    frmWillkommen2.GroupBox37.Text = SpracheGUI.GetText(SpracheDiesesSystem, 142)
                    frmWillkommen2.Label171.Text = SpracheGUI.GetText(SpracheDiesesSystem, 207)
                    frmWillkommen2.Label170.Text = SpracheGUI.GetText(SpracheDiesesSystem, 208)
                    frmWillkommen2.Label173.Text = SpracheGUI.GetText(SpracheDiesesSystem, 209)
                    frmWillkommen2.Label163.Text = SpracheGUI.GetText(SpracheDiesesSystem, 318)
                    frmWillkommen2.Label165.Text = SpracheGUI.GetText(SpracheDiesesSystem, 210)
                    frmWillkommen2.Label167.Text = SpracheGUI.GetText(SpracheDiesesSystem, 211)
                    frmWillkommen2.Label172.Text = SpracheGUI.GetText(SpracheDiesesSystem, 212)
                    frmWillkommen2.Label174.Text = SpracheGUI.GetText(SpracheDiesesSystem, 213)
                    frmWillkommen2.Label166.Text = SpracheGUI.GetText(SpracheDiesesSystem, 214)
                    frmWillkommen2.Label164.Text = SpracheGUI.GetText(SpracheDiesesSystem, 215)

                    'Kompilierungsdatum suchen
                    Dim KompiliertFirst As New FileInfo(My.Application.Info.DirectoryPath & "\" & "GWC.exe")
                    Dim CSDVersion As String
                    Dim User As String
                    Dim MyWMIQuery As New WMIQuery
                    ' The owner of a running gwc.exe process is preferred. When that lookup gives
                    ' an empty string or Nothing, the current user name is used in lower case, so
                    ' DOMAIN\Admin is shown as domain\admin.
                    User = Tool.GetProcessOwnerByName("gwc.exe")
                    'Benutzer ermitteln
                    If User = "" Then
                        User = My.User.Name.ToLower

                    End If

                    ' Exactly one of these two lines applies: BSVersionWMI when
                    ' GWC.IsVistaUndHöher is True, and the OS version string from My.Computer
                    ' otherwise.
                    If GWC.IsVistaUndHöher Then frmWillkommen2.lblVersion.Text = BSVersionWMI
                    If Not GWC.IsVistaUndHöher Then frmWillkommen2.lblVersion.Text = My.Computer.Info.OSVersion.ToString
                    ' The service pack text is wrapped in brackets, so Service Pack 1 becomes "
                    ' (Service Pack 1)". An empty result gives " ()", which is reduced to an empty
                    ' string. A failed query also yields an empty string.
                    Try
                        CSDVersion = " (" & MyWMIQuery.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "CSDVersion") & ")"
                        If CSDVersion = " ()" Then CSDVersion = ""
                    Catch ex As Exception
                        CSDVersion = ""
                    End Try
                    ' Environment.Version is the version of the running common language runtime,
                    ' which can differ from the version name of the installed framework.
                    frmWillkommen2.lblDotNet.Text = Environment.Version.ToString
                    frmWillkommen2.lblComputerNeu.Text = My.Computer.Name
                    frmWillkommen2.lblBenutzer.Text = User
                    frmWillkommen2.lblAppVersion.Text = My.Application.Info.Version.ToString
                    ' The date and the time are formatted separately with the short patterns of
                    ' the current culture and joined by a space.
                    frmWillkommen2.lblKompiliert.Text = KompiliertFirst.LastWriteTime.ToShortDateString & " " & KompiliertFirst.LastWriteTime.ToShortTimeString
                    frmWillkommen2.lblSystemtyp.Text = SystemTyp
                    ' With a ReleaseID, the OS name is followed by it, and the service pack text
                    ' is not shown. Without one, the name is followed by the bracketed service
                    ' pack text, if there is any.
                    If Not GWC.ReleaseID = "" Then
                        frmWillkommen2.lblWindows.Text = My.Computer.Info.OSFullName & " " & GWC.ReleaseID
                    Else
                        frmWillkommen2.lblWindows.Text = My.Computer.Info.OSFullName & CSDVersion

                    End If

                    ' The installed UI language is shown as its three-letter Windows code and its
                    ' LCID, for example DEU / 1031 on a German installation.
                    frmWillkommen2.lblSpracheNeu.Text = My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToUpper & " / " & My.Computer.Info.InstalledUICulture.LCID.ToString
                    KompiliertFirst = Nothing
                    ' AusgFunk fills the IP addresses last, just before tab 29 is selected.
                    AusgFunk.frmEinstellung_IPAdressen_anzeigen()

                    frmWillkommen2.TabControl1.SelectTab(29)

                ' Entry page for restarting the update service, with texts 602 and 603, setting
                ' AktionEinstiegsbild.
                Case "Updatedienst_neustarten"
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(602)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(603)
                    'TabControl auswählen
                    Aktion = "Updatedienst_neustarten_einstiegsbild"
                    AktionEinstiegsbild = Aktion
                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Update to file: the fields are cleared and the captions set before the WUA
                ' check. In WUA mode the labels therefore change, but no page opens and Aktion
                ' keeps its old value.
                Case "Update_zur_Datei"

                    frmWillkommen2.lblPhysischeDatei.Text = ""
                    frmWillkommen2.lblDatenbankeintrag.Text = ""
                    frmWillkommen2.txtDateiWSUSVerzeichnis.Text = ""
                    frmWillkommen2.Label216.Text = SpracheGuiArray(758)
                    frmWillkommen2.Label217.Text = SpracheGuiArray(546)
                    frmWillkommen2.GroupBox50.Text = SpracheGuiArray(759)
                    frmWillkommen2.Label215.Text = SpracheGuiArray(323)
                    frmWillkommen2.Label214.Text = SpracheGuiArray(323)
                    frmWillkommen2.Label213.Text = SpracheGuiArray(19)
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If
                    ' Aktion is set to the literal nichts for this page, and tab 40 is selected.
                    Aktion = "nichts"
                    frmWillkommen2.TabControl1.SelectTab(40)

                ' File list: the WUA check comes before any caption, so in WUA mode nothing on the
                ' form changes.
                Case "Liste_aller_Dateien"
                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If

                    'Alle Dateien muss heißen das er die genetzten als auch die entfernten Dateien anzeigt
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(620)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(621)
                    'TabControl auswählen
                    Aktion = "Liste_aller_Dateien_einstiegsbild"

                    AktionEinstiegsbild = Aktion

                    frmWillkommen2.TabControl1.SelectTab(46)


                ' Entry page for local drivers, with texts 614 and 615, setting
                ' AktionEinstiegsbild.
                Case "treiber_lokal"
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(614)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(615)
                    'TabControl auswählen
                    Aktion = "treiber_lokal_einstiegsbild"
                    AktionEinstiegsbild = Aktion

                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Network drivers: although its Aktion ends in _einstiegsbild, this branch selects
                ' tab 47 rather than the shared entry page and does not set AktionEinstiegsbild.
                ' Sonstiges carries the value treiber.
                Case "treiber_netzwerk"

                    Aktion = "treiber_einstiegsbild"
                    Austausch_Modulübergreifend.Sonstiges = "treiber"

                    frmWillkommen2.Label121.Text = SpracheGuiArray(760)
                    frmWillkommen2.Label133.Text = SpracheGuiArray(761)
                    frmWillkommen2.GroupBox53.Text = SpracheGuiArray(762)
                    frmWillkommen2.Label230.Text = SpracheGuiArray(763)
                    frmWillkommen2.Label241.Text = SpracheGuiArray(673)
                    ' Text 866 gets a colon appended here. The other branches that use text 866
                    ' show it without one.
                    frmWillkommen2.Label264.Text = SpracheGuiArray(866) & ":"

                    frmWillkommen2.TabControl1.SelectTab(47)

                ' Network installation: the target, account and password fields are cleared again,
                ' Sonstiges ends as einstellungen, Aktion is set, and the captions for tab 44 are
                ' filled.
                Case "netzwerkinstallation"

                    frmWillkommen2.txtZielcomputer.Text = ""
                    frmWillkommen2.txtBenutzer.Text = ""
                    frmWillkommen2.txtKennwortNeustart.Text = ""
                    frmWillkommen2.txtGastkonto.Text = ""
                    frmWillkommen2.txtKennwortGastkonto.Text = ""
                    frmWillkommen2.txtNetzlaufwerkZielsystem.Text = ""


                    Austausch_Modulübergreifend.Sonstiges = ""

                    Austausch_Modulübergreifend.Sonstiges = "einstellungen"

                    '#################################################################################
                    Aktion = "netzwerkinstallation_starten"

                    frmWillkommen2.Label220.Text = SpracheGuiArray(270)
                    frmWillkommen2.Label221.Text = SpracheGuiArray(764)
                    frmWillkommen2.GroupBox51.Text = SpracheGuiArray(765)
                    frmWillkommen2.Label227.Text = SpracheGuiArray(273)
                    frmWillkommen2.Label222.Text = SpracheGuiArray(277)
                    frmWillkommen2.Label223.Text = SpracheGuiArray(274)
                    frmWillkommen2.Label224.Text = SpracheGuiArray(276)
                    frmWillkommen2.Label226.Text = SpracheGuiArray(274)
                    frmWillkommen2.Label225.Text = SpracheGuiArray(275)
                    frmWillkommen2.Label265.Text = SpracheGuiArray(866)

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(44)

                ' SHA1 comparison: the file box is emptied and the three result labels are reset
                ' to GetText entry 0, the same entry the WSUS branch shows when the registry
                ' cannot be read.
                Case "SHA1_Werte"

                    frmWillkommen2.txtDateiSHA1.Text = ""
                    frmWillkommen2.lblDownloadSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    frmWillkommen2.lbLokaleDateiHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    frmWillkommen2.lblIdentischSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    frmWillkommen2.Label202.Text = SpracheGuiArray(745)
                    frmWillkommen2.Label203.Text = SpracheGuiArray(746)
                    frmWillkommen2.GroupBox2.Text = SpracheGuiArray(747)
                    frmWillkommen2.Label204.Text = SpracheGuiArray(748)
                    frmWillkommen2.Label205.Text = SpracheGuiArray(749)
                    frmWillkommen2.Label206.Text = SpracheGuiArray(750)
                    frmWillkommen2.Label207.Text = SpracheGuiArray(751)
                    Aktion = "SHA1_Werte"
                    frmWillkommen2.TabControl1.SelectTab(38)


                ' beschreibung, ausgewählte_dateien_kopieren and ergebnisprotokoll are plain
                ' entry-page branches. Each differs only in its text pair and key, and each also
                ' sets AktionEinstiegsbild.
                Case "beschreibung"
                    'Texte laden
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(604)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(605)

                    'Programm weiterleiten
                    Aktion = "beschreibung_einstiegsbild"

                    AktionEinstiegsbild = Aktion

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)

                Case "ausgewählte_dateien_kopieren"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(600)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(601)

                    'Programm weiterleiten
                    Aktion = "ausgewählte_dateien_kopieren_einstiegsbild"

                    AktionEinstiegsbild = Aktion

                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)


                Case "ergebnisprotokoll"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(606)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(607)

                    'Programm weiterleiten
                    Aktion = "ergebnisprotokoll_einstiegsbild"

                    AktionEinstiegsbild = Aktion

                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Cleanup: Aktion is set first, the performance flag is switched on before
                ' InstallationsAuswahl runs, and tab 34 is selected after the helper returns.
                Case "bereinigung"


                    'Programm weiterleiten
                    Aktion = "bereinigung"

                    frmWillkommen2.Label191.Text = SpracheGuiArray(752)
                    frmWillkommen2.Label188.Text = SpracheGuiArray(753)
                    frmWillkommen2.Label190.Text = SpracheGuiArray(754)
                    frmWillkommen2.Label189.Text = SpracheGuiArray(755)

                    ' PerformanceoptimierungVerwenden is set to True here and is not reset
                    ' anywhere in this method, so it stays True for later tasks unless other code
                    ' clears it.
                    Austausch_Modulübergreifend.PerformanceoptimierungVerwenden = True

                    '#####################################################################################
                    Tool.InstallationsAuswahl()
                    '#####################################################################################
                    'TabControl auswählen

                    frmWillkommen2.TabControl1.SelectTab(34)

                ' Network computer information: captions only, then an Aktion and tab 45 inside a
                ' local Try.
                Case "computerinformationen_netzwerkrechner"

                    frmWillkommen2.Label228.Text = SpracheGuiArray(766)
                    frmWillkommen2.Label229.Text = SpracheGuiArray(767)
                    frmWillkommen2.GroupBox52.Text = SpracheGuiArray(768)
                    frmWillkommen2.Label239.Text = SpracheGuiArray(769)
                    frmWillkommen2.Label240.Text = SpracheGuiArray(770)
                    frmWillkommen2.Label238.Text = SpracheGuiArray(771)
                    frmWillkommen2.Label237.Text = SpracheGuiArray(772)
                    frmWillkommen2.Label236.Text = SpracheGuiArray(773)
                    frmWillkommen2.Label235.Text = SpracheGuiArray(774)
                    frmWillkommen2.Label234.Text = SpracheGuiArray(775)

                    ' This inner Try covers only Aktion and the tab change. A failure there shows
                    ' the message and calls Show on the form. Because the error is caught here,
                    ' the outer Catch does not run and the tree stays locked.
                    Try
                        Aktion = "computerinformationen_netzwerkrechner_anzeigen"
                        frmWillkommen2.TabControl1.SelectTab(45)

                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                        frmWillkommen2.Show()
                    End Try

                ' updateverzeichnis_neu_erstellen, sysinternalssuite_aktualisieren and
                ' Systemwiederherstellung are entry-page branches that also set
                ' AktionEinstiegsbild.
                Case "updateverzeichnis_neu_erstellen"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(608)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(609)
                    'TabControl auswählen
                    Aktion = "updateverzeichnis_neu_erstellen_einstiegsbild"
                    AktionEinstiegsbild = Aktion
                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Like the other entry-page branches, but AktionEinstiegsbild is not set, so it
                ' keeps the previous task's value. ausschließen, ausblenden and einblenden follow
                ' the same shorter form.
                Case "komponenten_xp_herunterladen"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(808)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(809)
                    'TabControl auswählen
                    Aktion = "komponenten_xp_herunterladen_einstiegsbild"

                    frmWillkommen2.TabControl1.SelectTab(46)

                Case "sysinternalssuite_aktualisieren"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(610)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(611)
                    'TabControl auswählen
                    Aktion = "sysinternalssuite_aktualisieren_einstiegsbild"

                    AktionEinstiegsbild = Aktion

                    frmWillkommen2.TabControl1.SelectTab(46)

                Case "Systemwiederherstellung"
                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(612)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(613)
                    'TabControl auswählen
                    Aktion = "Systemwiederherstellung_einstiegsbild"

                    AktionEinstiegsbild = Aktion

                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Process.Start is given the folder path itself. Any failure, such as a missing
                ' folder, only shows a message. SperreStartmenüAufheben runs either way, and no
                ' page is selected.
                Case "updateverzeichnis_öffnen"
                    'Update Verzeichnis anzeigen
                    Try
                        System.Diagnostics.Process.Start(GWC.UpdateverzeichnisMitBackShlash)
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                Case "programmverzeichnis_öffnen"

                    ' The stored install path is read twice and its last character is dropped, so
                    ' "D:\Tools\GWC\" becomes "D:\Tools\GWC". The read sits inside the Try. An
                    ' empty value gives a length of -1, Left throws, and the message is shown
                    ' before SperreStartmenüAufheben runs.
                    Dim RegInstallationspfad As String
                    Try
                        RegInstallationspfad = Left(Tool.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad"), Len(Tool.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad")) - 1)
                        System.Diagnostics.Process.Start(RegInstallationspfad)
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                ' The backup folder follows the same pattern: open it, report any failure, then
                ' release the start menu.
                Case "backupverzeichnis_öffnen"

                    Try
                        System.Diagnostics.Process.Start(Backupverzeichnis)
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                ' The update list, the information file and the exclude file are each passed to
                ' Process.Start by path, so the program that opens them depends on the file type.
                ' A failure only shows a message before SperreStartmenüAufheben.
                Case "updatedatei_öffnen"
                    Try
                        System.Diagnostics.Process.Start(GWC.UpdatesCSV)
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                Case "informationsdatei_öffnen"
                    Try
                        System.Diagnostics.Process.Start(InfosTXT)
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                Case "excludedatei_öffnen"
                    Try
                        System.Diagnostics.Process.Start(GWC.ExcludeKBTXT)
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                Case "wua_rückgabewerte_anzeigen"

                    ' This opens a fixed web page in the default browser. There is no Try here, so
                    ' if the shell cannot start it, the outer Catch shows the message and releases
                    ' the tree instead of SperreStartmenüAufheben.
                    System.Diagnostics.Process.Start("http://technet.microsoft.com/en-us/library/cc720442.aspx")

                    Tool.SperreStartmenüAufheben()

                ' WSUS database information: the SQL server and database names are read from the
                ' local WSUS setup key, the stored decline string is read, then tab 31 is selected
                ' and the start menu released.
                Case "WSUS"

                    Aktion = "wsus_datenbank_infos"

                    frmWillkommen2.Label197.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1323)
                    frmWillkommen2.Label198.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1324)
                    frmWillkommen2.GroupBox40.Text = SpracheGUI.GetText(SpracheDiesesSystem, 142)
                    frmWillkommen2.Label178.Text = SpracheGUI.GetText(SpracheDiesesSystem, 191)

                    frmWillkommen2.Label177.Text = SpracheGUI.GetText(SpracheDiesesSystem, 192)
                    frmWillkommen2.GroupBox62.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1442)
                    frmWillkommen2.Label278.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1443)

                    Dim WSUSKey As RegistryKey
                    Try
                        ' OpenSubKey returns Nothing when the setup key does not exist, so the
                        ' GetValue call that follows throws and both labels get GetText entry 0.
                        ' If the key exists but a value is missing, GetValue returns Nothing, and
                        ' CStr turns it into an empty label without an exception.
                        WSUSKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")
                        frmWillkommen2.lblSQlServer.Text = CStr(WSUSKey.GetValue("SqlServerName"))
                        frmWillkommen2.lblDatenbank.Text = CStr(WSUSKey.GetValue("SqlDatabaseName"))
                    Catch ex As Exception
                        frmWillkommen2.lblSQlServer.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                        frmWillkommen2.lblDatenbank.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                    End Try

                    ' This read sits outside the Try above. If it throws, the outer Catch reports
                    ' the error, and tab 31 is not selected.
                    frmWillkommen2.txtAblehnungRegistry.Text = Tool.RegLesen("Software\Solvaren\GWC.NET\", "DeclineString")

                    frmWillkommen2.TabControl1.SelectTab(31)
                    Tool.SperreStartmenüAufheben()

                ' First setup step: the display names for LCIDs 1033 and 1031 are listed, the
                ' offline scan flag is read to build the title suffix, and tab 51 is opened.
                Case "Setup"

                    'Starteinstieg 
                    Aktion = "setup_schritt_0"

                    '1033 einsetzend für DEU == 1031
                    'ist nur eine Anzeigefunktion 
                    frmWillkommen2.cmbSpracheSetup2.Items.Clear()

                    ' The outer loop fixes the order, 1033 first and then 1031. For each of them
                    ' all cultures are scanned and compared by LCID as text, so cultures for 1033
                    ' come before those for 1031 in the list.
                    For Each SysID In {"1033", "1031"}
                        For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                            If SysID.ToString = myCultures.LCID.ToString Then frmWillkommen2.cmbSpracheSetup2.Items.Add(myCultures.DisplayName.ToString)
                        Next
                    Next


                    Try
                        ' The OfflineScan value is read up to three times. A value of 1 turns
                        ' offline mode on and takes suffix text 1389. A value of 0, Nothing or an
                        ' empty string turns it off with no suffix, because a VB string compared
                        ' with = Nothing is also True when empty. Any other value leaves both
                        ' unchanged, and a failed read is swallowed.
                        If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "1" Then
                            GWC.IsOfflineScanMode = True
                            StrCasual = SpracheGUI.GetText(SpracheDiesesSystem, 1389)
                        End If

                        ' Or evaluates both reads even when the first comparison is already True.
                        If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = Nothing Then
                            GWC.IsOfflineScanMode = False
                            StrCasual = ""
                        End If
                    Catch ex As Exception
                    End Try


                    frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET Portable " & My.Application.Info.Version.ToString & " " & StrCasual
                    ' Index 0 is the first culture found above. If neither LCID matched, the list
                    ' is empty, this line throws, and the outer Catch reports the error.
                    frmWillkommen2.cmbSpracheSetup2.Text = frmWillkommen2.cmbSpracheSetup2.Items(0).ToString

                    frmWillkommen2.TabControl1.SelectTab(51)

                Case "ausschließen"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(623)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(624)
                    Aktion = "ausschließen_einstiegsbild"

                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Prepare directory: as in Updateinformationen, a task is marked as running and
                ' both navigation buttons are disabled before VerzeichnisAufbereiten runs, and no
                ' page is selected here.
                Case "verzeichnis_aufbereiten"

                    'Programm hält an
                    GWC.IsRunnningTask = True

                    frmWillkommen2.btnZurück.Enabled = False
                    frmWillkommen2.btnWeiter.Enabled = False

                    BGWFunk.VerzeichnisAufbereiten()
                    '#################################################################################


                Case "sequenz_laden"

                    ' Loading a sequence file: the language and phase lists are rebuilt just as in
                    ' Installationsequenz, but the sequence lists are not cleared, and tab 15 is
                    ' selected.
                    frmWillkommen2.Label71.Text = SpracheGuiArray(563)
                    frmWillkommen2.Label72.Text = SpracheGuiArray(516)
                    frmWillkommen2.Label74.Text = SpracheGuiArray(517)
                    frmWillkommen2.Label73.Text = SpracheGuiArray(518)

                    frmWillkommen2.cmbSpracheSequenzdatei.Items.Clear()
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Clear()

                    frmWillkommen2.cmbSpracheSequenzdatei.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.cmbSpracheSequenzdatei.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    frmWillkommen2.cmbSpracheSequenzdatei.Sorted = True
                    frmWillkommen2.cmbSpracheSequenzdatei.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)

                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add("Service Pack")
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add(SpracheGuiArray(387))
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Items.Add("Update")
                    frmWillkommen2.cmbInstallationsphaseSequenzdatei.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)

                    frmWillkommen2.TabControl1.SelectTab(15)
                    ' Aktion is set between two selections of tab 15; the second call selects the
                    ' page that is already current.
                    Aktion = "sequenz_laden"


                    '#################################################################################


                    frmWillkommen2.TabControl1.SelectTab(15)

                ' ausblenden and einblenden are entry pages that set only Aktion, with texts 625
                ' and 626 or 627 and 628.
                Case "ausblenden"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(625)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(626)

                    'Programm weiterleiten
                    Aktion = "ausblenden_einstiegsbild"
                    frmWillkommen2.TabControl1.SelectTab(46)

                Case "einblenden"

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(627)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(628)

                    'Programm weiterleiten
                    Aktion = "einblenden_einstiegsbild"

                    frmWillkommen2.TabControl1.SelectTab(46)

                ' Languages: the left list gets every culture, and the right list gets the
                ' cultures whose three-letter Windows language name matches an entry of the stored
                ' Sprachen value.
                Case "Sprachen"


                    'Vorab Liste leeren
                    '#################################################################################
                    frmWillkommen2.lbSprachen.Items.Clear()
                    frmWillkommen2.lbSprachenAusgewählt.Items.Clear()

                    For Each myCultures In CultureInfo.GetCultures(CultureTypes.AllCultures)
                        frmWillkommen2.lbSprachen.Items.Add(myCultures.DisplayName.ToString)
                    Next

                    ' The stored value is split at semicolons, so DEU;ENU yields two tokens. Every
                    ' culture whose ThreeLetterWindowsLanguageName equals a token is added. One
                    ' token can therefore add several cultures, and a code listed twice adds its
                    ' cultures twice.
                    For Each EinsprachigesXP As String In Split(Tool.RegLesen("Software\Solvaren\GWC.NET", "Sprachen"), ";")
                        Dim myCulturesEinsprachigesXP As CultureInfo
                        For Each myCulturesEinsprachigesXP In CultureInfo.GetCultures(CultureTypes.AllCultures)
                            If myCulturesEinsprachigesXP.ThreeLetterWindowsLanguageName = EinsprachigesXP.ToString Then frmWillkommen2.lbSprachenAusgewählt.Items.Add(myCulturesEinsprachigesXP.DisplayName.ToString)
                        Next
                    Next

                    ' Only Aktion is set, before the captions and tab 30.
                    Aktion = "sprachen_xp"

                    '#################################################################################
                    frmWillkommen2.Label169.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1325)
                    frmWillkommen2.Label175.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1326)

                    frmWillkommen2.GroupBox39.Text = SpracheGUI.GetText(SpracheDiesesSystem, 201)
                    frmWillkommen2.Label168.Text = SpracheGUI.GetText(SpracheDiesesSystem, 202)
                    frmWillkommen2.Button39.Text = SpracheGUI.GetText(SpracheDiesesSystem, 203)
                    frmWillkommen2.GroupBox38.Text = SpracheGUI.GetText(SpracheDiesesSystem, 204)
                    frmWillkommen2.Label162.Text = SpracheGUI.GetText(SpracheDiesesSystem, 205)
                    frmWillkommen2.Button38.Text = SpracheGUI.GetText(SpracheDiesesSystem, 206)


                    frmWillkommen2.TabControl1.SelectTab(30)

                Case "Handbuch"

                    ' Only DEU and ENU open a document. Any other system language opens nothing
                    ' but still reaches SperreStartmenüAufheben. A missing PDF throws, and the
                    ' message is shown before that call.
                    Try
                        If GWC.SpracheDiesesSystem = "DEU" Then System.Diagnostics.Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "Handbuch.pdf"))
                        If GWC.SpracheDiesesSystem = "ENU" Then System.Diagnostics.Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "Readme.pdf"))
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                ' The quick guide follows the same pattern as the manual. DEU opens 1031.pdf and
                ' ENU opens 1033.pdf from the program folder, other languages open nothing, and
                ' the start menu is released afterwards.
                Case "Kurzanleitung"

                    Try
                        If GWC.SpracheDiesesSystem = "DEU" Then System.Diagnostics.Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "1031.pdf"))
                        If GWC.SpracheDiesesSystem = "ENU" Then System.Diagnostics.Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "1033.pdf"))
                    Catch ex As Exception
                        MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    End Try
                    Tool.SperreStartmenüAufheben()

                ' The whole task is handed to Anderer_Benutzer. This branch sets no Aktion and
                ' selects no page.
                Case "Anderer_Benutzer"

                    BGWFunk.Anderer_Benutzer()

                ' Favourites: the list of available tasks is emptied, Aktion is set and
                ' AktionVorher is cleared to an empty string, the captions and form title are set,
                ' and the favourites are then read into the menu.
                Case "Favoriten"

                    'Overlay Favoriten

                    'Listenauswahl leeren
                    frmWillkommen2.lbAufgabenVerfügbar.Items.Clear()
                    Aktion = "favoriten_einlesen"
                    AktionVorher = ""

                    'Text unpacken
                    frmWillkommen2.Label247.Text = SpracheGuiArray(824)
                    frmWillkommen2.Label246.Text = SpracheGuiArray(825)
                    frmWillkommen2.Label245.Text = SpracheGuiArray(826)
                    frmWillkommen2.Label244.Text = SpracheGuiArray(827)
                    ' The form title is reset to a fixed literal rather than to a language table
                    ' entry.
                    frmWillkommen2.Text = "Get WSUS Content .NET"

                    'Favoriten Tag löschen, den es als Vorlage benötigt
                    GWC.FavoritenTag = ""

                    'Favoriten ins Menüpunkt eintragen
                    StartMenue.AufgabenFavoritenEinlesen()

                ' As in Favoriten, AktionVorher is cleared to an empty string before
                ' DVD_Windows_Erstellen takes over. No page is selected here.
                Case "windows_dvd_erstellen"

                    Aktion = "windows_dvd_erstellen_allgemein"
                    AktionVorher = ""
                    BGWFunk.DVD_Windows_Erstellen()

                ' Product entry page for WSUS: the selection type is stored in
                ' WSUS_Produktfamilie_Produkt_Parameter, the result lists are cleared, the old
                ' temp listing is removed, and tab 46 is shown with Aktion, AktionEinstiegsbild
                ' and AktionVorher all set to produkt.
                Case "produkt_einstiegsbild"

                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If

                    'Einstiegsbild Produkt
                    Dim AuswahlTypName As String = "produkt"
                    Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = AuswahlTypName

                    frmWillkommen2.Label253.Text = SpracheGuiArray(843)
                    frmWillkommen2.Label254.Text = SpracheGuiArray(844)
                    frmWillkommen2.GroupBox57.Text = SpracheGuiArray(845)
                    frmWillkommen2.Label255.Text = SpracheGuiArray(846)
                    frmWillkommen2.chkWSUSErfassung.Text = SpracheGuiArray(864)

                    ' Clearing these lists and the product combo means the page starts without
                    ' results from an earlier product or product family search.
                    frmWillkommen2.lbGefundenWSUS.Items.Clear()
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
                    frmWillkommen2.cmb_Produktfamilie_Produkt.Items.Clear()

                    If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
                        File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
                    End If

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(853)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(855)
                    ' SperreStartmenüAufheben runs before the three Aktion values are assigned and
                    ' before the tab is selected.
                    Tool.SperreStartmenüAufheben()

                    Aktion = "produkt"

                    ' This branch and produktfamilie_einstiegsbild are the only ones that give
                    ' Aktion, AktionEinstiegsbild and AktionVorher the same value.
                    AktionEinstiegsbild = Aktion
                    AktionVorher = Aktion
                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)


                ' Mirrors produkt_einstiegsbild, with texts 838 to 841, 854 and 856 and the
                ' selection type produktfamilie.
                Case "produktfamilie_einstiegsbild"

                    If Modus = "WUA" Then
                        'NUR für WSUS relevant 
                        Exit Select
                    End If

                    'Einstiegsbild Produktfamilie
                    Dim AuswahlTypName As String = "produktfamilie"
                    Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = AuswahlTypName

                    frmWillkommen2.Label253.Text = SpracheGuiArray(838)
                    frmWillkommen2.Label254.Text = SpracheGuiArray(839)
                    frmWillkommen2.GroupBox57.Text = SpracheGuiArray(840)
                    frmWillkommen2.Label255.Text = SpracheGuiArray(841)
                    frmWillkommen2.chkWSUSErfassung.Text = SpracheGuiArray(864)

                    frmWillkommen2.lbGefundenWSUS.Items.Clear()
                    frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
                    frmWillkommen2.cmb_Produktfamilie_Produkt.Items.Clear()

                    If IO.File.Exists(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then
                        File.Delete(Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")
                    End If

                    frmWillkommen2.lblEinstiegÜberschrift.Text = SpracheGuiArray(854)
                    frmWillkommen2.lblEinstiegText.Text = SpracheGuiArray(856)
                    Tool.SperreStartmenüAufheben()

                    Aktion = "produktfamilie"

                    AktionEinstiegsbild = Aktion
                    AktionVorher = Aktion
                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(46)


                ' Declining WSUS updates: Aktion and AktionVorher are set first, then the
                ' captions, and the three lists for saved criteria, declined products and
                ' exceptions are emptied before tab 54 is selected.
                Case "WSUS_Updates_ablehnen"

                    Aktion = "wsus_updates_ablehnen_einstiegsbild"
                    AktionVorher = Aktion

                    'Einstellungen
                    frmWillkommen2.Label271.Text = SpracheGuiArray(867)
                    frmWillkommen2.Label273.Text = SpracheGuiArray(868)
                    frmWillkommen2.GroupBox61.Text = SpracheGuiArray(871)
                    frmWillkommen2.Button58.Text = SpracheGuiArray(872)
                    frmWillkommen2.Button57.Text = SpracheGuiArray(873)

                    frmWillkommen2.Label272.Text = SpracheGuiArray(869)
                    frmWillkommen2.GroupBox41.Text = SpracheGuiArray(870)
                    frmWillkommen2.Button63.Text = SpracheGuiArray(881)
                    frmWillkommen2.Label274.Text = SpracheGuiArray(867)
                    frmWillkommen2.Button56.Text = SpracheGuiArray(874)
                    frmWillkommen2.Button59.Text = SpracheGuiArray(875)
                    frmWillkommen2.Button60.Text = SpracheGuiArray(876)

                    frmWillkommen2.Label275.Text = SpracheGuiArray(877)
                    frmWillkommen2.Label276.Text = SpracheGuiArray(878)
                    frmWillkommen2.Label277.Text = SpracheGuiArray(879)
                    frmWillkommen2.Label279.Text = SpracheGuiArray(867)
                    frmWillkommen2.Label280.Text = SpracheGuiArray(880)

                    frmWillkommen2.lbGespeicherteSuchkriterien.Items.Clear()
                    frmWillkommen2.lbProdukteAblehnung.Items.Clear()
                    ' These lists are emptied so that saved criteria and product lists from a
                    ' previous visit are not shown.
                    frmWillkommen2.lbProduktAusnahme.Items.Clear()


                    'TabControl auswählen
                    frmWillkommen2.TabControl1.SelectTab(54)

                Case Else
                    'Menü wieder freischalten, wenn eine Funktion noch nicht integriert ist
                    frmWillkommen2.TreeView1.Enabled = True

            End Select
        Catch ex As Exception
            ' Any exception not caught inside its branch ends up here. The message is shown
            ' system-modal and the tree is unlocked, while Aktion and the other shared values keep
            ' whatever the branch had set before the failure.
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            frmWillkommen2.TreeView1.Enabled = True
        End Try

    End Sub

End Class
End Namespace
