Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateInfos
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateInfos))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbKB = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblKlasse = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblProdukt = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblSchweregrad = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lnkDownload = New System.Windows.Forms.LinkLabel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lnkWeitereInfos = New System.Windows.Forms.LinkLabel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rtbBeschreibung = New System.Windows.Forms.RichTextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblInstalliert = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSprache = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblGröße = New System.Windows.Forms.Label()
        Me.lblVeröffentlicht = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblDatei = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lnkDownload2 = New System.Windows.Forms.LinkLabel()
        Me.lbVersteckt = New System.Windows.Forms.ListBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbID = New System.Windows.Forms.ComboBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.txtComputer = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblInfos = New System.Windows.Forms.Label()
        Me.txtEingabeKB = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lnkEintragAnzeigen = New System.Windows.Forms.LinkLabel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(391, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(211, 211)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "x"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 13)
        Me.Label3.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "x"
        '
        'cmbKB
        '
        Me.cmbKB.FormattingEnabled = True
        Me.cmbKB.Location = New System.Drawing.Point(152, 74)
        Me.cmbKB.Name = "cmbKB"
        Me.cmbKB.Size = New System.Drawing.Size(157, 21)
        Me.cmbKB.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(527, 489)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblKlasse)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.lblProdukt)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.lblSchweregrad)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.lnkDownload)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lnkWeitereInfos)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.rtbBeschreibung)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.lblInstalliert)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lblSprache)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblGröße)
        Me.GroupBox1.Controls.Add(Me.lblVeröffentlicht)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lblTitel)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblID)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblDatei)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 231)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(590, 244)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "x"
        '
        'lblKlasse
        '
        Me.lblKlasse.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblKlasse.AutoSize = True
        Me.lblKlasse.Location = New System.Drawing.Point(138, 222)
        Me.lblKlasse.Name = "lblKlasse"
        Me.lblKlasse.Size = New System.Drawing.Size(12, 13)
        Me.lblKlasse.TabIndex = 46
        Me.lblKlasse.Text = "x"
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 222)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(12, 13)
        Me.Label21.TabIndex = 45
        Me.Label21.Text = "x"
        '
        'lblProdukt
        '
        Me.lblProdukt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblProdukt.AutoSize = True
        Me.lblProdukt.Location = New System.Drawing.Point(138, 196)
        Me.lblProdukt.Name = "lblProdukt"
        Me.lblProdukt.Size = New System.Drawing.Size(12, 13)
        Me.lblProdukt.TabIndex = 44
        Me.lblProdukt.Text = "x"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 196)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(12, 13)
        Me.Label20.TabIndex = 43
        Me.Label20.Text = "x"
        '
        'lblSchweregrad
        '
        Me.lblSchweregrad.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSchweregrad.AutoSize = True
        Me.lblSchweregrad.Location = New System.Drawing.Point(138, 118)
        Me.lblSchweregrad.Name = "lblSchweregrad"
        Me.lblSchweregrad.Size = New System.Drawing.Size(12, 13)
        Me.lblSchweregrad.TabIndex = 42
        Me.lblSchweregrad.Text = "x"
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(12, 13)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "x"
        '
        'lnkDownload
        '
        Me.lnkDownload.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lnkDownload.AutoSize = True
        Me.lnkDownload.Location = New System.Drawing.Point(137, 460)
        Me.lnkDownload.Name = "lnkDownload"
        Me.lnkDownload.Size = New System.Drawing.Size(74, 13)
        Me.lnkDownload.TabIndex = 40
        Me.lnkDownload.TabStop = True
        Me.lnkDownload.Text = "Keine Angabe"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 460)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 13)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "Downloadadresse:"
        '
        'lnkWeitereInfos
        '
        Me.lnkWeitereInfos.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lnkWeitereInfos.AutoSize = True
        Me.lnkWeitereInfos.Location = New System.Drawing.Point(137, 434)
        Me.lnkWeitereInfos.Name = "lnkWeitereInfos"
        Me.lnkWeitereInfos.Size = New System.Drawing.Size(74, 13)
        Me.lnkWeitereInfos.TabIndex = 38
        Me.lnkWeitereInfos.TabStop = True
        Me.lnkWeitereInfos.Text = "Keine Angabe"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 434)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 13)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Weitere Informationen:"
        '
        'rtbBeschreibung
        '
        Me.rtbBeschreibung.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rtbBeschreibung.BackColor = System.Drawing.SystemColors.Control
        Me.rtbBeschreibung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbBeschreibung.Location = New System.Drawing.Point(140, 42)
        Me.rtbBeschreibung.Name = "rtbBeschreibung"
        Me.rtbBeschreibung.Size = New System.Drawing.Size(426, 65)
        Me.rtbBeschreibung.TabIndex = 36
        Me.rtbBeschreibung.Text = "x"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 42)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(12, 13)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "x"
        '
        'lblInstalliert
        '
        Me.lblInstalliert.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblInstalliert.AutoSize = True
        Me.lblInstalliert.Location = New System.Drawing.Point(138, 170)
        Me.lblInstalliert.Name = "lblInstalliert"
        Me.lblInstalliert.Size = New System.Drawing.Size(12, 13)
        Me.lblInstalliert.TabIndex = 34
        Me.lblInstalliert.Text = "x"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "x"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 330)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Spache:"
        '
        'lblSprache
        '
        Me.lblSprache.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSprache.AutoSize = True
        Me.lblSprache.Location = New System.Drawing.Point(137, 330)
        Me.lblSprache.Name = "lblSprache"
        Me.lblSprache.Size = New System.Drawing.Size(74, 13)
        Me.lblSprache.TabIndex = 31
        Me.lblSprache.Text = "Keine Angabe"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 356)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Max. Größe in MB:"
        '
        'lblGröße
        '
        Me.lblGröße.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblGröße.AutoSize = True
        Me.lblGröße.Location = New System.Drawing.Point(137, 356)
        Me.lblGröße.Name = "lblGröße"
        Me.lblGröße.Size = New System.Drawing.Size(74, 13)
        Me.lblGröße.TabIndex = 29
        Me.lblGröße.Text = "Keine Angabe"
        '
        'lblVeröffentlicht
        '
        Me.lblVeröffentlicht.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblVeröffentlicht.AutoSize = True
        Me.lblVeröffentlicht.Location = New System.Drawing.Point(138, 144)
        Me.lblVeröffentlicht.Name = "lblVeröffentlicht"
        Me.lblVeröffentlicht.Size = New System.Drawing.Size(12, 13)
        Me.lblVeröffentlicht.TabIndex = 28
        Me.lblVeröffentlicht.Text = "x"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 13)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "x"
        '
        'lblTitel
        '
        Me.lblTitel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblTitel.AutoSize = True
        Me.lblTitel.Location = New System.Drawing.Point(138, 16)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Size = New System.Drawing.Size(12, 13)
        Me.lblTitel.TabIndex = 26
        Me.lblTitel.Text = "x"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "x"
        '
        'lblID
        '
        Me.lblID.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(137, 408)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(74, 13)
        Me.lblID.TabIndex = 24
        Me.lblID.Text = "Keine Angabe"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 408)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "UpdateID:"
        '
        'lblDatei
        '
        Me.lblDatei.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblDatei.AutoSize = True
        Me.lblDatei.Location = New System.Drawing.Point(137, 382)
        Me.lblDatei.Name = "lblDatei"
        Me.lblDatei.Size = New System.Drawing.Size(74, 13)
        Me.lblDatei.TabIndex = 22
        Me.lblDatei.Text = "Keine Angabe"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 382)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Datei:"
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button2.Location = New System.Drawing.Point(150, 565)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "&Auffrischen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(117, 546)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(126, 13)
        Me.LinkLabel1.TabIndex = 3
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Informationen exportieren"
        '
        'lnkDownload2
        '
        Me.lnkDownload2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lnkDownload2.AutoSize = True
        Me.lnkDownload2.Location = New System.Drawing.Point(6, 719)
        Me.lnkDownload2.Name = "lnkDownload2"
        Me.lnkDownload2.Size = New System.Drawing.Size(13, 13)
        Me.lnkDownload2.TabIndex = 24
        Me.lnkDownload2.TabStop = True
        Me.lnkDownload2.Text = "0"
        '
        'lbVersteckt
        '
        Me.lbVersteckt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbVersteckt.FormattingEnabled = True
        Me.lbVersteckt.Location = New System.Drawing.Point(25, 719)
        Me.lbVersteckt.Name = "lbVersteckt"
        Me.lbVersteckt.Size = New System.Drawing.Size(228, 17)
        Me.lbVersteckt.TabIndex = 25
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(267, 549)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 13)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "UpdateID:"
        '
        'cmbID
        '
        Me.cmbID.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmbID.FormattingEnabled = True
        Me.cmbID.Location = New System.Drawing.Point(407, 546)
        Me.cmbID.Name = "cmbID"
        Me.cmbID.Size = New System.Drawing.Size(157, 21)
        Me.cmbID.TabIndex = 2
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(151, 98)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel2.TabIndex = 2
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "x"
        '
        'txtComputer
        '
        Me.txtComputer.Location = New System.Drawing.Point(152, 119)
        Me.txtComputer.Name = "txtComputer"
        Me.txtComputer.Size = New System.Drawing.Size(157, 20)
        Me.txtComputer.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 124)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(12, 13)
        Me.Label17.TabIndex = 30
        Me.Label17.Text = "x"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(11, 192)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(12, 13)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "x"
        '
        'lblInfos
        '
        Me.lblInfos.AutoSize = True
        Me.lblInfos.Location = New System.Drawing.Point(151, 192)
        Me.lblInfos.Name = "lblInfos"
        Me.lblInfos.Size = New System.Drawing.Size(13, 13)
        Me.lblInfos.TabIndex = 32
        Me.lblInfos.Text = "0"
        '
        'txtEingabeKB
        '
        Me.txtEingabeKB.Location = New System.Drawing.Point(152, 155)
        Me.txtEingabeKB.Name = "txtEingabeKB"
        Me.txtEingabeKB.Size = New System.Drawing.Size(157, 20)
        Me.txtEingabeKB.TabIndex = 4
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 162)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "x"
        '
        'lnkEintragAnzeigen
        '
        Me.lnkEintragAnzeigen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lnkEintragAnzeigen.AutoSize = True
        Me.lnkEintragAnzeigen.Location = New System.Drawing.Point(7, 549)
        Me.lnkEintragAnzeigen.Name = "lnkEintragAnzeigen"
        Me.lnkEintragAnzeigen.Size = New System.Drawing.Size(86, 13)
        Me.lnkEintragAnzeigen.TabIndex = 36
        Me.lnkEintragAnzeigen.TabStop = True
        Me.lnkEintragAnzeigen.Text = "Eintrag anzeigen"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(15, 489)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "x"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(152, 209)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel3.TabIndex = 5
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "x"
        '
        'frmUpdateInfos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lnkEintragAnzeigen)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtEingabeKB)
        Me.Controls.Add(Me.lblInfos)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtComputer)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.cmbID)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lbVersteckt)
        Me.Controls.Add(Me.lnkDownload2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmbKB)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmUpdateInfos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbKB As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblInstalliert As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSprache As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblGröße As System.Windows.Forms.Label
    Friend WithEvents lblVeröffentlicht As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblTitel As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblDatei As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rtbBeschreibung As System.Windows.Forms.RichTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkWeitereInfos As System.Windows.Forms.LinkLabel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lnkDownload As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkDownload2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblSchweregrad As System.Windows.Forms.Label
    Friend WithEvents lbVersteckt As System.Windows.Forms.ListBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbID As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents txtComputer As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblInfos As System.Windows.Forms.Label
    Friend WithEvents txtEingabeKB As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lnkEintragAnzeigen As System.Windows.Forms.LinkLabel
    Friend WithEvents lblProdukt As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblKlasse As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
End Class
End Namespace
