Namespace WindowsApplication1
Partial Class frmEinstellung
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinstellung))
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.txtZiel = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tbEinstellungen = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.Button11 = New System.Windows.Forms.Button
        Me.cmbSpracheGUI = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.optNetzwerk = New System.Windows.Forms.RadioButton
        Me.optStick = New System.Windows.Forms.RadioButton
        Me.optFestplatte = New System.Windows.Forms.RadioButton
        Me.chkStartauswahl = New System.Windows.Forms.CheckBox
        Me.chkVerwaltung = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lnkDatenbestand = New System.Windows.Forms.LinkLabel
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.LinkLabel16 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel15 = New System.Windows.Forms.LinkLabel
        Me.lblDatenbank = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lnkListeUpdates = New System.Windows.Forms.LinkLabel
        Me.lblSQlServer = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.LinkLabel11 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel
        Me.lblWUAVersion = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.chkServer = New System.Windows.Forms.CheckBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Button8 = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.lbSprachenAusgewählt = New System.Windows.Forms.ListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.lbSprachen = New System.Windows.Forms.ListBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.lblSprache = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblKompiliert = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblSystemtyp = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblAppVersion = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblIP = New System.Windows.Forms.Label
        Me.lblComputer = New System.Windows.Forms.Label
        Me.lblBenutzer = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblDotNet = New System.Windows.Forms.Label
        Me.lblWindows = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.txtProductKey = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.chkNTFS = New System.Windows.Forms.CheckBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Button10 = New System.Windows.Forms.Button
        Me.txtGrößeMB = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.NumGröße = New System.Windows.Forms.NumericUpDown
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbUSB = New System.Windows.Forms.ComboBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.txtUSBStick = New System.Windows.Forms.TextBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lbProdukte = New System.Windows.Forms.ListBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.cmbExperte = New System.Windows.Forms.ComboBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.cmbInfos = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.chkVorschlag = New System.Windows.Forms.CheckBox
        Me.lblÜbersetzer = New System.Windows.Forms.Label
        Me.lbSprachenVersteckt = New System.Windows.Forms.ListBox
        Me.Label16 = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbEinstellungen.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.NumGröße, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(23, 477)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 35
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(385, 477)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 36
        Me.Button3.Text = "x"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 18)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "x"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "x"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(204, 477)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 37
        Me.Button4.Text = "x"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'txtZiel
        '
        Me.txtZiel.Location = New System.Drawing.Point(89, 21)
        Me.txtZiel.Name = "txtZiel"
        Me.txtZiel.Size = New System.Drawing.Size(245, 20)
        Me.txtZiel.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(350, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(34, 20)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "x"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(366, -3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(116, 115)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 36
        Me.PictureBox1.TabStop = False
        '
        'tbEinstellungen
        '
        Me.tbEinstellungen.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbEinstellungen.Controls.Add(Me.TabPage3)
        Me.tbEinstellungen.Controls.Add(Me.TabPage1)
        Me.tbEinstellungen.Controls.Add(Me.TabPage2)
        Me.tbEinstellungen.Controls.Add(Me.TabPage4)
        Me.tbEinstellungen.Controls.Add(Me.TabPage5)
        Me.tbEinstellungen.Controls.Add(Me.TabPage7)
        Me.tbEinstellungen.Controls.Add(Me.TabPage6)
        Me.tbEinstellungen.Location = New System.Drawing.Point(17, 127)
        Me.tbEinstellungen.Name = "tbEinstellungen"
        Me.tbEinstellungen.SelectedIndex = 0
        Me.tbEinstellungen.Size = New System.Drawing.Size(454, 344)
        Me.tbEinstellungen.TabIndex = 39
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox12)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(446, 315)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "x"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Button11)
        Me.GroupBox12.Controls.Add(Me.cmbSpracheGUI)
        Me.GroupBox12.Location = New System.Drawing.Point(1, 10)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(436, 48)
        Me.GroupBox12.TabIndex = 42
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "x"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(350, 21)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(34, 20)
        Me.Button11.TabIndex = 43
        Me.Button11.Text = "OK"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'cmbSpracheGUI
        '
        Me.cmbSpracheGUI.FormattingEnabled = True
        Me.cmbSpracheGUI.Location = New System.Drawing.Point(8, 19)
        Me.cmbSpracheGUI.Name = "cmbSpracheGUI"
        Me.cmbSpracheGUI.Size = New System.Drawing.Size(326, 21)
        Me.cmbSpracheGUI.TabIndex = 42
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblÜbersetzer)
        Me.GroupBox3.Controls.Add(Me.optNetzwerk)
        Me.GroupBox3.Controls.Add(Me.optStick)
        Me.GroupBox3.Controls.Add(Me.optFestplatte)
        Me.GroupBox3.Controls.Add(Me.chkStartauswahl)
        Me.GroupBox3.Controls.Add(Me.chkVerwaltung)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 145)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(439, 164)
        Me.GroupBox3.TabIndex = 40
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "x"
        '
        'optNetzwerk
        '
        Me.optNetzwerk.AutoSize = True
        Me.optNetzwerk.Location = New System.Drawing.Point(6, 115)
        Me.optNetzwerk.Name = "optNetzwerk"
        Me.optNetzwerk.Size = New System.Drawing.Size(90, 17)
        Me.optNetzwerk.TabIndex = 42
        Me.optNetzwerk.TabStop = True
        Me.optNetzwerk.Text = "RadioButton1"
        Me.optNetzwerk.UseVisualStyleBackColor = True
        '
        'optStick
        '
        Me.optStick.AutoSize = True
        Me.optStick.Location = New System.Drawing.Point(6, 91)
        Me.optStick.Name = "optStick"
        Me.optStick.Size = New System.Drawing.Size(90, 17)
        Me.optStick.TabIndex = 43
        Me.optStick.TabStop = True
        Me.optStick.Text = "RadioButton2"
        Me.optStick.UseVisualStyleBackColor = True
        '
        'optFestplatte
        '
        Me.optFestplatte.AutoSize = True
        Me.optFestplatte.Location = New System.Drawing.Point(6, 67)
        Me.optFestplatte.Name = "optFestplatte"
        Me.optFestplatte.Size = New System.Drawing.Size(90, 17)
        Me.optFestplatte.TabIndex = 44
        Me.optFestplatte.TabStop = True
        Me.optFestplatte.Text = "RadioButton3"
        Me.optFestplatte.UseVisualStyleBackColor = True
        '
        'chkStartauswahl
        '
        Me.chkStartauswahl.AutoSize = True
        Me.chkStartauswahl.Location = New System.Drawing.Point(6, 43)
        Me.chkStartauswahl.Name = "chkStartauswahl"
        Me.chkStartauswahl.Size = New System.Drawing.Size(31, 17)
        Me.chkStartauswahl.TabIndex = 7
        Me.chkStartauswahl.Text = "x"
        Me.chkStartauswahl.UseVisualStyleBackColor = True
        '
        'chkVerwaltung
        '
        Me.chkVerwaltung.AutoSize = True
        Me.chkVerwaltung.Location = New System.Drawing.Point(6, 19)
        Me.chkVerwaltung.Name = "chkVerwaltung"
        Me.chkVerwaltung.Size = New System.Drawing.Size(31, 17)
        Me.chkVerwaltung.TabIndex = 5
        Me.chkVerwaltung.Text = "x"
        Me.chkVerwaltung.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lnkDatenbestand)
        Me.GroupBox1.Controls.Add(Me.txtZiel)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(439, 75)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "x"
        '
        'lnkDatenbestand
        '
        Me.lnkDatenbestand.AutoSize = True
        Me.lnkDatenbestand.Location = New System.Drawing.Point(10, 50)
        Me.lnkDatenbestand.Name = "lnkDatenbestand"
        Me.lnkDatenbestand.Size = New System.Drawing.Size(12, 13)
        Me.lnkDatenbestand.TabIndex = 3
        Me.lnkDatenbestand.TabStop = True
        Me.lnkDatenbestand.Text = "x"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.LinkLabel16)
        Me.TabPage1.Controls.Add(Me.LinkLabel15)
        Me.TabPage1.Controls.Add(Me.lblDatenbank)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.lnkListeUpdates)
        Me.TabPage1.Controls.Add(Me.lblSQlServer)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(446, 284)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "x"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'LinkLabel16
        '
        Me.LinkLabel16.AutoSize = True
        Me.LinkLabel16.Location = New System.Drawing.Point(5, 112)
        Me.LinkLabel16.Name = "LinkLabel16"
        Me.LinkLabel16.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel16.TabIndex = 10
        Me.LinkLabel16.TabStop = True
        Me.LinkLabel16.Text = "x"
        '
        'LinkLabel15
        '
        Me.LinkLabel15.AutoSize = True
        Me.LinkLabel15.Location = New System.Drawing.Point(5, 66)
        Me.LinkLabel15.Name = "LinkLabel15"
        Me.LinkLabel15.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel15.TabIndex = 8
        Me.LinkLabel15.TabStop = True
        Me.LinkLabel15.Text = "x"
        '
        'lblDatenbank
        '
        Me.lblDatenbank.AutoSize = True
        Me.lblDatenbank.Location = New System.Drawing.Point(102, 37)
        Me.lblDatenbank.Name = "lblDatenbank"
        Me.lblDatenbank.Size = New System.Drawing.Size(0, 13)
        Me.lblDatenbank.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "x"
        '
        'lnkListeUpdates
        '
        Me.lnkListeUpdates.AutoSize = True
        Me.lnkListeUpdates.Location = New System.Drawing.Point(5, 89)
        Me.lnkListeUpdates.Name = "lnkListeUpdates"
        Me.lnkListeUpdates.Size = New System.Drawing.Size(12, 13)
        Me.lnkListeUpdates.TabIndex = 9
        Me.lnkListeUpdates.TabStop = True
        Me.lnkListeUpdates.Text = "x"
        '
        'lblSQlServer
        '
        Me.lblSQlServer.AutoSize = True
        Me.lblSQlServer.Location = New System.Drawing.Point(102, 16)
        Me.lblSQlServer.Name = "lblSQlServer"
        Me.lblSQlServer.Size = New System.Drawing.Size(0, 13)
        Me.lblSQlServer.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "x"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LinkLabel11)
        Me.TabPage2.Controls.Add(Me.LinkLabel7)
        Me.TabPage2.Controls.Add(Me.lblWUAVersion)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(446, 284)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "x"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LinkLabel11
        '
        Me.LinkLabel11.AutoSize = True
        Me.LinkLabel11.Location = New System.Drawing.Point(10, 111)
        Me.LinkLabel11.Name = "LinkLabel11"
        Me.LinkLabel11.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel11.TabIndex = 18
        Me.LinkLabel11.TabStop = True
        Me.LinkLabel11.Text = "x"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Location = New System.Drawing.Point(10, 88)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel7.TabIndex = 16
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "x"
        '
        'lblWUAVersion
        '
        Me.lblWUAVersion.AutoSize = True
        Me.lblWUAVersion.Location = New System.Drawing.Point(170, 67)
        Me.lblWUAVersion.Name = "lblWUAVersion"
        Me.lblWUAVersion.Size = New System.Drawing.Size(13, 13)
        Me.lblWUAVersion.TabIndex = 39
        Me.lblWUAVersion.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "x"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkServer)
        Me.GroupBox6.Location = New System.Drawing.Point(1, 10)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(439, 48)
        Me.GroupBox6.TabIndex = 37
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "x"
        '
        'chkServer
        '
        Me.chkServer.AutoSize = True
        Me.chkServer.Location = New System.Drawing.Point(12, 21)
        Me.chkServer.Name = "chkServer"
        Me.chkServer.Size = New System.Drawing.Size(31, 17)
        Me.chkServer.TabIndex = 11
        Me.chkServer.Text = "x"
        Me.chkServer.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(446, 284)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "x"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Button8)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.lbSprachenAusgewählt)
        Me.GroupBox7.Location = New System.Drawing.Point(1, 141)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(439, 128)
        Me.GroupBox7.TabIndex = 43
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "x"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(239, 91)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 23)
        Me.Button8.TabIndex = 22
        Me.Button8.Text = "x"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(239, 19)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 13)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "x"
        '
        'lbSprachenAusgewählt
        '
        Me.lbSprachenAusgewählt.FormattingEnabled = True
        Me.lbSprachenAusgewählt.Location = New System.Drawing.Point(8, 19)
        Me.lbSprachenAusgewählt.Name = "lbSprachenAusgewählt"
        Me.lbSprachenAusgewählt.Size = New System.Drawing.Size(225, 95)
        Me.lbSprachenAusgewählt.TabIndex = 21
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button7)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.lbSprachen)
        Me.GroupBox2.Location = New System.Drawing.Point(1, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(439, 125)
        Me.GroupBox2.TabIndex = 40
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "x"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(239, 91)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 23)
        Me.Button7.TabIndex = 20
        Me.Button7.Text = "x"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(239, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(12, 13)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "x"
        '
        'lbSprachen
        '
        Me.lbSprachen.FormattingEnabled = True
        Me.lbSprachen.Location = New System.Drawing.Point(8, 19)
        Me.lbSprachen.Name = "lbSprachen"
        Me.lbSprachen.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbSprachen.Size = New System.Drawing.Size(225, 95)
        Me.lbSprachen.TabIndex = 19
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lblSprache)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.lblKompiliert)
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.lblSystemtyp)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.lblAppVersion)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.lblVersion)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.lblIP)
        Me.TabPage5.Controls.Add(Me.lblComputer)
        Me.TabPage5.Controls.Add(Me.lblBenutzer)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.lblDotNet)
        Me.TabPage5.Controls.Add(Me.lblWindows)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(446, 284)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "x"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lblSprache
        '
        Me.lblSprache.AutoSize = True
        Me.lblSprache.Location = New System.Drawing.Point(74, 87)
        Me.lblSprache.Name = "lblSprache"
        Me.lblSprache.Size = New System.Drawing.Size(13, 13)
        Me.lblSprache.TabIndex = 42
        Me.lblSprache.Text = "0"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(1, 87)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(12, 13)
        Me.Label24.TabIndex = 64
        Me.Label24.Text = "x"
        '
        'lblKompiliert
        '
        Me.lblKompiliert.AutoSize = True
        Me.lblKompiliert.Location = New System.Drawing.Point(74, 225)
        Me.lblKompiliert.Name = "lblKompiliert"
        Me.lblKompiliert.Size = New System.Drawing.Size(13, 13)
        Me.lblKompiliert.TabIndex = 63
        Me.lblKompiliert.Text = "0"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(1, 225)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(12, 13)
        Me.Label17.TabIndex = 62
        Me.Label17.Text = "x"
        '
        'lblSystemtyp
        '
        Me.lblSystemtyp.AutoSize = True
        Me.lblSystemtyp.Location = New System.Drawing.Point(74, 110)
        Me.lblSystemtyp.Name = "lblSystemtyp"
        Me.lblSystemtyp.Size = New System.Drawing.Size(13, 13)
        Me.lblSystemtyp.TabIndex = 61
        Me.lblSystemtyp.Text = "0"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(1, 110)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(12, 13)
        Me.Label21.TabIndex = 42
        Me.Label21.Text = "x"
        '
        'lblAppVersion
        '
        Me.lblAppVersion.AutoSize = True
        Me.lblAppVersion.Location = New System.Drawing.Point(74, 202)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(13, 13)
        Me.lblAppVersion.TabIndex = 60
        Me.lblAppVersion.Text = "0"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(1, 202)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(12, 13)
        Me.Label15.TabIndex = 59
        Me.Label15.Text = "x"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(74, 133)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(13, 13)
        Me.lblVersion.TabIndex = 57
        Me.lblVersion.Text = "0"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(1, 133)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(12, 13)
        Me.Label14.TabIndex = 56
        Me.Label14.Text = "x"
        '
        'lblIP
        '
        Me.lblIP.AutoSize = True
        Me.lblIP.Location = New System.Drawing.Point(74, 41)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(13, 13)
        Me.lblIP.TabIndex = 55
        Me.lblIP.Text = "0"
        '
        'lblComputer
        '
        Me.lblComputer.AutoSize = True
        Me.lblComputer.Location = New System.Drawing.Point(74, 18)
        Me.lblComputer.Name = "lblComputer"
        Me.lblComputer.Size = New System.Drawing.Size(13, 13)
        Me.lblComputer.TabIndex = 54
        Me.lblComputer.Text = "0"
        '
        'lblBenutzer
        '
        Me.lblBenutzer.AutoSize = True
        Me.lblBenutzer.Location = New System.Drawing.Point(74, 156)
        Me.lblBenutzer.Name = "lblBenutzer"
        Me.lblBenutzer.Size = New System.Drawing.Size(13, 13)
        Me.lblBenutzer.TabIndex = 53
        Me.lblBenutzer.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(375, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 13)
        Me.Label13.TabIndex = 52
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(1, 41)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(12, 13)
        Me.Label12.TabIndex = 51
        Me.Label12.Text = "x"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(1, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 13)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "x"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(1, 156)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 13)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "x"
        '
        'lblDotNet
        '
        Me.lblDotNet.AutoSize = True
        Me.lblDotNet.Location = New System.Drawing.Point(74, 179)
        Me.lblDotNet.Name = "lblDotNet"
        Me.lblDotNet.Size = New System.Drawing.Size(13, 13)
        Me.lblDotNet.TabIndex = 48
        Me.lblDotNet.Text = "0"
        '
        'lblWindows
        '
        Me.lblWindows.AutoSize = True
        Me.lblWindows.Location = New System.Drawing.Point(74, 64)
        Me.lblWindows.Name = "lblWindows"
        Me.lblWindows.Size = New System.Drawing.Size(13, 13)
        Me.lblWindows.TabIndex = 47
        Me.lblWindows.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(1, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(12, 13)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "x"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(1, 179)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "x"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox11)
        Me.TabPage7.Controls.Add(Me.GroupBox10)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(446, 284)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "x"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.txtProductKey)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Controls.Add(Me.chkNTFS)
        Me.GroupBox11.Controls.Add(Me.LinkLabel1)
        Me.GroupBox11.Controls.Add(Me.Button10)
        Me.GroupBox11.Controls.Add(Me.txtGrößeMB)
        Me.GroupBox11.Controls.Add(Me.Label23)
        Me.GroupBox11.Controls.Add(Me.NumGröße)
        Me.GroupBox11.Controls.Add(Me.Label22)
        Me.GroupBox11.Controls.Add(Me.Label1)
        Me.GroupBox11.Controls.Add(Me.cmbUSB)
        Me.GroupBox11.Location = New System.Drawing.Point(3, 85)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(442, 193)
        Me.GroupBox11.TabIndex = 5
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "x"
        Me.GroupBox11.Visible = False
        '
        'txtProductKey
        '
        Me.txtProductKey.Location = New System.Drawing.Point(153, 158)
        Me.txtProductKey.Name = "txtProductKey"
        Me.txtProductKey.Size = New System.Drawing.Size(155, 20)
        Me.txtProductKey.TabIndex = 6
        Me.txtProductKey.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 162)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(12, 13)
        Me.Label25.TabIndex = 44
        Me.Label25.Text = "x"
        Me.Label25.Visible = False
        '
        'chkNTFS
        '
        Me.chkNTFS.AutoSize = True
        Me.chkNTFS.Location = New System.Drawing.Point(13, 132)
        Me.chkNTFS.Name = "chkNTFS"
        Me.chkNTFS.Size = New System.Drawing.Size(31, 17)
        Me.chkNTFS.TabIndex = 43
        Me.chkNTFS.Text = "x"
        Me.chkNTFS.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(150, 45)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel1.TabIndex = 42
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "x"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(266, 100)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(42, 20)
        Me.Button10.TabIndex = 6
        Me.Button10.Text = "x"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'txtGrößeMB
        '
        Me.txtGrößeMB.Location = New System.Drawing.Point(153, 100)
        Me.txtGrößeMB.Name = "txtGrößeMB"
        Me.txtGrößeMB.Size = New System.Drawing.Size(100, 20)
        Me.txtGrößeMB.TabIndex = 6
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 104)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(12, 13)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "x"
        '
        'NumGröße
        '
        Me.NumGröße.Location = New System.Drawing.Point(153, 69)
        Me.NumGröße.Name = "NumGröße"
        Me.NumGröße.Size = New System.Drawing.Size(100, 20)
        Me.NumGröße.TabIndex = 3
        Me.NumGröße.Value = New Decimal(New Integer() {98, 0, 0, 0})
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 76)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(12, 13)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "x"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "x"
        '
        'cmbUSB
        '
        Me.cmbUSB.FormattingEnabled = True
        Me.cmbUSB.Location = New System.Drawing.Point(153, 19)
        Me.cmbUSB.Name = "cmbUSB"
        Me.cmbUSB.Size = New System.Drawing.Size(100, 21)
        Me.cmbUSB.TabIndex = 0
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label20)
        Me.GroupBox10.Controls.Add(Me.Button6)
        Me.GroupBox10.Controls.Add(Me.txtUSBStick)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(439, 64)
        Me.GroupBox10.TabIndex = 4
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "x"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 28)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(12, 13)
        Me.Label20.TabIndex = 42
        Me.Label20.Text = "x"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(263, 25)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(42, 20)
        Me.Button6.TabIndex = 24
        Me.Button6.Text = "..."
        Me.Button6.UseVisualStyleBackColor = True
        '
        'txtUSBStick
        '
        Me.txtUSBStick.Location = New System.Drawing.Point(67, 25)
        Me.txtUSBStick.Name = "txtUSBStick"
        Me.txtUSBStick.Size = New System.Drawing.Size(183, 20)
        Me.txtUSBStick.TabIndex = 23
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox4)
        Me.TabPage6.Controls.Add(Me.GroupBox5)
        Me.TabPage6.Controls.Add(Me.GroupBox9)
        Me.TabPage6.Controls.Add(Me.GroupBox8)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(446, 284)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "x"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lbProdukte)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 175)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(439, 93)
        Me.GroupBox4.TabIndex = 50
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "x"
        '
        'lbProdukte
        '
        Me.lbProdukte.FormattingEnabled = True
        Me.lbProdukte.Location = New System.Drawing.Point(9, 19)
        Me.lbProdukte.Name = "lbProdukte"
        Me.lbProdukte.Size = New System.Drawing.Size(419, 69)
        Me.lbProdukte.TabIndex = 42
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button5)
        Me.GroupBox5.Controls.Add(Me.cmbExperte)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 68)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(434, 50)
        Me.GroupBox5.TabIndex = 49
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "x"
        '
        'Button5
        '
        Me.Button5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(386, 16)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(42, 20)
        Me.Button5.TabIndex = 27
        Me.Button5.Text = "x"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'cmbExperte
        '
        Me.cmbExperte.FormattingEnabled = True
        Me.cmbExperte.Location = New System.Drawing.Point(11, 16)
        Me.cmbExperte.Name = "cmbExperte"
        Me.cmbExperte.Size = New System.Drawing.Size(369, 21)
        Me.cmbExperte.TabIndex = 26
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Button9)
        Me.GroupBox9.Controls.Add(Me.cmbInfos)
        Me.GroupBox9.Location = New System.Drawing.Point(3, 119)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(439, 50)
        Me.GroupBox9.TabIndex = 48
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "x"
        '
        'Button9
        '
        Me.Button9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button9.Location = New System.Drawing.Point(386, 15)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(42, 20)
        Me.Button9.TabIndex = 51
        Me.Button9.Text = "x"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'cmbInfos
        '
        Me.cmbInfos.FormattingEnabled = True
        Me.cmbInfos.Location = New System.Drawing.Point(11, 16)
        Me.cmbInfos.Name = "cmbInfos"
        Me.cmbInfos.Size = New System.Drawing.Size(369, 21)
        Me.cmbInfos.TabIndex = 50
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkVorschlag)
        Me.GroupBox8.Location = New System.Drawing.Point(1, 14)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(439, 48)
        Me.GroupBox8.TabIndex = 47
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "x"
        '
        'chkVorschlag
        '
        Me.chkVorschlag.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVorschlag.AutoSize = True
        Me.chkVorschlag.Location = New System.Drawing.Point(11, 21)
        Me.chkVorschlag.Name = "chkVorschlag"
        Me.chkVorschlag.Size = New System.Drawing.Size(31, 17)
        Me.chkVorschlag.TabIndex = 25
        Me.chkVorschlag.Text = "x"
        Me.chkVorschlag.UseVisualStyleBackColor = True
        '
        'lblÜbersetzer
        '
        Me.lblÜbersetzer.AutoSize = True
        Me.lblÜbersetzer.Location = New System.Drawing.Point(6, 146)
        Me.lblÜbersetzer.Name = "lblÜbersetzer"
        Me.lblÜbersetzer.Size = New System.Drawing.Size(12, 13)
        Me.lblÜbersetzer.TabIndex = 41
        Me.lblÜbersetzer.Text = "x"
        '
        'lbSprachenVersteckt
        '
        Me.lbSprachenVersteckt.FormattingEnabled = True
        Me.lbSprachenVersteckt.Location = New System.Drawing.Point(21, 535)
        Me.lbSprachenVersteckt.Name = "lbSprachenVersteckt"
        Me.lbSprachenVersteckt.Size = New System.Drawing.Size(112, 30)
        Me.lbSprachenVersteckt.TabIndex = 41
        Me.lbSprachenVersteckt.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 65)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(12, 13)
        Me.Label16.TabIndex = 40
        Me.Label16.Text = "x"
        '
        'frmEinstellung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 512)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbSprachenVersteckt)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.tbEinstellungen)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEinstellung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbEinstellungen.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.NumGröße, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
