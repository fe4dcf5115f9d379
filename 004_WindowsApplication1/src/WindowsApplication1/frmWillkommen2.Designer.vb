Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWillkommen2
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Wird vom Windows Form-Designer benötigt.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Jede Seite und jede Gruppe ordnet ihre Steuerelemente in einem FlowLayoutPanel an (Anordnen).
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New Panel()
        Me.PictureBox1 = New PictureBox()
        Me.lblTitel = New Label()
        Me.Panel2 = New Panel()
        Me.TabControl1 = New TabControl()
        Me.TabPage02 = New TabPage()
        Me.TabPage01 = New TabPage()
        Me.TreeView1 = New TreeView()
        Me.Panel3 = New Panel()
        Me.TabPage03 = New TabPage()
        Me.TabPage04 = New TabPage()
        Me.TabPage05 = New TabPage()
        Me.TabPage06 = New TabPage()
        Me.TabPage07 = New TabPage()
        Me.TabPage08 = New TabPage()
        Me.TabPage09 = New TabPage()
        Me.TabPage10 = New TabPage()
        Me.TabPage11 = New TabPage()
        Me.TabPage12 = New TabPage()
        Me.TabPage13 = New TabPage()
        Me.TabPage14 = New TabPage()
        Me.TabPage15 = New TabPage()
        Me.TabPage16 = New TabPage()
        Me.PictureBox2 = New PictureBox()
        Me.Label3 = New Label()
        Me.btnEnde = New Button()
        Me.txtErläuterung = New TextBox()
        Me.lbKopieren = New ListBox()
        Me.lbGefunden = New ListBox()
        Me.Button4 = New Button()
        Me.Button3 = New Button()
        Me.Button5 = New Button()
        Me.Button6 = New Button()
        Me.GroupBox1 = New GroupBox()
        Me.Label5 = New Label()
        Me.lblGröße = New Label()
        Me.lblVeröffentlicht = New Label()
        Me.rtbBeschreibungDownload = New RichTextBox()
        Me.lnkInformation = New LinkLabel()
        Me.Label8 = New Label()
        Me.lblUrsprünglich = New Label()
        Me.lblErstellt = New Label()
        Me.txtSuchKopieren = New TextBox()
        Me.txtSuchGefunden = New TextBox()
        Me.Label12 = New Label()
        Me.Label13 = New Label()
        Me.pgrHauptContinous = New ProgressBar()
        Me.Label11 = New Label()
        Me.btnWeiter = New Button()
        Me.pgrAlleDateien = New ProgressBar()
        Me.pgrAktulleDatei = New ProgressBar()
        Me.lnkInfos = New LinkLabel()
        Me.rtbText = New RichTextBox()
        Me.lblText = New Label()
        Me.lblUntertitel = New Label()
        Me.btnZurück = New Button()
        Me.pgrVerzeichnisAufbereiten = New ProgressBar()
        Me.Label1 = New Label()
        Me.Label2 = New Label()
        Me.FontDialog1 = New FontDialog()
        Me.GroupBox6 = New GroupBox()
        Me.optTreiber = New RadioButton()
        Me.optInstPakete = New RadioButton()
        Me.optBootDVD = New RadioButton()
        Me.optWeitereDateien = New RadioButton()
        Me.optProbleme = New RadioButton()
        Me.optDiscard = New RadioButton()
        Me.optIntegration = New RadioButton()
        Me.optCommit = New RadioButton()
        Me.optMount = New RadioButton()
        Me.Label21 = New Label()
        Me.Label20 = New Label()
        Me.GroupBox9 = New GroupBox()
        Me.Button11 = New Button()
        Me.txtProduktDVD = New TextBox()
        Me.optVerzeichnis = New RadioButton()
        Me.Label22 = New Label()
        Me.GroupBox10 = New GroupBox()
        Me.Label24 = New Label()
        Me.Label23 = New Label()
        Me.optSuchbegriff = New RadioButton()
        Me.Label31 = New Label()
        Me.Label30 = New Label()
        Me.Label33 = New Label()
        Me.Label32 = New Label()
        Me.Label37 = New Label()
        Me.Button13 = New Button()
        Me.Button14 = New Button()
        Me.Button15 = New Button()
        Me.Label40 = New Label()
        Me.lbAuswahl = New ListBox()
        Me.lbVorhandenNeu = New ListBox()
        Me.Label41 = New Label()
        Me.lbVorhandenN = New ListBox()
        Me.lbVorhanden = New ListBox()
        Me.NotifyIcon1 = New NotifyIcon(Me.components)
        Me.GroupBox12 = New GroupBox()
        Me.chkUpdatesVerschieben = New CheckBox()
        Me.optEinstellungenEntfernen = New RadioButton()
        Me.cmbZeit = New ComboBox()
        Me.cmbTag = New ComboBox()
        Me.Label36 = New Label()
        Me.Label35 = New Label()
        Me.cmbOptionen = New ComboBox()
        Me.Label34 = New Label()
        Me.optWUNichtNutzen = New RadioButton()
        Me.optWUNutzen = New RadioButton()
        Me.GroupBox11 = New GroupBox()
        Me.optWUNetzwerkPC = New RadioButton()
        Me.optWULokalerPC = New RadioButton()
        Me.txtWUAComputer = New TextBox()
        Me.Label38 = New Label()
        Me.txtVolumeBezeichnung = New TextBox()
        Me.optProduktDVDkopieren = New RadioButton()
        Me.optProduktDVDbereitsKopiert = New RadioButton()
        Me.GroupBox8 = New GroupBox()
        Me.NumIndex = New NumericUpDown()
        Me.LinkLabel5 = New LinkLabel()
        Me.Label16 = New Label()
        Me.Button12 = New Button()
        Me.txtSuchbegriffVerzeichnis = New TextBox()
        Me.Label25 = New Label()
        Me.txtSuchbegriff = New TextBox()
        Me.txtUpdates = New TextBox()
        Me.Label18 = New Label()
        Me.GroupBox7 = New GroupBox()
        Me.optWAIKnutzen = New RadioButton()
        Me.optLokalesDISM = New RadioButton()
        Me.Label6 = New Label()
        Me.Button18 = New Button()
        Me.LinkLabel4 = New LinkLabel()
        Me.cmbSystem = New ComboBox()
        Me.Label39 = New Label()
        Me.Button17 = New Button()
        Me.txtWAIK = New TextBox()
        Me.Label15 = New Label()
        Me.txtImage = New TextBox()
        Me.Label17 = New Label()
        Me.cmbAktion = New ComboBox()
        Me.Button9 = New Button()
        Me.txtTreiber = New TextBox()
        Me.Label19 = New Label()
        Me.Label42 = New Label()
        Me.Button10 = New Button()
        Me.lblProduktDVD = New Label()
        Me.lblStatus = New Label()
        Me.Button19 = New Button()
        Me.GroupBox13 = New GroupBox()
        Me.Button7 = New Button()
        Me.Label14 = New Label()
        Me.Label7 = New Label()
        Me.txtFremde = New TextBox()
        Me.optDritte = New RadioButton()
        Me.txtNetzwerk = New TextBox()
        Me.optNetzwerkcomputer = New RadioButton()
        Me.optLokal = New RadioButton()
        Me.Label43 = New Label()
        Me.Label44 = New Label()
        Me.GroupBox15 = New GroupBox()
        Me.GroupBox14 = New GroupBox()
        Me.txtProductKey = New TextBox()
        Me.Label26 = New Label()
        Me.chkNTFS = New CheckBox()
        Me.txtGrößeMB = New TextBox()
        Me.Label27 = New Label()
        Me.Label45 = New Label()
        Me.lblTitel2 = New Label()
        Me.GroupBox16 = New GroupBox()
        Me.cmbInstallationsphase = New ComboBox()
        Me.Label47 = New Label()
        Me.cmbProdukte = New ComboBox()
        Me.txtBeschreibung = New TextBox()
        Me.Label46 = New Label()
        Me.cmbSprache = New ComboBox()
        Me.Label50 = New Label()
        Me.Label51 = New Label()
        Me.txtParameter = New TextBox()
        Me.txtDatei = New TextBox()
        Me.Label53 = New Label()
        Me.Label54 = New Label()
        Me.chkLöschenVerhindern = New CheckBox()
        Me.Label49 = New Label()
        Me.Label48 = New Label()
        Me.Button20 = New Button()
        Me.chkWillkommen = New CheckBox()
        Me.Label55 = New Label()
        Me.Label52 = New Label()
        Me.lbEntfernen = New ListBox()
        Me.txtSuchKopierenNeu = New TextBox()
        Me.txtSuchGefundenNeu = New TextBox()
        Me.Label57 = New Label()
        Me.Label59 = New Label()
        Me.GroupBox4 = New GroupBox()
        Me.Label65 = New Label()
        Me.Label68 = New Label()
        Me.Label69 = New Label()
        Me.Label70 = New Label()
        Me.Button21 = New Button()
        Me.Button22 = New Button()
        Me.Button23 = New Button()
        Me.Button24 = New Button()
        Me.lbKopierenNeu = New ListBox()
        Me.lbGefundenNeu = New ListBox()
        Me.GroupBox5 = New GroupBox()
        Me.Label61 = New Label()
        Me.Label62 = New Label()
        Me.Label63 = New Label()
        Me.Label64 = New Label()
        Me.rtbBeschreibung = New RichTextBox()
        Me.lblErstelltNeu = New Label()
        Me.lblGrößeNeu = New Label()
        Me.lblQuelle = New Label()
        Me.TabPage17 = New TabPage()
        Me.TabPage18 = New TabPage()
        Me.TabPage19 = New TabPage()
        Me.TabPage20 = New TabPage()
        Me.TabPage21 = New TabPage()
        Me.TabPage22 = New TabPage()
        Me.TabPage23 = New TabPage()
        Me.TabPage24 = New TabPage()
        Me.TabPage25 = New TabPage()
        Me.TabPage26 = New TabPage()
        Me.TabPage27 = New TabPage()
        Me.TabPage28 = New TabPage()
        Me.TabPage29 = New TabPage()
        Me.TabPage30 = New TabPage()
        Me.Label58 = New Label()
        Me.Label56 = New Label()
        Me.Button25 = New Button()
        Me.Button26 = New Button()
        Me.Button27 = New Button()
        Me.Label66 = New Label()
        Me.lbAuswahlSequenz = New ListBox()
        Me.lbVorhandenSequenz = New ListBox()
        Me.Label67 = New Label()
        Me.Label72 = New Label()
        Me.Label71 = New Label()
        Me.GroupBox3 = New GroupBox()
        Me.txtBeschreibungSequenzdatei = New TextBox()
        Me.cmbInstallationsphaseSequenzdatei = New ComboBox()
        Me.cmbSpracheSequenzdatei = New ComboBox()
        Me.Label78 = New Label()
        Me.Label77 = New Label()
        Me.Label76 = New Label()
        Me.txtSequenzDatei = New TextBox()
        Me.Label75 = New Label()
        Me.GroupBox17 = New GroupBox()
        Me.txtSuchReihenfolge = New TextBox()
        Me.txtSuchSelektion = New TextBox()
        Me.Button28 = New Button()
        Me.Button29 = New Button()
        Me.Button30 = New Button()
        Me.Label73 = New Label()
        Me.lbReihenfolge = New ListBox()
        Me.lbSelektion = New ListBox()
        Me.Label74 = New Label()
        Me.GroupBox18 = New GroupBox()
        Me.optOfficeDVDbereitsvorhanden = New RadioButton()
        Me.optOfficeDVDkopieren = New RadioButton()
        Me.GroupBox19 = New GroupBox()
        Me.Label79 = New Label()
        Me.txtLabelOffice = New TextBox()
        Me.Label80 = New Label()
        Me.Button31 = New Button()
        Me.txtVerzeichnisOffice = New TextBox()
        Me.optOfficeDVDVerzeichnis = New RadioButton()
        Me.Label82 = New Label()
        Me.Label84 = New Label()
        Me.GroupBox20 = New GroupBox()
        Me.opt64bit = New RadioButton()
        Me.opt32bit = New RadioButton()
        Me.cmbOfficeVersion = New ComboBox()
        Me.Label83 = New Label()
        Me.GroupBox21 = New GroupBox()
        Me.Label86 = New Label()
        Me.Label85 = New Label()
        Me.chkOffline = New CheckBox()
        Me.optLokalerPC = New RadioButton()
        Me.GroupBox23 = New GroupBox()
        Me.lblKlasse = New Label()
        Me.Label91 = New Label()
        Me.lblProdukt = New Label()
        Me.Label92 = New Label()
        Me.lblSchweregrad = New Label()
        Me.Label93 = New Label()
        Me.lnkDownload = New LinkLabel()
        Me.Label94 = New Label()
        Me.lnkWeitereInfos = New LinkLabel()
        Me.Label95 = New Label()
        Me.rtbBeschreibungUpdateinformationen = New RichTextBox()
        Me.Label96 = New Label()
        Me.lblInstalliert = New Label()
        Me.Label97 = New Label()
        Me.Label98 = New Label()
        Me.lblSprache = New Label()
        Me.Label99 = New Label()
        Me.Label100 = New Label()
        Me.lblVeröffentlichtUpdateinformationen = New Label()
        Me.Label102 = New Label()
        Me.lblTitelUpdateinformationen = New Label()
        Me.Label104 = New Label()
        Me.lblID = New Label()
        Me.Label105 = New Label()
        Me.lblDatei = New Label()
        Me.Label106 = New Label()
        Me.Label109 = New Label()
        Me.Label110 = New Label()
        Me.GroupBox24 = New GroupBox()
        Me.LinkLabel3 = New LinkLabel()
        Me.Label88 = New Label()
        Me.txtEingabeKB = New TextBox()
        Me.Label90 = New Label()
        Me.txtComputer = New TextBox()
        Me.LinkLabel6 = New LinkLabel()
        Me.cmbKB = New ComboBox()
        Me.Label107 = New Label()
        Me.Label108 = New Label()
        Me.GroupBox25 = New GroupBox()
        Me.Label112 = New Label()
        Me.Label111 = New Label()
        Me.Label113 = New Label()
        Me.txtName = New TextBox()
        Me.optNetzPC = New RadioButton()
        Me.optDieserPC = New RadioButton()
        Me.Label115 = New Label()
        Me.Label114 = New Label()
        Me.GroupBox27 = New GroupBox()
        Me.Label116 = New Label()
        Me.txtRemoteComputer = New TextBox()
        Me.optRemotePC = New RadioButton()
        Me.Label117 = New Label()
        Me.Label118 = New Label()
        Me.cmbIDUpdateinformationen = New ComboBox()
        Me.lbVerstecktUpdateInfos = New ListBox()
        Me.LinkLabel7 = New LinkLabel()
        Me.LinkLabel8 = New LinkLabel()
        Me.LinkLabel9 = New LinkLabel()
        Me.lvBericht = New ListView()
        Me.KB = New ColumnHeader()
        Me.Titel = New ColumnHeader()
        Me.Inst = New ColumnHeader()
        Me.Datei = New ColumnHeader()
        Me.Vorhanden = New ColumnHeader()
        Me.Download = New ColumnHeader()
        Me.Veröffentlicht = New ColumnHeader()
        Me.Computer = New ColumnHeader()
        Me.Betriebssystem = New ColumnHeader()
        Me.Betriebssystemversion = New ColumnHeader()
        Me.GroupBox22 = New GroupBox()
        Me.Label89 = New Label()
        Me.txtKB = New TextBox()
        Me.Label87 = New Label()
        Me.Label101 = New Label()
        Me.GroupBox26 = New GroupBox()
        Me.txtUpdateID = New TextBox()
        Me.Label120 = New Label()
        Me.Label103 = New Label()
        Me.Label119 = New Label()
        Me.Label128 = New Label()
        Me.Label129 = New Label()
        Me.GroupBox28 = New GroupBox()
        Me.lblArchitektur = New Label()
        Me.Label122 = New Label()
        Me.lblIP = New Label()
        Me.lblSP = New Label()
        Me.lblOSVersion = New Label()
        Me.lblOS = New Label()
        Me.Label123 = New Label()
        Me.Label124 = New Label()
        Me.Label125 = New Label()
        Me.Label126 = New Label()
        Me.Label127 = New Label()
        Me.cmdComputer = New ComboBox()
        Me.lvBerichtWSUS = New ListView()
        Me.ColumnHeader1 = New ColumnHeader()
        Me.ColumnHeader2 = New ColumnHeader()
        Me.ColumnHeader3 = New ColumnHeader()
        Me.ColumnHeader4 = New ColumnHeader()
        Me.Label130 = New Label()
        Me.Label131 = New Label()
        Me.Button32 = New Button()
        Me.GroupBox29 = New GroupBox()
        Me.lblWSUSServer = New Label()
        Me.Label132 = New Label()
        Me.lblVolumen = New Label()
        Me.Label134 = New Label()
        Me.Label135 = New Label()
        Me.Label136 = New Label()
        Me.Label137 = New Label()
        Me.Label138 = New Label()
        Me.GroupBox30 = New GroupBox()
        Me.lblGr = New Label()
        Me.lblPFad = New Label()
        Me.lblUrspr = New Label()
        Me.lblErs = New Label()
        Me.Label140 = New Label()
        Me.Label141 = New Label()
        Me.Label142 = New Label()
        Me.Label143 = New Label()
        Me.Button33 = New Button()
        Me.Button34 = New Button()
        Me.Button35 = New Button()
        Me.Label144 = New Label()
        Me.Label145 = New Label()
        Me.lbKopierenWSUS = New ListBox()
        Me.lbGefundenWSUS = New ListBox()
        Me.txtSuchKopierenWSUS = New TextBox()
        Me.txtSuchGefundenWSUS = New TextBox()
        Me.GroupBox31 = New GroupBox()
        Me.Label147 = New Label()
        Me.Label146 = New Label()
        Me.Label148 = New Label()
        Me.Label149 = New Label()
        Me.txtComputerTempWSUS = New TextBox()
        Me.Label150 = New Label()
        Me.Label151 = New Label()
        Me.txtComputergruppe = New TextBox()
        Me.Label152 = New Label()
        Me.Label153 = New Label()
        Me.Label154 = New Label()
        Me.txtStatusServer = New TextBox()
        Me.txtWSUSServer = New TextBox()
        Me.GroupBox32 = New GroupBox()
        Me.optTempWSUSEntfernen = New RadioButton()
        Me.optTempWSUSHerstellen = New RadioButton()
        Me.GroupBox33 = New GroupBox()
        Me.Button36 = New Button()
        Me.cmbSpracheGUI = New ComboBox()
        Me.GroupBox34 = New GroupBox()
        Me.optNetzwerk = New RadioButton()
        Me.optStick = New RadioButton()
        Me.optFestplatte = New RadioButton()
        Me.GroupBox35 = New GroupBox()
        Me.lnkDatenbestand = New LinkLabel()
        Me.txtZiel = New TextBox()
        Me.Label155 = New Label()
        Me.Button37 = New Button()
        Me.Label157 = New Label()
        Me.Label156 = New Label()
        Me.Label158 = New Label()
        Me.Label159 = New Label()
        Me.GroupBox36 = New GroupBox()
        Me.Label161 = New Label()
        Me.Label160 = New Label()
        Me.GroupBox37 = New GroupBox()
        Me.lblSpracheNeu = New Label()
        Me.Label163 = New Label()
        Me.lblKompiliert = New Label()
        Me.Label164 = New Label()
        Me.lblSystemtyp = New Label()
        Me.Label165 = New Label()
        Me.lblAppVersion = New Label()
        Me.Label166 = New Label()
        Me.lblVersion = New Label()
        Me.Label167 = New Label()
        Me.lblIPNeu = New Label()
        Me.lblComputerNeu = New Label()
        Me.lblBenutzer = New Label()
        Me.Label170 = New Label()
        Me.Label171 = New Label()
        Me.Label172 = New Label()
        Me.lblDotNet = New Label()
        Me.lblWindows = New Label()
        Me.Label173 = New Label()
        Me.Label174 = New Label()
        Me.TabPage31 = New TabPage()
        Me.TabPage32 = New TabPage()
        Me.TabPage33 = New TabPage()
        Me.TabPage34 = New TabPage()
        Me.TabPage35 = New TabPage()
        Me.GroupBox39 = New GroupBox()
        Me.Button39 = New Button()
        Me.Label168 = New Label()
        Me.lbSprachen = New ListBox()
        Me.Label175 = New Label()
        Me.Label169 = New Label()
        Me.GroupBox38 = New GroupBox()
        Me.Button38 = New Button()
        Me.Label162 = New Label()
        Me.lbSprachenAusgewählt = New ListBox()
        Me.TabPage36 = New TabPage()
        Me.TabPage37 = New TabPage()
        Me.TabPage38 = New TabPage()
        Me.TabPage39 = New TabPage()
        Me.TabPage40 = New TabPage()
        Me.TabPage41 = New TabPage()
        Me.TabPage43 = New TabPage()
        Me.TabPage44 = New TabPage()
        Me.TabPage45 = New TabPage()
        Me.TabPage46 = New TabPage()
        Me.TabPage47 = New TabPage()
        Me.TabPage48 = New TabPage()
        Me.TabPage49 = New TabPage()
        Me.TabPage50 = New TabPage()
        Me.TabPage51 = New TabPage()
        Me.TabPage52 = New TabPage()
        Me.TabPage53 = New TabPage()
        Me.TabPage54 = New TabPage()
        Me.TabPage55 = New TabPage()
        Me.TabPage56 = New TabPage()
        Me.TabPage57 = New TabPage()
        Me.TabPage58 = New TabPage()
        Me.TabPage59 = New TabPage()
        Me.TabPage60 = New TabPage()
        Me.GroupBox40 = New GroupBox()
        Me.Label197 = New Label()
        Me.Label198 = New Label()
        Me.lblDatenbank = New Label()
        Me.Label177 = New Label()
        Me.lblSQlServer = New Label()
        Me.Label178 = New Label()
        Me.Label180 = New Label()
        Me.Label179 = New Label()
        Me.GroupBox42 = New GroupBox()
        Me.Label182 = New Label()
        Me.Label183 = New Label()
        Me.Button40 = New Button()
        Me.txtUpdate = New TextBox()
        Me.Button41 = New Button()
        Me.txtProgrammverzeichnis = New TextBox()
        Me.optStationär = New RadioButton()
        Me.optPortable = New RadioButton()
        Me.GroupBox43 = New GroupBox()
        Me.Label185 = New Label()
        Me.Label186 = New Label()
        Me.chkZusätzlicheKomponenten = New CheckBox()
        Me.GroupBox44 = New GroupBox()
        Me.Label184 = New Label()
        Me.Label187 = New Label()
        Me.txtProxyPort = New TextBox()
        Me.txtProxy = New TextBox()
        Me.chkProxy = New CheckBox()
        Me.GroupBox45 = New GroupBox()
        Me.chkNeustartSpäter = New CheckBox()
        Me.chkSystemsteuerung = New CheckBox()
        Me.chkDesktop = New CheckBox()
        Me.chkHotkey = New CheckBox()
        Me.Label188 = New Label()
        Me.Button42 = New Button()
        Me.Button43 = New Button()
        Me.Button44 = New Button()
        Me.Label189 = New Label()
        Me.lbAuswahlBereinigung = New ListBox()
        Me.lbUnterstütztBereinigung = New ListBox()
        Me.Label190 = New Label()
        Me.Label191 = New Label()
        Me.Label192 = New Label()
        Me.Label193 = New Label()
        Me.Label194 = New Label()
        Me.Label195 = New Label()
        Me.Label196 = New Label()
        Me.Label199 = New Label()
        Me.lblZiel = New LinkLabel()
        Me.lblComputer = New Label()
        Me.Label10 = New Label()
        Me.lblVol = New Label()
        Me.Label9 = New Label()
        Me.Label81 = New Label()
        Me.Label201 = New Label()
        Me.Label200 = New Label()
        Me.ImageList1 = New ImageList(Me.components)
        Me.GroupBox2 = New GroupBox()
        Me.Label206 = New Label()
        Me.Label205 = New Label()
        Me.Label204 = New Label()
        Me.Label203 = New Label()
        Me.Label202 = New Label()
        Me.txtDateiSHA1 = New TextBox()
        Me.Label207 = New Label()
        Me.lblIdentischSHA1 = New Label()
        Me.lbLokaleDateiHA1 = New Label()
        Me.lblDownloadSHA1 = New Label()
        Me.Button16 = New Button()
        Me.GroupBox46 = New GroupBox()
        Me.rtbBeschreibungAusschluss = New RichTextBox()
        Me.Button46 = New Button()
        Me.Button47 = New Button()
        Me.Button48 = New Button()
        Me.lbAusschluss = New ListBox()
        Me.lbUpdatesGefundenTitel = New ListBox()
        Me.GroupBox47 = New GroupBox()
        Me.lbProdukte = New ListBox()
        Me.Button45 = New Button()
        Me.GroupBox48 = New GroupBox()
        Me.optAutoUpdateAufWin10Verhindern = New RadioButton()
        Me.lbVerstecktKopierenWSUS = New ListBox()
        Me.GroupBox49 = New GroupBox()
        Me.rtbBeschreibungAusschlussAusblenden = New RichTextBox()
        Me.Label139 = New Label()
        Me.lbUpdatesZumEinUndAusblenden = New ListBox()
        Me.Label176 = New Label()
        Me.Label208 = New Label()
        Me.GroupBox50 = New GroupBox()
        Me.Button49 = New Button()
        Me.lblDatenbankeintrag = New Label()
        Me.lblPhysischeDatei = New Label()
        Me.txtDateiWSUSVerzeichnis = New TextBox()
        Me.Label213 = New Label()
        Me.Label214 = New Label()
        Me.Label215 = New Label()
        Me.Label216 = New Label()
        Me.Label217 = New Label()
        Me.lvListeAlleDateien = New ListView()
        Me.ColumnHeader5 = New ColumnHeader()
        Me.ColumnHeader6 = New ColumnHeader()
        Me.Label209 = New Label()
        Me.Label210 = New Label()
        Me.lvBericht2 = New ListView()
        Me.ColumnHeader7 = New ColumnHeader()
        Me.ColumnHeader8 = New ColumnHeader()
        Me.Label211 = New Label()
        Me.Label212 = New Label()
        Me.ColumnHeader9 = New ColumnHeader()
        Me.ColumnHeader10 = New ColumnHeader()
        Me.lvEreignisprotokoll = New ListView()
        Me.ColumnHeader11 = New ColumnHeader()
        Me.ColumnHeader12 = New ColumnHeader()
        Me.Label218 = New Label()
        Me.Label219 = New Label()
        Me.LinkLabel10 = New LinkLabel()
        Me.Label221 = New Label()
        Me.Label220 = New Label()
        Me.GroupBox51 = New GroupBox()
        Me.Label222 = New Label()
        Me.Label223 = New Label()
        Me.txtBenutzer = New TextBox()
        Me.txtKennwortNeustart = New TextBox()
        Me.Label224 = New Label()
        Me.Label225 = New Label()
        Me.Label226 = New Label()
        Me.Label227 = New Label()
        Me.txtGastkonto = New TextBox()
        Me.txtNetzlaufwerkZielsystem = New TextBox()
        Me.txtKennwortGastkonto = New TextBox()
        Me.txtZielcomputer = New TextBox()
        Me.GroupBox52 = New GroupBox()
        Me.Label229 = New Label()
        Me.Label228 = New Label()
        Me.lblProzessorWMI = New Label()
        Me.lblArchitekturWMI = New Label()
        Me.lblSPWMI = New Label()
        Me.lblVersionWMI = New Label()
        Me.lblOSWMI = New Label()
        Me.Label234 = New Label()
        Me.Label235 = New Label()
        Me.Label236 = New Label()
        Me.Label237 = New Label()
        Me.Label238 = New Label()
        Me.txtComputerWMI = New TextBox()
        Me.Label239 = New Label()
        Me.Label240 = New Label()
        Me.txtPasswort = New TextBox()
        Me.chkKomponentenVorhanden = New CheckBox()
        Me.Button50 = New Button()
        Me.txtPfadKomponenten = New TextBox()
        Me.lblEinstiegText = New Label()
        Me.lblEinstiegÜberschrift = New Label()
        Me.cmbAuswahlUSBStick = New ComboBox()
        Me.lnkAuffrischenUSBStick = New LinkLabel()
        Me.Label60 = New Label()
        Me.GroupBox53 = New GroupBox()
        Me.Label133 = New Label()
        Me.Label121 = New Label()
        Me.txtTreiberNetzwerkcomputer = New TextBox()
        Me.Label230 = New Label()
        Me.txtAdminPasswort = New TextBox()
        Me.lblAdminkonto = New Label()
        Me.lblKBAusschluss = New Label()
        Me.lblGefundeneUpdatesfürAusschluss = New Label()
        Me.Button51 = New Button()
        Me.Button52 = New Button()
        Me.Label4 = New Label()
        Me.optNurKopieren = New RadioButton()
        Me.optPartitionierung = New RadioButton()
        Me.GroupBox54 = New GroupBox()
        Me.LinkLabel2 = New LinkLabel()
        Me.Label29 = New Label()
        Me.cmbUSB = New ComboBox()
        Me.optProxyBenutzerdefinierteEinstellungen = New RadioButton()
        Me.optProxyStandardeinstellungen = New RadioButton()
        Me.txtProxyPasswort = New TextBox()
        Me.txtProxyBenutzername = New TextBox()
        Me.Label232 = New Label()
        Me.Label231 = New Label()
        Me.pgrHauptMarquee = New ProgressBar()
        Me.cmbUpdatequelle = New ComboBox()
        Me.Label233 = New Label()
        Me.Label241 = New Label()
        Me.Label242 = New Label()
        Me.txtAlternativerServer = New TextBox()
        Me.Label243 = New Label()
        Me.Label246 = New Label()
        Me.Label247 = New Label()
        Me.Button8 = New Button()
        Me.Button53 = New Button()
        Me.Button54 = New Button()
        Me.Button55 = New Button()
        Me.Label244 = New Label()
        Me.lbAufgabenAusgewählt = New ListBox()
        Me.lbAufgabenVerfügbar = New ListBox()
        Me.Label245 = New Label()
        Me.Label250 = New Label()
        Me.Label251 = New Label()
        Me.GroupBox55 = New GroupBox()
        Me.cmbWAIKDVD = New ComboBox()
        Me.Label248 = New Label()
        Me.Button1 = New Button()
        Me.txtPfadWAIKDVD = New TextBox()
        Me.Label249 = New Label()
        Me.LinkLabel1 = New LinkLabel()
        Me.GroupBox56 = New GroupBox()
        Me.Button2 = New Button()
        Me.txtPfadDVD = New TextBox()
        Me.Label252 = New Label()
        Me.lnkProdukteAktualisieren = New LinkLabel()
        Me.GroupBox57 = New GroupBox()
        Me.Label254 = New Label()
        Me.Label253 = New Label()
        Me.Label255 = New Label()
        Me.cmb_Produktfamilie_Produkt = New ComboBox()
        Me.GroupBox58 = New GroupBox()
        Me.trckSkalierung = New TrackBar()
        Me.Label257 = New Label()
        Me.Label256 = New Label()
        Me.Label258 = New Label()
        Me.lblSkalierung = New Label()
        Me.optHybrid = New RadioButton()
        Me.optOffline = New RadioButton()
        Me.optOnline = New RadioButton()
        Me.Label259 = New Label()
        Me.chkWSUSErfassung = New CheckBox()
        Me.GroupBox60 = New GroupBox()
        Me.lblSkalierungSetup2 = New Label()
        Me.Label261 = New Label()
        Me.Label262 = New Label()
        Me.Label263 = New Label()
        Me.trckSkalierungSetup2 = New TrackBar()
        Me.GroupBox59 = New GroupBox()
        Me.cmbSpracheSetup2 = New ComboBox()
        Me.Label267 = New Label()
        Me.Label268 = New Label()
        Me.Label269 = New Label()
        Me.Label181 = New Label()
        Me.txtPasswortDownload = New TextBox()
        Me.Label260 = New Label()
        Me.txtPasswortFehlend = New TextBox()
        Me.txtPasswortInformationen = New TextBox()
        Me.Label264 = New Label()
        Me.txtPasswortTreiber = New TextBox()
        Me.Label265 = New Label()
        Me.txtPasswortNetzwerkinstallation = New TextBox()
        Me.Label266 = New Label()
        Me.Label270 = New Label()
        Me.txtPasswortBericht = New TextBox()
        Me.GroupBox41 = New GroupBox()
        Me.Label272 = New Label()
        Me.Label271 = New Label()
        Me.lbAblehnungGefunden = New ListBox()
        Me.Label274 = New Label()
        Me.Label273 = New Label()
        Me.GroupBox61 = New GroupBox()
        Me.lbGespeicherteSuchkriterien = New ListBox()
        Me.Button58 = New Button()
        Me.Button57 = New Button()
        Me.lbProdukteAblehnung = New ListBox()
        Me.Button59 = New Button()
        Me.Button56 = New Button()
        Me.lbProduktAusnahme = New ListBox()
        Me.Button60 = New Button()
        Me.Label277 = New Label()
        Me.Label276 = New Label()
        Me.Label275 = New Label()
        Me.GroupBox62 = New GroupBox()
        Me.txtAblehnungRegistry = New TextBox()
        Me.Label278 = New Label()
        Me.ColumnHeader13 = New ColumnHeader()
        Me.ColumnHeader14 = New ColumnHeader()
        Me.ColumnHeader15 = New ColumnHeader()
        Me.Button61 = New Button()
        Me.Button62 = New Button()
        Me.Label280 = New Label()
        Me.Label279 = New Label()
        Me.Button63 = New Button()
        Me.lblVolumeLabel = New Label()
        Me.lblLaufwerkDatenpartition = New Label()
        Me.txtLaufwerkDatenpartition = New TextBox()
        Me.SuspendLayout()
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {
            New TreeNode("Setup") With {.Tag = "Setup"},
            New TreeNode("Windows Update Agent", New TreeNode() {New TreeNode("Update search", New TreeNode() {New TreeNode("Exclude updates") With {.Tag = "ausschließen"}, New TreeNode("Download updates") With {.Tag = "Updates_herunterladen"}, New TreeNode("Hide updates") With {.Tag = "ausblenden"}, New TreeNode("Unhide updates") With {.Tag = "einblenden"}}), New TreeNode("Update archive", New TreeNode() {New TreeNode("Gathering additional data") With {.Tag = "Verwalten"}, New TreeNode("Prepare update folder") With {.Tag = "verzeichnis_aufbereiten"}, New TreeNode("Purge") With {.Tag = "Alte_Updates_entfernen"}}), New TreeNode("Create update package", New TreeNode() {New TreeNode("All updates") With {.Tag = "Alle_Updates"}, New TreeNode("Missing updates", New TreeNode() {New TreeNode("Local") With {.Tag = "Fehlend_Lokal"}, New TreeNode("Network") With {.Tag = "Fehlend_Netzwerk"}}), New TreeNode("Create installation sequence") With {.Tag = "Installationsequenz"}}), New TreeNode("Integrate updates", New TreeNode() {New TreeNode("Windows") With {.Tag = "Updates_integrieren_Windows"}, New TreeNode("Office") With {.Tag = "Updates_integrieren_Office"}}), New TreeNode("Information System", New TreeNode() {New TreeNode("Updateinformation") With {.Tag = "Updateinformationen"}, New TreeNode("Report") With {.Tag = "Berichte"}}), New TreeNode("More tools", New TreeNode() {New TreeNode("Copy selected files") With {.Tag = "ausgewählte_dateien_kopieren"}, New TreeNode("Identify SHA1 values for selected files") With {.Tag = "SHA1_Werte"}, New TreeNode("Perform clean-ups") With {.Tag = "bereinigung"}, New TreeNode("Restart update service") With {.Tag = "Updatedienst_neustarten"}})}),
            New TreeNode("Windows Server Update Services", New TreeNode() {New TreeNode("Extract updates", New TreeNode() {New TreeNode("KB-Numbers") With {.Tag = "KB_Nummern"}, New TreeNode("Update ID") With {.Tag = "UpdateID"}, New TreeNode("All downloaded files") With {.Tag = "Alle_heruntergeladenen_WSUS"}, New TreeNode("Computer") With {.Tag = "Computer"}, New TreeNode("Clipboard") With {.Tag = "Zwischenablage"}, New TreeNode("Product") With {.Tag = "produkt_einstiegsbild"}, New TreeNode("Product family") With {.Tag = "produktfamilie_einstiegsbild"}}), New TreeNode("Create update package") With {.Tag = "Alle_Updates_WSUS"}, New TreeNode("Information System", New TreeNode() {New TreeNode("Updateinformation") With {.Tag = "Updateinformationen_WSUS"}}), New TreeNode("More tools", New TreeNode() {New TreeNode("Specifying an update for a file") With {.Tag = "Update_zur_Datei"}, New TreeNode("List of all files") With {.Tag = "Liste_aller_Dateien"}, New TreeNode("Reject updates") With {.Tag = "WSUS_Updates_ablehnen"}})}),
            New TreeNode("Cross-functional tools", New TreeNode() {New TreeNode("Download driver (Local)") With {.Tag = "treiber_lokal"}, New TreeNode("Download driver (Network)") With {.Tag = "treiber_netzwerk"}, New TreeNode("Create Windows DVD") With {.Tag = "windows_dvd_erstellen"}, New TreeNode("Start network installation") With {.Tag = "netzwerkinstallation"}, New TreeNode("View descriptions") With {.Tag = "beschreibung"}, New TreeNode("View event log") With {.Tag = "ergebnisprotokoll"}, New TreeNode("Show information from a network computer") With {.Tag = "computerinformationen_netzwerkrechner"}, New TreeNode("Create new update directory") With {.Tag = "updateverzeichnis_neu_erstellen"}, New TreeNode("Download components for Windows XP and earlier") With {.Tag = "komponenten_xp_herunterladen"}, New TreeNode("Update Sysinternals-Suite") With {.Tag = "sysinternalssuite_aktualisieren"}, New TreeNode("Open System Restore") With {.Tag = "Systemwiederherstellung"}, New TreeNode("Temporary WSUS connection") With {.Tag = "Temp_WSUS"}, New TreeNode("Windows Update Settings") With {.Tag = "WUAEinstellungen"}}),
            New TreeNode("Information", New TreeNode() {New TreeNode("Open update folder") With {.Tag = "updateverzeichnis_öffnen"}, New TreeNode("Open application folder") With {.Tag = "programmverzeichnis_öffnen"}, New TreeNode("Open backup folder") With {.Tag = "backupverzeichnis_öffnen"}, New TreeNode("Open update file") With {.Tag = "updatedatei_öffnen"}, New TreeNode("Open Information file") With {.Tag = "informationsdatei_öffnen"}, New TreeNode("Open exclude file") With {.Tag = "excludedatei_öffnen"}, New TreeNode("Show Windows Update Agent return values") With {.Tag = "wua_rückgabewerte_anzeigen"}}),
            New TreeNode("Settings", New TreeNode() {New TreeNode("General") With {.Tag = "Allgemein"}, New TreeNode("Windows Update Agent") With {.Tag = "WUA"}, New TreeNode("Windows Server Update Services") With {.Tag = "WSUS"}, New TreeNode("Languages") With {.Tag = "Sprachen"}, New TreeNode("Systeminformation") With {.Tag = "Umgebung"}, New TreeNode("Mass storage device") With {.Tag = "Stick"}, New TreeNode("Favorites") With {.Tag = "Favoriten"}}),
            New TreeNode("Help", New TreeNode() {New TreeNode("Readme") With {.Tag = "Kurzanleitung"}, New TreeNode("Manual") With {.Tag = "Handbuch"}}),
            New TreeNode("Execute as different user") With {.Tag = "Anderer_Benutzer"},
            New TreeNode("Favorites")})
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage01, Me.TabPage02, Me.TabPage03, Me.TabPage04, Me.TabPage05, Me.TabPage06, Me.TabPage07, Me.TabPage08, Me.TabPage09, Me.TabPage10,
            Me.TabPage11, Me.TabPage12, Me.TabPage13, Me.TabPage14, Me.TabPage15, Me.TabPage16, Me.TabPage17, Me.TabPage18, Me.TabPage19, Me.TabPage20,
            Me.TabPage21, Me.TabPage22, Me.TabPage23, Me.TabPage24, Me.TabPage25, Me.TabPage26, Me.TabPage27, Me.TabPage28, Me.TabPage29, Me.TabPage30,
            Me.TabPage31, Me.TabPage32, Me.TabPage33, Me.TabPage34, Me.TabPage35, Me.TabPage36, Me.TabPage37, Me.TabPage38, Me.TabPage39, Me.TabPage40,
            Me.TabPage41, Me.TabPage43, Me.TabPage44, Me.TabPage45, Me.TabPage46, Me.TabPage47, Me.TabPage48, Me.TabPage49, Me.TabPage50, Me.TabPage51,
            Me.TabPage52, Me.TabPage53, Me.TabPage54, Me.TabPage55, Me.TabPage56, Me.TabPage57, Me.TabPage58, Me.TabPage59, Me.TabPage60})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.ItemSize = New System.Drawing.Size(0, 1)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.Button1.Text = "..."
        Me.Button2.Text = "..."
        Me.Button3.Text = ">>"
        Me.Button4.Text = ">"
        Me.Button5.Text = "<<"
        Me.Button6.Text = "<"
        Me.Button7.Text = "..."
        Me.Button8.Text = ">>"
        Me.Button9.Text = "..."
        Me.Button10.Text = "..."
        Me.Button11.Text = "..."
        Me.Button12.Text = "..."
        Me.Button13.Text = ">"
        Me.Button14.Text = "<<"
        Me.Button15.Text = "<"
        Me.Button16.Text = "..."
        Me.Button17.Text = "..."
        Me.Button18.Text = "..."
        Me.Button19.Text = "..."
        Me.Button20.Text = "..."
        Me.Button21.Text = "<"
        Me.Button22.Text = "<<"
        Me.Button23.Text = ">"
        Me.Button24.Text = ">>"
        Me.Button25.Text = ">"
        Me.Button26.Text = "<<"
        Me.Button27.Text = "<"
        Me.Button28.Text = ">"
        Me.Button29.Text = "<<"
        Me.Button30.Text = "<"
        Me.Button31.Text = "..."
        Me.Button32.Text = "<"
        Me.Button33.Text = "<<"
        Me.Button34.Text = ">"
        Me.Button35.Text = ">>"
        Me.Button36.Text = "OK"
        Me.Button37.Text = "..."
        Me.Button42.Text = ">"
        Me.Button43.Text = "<<"
        Me.Button44.Text = "<"
        Me.Button46.Text = "<"
        Me.Button47.Text = "<<"
        Me.Button48.Text = ">"
        Me.Button49.Text = "..."
        Me.Button53.Text = ">"
        Me.Button54.Text = "<<"
        Me.Button55.Text = "<"
        Me.lblVol.Text = "0"
        Me.Label62.Text = "0"
        Me.lblVolumen.Text = "0"
        Me.lblSkalierungSetup2.Text = "0"
        Me.lblProduktDVD.Text = "0"
        Me.pgrHauptMarquee.Visible = False
        Me.pgrHauptContinous.Visible = False
        Me.txtErläuterung.Multiline = True
        For Each Liste As System.Windows.Forms.ListBox In New System.Windows.Forms.ListBox() {Me.lbGefunden, Me.lbKopieren, Me.lbGefundenNeu, Me.lbKopierenNeu, Me.lbGefundenWSUS, Me.lbKopierenWSUS, Me.lbSelektion, Me.lbReihenfolge,
            Me.lbVorhandenSequenz, Me.lbUnterstütztBereinigung, Me.lbUpdatesGefundenTitel, Me.lbVorhandenNeu, Me.lbAufgabenVerfügbar, Me.lbSprachen,
            Me.lbUpdatesZumEinUndAusblenden, Me.lbAufgabenAusgewählt, Me.lbAblehnungGefunden, Me.lbSprachenAusgewählt, Me.lbGespeicherteSuchkriterien, Me.lbProdukteAblehnung, Me.lbProduktAusnahme}
            Liste.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Next
        For Each Eingabe As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.chkKomponentenVorhanden, Me.txtPfadKomponenten, Me.Button50, Me.optProxyStandardeinstellungen,
            Me.optProxyBenutzerdefinierteEinstellungen, Me.txtProxy, Me.txtProxyPort, Me.txtProxyBenutzername, Me.txtProxyPasswort}
            Eingabe.Enabled = False
        Next
        'Vorbelegt: in jeder Gruppe, die Weiter liest, die erste Option oder die, auf die Zurück sie setzt; CheckedChanged stellt die abhängigen Eingaben ein.
        For Each Auswahl As System.Windows.Forms.RadioButton In New System.Windows.Forms.RadioButton() {Me.optStationär, Me.optProxyStandardeinstellungen, Me.optLokalerPC, Me.optPartitionierung,
            Me.optWULokalerPC, Me.optWUNutzen, Me.opt32bit, Me.optDieserPC, Me.optTempWSUSHerstellen}
            Auswahl.Checked = True
        Next
        Me.lbVerstecktKopierenWSUS.Visible = False
        Me.lbVerstecktUpdateInfos.Visible = False
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 56
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Width = 280
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Height = 60
        Me.Anordnen(Me.Panel1, Me.PictureBox1, Me.lblTitel, Me.lblUntertitel)
        Me.Anordnen(Me.Panel3, Me.btnZurück, Me.btnWeiter, Me.btnEnde, Me.Label1, Me.pgrHauptMarquee, Me.pgrHauptContinous,
            Me.PictureBox2)
        Me.Anordnen(Me.TabPage01, Me.Label3, Nothing, Me.Label2, Nothing, Me.txtErläuterung, Nothing, Me.chkWillkommen)
        Me.Anordnen(Me.TabPage02, Me.Label13, Me.txtSuchGefunden, Nothing, Me.lbGefunden, Me.Button3, Me.Button4, Me.Button5, Me.Button6, Nothing,
            Me.Label12, Me.txtSuchKopieren, Nothing, Me.lbKopieren, Nothing, Me.GroupBox1, Me.Label8)
        Me.Anordnen(Me.TabPage03, Me.Label43, Nothing, Me.Label44, Nothing, Me.GroupBox13, Nothing, Me.Label7, Me.txtFremde, Me.Button7, Nothing,
            Me.Label14, Me.txtNetzwerk, Me.txtPasswortDownload)
        Me.Anordnen(Me.TabPage04, Me.pgrAlleDateien, Me.pgrAktulleDatei, Me.lnkInfos, Me.rtbText, Me.lblText, Me.lblTitel2)
        Me.Anordnen(Me.TabPage05, Me.pgrVerzeichnisAufbereiten)
        Me.Anordnen(Me.TabPage06, Me.GroupBox16, Me.Label49, Me.Label48)
        Me.Anordnen(Me.TabPage07, Me.Label23, Nothing, Me.Label24, Nothing, Me.GroupBox6, Nothing, Me.Label31,
            Me.Label30, Me.GroupBox8, Nothing, Me.GroupBox7, Me.Label6, Me.Button18, Nothing, Me.cmbSystem,
            Me.Label15, Me.Button10, Me.lblProduktDVD, Me.lblStatus)
        Me.Anordnen(Me.TabPage08, Me.Label21, Nothing, Me.Label20, Nothing, Me.GroupBox10, Nothing, Me.GroupBox9)
        Me.Anordnen(Me.TabPage09, Me.GroupBox54, Nothing, Me.GroupBox14, Nothing, Me.GroupBox15)
        Me.Anordnen(Me.TabPage10, Me.Label33, Me.Label32, Me.GroupBox12, Me.GroupBox11, Me.GroupBox48)
        Me.Anordnen(Me.TabPage11, Me.Label37, Nothing, Me.Label45, Nothing, Me.Label41, Nothing, Me.lbVorhandenNeu, Me.Button13, Me.Button14, Me.Button15, Nothing,
            Me.Label40, Nothing, Me.lbAuswahl, Nothing, Me.lbVorhandenN, Me.lbVorhanden)
        Me.Anordnen(Me.TabPage12, Me.GroupBox33, Me.GroupBox34, Me.GroupBox35, Me.Label157, Me.Label156, Me.GroupBox58)
        Me.Anordnen(Me.TabPage13, Me.Label55, Me.Label52, Me.lbEntfernen)
        Me.Anordnen(Me.TabPage14, Me.Label59, Nothing, Me.lbGefundenNeu, Me.Button24, Me.Button23, Me.Button22, Me.Button21, Nothing,
            Me.Label57, Nothing, Me.lbKopierenNeu, Nothing, Me.GroupBox5, Nothing, Me.GroupBox4)
        Me.Anordnen(Me.TabPage15, Me.Label56, Nothing, Me.Label58, Nothing, Me.Label67, Nothing, Me.lbVorhandenSequenz, Me.Button25, Me.Button26, Me.Button27, Nothing,
            Me.Label66, Nothing, Me.lbAuswahlSequenz)
        Me.Anordnen(Me.TabPage16, Me.Label71, Nothing, Me.Label72, Nothing, Me.Label74, Me.txtSuchSelektion, Nothing, Me.lbSelektion, Me.Button28, Me.Button29, Me.Button30, Nothing,
            Me.Label73, Me.txtSuchReihenfolge, Nothing, Me.lbReihenfolge, Nothing, Me.GroupBox3, Nothing,
            Me.GroupBox17)
        Me.Anordnen(Me.TabPage17, Me.GroupBox18, Me.GroupBox19, Me.Label82, Me.Label84, Me.GroupBox20, Me.cmbOfficeVersion)
        Me.Anordnen(Me.TabPage18, Me.GroupBox21, Me.Label86, Me.Label85)
        Me.Anordnen(Me.TabPage19, Me.GroupBox23, Me.Label98, Me.Label100,
            Me.Label109, Me.Label110, Me.GroupBox24, Me.Label108,
            Me.lbVerstecktUpdateInfos)
        Me.Anordnen(Me.TabPage20, Me.GroupBox25, Me.Label112, Me.Label111, Me.Label115, Me.LinkLabel7, Me.LinkLabel8,
            Me.LinkLabel9)
        Me.Anordnen(Me.TabPage21, Me.Label114, Me.lvBericht, Me.GroupBox22)
        Me.Anordnen(Me.TabPage22, Me.GroupBox27, Me.Label117, Me.Label118)
        Me.Anordnen(Me.TabPage23, Me.Label89, Me.txtKB, Me.Label87, Me.Label101, Me.GroupBox26)
        Me.Anordnen(Me.TabPage24, Me.txtUpdateID, Me.Label120, Me.Label103, Me.Label119)
        Me.Anordnen(Me.TabPage25, Me.Label128, Me.Label129, Me.GroupBox28, Me.lblArchitektur, Me.Label122, Me.lblIP,
            Me.lblSP, Me.lblOSVersion, Me.lblOS, Me.Label123, Me.Label124, Me.Label125,
            Me.Label126, Me.Label127, Me.cmdComputer)
        Me.Anordnen(Me.TabPage26, Me.lvBerichtWSUS, Me.Label130, Me.Label131, Me.Button61, Me.Button62)
        Me.Anordnen(Me.TabPage27, Me.Label145, Me.txtSuchGefundenWSUS, Nothing, Me.lbGefundenWSUS, Me.Button35, Me.Button34, Me.Button33, Me.Button32, Nothing,
            Me.txtSuchKopierenWSUS, Nothing, Me.lbKopierenWSUS, Nothing, Me.GroupBox29, Nothing, Me.Label144, Nothing, Me.GroupBox30, Me.GroupBox49, Me.lbVerstecktKopierenWSUS)
        Me.Anordnen(Me.TabPage28, Me.GroupBox31, Me.Label147, Me.Label146, Me.GroupBox32, Me.optTempWSUSEntfernen, Me.optTempWSUSHerstellen)
        Me.Anordnen(Me.TabPage29, Me.Label158, Me.Label159, Me.GroupBox36, Me.GroupBox47)
        Me.Anordnen(Me.TabPage30, Me.Label161, Me.Label160, Me.GroupBox37)
        Me.Anordnen(Me.TabPage31, Me.GroupBox39, Me.Label175, Me.Label169, Me.GroupBox38)
        Me.Anordnen(Me.TabPage32, Me.GroupBox40, Me.Label197, Me.Label198, Me.GroupBox62)
        Me.Anordnen(Me.TabPage33, Me.Label180, Nothing, Me.Label179, Nothing, Me.GroupBox42, Nothing, Me.Label182, Me.txtProgrammverzeichnis, Me.Button41, Nothing,
            Me.Label183, Me.txtUpdate, Me.Button40, Nothing, Me.GroupBox45, Me.Label181)
        Me.Anordnen(Me.TabPage34, Me.Label186, Nothing, Me.Label185, Nothing, Me.GroupBox43, Nothing, Me.GroupBox44)
        Me.Anordnen(Me.TabPage35, Me.Label191, Nothing, Me.Label188, Nothing, Me.Label190, Nothing, Me.lbUnterstütztBereinigung, Me.Button42, Me.Button43, Me.Button44, Nothing,
            Me.Label189, Nothing, Me.lbAuswahlBereinigung, Nothing, Me.Label192, Me.Label193, Me.Label194,
            Me.Label195, Me.Label196, Me.Label199)
        Me.Anordnen(Me.TabPage38, Me.Label201, Nothing, Me.Label200, Nothing, Me.GroupBox46, Nothing, Me.Label4, Nothing, Me.rtbBeschreibungAusschluss)
        Me.Anordnen(Me.TabPage39, Me.GroupBox2, Me.Label203, Me.Label202)
        Me.Anordnen(Me.TabPage40, Me.Label139, Me.rtbBeschreibungAusschlussAusblenden, Me.lbUpdatesZumEinUndAusblenden, Me.Label176, Me.Label208)
        Me.Anordnen(Me.TabPage41, Me.GroupBox50, Me.Label216, Me.Label217)
        Me.Anordnen(Me.TabPage43, Me.lvListeAlleDateien, Me.Label209, Me.Label210)
        Me.Anordnen(Me.TabPage44, Me.lvBericht2, Me.Label211, Me.Label212)
        Me.Anordnen(Me.TabPage45, Me.lvEreignisprotokoll, Me.Label218, Me.Label219)
        Me.Anordnen(Me.TabPage46, Me.Label221, Me.Label220, Me.GroupBox51)
        Me.Anordnen(Me.TabPage47, Me.GroupBox52, Me.Label229, Me.Label228)
        Me.Anordnen(Me.TabPage48, Me.lblEinstiegÜberschrift, Nothing, Me.lblEinstiegText)
        Me.Anordnen(Me.TabPage49, Me.GroupBox53, Me.Label133, Me.Label121)
        Me.Anordnen(Me.TabPage50, Me.Label247, Nothing, Me.Label246, Nothing, Me.Label245, Nothing, Me.lbAufgabenVerfügbar, Me.Button8, Me.Button53, Me.Button54, Me.Button55, Nothing,
            Me.Label244, Nothing, Me.lbAufgabenAusgewählt)
        Me.Anordnen(Me.TabPage51, Me.Label250, Me.Label251, Me.GroupBox55, Me.GroupBox56)
        Me.Anordnen(Me.TabPage52, Me.Label253, Nothing, Me.Label254, Nothing, Me.GroupBox57)
        Me.Anordnen(Me.TabPage53, Me.Label257, Me.Label256, Me.Label258, Me.GroupBox60, Me.Label261, Me.Label262,
            Me.Label263, Me.GroupBox59, Me.Label267, Me.Label268, Me.Label269)
        Me.Anordnen(Me.TabPage54, Me.GroupBox41, Me.Label272, Me.Label271, Me.lbAblehnungGefunden, Me.Button63)
        Me.Anordnen(Me.TabPage55, Me.Label274, Me.Label273, Me.GroupBox61)
        Me.Anordnen(Me.TabPage56, Me.Label280, Me.Label279)
        Me.Anordnen(Me.GroupBox1, Me.Label81, Me.lblZiel, Me.Label10, Me.lblComputer, Me.Label9, Me.lblVol,
            Me.Label5, Me.lblGröße, Me.Label11, Me.lblVeröffentlicht, Me.lblUrsprünglich, Me.lnkInformation,
            Me.lblErstellt, Me.rtbBeschreibungDownload)
        Me.Anordnen(Me.GroupBox2, Me.Label204, Me.txtDateiSHA1, Me.Button16, Me.Label205, Me.lblDownloadSHA1, Me.Label206,
            Me.lbLokaleDateiHA1, Me.Label207, Me.lblIdentischSHA1)
        Me.Anordnen(Me.GroupBox3, Me.txtSequenzDatei, Me.cmbSpracheSequenzdatei, Me.cmbInstallationsphaseSequenzdatei, Me.txtBeschreibungSequenzdatei, Me.Label78, Me.Label77,
            Me.Label76, Me.Label75)
        Me.Anordnen(Me.GroupBox4, Me.Label65, Me.rtbBeschreibung, Me.Label68, Me.lblErstelltNeu, Me.Label69, Me.lblGrößeNeu,
            Me.Label70, Me.lblQuelle)
        Me.Anordnen(Me.GroupBox5, Me.Label63, Me.Label61, Me.Label64, Me.Label62, Me.Label60, Me.cmbAuswahlUSBStick,
            Me.lnkAuffrischenUSBStick, Me.txtSuchKopierenNeu, Me.txtSuchGefundenNeu)
        Me.Anordnen(Me.GroupBox6, Me.optTreiber, Me.optInstPakete, Me.optBootDVD, Me.optWeitereDateien, Me.optProbleme, Me.optDiscard,
            Me.optIntegration, Me.optCommit, Me.optMount)
        Me.Anordnen(Me.GroupBox7, Me.Label39, Me.txtWAIK, Me.Button17, Me.LinkLabel4, Me.optWAIKnutzen, Me.optLokalesDISM)
        Me.Anordnen(Me.GroupBox8, Me.Label16, Me.NumIndex, Me.LinkLabel5, Nothing, Me.Label25, Me.txtSuchbegriff, Nothing, Me.Label42,
            Me.cmbAktion, Nothing, Me.Label17, Me.txtImage, Me.Button9, Nothing, Me.Label18, Me.txtUpdates,
            Me.Button12, Nothing, Me.Label19, Me.txtTreiber, Me.Button19, Nothing, Me.optSuchbegriff, Me.txtSuchbegriffVerzeichnis)
        Me.Anordnen(Me.GroupBox9, Me.Label22, Nothing, Me.txtProduktDVD, Me.Button11, Nothing, Me.Label38, Nothing, Me.txtVolumeBezeichnung)
        Me.Anordnen(Me.GroupBox10, Me.optVerzeichnis, Me.optProduktDVDkopieren, Me.optProduktDVDbereitsKopiert)
        Me.Anordnen(Me.GroupBox11, Me.txtWUAComputer, Me.txtAdminPasswort, Me.lblAdminkonto, Me.optWUNetzwerkPC, Me.optWULokalerPC)
        Me.Anordnen(Me.GroupBox12, Me.chkUpdatesVerschieben, Me.cmbZeit, Me.cmbTag, Me.Label36, Me.Label35, Me.cmbOptionen,
            Me.Label34, Me.optEinstellungenEntfernen, Me.optWUNichtNutzen, Me.optWUNutzen, Me.optAutoUpdateAufWin10Verhindern)
        Me.Anordnen(Me.GroupBox13, Me.optDritte, Me.optNetzwerkcomputer, Me.optLokal)
        Me.Anordnen(Me.GroupBox14, Me.optPartitionierung, Nothing, Me.optNurKopieren, Nothing, Me.lblLaufwerkDatenpartition, Me.txtLaufwerkDatenpartition, Nothing,
            Me.Label26, Nothing, Me.Label27, Me.txtGrößeMB, Nothing, Me.chkNTFS)
        Me.Anordnen(Me.GroupBox15, Me.lblVolumeLabel, Me.txtProductKey)
        Me.Anordnen(Me.GroupBox16, Me.txtDatei, Me.cmbProdukte, Me.cmbInstallationsphase, Me.cmbSprache, Me.txtBeschreibung, Me.txtParameter,
            Me.Button20, Me.Label47, Me.Label46, Me.Label50, Me.Label51, Me.Label53,
            Me.Label54, Me.chkLöschenVerhindern)
        Me.Anordnen(Me.GroupBox18, Me.optOfficeDVDbereitsvorhanden, Me.optOfficeDVDkopieren, Me.optOfficeDVDVerzeichnis)
        Me.Anordnen(Me.GroupBox19, Me.txtLabelOffice, Me.Button31, Me.txtVerzeichnisOffice, Me.Label79, Me.Label80, Me.Label83)
        Me.Anordnen(Me.GroupBox20, Me.opt64bit, Me.opt32bit)
        Me.Anordnen(Me.GroupBox21, Me.chkOffline, Me.optLokalerPC)
        Me.Anordnen(Me.GroupBox23, Me.Label102, Me.lblTitelUpdateinformationen, Me.Label104, Me.lblVeröffentlichtUpdateinformationen, Me.Label91, Me.lblKlasse,
            Me.Label92, Me.lblProdukt, Me.Label93, Me.lblSchweregrad, Me.Label97, Me.lblInstalliert,
            Me.Label99, Me.lblSprache, Me.Label105, Me.lblID, Me.Label106, Me.lblDatei, Me.Label94, Me.lnkDownload, Me.Label95, Me.lnkWeitereInfos, Me.Label96,
            Me.rtbBeschreibungUpdateinformationen)
        Me.Anordnen(Me.GroupBox24, Me.Label88, Me.txtEingabeKB, Me.LinkLabel3, Me.Label90, Me.txtComputer, Me.Label107,
            Me.cmbKB, Me.cmbIDUpdateinformationen, Me.LinkLabel6, Me.Label266, Me.txtPasswortInformationen)
        Me.Anordnen(Me.GroupBox25, Me.optDieserPC, Me.optNetzPC, Me.Label113, Me.txtName, Me.Label270, Me.txtPasswortBericht)
        Me.Anordnen(Me.GroupBox27, Me.optRemotePC, Me.Label116, Me.txtRemoteComputer, Me.Label260, Me.txtPasswortFehlend)
        Me.Anordnen(Me.GroupBox29, Me.Label137, Me.Label134, Nothing, Me.Label132, Me.lblWSUSServer, Nothing, Me.Label136,
            Me.Label135, Nothing, Me.Label138, Me.lblVolumen)
        Me.Anordnen(Me.GroupBox30, Me.Label140, Me.lblErs, Me.Label141, Me.lblGr, Me.Label142, Me.lblPFad,
            Me.Label143, Me.lblUrspr)
        Me.Anordnen(Me.GroupBox31, Me.Label149, Me.txtComputerTempWSUS, Me.Label148, Me.Label154, Me.txtWSUSServer, Me.Label150,
            Me.Label153, Me.txtStatusServer, Me.Label151, Me.Label243, Me.txtAlternativerServer, Me.Label242,
            Me.Label152, Me.txtComputergruppe)
        Me.Anordnen(Me.GroupBox33, Me.cmbSpracheGUI, Me.Button36)
        Me.Anordnen(Me.GroupBox34, Me.optNetzwerk, Me.optStick, Me.optFestplatte)
        Me.Anordnen(Me.GroupBox35, Me.Label155, Me.txtZiel, Me.Button37, Me.lnkDatenbestand)
        Me.Anordnen(Me.GroupBox36, Me.Label233, Me.cmbUpdatequelle, Me.Label259)
        Me.Anordnen(Me.GroupBox37, Me.Label171, Me.lblComputerNeu, Me.Label170, Me.lblIPNeu, Me.Label172, Me.lblBenutzer,
            Me.Label173, Me.lblWindows, Me.Label167, Me.lblVersion, Me.Label163, Me.lblSpracheNeu,
            Me.Label165, Me.lblSystemtyp, Me.Label174, Me.lblDotNet, Me.Label166, Me.lblAppVersion,
            Me.Label164, Me.lblKompiliert)
        Me.Anordnen(Me.GroupBox38, Me.lbSprachenAusgewählt, Me.Button38, Me.Label162)
        Me.Anordnen(Me.GroupBox39, Me.lbSprachen, Me.Button39, Me.Label168)
        Me.Anordnen(Me.GroupBox40, Me.Label178, Me.lblSQlServer, Me.Label177, Me.lblDatenbank)
        Me.Anordnen(Me.GroupBox42, Me.optStationär, Me.optPortable)
        Me.Anordnen(Me.GroupBox43, Me.chkZusätzlicheKomponenten, Me.chkKomponentenVorhanden, Me.txtPfadKomponenten, Me.Button50)
        Me.Anordnen(Me.GroupBox44, Me.chkProxy, Nothing, Me.optProxyStandardeinstellungen, Me.optProxyBenutzerdefinierteEinstellungen, Nothing, Me.Label187, Me.txtProxy, Me.Label184,
            Me.txtProxyPort, Nothing, Me.Label231, Me.txtProxyBenutzername, Me.Label232, Me.txtProxyPasswort)
        Me.Anordnen(Me.GroupBox45, Me.chkNeustartSpäter, Me.chkSystemsteuerung, Me.chkDesktop, Me.chkHotkey)
        Me.Anordnen(Me.GroupBox46, Me.lblGefundeneUpdatesfürAusschluss, Nothing, Me.lbUpdatesGefundenTitel, Me.Button48, Nothing,
            Me.lblKBAusschluss, Nothing, Me.lbAusschluss, Me.Button46, Me.Button47)
        Me.Anordnen(Me.GroupBox47, Me.lbProdukte, Me.lnkProdukteAktualisieren, Me.LinkLabel10, Me.optHybrid, Me.optOffline, Me.optOnline)
        Me.Anordnen(Me.GroupBox50, Me.Label214, Me.txtDateiWSUSVerzeichnis, Me.Button49, Me.Label215, Me.lblPhysischeDatei, Me.Label213,
            Me.lblDatenbankeintrag)
        Me.Anordnen(Me.GroupBox51, Me.Label227, Me.txtZielcomputer, Me.Label222, Me.txtBenutzer, Me.Label223, Me.txtKennwortNeustart,
            Me.Label225, Me.txtNetzlaufwerkZielsystem, Me.Label224, Me.txtGastkonto, Me.Label226, Me.txtKennwortGastkonto,
            Me.Label265, Me.txtPasswortNetzwerkinstallation)
        Me.Anordnen(Me.GroupBox52, Me.Label239, Me.txtComputerWMI, Me.Label240, Me.txtPasswort, Me.Label238, Me.lblOSWMI,
            Me.Label237, Me.lblVersionWMI, Me.Label236, Me.lblSPWMI, Me.Label235, Me.lblArchitekturWMI,
            Me.Label234, Me.lblProzessorWMI)
        Me.Anordnen(Me.GroupBox53, Me.Label230, Me.txtTreiberNetzwerkcomputer, Me.Label241, Me.Label264, Me.txtPasswortTreiber)
        Me.Anordnen(Me.GroupBox54, Me.Label29, Me.cmbUSB, Me.LinkLabel2)
        Me.Anordnen(Me.GroupBox55, Me.cmbWAIKDVD, Me.txtPfadWAIKDVD, Me.Button1, Me.LinkLabel1, Me.Label248, Me.Label249)
        Me.Anordnen(Me.GroupBox56, Me.txtPfadDVD, Me.Button2, Me.Label252)
        Me.Anordnen(Me.GroupBox57, Me.Label255, Me.cmb_Produktfamilie_Produkt, Nothing, Me.chkWSUSErfassung)
        Me.Anordnen(Me.GroupBox58, Me.trckSkalierung, Me.lblSkalierung)
        Me.Anordnen(Me.GroupBox59, Me.cmbSpracheSetup2)
        Me.Anordnen(Me.GroupBox60, Me.trckSkalierungSetup2, Me.lblSkalierungSetup2)
        Me.Anordnen(Me.GroupBox61, Me.Label275, Me.lbGespeicherteSuchkriterien, Me.Button58, Me.Button57, Me.Label276, Me.lbProdukteAblehnung,
            Me.Button56, Me.Button59, Me.Label277, Me.lbProduktAusnahme, Me.Button60)
        Me.Anordnen(Me.GroupBox62, Me.Label278, Me.txtAblehnungRegistry)
        Me.lvBericht.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.KB, Me.Titel, Me.Inst, Me.Datei, Me.Vorhanden, Me.Download, Me.Veröffentlicht, Me.Computer,
            Me.Betriebssystem, Me.Betriebssystemversion})
        Me.lvBerichtWSUS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15})
        Me.lvListeAlleDateien.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvBericht2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lvEreignisprotokoll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12})
        Me.txtErläuterung.Size = New System.Drawing.Size(420, 160)
        Me.ClientSize = New System.Drawing.Size(1180, 760)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1, Me.Panel2, Me.Panel3, Me.Panel1})
        Me.KeyPreview = True
        Me.Name = "frmWillkommen2"
        Me.Text = "Get WSUS Content .NET"
        Me.ResumeLayout(False)
    End Sub

    'Legt die Steuerelemente einer Seite oder Gruppe der Reihe nach in ein FlowLayoutPanel; Nothing beginnt eine neue Zeile.
    Private Sub Anordnen(ByVal Behälter As System.Windows.Forms.Control, ByVal ParamArray Steuerelemente() As System.Windows.Forms.Control)
        Dim Fluss As New System.Windows.Forms.FlowLayoutPanel()
        If TypeOf Behälter Is System.Windows.Forms.GroupBox Then
            Behälter.AutoSize = True
            DirectCast(Behälter, System.Windows.Forms.GroupBox).AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            Fluss.AutoSize = True
            Fluss.MaximumSize = New System.Drawing.Size(760, 2000)
            Fluss.Location = New System.Drawing.Point(3, 18)
        Else
            Fluss.Dock = System.Windows.Forms.DockStyle.Fill
            Fluss.AutoScroll = True
        End If
        For Each Element As System.Windows.Forms.Control In Steuerelemente
            If Element Is Nothing Then
                If Fluss.Controls.Count > 0 Then Fluss.SetFlowBreak(Fluss.Controls(Fluss.Controls.Count - 1), True)
                Continue For
            End If
            Fluss.Controls.Add(Element)
            If TypeOf Element Is System.Windows.Forms.Label OrElse TypeOf Element Is System.Windows.Forms.ButtonBase Then
                Element.AutoSize = True
                Element.MaximumSize = New System.Drawing.Size(740, 400)
            ElseIf TypeOf Element Is System.Windows.Forms.ListView Then
                Element.Size = New System.Drawing.Size(760, 300)
                CType(Element, System.Windows.Forms.ListView).View = System.Windows.Forms.View.Details
            ElseIf TypeOf Element Is System.Windows.Forms.ListBox OrElse TypeOf Element Is System.Windows.Forms.RichTextBox Then
                Element.Size = New System.Drawing.Size(360, 140)
            ElseIf TypeOf Element Is System.Windows.Forms.TextBox OrElse TypeOf Element Is System.Windows.Forms.ComboBox OrElse TypeOf Element Is System.Windows.Forms.ProgressBar Then
                Element.Width = 260
            End If
        Next
        Behälter.Controls.Add(Fluss)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitel As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage02 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage01 As System.Windows.Forms.TabPage
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TabPage03 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage04 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage05 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage06 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage07 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage08 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage09 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnEnde As System.Windows.Forms.Button

    Friend WithEvents txtErläuterung As System.Windows.Forms.TextBox
    Friend WithEvents lbKopieren As System.Windows.Forms.ListBox
    Friend WithEvents lbGefunden As System.Windows.Forms.ListBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblGröße As System.Windows.Forms.Label
    Friend WithEvents lblVeröffentlicht As System.Windows.Forms.Label
    Friend WithEvents rtbBeschreibungDownload As System.Windows.Forms.RichTextBox
    Friend WithEvents lnkInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblUrsprünglich As System.Windows.Forms.Label
    Friend WithEvents lblErstellt As System.Windows.Forms.Label
    Friend WithEvents txtSuchKopieren As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchGefunden As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents pgrHauptContinous As System.Windows.Forms.ProgressBar
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnWeiter As System.Windows.Forms.Button
    Friend WithEvents pgrAlleDateien As System.Windows.Forms.ProgressBar
    Friend WithEvents pgrAktulleDatei As System.Windows.Forms.ProgressBar
    Friend WithEvents lnkInfos As System.Windows.Forms.LinkLabel
    Friend WithEvents rtbText As System.Windows.Forms.RichTextBox
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents lblUntertitel As System.Windows.Forms.Label
    Friend WithEvents btnZurück As System.Windows.Forms.Button
    Friend WithEvents pgrVerzeichnisAufbereiten As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents optTreiber As System.Windows.Forms.RadioButton
    Friend WithEvents optInstPakete As System.Windows.Forms.RadioButton
    Friend WithEvents optBootDVD As System.Windows.Forms.RadioButton
    Friend WithEvents optWeitereDateien As System.Windows.Forms.RadioButton
    Friend WithEvents optProbleme As System.Windows.Forms.RadioButton
    Friend WithEvents optDiscard As System.Windows.Forms.RadioButton
    Friend WithEvents optIntegration As System.Windows.Forms.RadioButton
    Friend WithEvents optCommit As System.Windows.Forms.RadioButton
    Friend WithEvents optMount As System.Windows.Forms.RadioButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents txtProduktDVD As System.Windows.Forms.TextBox
    Friend WithEvents optVerzeichnis As System.Windows.Forms.RadioButton
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents optSuchbegriff As System.Windows.Forms.RadioButton
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents lbAuswahl As System.Windows.Forms.ListBox
    Friend WithEvents lbVorhandenNeu As System.Windows.Forms.ListBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents lbVorhandenN As System.Windows.Forms.ListBox
    Friend WithEvents lbVorhanden As System.Windows.Forms.ListBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUpdatesVerschieben As System.Windows.Forms.CheckBox
    Friend WithEvents optEinstellungenEntfernen As System.Windows.Forms.RadioButton
    Friend WithEvents cmbZeit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTag As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cmbOptionen As System.Windows.Forms.ComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents optWUNichtNutzen As System.Windows.Forms.RadioButton
    Friend WithEvents optWUNutzen As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents optWUNetzwerkPC As System.Windows.Forms.RadioButton
    Friend WithEvents optWULokalerPC As System.Windows.Forms.RadioButton
    Friend WithEvents txtWUAComputer As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtVolumeBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents optProduktDVDkopieren As System.Windows.Forms.RadioButton
    Friend WithEvents optProduktDVDbereitsKopiert As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents NumIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents txtSuchbegriffVerzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtSuchbegriff As System.Windows.Forms.TextBox
    Friend WithEvents txtUpdates As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents optWAIKnutzen As System.Windows.Forms.RadioButton
    Friend WithEvents optLokalesDISM As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbSystem As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents txtWAIK As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtImage As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmbAktion As System.Windows.Forms.ComboBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents txtTreiber As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents lblProduktDVD As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFremde As System.Windows.Forms.TextBox
    Friend WithEvents optDritte As System.Windows.Forms.RadioButton
    Friend WithEvents txtNetzwerk As System.Windows.Forms.TextBox
    Friend WithEvents optNetzwerkcomputer As System.Windows.Forms.RadioButton
    Friend WithEvents optLokal As System.Windows.Forms.RadioButton
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents txtProductKey As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents chkNTFS As System.Windows.Forms.CheckBox
    Friend WithEvents txtGrößeMB As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents lblTitel2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbInstallationsphase As System.Windows.Forms.ComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cmbProdukte As System.Windows.Forms.ComboBox
    Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cmbSprache As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txtParameter As System.Windows.Forms.TextBox
    Friend WithEvents txtDatei As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents chkLöschenVerhindern As System.Windows.Forms.CheckBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents chkWillkommen As System.Windows.Forms.CheckBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents lbEntfernen As System.Windows.Forms.ListBox
    Friend WithEvents txtSuchKopierenNeu As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchGefundenNeu As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents lbKopierenNeu As System.Windows.Forms.ListBox
    Friend WithEvents lbGefundenNeu As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents rtbBeschreibung As System.Windows.Forms.RichTextBox
    Friend WithEvents lblErstelltNeu As System.Windows.Forms.Label
    Friend WithEvents lblGrößeNeu As System.Windows.Forms.Label
    Friend WithEvents lblQuelle As System.Windows.Forms.Label
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage20 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage21 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage22 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage23 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage24 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage25 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage26 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage27 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage28 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage29 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage30 As System.Windows.Forms.TabPage
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents lbAuswahlSequenz As System.Windows.Forms.ListBox
    Friend WithEvents lbVorhandenSequenz As System.Windows.Forms.ListBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBeschreibungSequenzdatei As System.Windows.Forms.TextBox
    Friend WithEvents cmbInstallationsphaseSequenzdatei As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSpracheSequenzdatei As System.Windows.Forms.ComboBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents txtSequenzDatei As System.Windows.Forms.TextBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuchReihenfolge As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchSelektion As System.Windows.Forms.TextBox
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents lbReihenfolge As System.Windows.Forms.ListBox
    Friend WithEvents lbSelektion As System.Windows.Forms.ListBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents optOfficeDVDbereitsvorhanden As System.Windows.Forms.RadioButton
    Friend WithEvents optOfficeDVDkopieren As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents txtLabelOffice As System.Windows.Forms.TextBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents txtVerzeichnisOffice As System.Windows.Forms.TextBox
    Friend WithEvents optOfficeDVDVerzeichnis As System.Windows.Forms.RadioButton
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents opt64bit As System.Windows.Forms.RadioButton
    Friend WithEvents opt32bit As System.Windows.Forms.RadioButton
    Friend WithEvents cmbOfficeVersion As System.Windows.Forms.ComboBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents chkOffline As System.Windows.Forms.CheckBox
    Friend WithEvents optLokalerPC As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents lblKlasse As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents lblProdukt As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents lblSchweregrad As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents lnkDownload As System.Windows.Forms.LinkLabel
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents lnkWeitereInfos As System.Windows.Forms.LinkLabel
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents rtbBeschreibungUpdateinformationen As System.Windows.Forms.RichTextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents lblInstalliert As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents lblSprache As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents lblVeröffentlichtUpdateinformationen As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents lblTitelUpdateinformationen As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents lblDatei As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents txtEingabeKB As System.Windows.Forms.TextBox
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents txtComputer As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbKB As System.Windows.Forms.ComboBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents optNetzPC As System.Windows.Forms.RadioButton
    Friend WithEvents optDieserPC As System.Windows.Forms.RadioButton
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
    Friend WithEvents Label116 As System.Windows.Forms.Label
    Friend WithEvents txtRemoteComputer As System.Windows.Forms.TextBox
    Friend WithEvents optRemotePC As System.Windows.Forms.RadioButton
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents cmbIDUpdateinformationen As System.Windows.Forms.ComboBox
    Friend WithEvents lbVerstecktUpdateInfos As System.Windows.Forms.ListBox
    Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel8 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel9 As System.Windows.Forms.LinkLabel
    Friend WithEvents lvBericht As System.Windows.Forms.ListView
    Friend WithEvents KB As System.Windows.Forms.ColumnHeader
    Friend WithEvents Titel As System.Windows.Forms.ColumnHeader
    Friend WithEvents Inst As System.Windows.Forms.ColumnHeader
    Friend WithEvents Datei As System.Windows.Forms.ColumnHeader
    Friend WithEvents Vorhanden As System.Windows.Forms.ColumnHeader
    Friend WithEvents Download As System.Windows.Forms.ColumnHeader
    Friend WithEvents Veröffentlicht As System.Windows.Forms.ColumnHeader
    Friend WithEvents Computer As System.Windows.Forms.ColumnHeader
    Friend WithEvents Betriebssystem As System.Windows.Forms.ColumnHeader
    Friend WithEvents Betriebssystemversion As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents txtKB As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUpdateID As System.Windows.Forms.TextBox
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents GroupBox28 As System.Windows.Forms.GroupBox
    Friend WithEvents lblArchitektur As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents lblSP As System.Windows.Forms.Label
    Friend WithEvents lblOSVersion As System.Windows.Forms.Label
    Friend WithEvents lblOS As System.Windows.Forms.Label
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents Label127 As System.Windows.Forms.Label
    Friend WithEvents cmdComputer As System.Windows.Forms.ComboBox
    Friend WithEvents lvBerichtWSUS As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents GroupBox29 As System.Windows.Forms.GroupBox
    Friend WithEvents lblWSUSServer As System.Windows.Forms.Label
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents lblVolumen As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label135 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents GroupBox30 As System.Windows.Forms.GroupBox
    Friend WithEvents lblGr As System.Windows.Forms.Label
    Friend WithEvents lblPFad As System.Windows.Forms.Label
    Friend WithEvents lblUrspr As System.Windows.Forms.Label
    Friend WithEvents lblErs As System.Windows.Forms.Label
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents Label141 As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents lbKopierenWSUS As System.Windows.Forms.ListBox
    Friend WithEvents lbGefundenWSUS As System.Windows.Forms.ListBox
    Friend WithEvents txtSuchKopierenWSUS As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchGefundenWSUS As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox31 As System.Windows.Forms.GroupBox
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents txtComputerTempWSUS As System.Windows.Forms.TextBox
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents txtComputergruppe As System.Windows.Forms.TextBox
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents txtStatusServer As System.Windows.Forms.TextBox
    Friend WithEvents txtWSUSServer As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox32 As System.Windows.Forms.GroupBox
    Friend WithEvents optTempWSUSEntfernen As System.Windows.Forms.RadioButton
    Friend WithEvents optTempWSUSHerstellen As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents cmbSpracheGUI As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox34 As System.Windows.Forms.GroupBox
    Friend WithEvents optNetzwerk As System.Windows.Forms.RadioButton
    Friend WithEvents optStick As System.Windows.Forms.RadioButton
    Friend WithEvents optFestplatte As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox35 As System.Windows.Forms.GroupBox
    Friend WithEvents lnkDatenbestand As System.Windows.Forms.LinkLabel
    Friend WithEvents txtZiel As System.Windows.Forms.TextBox
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Label157 As System.Windows.Forms.Label
    Friend WithEvents Label156 As System.Windows.Forms.Label
    Friend WithEvents Label158 As System.Windows.Forms.Label
    Friend WithEvents Label159 As System.Windows.Forms.Label
    Friend WithEvents GroupBox36 As System.Windows.Forms.GroupBox
    Friend WithEvents Label161 As System.Windows.Forms.Label
    Friend WithEvents Label160 As System.Windows.Forms.Label
    Friend WithEvents GroupBox37 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpracheNeu As System.Windows.Forms.Label
    Friend WithEvents Label163 As System.Windows.Forms.Label
    Friend WithEvents lblKompiliert As System.Windows.Forms.Label
    Friend WithEvents Label164 As System.Windows.Forms.Label
    Friend WithEvents lblSystemtyp As System.Windows.Forms.Label
    Friend WithEvents Label165 As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents Label166 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Label167 As System.Windows.Forms.Label
    Friend WithEvents lblIPNeu As System.Windows.Forms.Label
    Friend WithEvents lblComputerNeu As System.Windows.Forms.Label
    Friend WithEvents lblBenutzer As System.Windows.Forms.Label
    Friend WithEvents Label170 As System.Windows.Forms.Label
    Friend WithEvents Label171 As System.Windows.Forms.Label
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents lblDotNet As System.Windows.Forms.Label
    Friend WithEvents lblWindows As System.Windows.Forms.Label
    Friend WithEvents Label173 As System.Windows.Forms.Label
    Friend WithEvents Label174 As System.Windows.Forms.Label
    Friend WithEvents TabPage31 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage32 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage33 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage34 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage35 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox39 As System.Windows.Forms.GroupBox
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Label168 As System.Windows.Forms.Label
    Friend WithEvents lbSprachen As System.Windows.Forms.ListBox
    Friend WithEvents Label175 As System.Windows.Forms.Label
    Friend WithEvents Label169 As System.Windows.Forms.Label
    Friend WithEvents GroupBox38 As System.Windows.Forms.GroupBox
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Label162 As System.Windows.Forms.Label
    Friend WithEvents lbSprachenAusgewählt As System.Windows.Forms.ListBox
    Friend WithEvents TabPage36 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage37 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage38 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage39 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage40 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage41 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage43 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage44 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage45 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage46 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage47 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage48 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage49 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage50 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage51 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage52 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage53 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage54 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage55 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage56 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage57 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage58 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage59 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage60 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox40 As System.Windows.Forms.GroupBox
    Friend WithEvents Label197 As System.Windows.Forms.Label
    Friend WithEvents Label198 As System.Windows.Forms.Label
    Friend WithEvents lblDatenbank As System.Windows.Forms.Label
    Friend WithEvents Label177 As System.Windows.Forms.Label
    Friend WithEvents lblSQlServer As System.Windows.Forms.Label
    Friend WithEvents Label178 As System.Windows.Forms.Label
    Friend WithEvents Label180 As System.Windows.Forms.Label
    Friend WithEvents Label179 As System.Windows.Forms.Label
    Friend WithEvents GroupBox42 As System.Windows.Forms.GroupBox
    Friend WithEvents Label182 As System.Windows.Forms.Label
    Friend WithEvents Label183 As System.Windows.Forms.Label
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents txtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents txtProgrammverzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents optStationär As System.Windows.Forms.RadioButton
    Friend WithEvents optPortable As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox43 As System.Windows.Forms.GroupBox
    Friend WithEvents Label185 As System.Windows.Forms.Label
    Friend WithEvents Label186 As System.Windows.Forms.Label
    Friend WithEvents chkZusätzlicheKomponenten As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox44 As System.Windows.Forms.GroupBox
    Friend WithEvents Label184 As System.Windows.Forms.Label
    Friend WithEvents Label187 As System.Windows.Forms.Label
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents txtProxy As System.Windows.Forms.TextBox
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox45 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNeustartSpäter As System.Windows.Forms.CheckBox
    Friend WithEvents chkSystemsteuerung As System.Windows.Forms.CheckBox
    Friend WithEvents chkDesktop As System.Windows.Forms.CheckBox
    Friend WithEvents chkHotkey As System.Windows.Forms.CheckBox
    Friend WithEvents Label188 As System.Windows.Forms.Label
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Label189 As System.Windows.Forms.Label
    Friend WithEvents lbAuswahlBereinigung As System.Windows.Forms.ListBox
    Friend WithEvents lbUnterstütztBereinigung As System.Windows.Forms.ListBox
    Friend WithEvents Label190 As System.Windows.Forms.Label
    Friend WithEvents Label191 As System.Windows.Forms.Label
    Friend WithEvents Label192 As System.Windows.Forms.Label
    Friend WithEvents Label193 As System.Windows.Forms.Label
    Friend WithEvents Label194 As System.Windows.Forms.Label
    Friend WithEvents Label195 As System.Windows.Forms.Label
    Friend WithEvents Label196 As System.Windows.Forms.Label
    Friend WithEvents Label199 As System.Windows.Forms.Label
    Friend WithEvents lblZiel As System.Windows.Forms.LinkLabel
    Friend WithEvents lblComputer As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblVol As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label201 As System.Windows.Forms.Label
    Friend WithEvents Label200 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label206 As System.Windows.Forms.Label
    Friend WithEvents Label205 As System.Windows.Forms.Label
    Friend WithEvents Label204 As System.Windows.Forms.Label
    Friend WithEvents Label203 As System.Windows.Forms.Label
    Friend WithEvents Label202 As System.Windows.Forms.Label
    Friend WithEvents txtDateiSHA1 As System.Windows.Forms.TextBox
    Friend WithEvents Label207 As System.Windows.Forms.Label
    Friend WithEvents lblIdentischSHA1 As System.Windows.Forms.Label
    Friend WithEvents lbLokaleDateiHA1 As System.Windows.Forms.Label
    Friend WithEvents lblDownloadSHA1 As System.Windows.Forms.Label
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents GroupBox46 As System.Windows.Forms.GroupBox
    Friend WithEvents rtbBeschreibungAusschluss As System.Windows.Forms.RichTextBox
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents Button47 As System.Windows.Forms.Button
    Friend WithEvents Button48 As System.Windows.Forms.Button
    Friend WithEvents lbAusschluss As System.Windows.Forms.ListBox
    Friend WithEvents lbUpdatesGefundenTitel As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox47 As System.Windows.Forms.GroupBox
    Friend WithEvents lbProdukte As System.Windows.Forms.ListBox
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents GroupBox48 As System.Windows.Forms.GroupBox
    Friend WithEvents optAutoUpdateAufWin10Verhindern As System.Windows.Forms.RadioButton
    Friend WithEvents lbVerstecktKopierenWSUS As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox49 As System.Windows.Forms.GroupBox
    Friend WithEvents rtbBeschreibungAusschlussAusblenden As System.Windows.Forms.RichTextBox
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents lbUpdatesZumEinUndAusblenden As System.Windows.Forms.ListBox
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents Label208 As System.Windows.Forms.Label
    Friend WithEvents GroupBox50 As System.Windows.Forms.GroupBox
    Friend WithEvents Button49 As System.Windows.Forms.Button
    Friend WithEvents lblDatenbankeintrag As System.Windows.Forms.Label
    Friend WithEvents lblPhysischeDatei As System.Windows.Forms.Label
    Friend WithEvents txtDateiWSUSVerzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents Label213 As System.Windows.Forms.Label
    Friend WithEvents Label214 As System.Windows.Forms.Label
    Friend WithEvents Label215 As System.Windows.Forms.Label
    Friend WithEvents Label216 As System.Windows.Forms.Label
    Friend WithEvents Label217 As System.Windows.Forms.Label
    Friend WithEvents lvListeAlleDateien As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label209 As System.Windows.Forms.Label
    Friend WithEvents Label210 As System.Windows.Forms.Label
    Friend WithEvents lvBericht2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label211 As System.Windows.Forms.Label
    Friend WithEvents Label212 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvEreignisprotokoll As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label218 As System.Windows.Forms.Label
    Friend WithEvents Label219 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel10 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label221 As System.Windows.Forms.Label
    Friend WithEvents Label220 As System.Windows.Forms.Label
    Friend WithEvents GroupBox51 As System.Windows.Forms.GroupBox
    Friend WithEvents Label222 As System.Windows.Forms.Label
    Friend WithEvents Label223 As System.Windows.Forms.Label
    Friend WithEvents txtBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents txtKennwortNeustart As System.Windows.Forms.TextBox
    Friend WithEvents Label224 As System.Windows.Forms.Label
    Friend WithEvents Label225 As System.Windows.Forms.Label
    Friend WithEvents Label226 As System.Windows.Forms.Label
    Friend WithEvents Label227 As System.Windows.Forms.Label
    Friend WithEvents txtGastkonto As System.Windows.Forms.TextBox
    Friend WithEvents txtNetzlaufwerkZielsystem As System.Windows.Forms.TextBox
    Friend WithEvents txtKennwortGastkonto As System.Windows.Forms.TextBox
    Friend WithEvents txtZielcomputer As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox52 As System.Windows.Forms.GroupBox
    Friend WithEvents Label229 As System.Windows.Forms.Label
    Friend WithEvents Label228 As System.Windows.Forms.Label
    Friend WithEvents lblProzessorWMI As System.Windows.Forms.Label
    Friend WithEvents lblArchitekturWMI As System.Windows.Forms.Label
    Friend WithEvents lblSPWMI As System.Windows.Forms.Label
    Friend WithEvents lblVersionWMI As System.Windows.Forms.Label
    Friend WithEvents lblOSWMI As System.Windows.Forms.Label
    Friend WithEvents Label234 As System.Windows.Forms.Label
    Friend WithEvents Label235 As System.Windows.Forms.Label
    Friend WithEvents Label236 As System.Windows.Forms.Label
    Friend WithEvents Label237 As System.Windows.Forms.Label
    Friend WithEvents Label238 As System.Windows.Forms.Label
    Friend WithEvents txtComputerWMI As System.Windows.Forms.TextBox
    Friend WithEvents Label239 As System.Windows.Forms.Label
    Friend WithEvents Label240 As System.Windows.Forms.Label
    Friend WithEvents txtPasswort As System.Windows.Forms.TextBox
    Friend WithEvents chkKomponentenVorhanden As System.Windows.Forms.CheckBox
    Friend WithEvents Button50 As System.Windows.Forms.Button
    Friend WithEvents txtPfadKomponenten As System.Windows.Forms.TextBox
    Friend WithEvents lblEinstiegText As System.Windows.Forms.Label
    Friend WithEvents lblEinstiegÜberschrift As System.Windows.Forms.Label
    Friend WithEvents cmbAuswahlUSBStick As System.Windows.Forms.ComboBox
    Friend WithEvents lnkAuffrischenUSBStick As System.Windows.Forms.LinkLabel
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents GroupBox53 As System.Windows.Forms.GroupBox
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents txtTreiberNetzwerkcomputer As System.Windows.Forms.TextBox
    Friend WithEvents Label230 As System.Windows.Forms.Label
    Friend WithEvents txtAdminPasswort As System.Windows.Forms.TextBox
    Friend WithEvents lblAdminkonto As System.Windows.Forms.Label
    Friend WithEvents lblKBAusschluss As System.Windows.Forms.Label
    Friend WithEvents lblGefundeneUpdatesfürAusschluss As System.Windows.Forms.Label
    Friend WithEvents Button51 As System.Windows.Forms.Button
    Friend WithEvents Button52 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents optNurKopieren As System.Windows.Forms.RadioButton
    Friend WithEvents optPartitionierung As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox54 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cmbUSB As System.Windows.Forms.ComboBox
    Friend WithEvents optProxyBenutzerdefinierteEinstellungen As System.Windows.Forms.RadioButton
    Friend WithEvents optProxyStandardeinstellungen As System.Windows.Forms.RadioButton
    Friend WithEvents txtProxyPasswort As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyBenutzername As System.Windows.Forms.TextBox
    Friend WithEvents Label232 As System.Windows.Forms.Label
    Friend WithEvents Label231 As System.Windows.Forms.Label
    Friend WithEvents pgrHauptMarquee As System.Windows.Forms.ProgressBar
    Friend WithEvents cmbUpdatequelle As System.Windows.Forms.ComboBox
    Friend WithEvents Label233 As System.Windows.Forms.Label
    Friend WithEvents Label241 As System.Windows.Forms.Label
    Friend WithEvents Label242 As System.Windows.Forms.Label
    Friend WithEvents txtAlternativerServer As System.Windows.Forms.TextBox
    Friend WithEvents Label243 As System.Windows.Forms.Label
    Friend WithEvents Label246 As System.Windows.Forms.Label
    Friend WithEvents Label247 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button53 As System.Windows.Forms.Button
    Friend WithEvents Button54 As System.Windows.Forms.Button
    Friend WithEvents Button55 As System.Windows.Forms.Button
    Friend WithEvents Label244 As System.Windows.Forms.Label
    Friend WithEvents lbAufgabenAusgewählt As System.Windows.Forms.ListBox
    Friend WithEvents lbAufgabenVerfügbar As System.Windows.Forms.ListBox
    Friend WithEvents Label245 As System.Windows.Forms.Label
    Friend WithEvents Label250 As System.Windows.Forms.Label
    Friend WithEvents Label251 As System.Windows.Forms.Label
    Friend WithEvents GroupBox55 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbWAIKDVD As System.Windows.Forms.ComboBox
    Friend WithEvents Label248 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtPfadWAIKDVD As System.Windows.Forms.TextBox
    Friend WithEvents Label249 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox56 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtPfadDVD As System.Windows.Forms.TextBox
    Friend WithEvents Label252 As System.Windows.Forms.Label
    Friend WithEvents lnkProdukteAktualisieren As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox57 As System.Windows.Forms.GroupBox
    Friend WithEvents Label254 As System.Windows.Forms.Label
    Friend WithEvents Label253 As System.Windows.Forms.Label
    Friend WithEvents Label255 As System.Windows.Forms.Label
    Friend WithEvents cmb_Produktfamilie_Produkt As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox58 As System.Windows.Forms.GroupBox
    Friend WithEvents trckSkalierung As System.Windows.Forms.TrackBar
    Friend WithEvents Label257 As System.Windows.Forms.Label
    Friend WithEvents Label256 As System.Windows.Forms.Label
    Friend WithEvents Label258 As System.Windows.Forms.Label
    Friend WithEvents lblSkalierung As System.Windows.Forms.Label
    Friend WithEvents optHybrid As System.Windows.Forms.RadioButton
    Friend WithEvents optOffline As System.Windows.Forms.RadioButton
    Friend WithEvents optOnline As System.Windows.Forms.RadioButton
    Friend WithEvents Label259 As System.Windows.Forms.Label
    Friend WithEvents chkWSUSErfassung As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox60 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSkalierungSetup2 As System.Windows.Forms.Label
    Friend WithEvents Label261 As System.Windows.Forms.Label
    Friend WithEvents Label262 As System.Windows.Forms.Label
    Friend WithEvents Label263 As System.Windows.Forms.Label
    Friend WithEvents trckSkalierungSetup2 As System.Windows.Forms.TrackBar
    Friend WithEvents GroupBox59 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSpracheSetup2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label267 As System.Windows.Forms.Label
    Friend WithEvents Label268 As System.Windows.Forms.Label
    Friend WithEvents Label269 As System.Windows.Forms.Label
    Friend WithEvents Label181 As System.Windows.Forms.Label
    Friend WithEvents txtPasswortDownload As System.Windows.Forms.TextBox
    Friend WithEvents Label260 As System.Windows.Forms.Label
    Friend WithEvents txtPasswortFehlend As System.Windows.Forms.TextBox
    Friend WithEvents txtPasswortInformationen As System.Windows.Forms.TextBox
    Friend WithEvents Label264 As System.Windows.Forms.Label
    Friend WithEvents txtPasswortTreiber As System.Windows.Forms.TextBox
    Friend WithEvents Label265 As System.Windows.Forms.Label
    Friend WithEvents txtPasswortNetzwerkinstallation As System.Windows.Forms.TextBox
    Friend WithEvents Label266 As System.Windows.Forms.Label
    Friend WithEvents Label270 As System.Windows.Forms.Label
    Friend WithEvents txtPasswortBericht As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox41 As System.Windows.Forms.GroupBox
    Friend WithEvents Label272 As System.Windows.Forms.Label
    Friend WithEvents Label271 As System.Windows.Forms.Label
    Friend WithEvents lbAblehnungGefunden As System.Windows.Forms.ListBox
    Friend WithEvents Label274 As System.Windows.Forms.Label
    Friend WithEvents Label273 As System.Windows.Forms.Label
    Friend WithEvents GroupBox61 As System.Windows.Forms.GroupBox
    Friend WithEvents lbGespeicherteSuchkriterien As System.Windows.Forms.ListBox
    Friend WithEvents Button58 As System.Windows.Forms.Button
    Friend WithEvents Button57 As System.Windows.Forms.Button
    Friend WithEvents lbProdukteAblehnung As System.Windows.Forms.ListBox
    Friend WithEvents Button59 As System.Windows.Forms.Button
    Friend WithEvents Button56 As System.Windows.Forms.Button
    Friend WithEvents lbProduktAusnahme As System.Windows.Forms.ListBox
    Friend WithEvents Button60 As System.Windows.Forms.Button
    Friend WithEvents Label277 As System.Windows.Forms.Label
    Friend WithEvents Label276 As System.Windows.Forms.Label
    Friend WithEvents Label275 As System.Windows.Forms.Label
    Friend WithEvents GroupBox62 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAblehnungRegistry As System.Windows.Forms.TextBox
    Friend WithEvents Label278 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button61 As System.Windows.Forms.Button
    Friend WithEvents Button62 As System.Windows.Forms.Button
    Friend WithEvents Label280 As System.Windows.Forms.Label
    Friend WithEvents Label279 As System.Windows.Forms.Label
    Friend WithEvents Button63 As System.Windows.Forms.Button
    Friend WithEvents lblVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents lblLaufwerkDatenpartition As System.Windows.Forms.Label
    Friend WithEvents txtLaufwerkDatenpartition As System.Windows.Forms.TextBox

    Private Hintergrund As BGW_Funktionen
End Class
End Namespace
