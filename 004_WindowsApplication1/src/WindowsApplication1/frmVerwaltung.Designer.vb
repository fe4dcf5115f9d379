Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerwaltung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVerwaltung))
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblGröße = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rtbBeschreibung = New System.Windows.Forms.RichTextBox()
        Me.lbUpdatesVerarbeiten = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAnzNeuerDateien = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.cmbSprache = New System.Windows.Forms.ComboBox()
        Me.txtArt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOS = New System.Windows.Forms.TextBox()
        Me.txtParameter = New System.Windows.Forms.TextBox()
        Me.txtUpdate = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblUpdatesGefunden = New System.Windows.Forms.ListBox()
        Me.lbUpdateDatei = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optPassiveQuietNorestart = New System.Windows.Forms.RadioButton()
        Me.optQcInstallEexe = New System.Windows.Forms.RadioButton()
        Me.optHilfe = New System.Windows.Forms.RadioButton()
        Me.optQuietQn = New System.Windows.Forms.RadioButton()
        Me.optQaRn = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optWin10Server = New System.Windows.Forms.RadioButton()
        Me.optWin2008R2 = New System.Windows.Forms.RadioButton()
        Me.optWin1064 = New System.Windows.Forms.RadioButton()
        Me.optÄltere = New System.Windows.Forms.RadioButton()
        Me.cmbÄltere = New System.Windows.Forms.ComboBox()
        Me.optWin10 = New System.Windows.Forms.RadioButton()
        Me.optWin764 = New System.Windows.Forms.RadioButton()
        Me.optWin7 = New System.Windows.Forms.RadioButton()
        Me.optOffice = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lbVersteckt = New System.Windows.Forms.ListBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblsprache = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.optInstall = New System.Windows.Forms.RadioButton()
        Me.optPrereq = New System.Windows.Forms.RadioButton()
        Me.optSp = New System.Windows.Forms.RadioButton()
        Me.chkAusschluss = New System.Windows.Forms.CheckBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.chkKeinLöschen = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.Size = New System.Drawing.Size(698, 437)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblGröße)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.rtbBeschreibung)
        Me.GroupBox2.Controls.Add(Me.lbUpdatesVerarbeiten)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblAnzNeuerDateien)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 505)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "x"
        '
        'lblGröße
        '
        Me.lblGröße.AutoSize = True
        Me.lblGröße.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGröße.Location = New System.Drawing.Point(9, 438)
        Me.lblGröße.Name = "lblGröße"
        Me.lblGröße.Size = New System.Drawing.Size(13, 13)
        Me.lblGröße.TabIndex = 22
        Me.lblGröße.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 424)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "x"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 262)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "x"
        '
        'rtbBeschreibung
        '
        Me.rtbBeschreibung.BackColor = System.Drawing.SystemColors.Control
        Me.rtbBeschreibung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbBeschreibung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbBeschreibung.Location = New System.Drawing.Point(12, 279)
        Me.rtbBeschreibung.Name = "rtbBeschreibung"
        Me.rtbBeschreibung.ReadOnly = True
        Me.rtbBeschreibung.Size = New System.Drawing.Size(350, 142)
        Me.rtbBeschreibung.TabIndex = 19
        Me.rtbBeschreibung.Text = ""
        '
        'lbUpdatesVerarbeiten
        '
        Me.lbUpdatesVerarbeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUpdatesVerarbeiten.FormattingEnabled = True
        Me.lbUpdatesVerarbeiten.Location = New System.Drawing.Point(12, 20)
        Me.lbUpdatesVerarbeiten.Name = "lbUpdatesVerarbeiten"
        Me.lbUpdatesVerarbeiten.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbUpdatesVerarbeiten.Size = New System.Drawing.Size(343, 225)
        Me.lbUpdatesVerarbeiten.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 462)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "x"
        '
        'lblAnzNeuerDateien
        '
        Me.lblAnzNeuerDateien.AutoSize = True
        Me.lblAnzNeuerDateien.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnzNeuerDateien.Location = New System.Drawing.Point(9, 475)
        Me.lblAnzNeuerDateien.Name = "lblAnzNeuerDateien"
        Me.lblAnzNeuerDateien.Size = New System.Drawing.Size(13, 13)
        Me.lblAnzNeuerDateien.TabIndex = 52
        Me.lblAnzNeuerDateien.Text = "0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LinkLabel4)
        Me.GroupBox1.Controls.Add(Me.cmbSprache)
        Me.GroupBox1.Controls.Add(Me.txtArt)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtOS)
        Me.GroupBox1.Controls.Add(Me.txtParameter)
        Me.GroupBox1.Controls.Add(Me.txtUpdate)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(402, 251)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 223)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "x"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel4.Location = New System.Drawing.Point(111, 97)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel4.TabIndex = 16
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "x"
        '
        'cmbSprache
        '
        Me.cmbSprache.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSprache.FormattingEnabled = True
        Me.cmbSprache.Location = New System.Drawing.Point(114, 188)
        Me.cmbSprache.Name = "cmbSprache"
        Me.cmbSprache.Size = New System.Drawing.Size(222, 21)
        Me.cmbSprache.TabIndex = 19
        '
        'txtArt
        '
        Me.txtArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArt.Location = New System.Drawing.Point(114, 154)
        Me.txtArt.Name = "txtArt"
        Me.txtArt.Size = New System.Drawing.Size(222, 20)
        Me.txtArt.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 191)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 53
        Me.Label2.Text = "x"
        '
        'txtOS
        '
        Me.txtOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOS.Location = New System.Drawing.Point(114, 121)
        Me.txtOS.Name = "txtOS"
        Me.txtOS.Size = New System.Drawing.Size(222, 20)
        Me.txtOS.TabIndex = 17
        '
        'txtParameter
        '
        Me.txtParameter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParameter.Location = New System.Drawing.Point(114, 67)
        Me.txtParameter.Name = "txtParameter"
        Me.txtParameter.Size = New System.Drawing.Size(222, 20)
        Me.txtParameter.TabIndex = 15
        '
        'txtUpdate
        '
        Me.txtUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpdate.Location = New System.Drawing.Point(114, 35)
        Me.txtUpdate.Name = "txtUpdate"
        Me.txtUpdate.Size = New System.Drawing.Size(222, 20)
        Me.txtUpdate.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(9, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "x"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "x"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Update:"
        '
        'lblUpdatesGefunden
        '
        Me.lblUpdatesGefunden.FormattingEnabled = True
        Me.lblUpdatesGefunden.Location = New System.Drawing.Point(12, 685)
        Me.lblUpdatesGefunden.Name = "lblUpdatesGefunden"
        Me.lblUpdatesGefunden.Size = New System.Drawing.Size(102, 82)
        Me.lblUpdatesGefunden.TabIndex = 27
        '
        'lbUpdateDatei
        '
        Me.lbUpdateDatei.FormattingEnabled = True
        Me.lbUpdateDatei.Location = New System.Drawing.Point(120, 685)
        Me.lbUpdateDatei.Name = "lbUpdateDatei"
        Me.lbUpdateDatei.Size = New System.Drawing.Size(105, 82)
        Me.lbUpdateDatei.TabIndex = 28
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(671, 528)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 23
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optPassiveQuietNorestart)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(259, 580)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(344, 57)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Parameter"
        '
        'optPassiveQuietNorestart
        '
        Me.optPassiveQuietNorestart.AutoSize = True
        Me.optPassiveQuietNorestart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPassiveQuietNorestart.Location = New System.Drawing.Point(12, 29)
        Me.optPassiveQuietNorestart.Name = "optPassiveQuietNorestart"
        Me.optPassiveQuietNorestart.Size = New System.Drawing.Size(63, 17)
        Me.optPassiveQuietNorestart.TabIndex = 1
        Me.optPassiveQuietNorestart.TabStop = True
        Me.optPassiveQuietNorestart.Text = "/u /q /&z"
        Me.optPassiveQuietNorestart.UseVisualStyleBackColor = True
        '
        'optQcInstallEexe
        '
        Me.optQcInstallEexe.AutoSize = True
        Me.optQcInstallEexe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQcInstallEexe.Location = New System.Drawing.Point(10, 649)
        Me.optQcInstallEexe.Name = "optQcInstallEexe"
        Me.optQcInstallEexe.Size = New System.Drawing.Size(130, 17)
        Me.optQcInstallEexe.TabIndex = 2
        Me.optQcInstallEexe.TabStop = True
        Me.optQcInstallEexe.Text = "/&q /c:""Install.exe /qn"""
        Me.optQcInstallEexe.UseVisualStyleBackColor = True
        '
        'optHilfe
        '
        Me.optHilfe.AutoSize = True
        Me.optHilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHilfe.Location = New System.Drawing.Point(296, 649)
        Me.optHilfe.Name = "optHilfe"
        Me.optHilfe.Size = New System.Drawing.Size(46, 17)
        Me.optHilfe.TabIndex = 5
        Me.optHilfe.TabStop = True
        Me.optHilfe.Text = "&Hilfe"
        Me.optHilfe.UseVisualStyleBackColor = True
        '
        'optQuietQn
        '
        Me.optQuietQn.AutoSize = True
        Me.optQuietQn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuietQn.Location = New System.Drawing.Point(146, 649)
        Me.optQuietQn.Name = "optQuietQn"
        Me.optQuietQn.Size = New System.Drawing.Size(73, 17)
        Me.optQuietQn.TabIndex = 4
        Me.optQuietQn.TabStop = True
        Me.optQuietQn.Text = "/quiet /q&n"
        Me.optQuietQn.UseVisualStyleBackColor = True
        '
        'optQaRn
        '
        Me.optQaRn.AutoSize = True
        Me.optQaRn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQaRn.Location = New System.Drawing.Point(225, 649)
        Me.optQaRn.Name = "optQaRn"
        Me.optQaRn.Size = New System.Drawing.Size(65, 17)
        Me.optQaRn.TabIndex = 3
        Me.optQaRn.TabStop = True
        Me.optQaRn.Text = "/q:a /&r:n"
        Me.optQaRn.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optWin10Server)
        Me.GroupBox4.Controls.Add(Me.optWin2008R2)
        Me.GroupBox4.Controls.Add(Me.optWin1064)
        Me.GroupBox4.Controls.Add(Me.optÄltere)
        Me.GroupBox4.Controls.Add(Me.cmbÄltere)
        Me.GroupBox4.Controls.Add(Me.optWin10)
        Me.GroupBox4.Controls.Add(Me.optWin764)
        Me.GroupBox4.Controls.Add(Me.optWin7)
        Me.GroupBox4.Controls.Add(Me.optOffice)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(402, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(344, 177)
        Me.GroupBox4.TabIndex = 47
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "x"
        '
        'optWin10Server
        '
        Me.optWin10Server.AutoSize = True
        Me.optWin10Server.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWin10Server.Location = New System.Drawing.Point(168, 86)
        Me.optWin10Server.Name = "optWin10Server"
        Me.optWin10Server.Size = New System.Drawing.Size(115, 17)
        Me.optWin10Server.TabIndex = 8
        Me.optWin10Server.TabStop = True
        Me.optWin10Server.Text = "Windows Ser&ver10"
        Me.optWin10Server.UseVisualStyleBackColor = True
        '
        'optWin2008R2
        '
        Me.optWin2008R2.AutoSize = True
        Me.optWin2008R2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWin2008R2.Location = New System.Drawing.Point(12, 86)
        Me.optWin2008R2.Name = "optWin2008R2"
        Me.optWin2008R2.Size = New System.Drawing.Size(113, 17)
        Me.optWin2008R2.TabIndex = 4
        Me.optWin2008R2.TabStop = True
        Me.optWin2008R2.Text = "Windows 2008 &R2"
        Me.optWin2008R2.UseVisualStyleBackColor = True
        '
        'optWin1064
        '
        Me.optWin1064.AutoSize = True
        Me.optWin1064.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWin1064.Location = New System.Drawing.Point(168, 56)
        Me.optWin1064.Name = "optWin1064"
        Me.optWin1064.Size = New System.Drawing.Size(110, 17)
        Me.optWin1064.TabIndex = 7
        Me.optWin1064.TabStop = True
        Me.optWin1064.Text = "W&indows 10 64bit"
        Me.optWin1064.UseVisualStyleBackColor = True
        '
        'optÄltere
        '
        Me.optÄltere.AutoSize = True
        Me.optÄltere.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optÄltere.Location = New System.Drawing.Point(12, 116)
        Me.optÄltere.Name = "optÄltere"
        Me.optÄltere.Size = New System.Drawing.Size(30, 17)
        Me.optÄltere.TabIndex = 5
        Me.optÄltere.TabStop = True
        Me.optÄltere.Text = "x"
        Me.optÄltere.UseVisualStyleBackColor = True
        '
        'cmbÄltere
        '
        Me.cmbÄltere.Enabled = False
        Me.cmbÄltere.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbÄltere.FormattingEnabled = True
        Me.cmbÄltere.Location = New System.Drawing.Point(29, 141)
        Me.cmbÄltere.Name = "cmbÄltere"
        Me.cmbÄltere.Size = New System.Drawing.Size(293, 21)
        Me.cmbÄltere.TabIndex = 10
        '
        'optWin10
        '
        Me.optWin10.AutoSize = True
        Me.optWin10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWin10.Location = New System.Drawing.Point(168, 26)
        Me.optWin10.Name = "optWin10"
        Me.optWin10.Size = New System.Drawing.Size(84, 17)
        Me.optWin10.TabIndex = 6
        Me.optWin10.TabStop = True
        Me.optWin10.Text = "Windows &10"
        Me.optWin10.UseVisualStyleBackColor = True
        '
        'optWin764
        '
        Me.optWin764.AutoSize = True
        Me.optWin764.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWin764.Location = New System.Drawing.Point(12, 56)
        Me.optWin764.Name = "optWin764"
        Me.optWin764.Size = New System.Drawing.Size(104, 17)
        Me.optWin764.TabIndex = 3
        Me.optWin764.TabStop = True
        Me.optWin764.Text = "Windows 7 64&bit"
        Me.optWin764.UseVisualStyleBackColor = True
        '
        'optWin7
        '
        Me.optWin7.AutoSize = True
        Me.optWin7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWin7.Location = New System.Drawing.Point(12, 26)
        Me.optWin7.Name = "optWin7"
        Me.optWin7.Size = New System.Drawing.Size(78, 17)
        Me.optWin7.TabIndex = 2
        Me.optWin7.TabStop = True
        Me.optWin7.Text = "Windows &7"
        Me.optWin7.UseVisualStyleBackColor = True
        '
        'optOffice
        '
        Me.optOffice.AutoSize = True
        Me.optOffice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOffice.Location = New System.Drawing.Point(168, 116)
        Me.optOffice.Name = "optOffice"
        Me.optOffice.Size = New System.Drawing.Size(53, 17)
        Me.optOffice.TabIndex = 9
        Me.optOffice.TabStop = True
        Me.optOffice.Text = "&Office"
        Me.optOffice.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(402, 528)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lbVersteckt
        '
        Me.lbVersteckt.FormattingEnabled = True
        Me.lbVersteckt.Location = New System.Drawing.Point(231, 685)
        Me.lbVersteckt.Name = "lbVersteckt"
        Me.lbVersteckt.Size = New System.Drawing.Size(498, 82)
        Me.lbVersteckt.TabIndex = 50
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 5000
        Me.ToolTip.InitialDelay = 1
        Me.ToolTip.ReshowDelay = 1
        '
        'lblsprache
        '
        Me.lblsprache.AutoSize = True
        Me.lblsprache.Location = New System.Drawing.Point(7, 672)
        Me.lblsprache.Name = "lblsprache"
        Me.lblsprache.Size = New System.Drawing.Size(39, 13)
        Me.lblsprache.TabIndex = 53
        Me.lblsprache.Text = "Label6"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(537, 528)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "x"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.optInstall)
        Me.GroupBox5.Controls.Add(Me.optPrereq)
        Me.GroupBox5.Controls.Add(Me.optSp)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(402, 195)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(344, 50)
        Me.GroupBox5.TabIndex = 56
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "x"
        '
        'optInstall
        '
        Me.optInstall.AutoSize = True
        Me.optInstall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInstall.Location = New System.Drawing.Point(276, 20)
        Me.optInstall.Name = "optInstall"
        Me.optInstall.Size = New System.Drawing.Size(60, 17)
        Me.optInstall.TabIndex = 13
        Me.optInstall.TabStop = True
        Me.optInstall.Text = "&Update"
        Me.optInstall.UseVisualStyleBackColor = True
        '
        'optPrereq
        '
        Me.optPrereq.AutoSize = True
        Me.optPrereq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrereq.Location = New System.Drawing.Point(146, 19)
        Me.optPrereq.Name = "optPrereq"
        Me.optPrereq.Size = New System.Drawing.Size(30, 17)
        Me.optPrereq.TabIndex = 12
        Me.optPrereq.TabStop = True
        Me.optPrereq.Text = "x"
        Me.optPrereq.UseVisualStyleBackColor = True
        '
        'optSp
        '
        Me.optSp.AutoSize = True
        Me.optSp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSp.Location = New System.Drawing.Point(12, 20)
        Me.optSp.Name = "optSp"
        Me.optSp.Size = New System.Drawing.Size(89, 17)
        Me.optSp.TabIndex = 11
        Me.optSp.TabStop = True
        Me.optSp.Text = "Service &Pack"
        Me.optSp.UseVisualStyleBackColor = True
        '
        'chkAusschluss
        '
        Me.chkAusschluss.AutoSize = True
        Me.chkAusschluss.Location = New System.Drawing.Point(402, 500)
        Me.chkAusschluss.Name = "chkAusschluss"
        Me.chkAusschluss.Size = New System.Drawing.Size(31, 17)
        Me.chkAusschluss.TabIndex = 20
        Me.chkAusschluss.Text = "x"
        Me.chkAusschluss.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(7, 633)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(128, 13)
        Me.LinkLabel1.TabIndex = 60
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Updateverzeichnis öffnen"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(266, 633)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(121, 13)
        Me.LinkLabel2.TabIndex = 61
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Verwaltungsdatei öffnen"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(143, 633)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(117, 13)
        Me.LinkLabel3.TabIndex = 62
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Ausnahmen betrachten"
        '
        'chkKeinLöschen
        '
        Me.chkKeinLöschen.AutoSize = True
        Me.chkKeinLöschen.Location = New System.Drawing.Point(402, 480)
        Me.chkKeinLöschen.Name = "chkKeinLöschen"
        Me.chkKeinLöschen.Size = New System.Drawing.Size(31, 17)
        Me.chkKeinLöschen.TabIndex = 63
        Me.chkKeinLöschen.Text = "x"
        Me.chkKeinLöschen.UseVisualStyleBackColor = True
        '
        'frmVerwaltung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 564)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkKeinLöschen)
        Me.Controls.Add(Me.optHilfe)
        Me.Controls.Add(Me.optQcInstallEexe)
        Me.Controls.Add(Me.optQaRn)
        Me.Controls.Add(Me.optQuietQn)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.chkAusschluss)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lblsprache)
        Me.Controls.Add(Me.lbVersteckt)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbUpdateDatei)
        Me.Controls.Add(Me.lblUpdatesGefunden)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmVerwaltung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbUpdatesVerarbeiten As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblUpdatesGefunden As System.Windows.Forms.ListBox
    Friend WithEvents lbUpdateDatei As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optHilfe As System.Windows.Forms.RadioButton
    Friend WithEvents optPassiveQuietNorestart As System.Windows.Forms.RadioButton
    Friend WithEvents optQuietQn As System.Windows.Forms.RadioButton
    Friend WithEvents optQaRn As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOS As System.Windows.Forms.TextBox
    Friend WithEvents txtParameter As System.Windows.Forms.TextBox
    Friend WithEvents txtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lbVersteckt As System.Windows.Forms.ListBox
    Friend WithEvents optOffice As System.Windows.Forms.RadioButton
    Friend WithEvents optQcInstallEexe As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAnzNeuerDateien As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblsprache As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents optInstall As System.Windows.Forms.RadioButton
    Friend WithEvents optPrereq As System.Windows.Forms.RadioButton
    Friend WithEvents optSp As System.Windows.Forms.RadioButton
    Friend WithEvents txtArt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rtbBeschreibung As System.Windows.Forms.RichTextBox
    Friend WithEvents optWin7 As System.Windows.Forms.RadioButton
    Friend WithEvents optWin764 As System.Windows.Forms.RadioButton
    Friend WithEvents chkAusschluss As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSprache As System.Windows.Forms.ComboBox
    Friend WithEvents optWin10 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbÄltere As System.Windows.Forms.ComboBox
    Friend WithEvents optÄltere As System.Windows.Forms.RadioButton
    Friend WithEvents lblGröße As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents optWin1064 As System.Windows.Forms.RadioButton
    Friend WithEvents optWin10Server As System.Windows.Forms.RadioButton
    Friend WithEvents optWin2008R2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkKeinLöschen As System.Windows.Forms.CheckBox

End Class
End Namespace
