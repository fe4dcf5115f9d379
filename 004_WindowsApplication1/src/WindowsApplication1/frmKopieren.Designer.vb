Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKopieren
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKopieren))
    Me.lbGefunden = New System.Windows.Forms.ListBox()
    Me.lbKopieren = New System.Windows.Forms.ListBox()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button4 = New System.Windows.Forms.Button()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.rtbBeschreibung = New System.Windows.Forms.RichTextBox()
    Me.lblErstellt = New System.Windows.Forms.Label()
    Me.lblGröße = New System.Windows.Forms.Label()
    Me.lblQuelle = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.lnkUSB = New System.Windows.Forms.LinkLabel()
    Me.lblInfo = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Button5 = New System.Windows.Forms.Button()
    Me.Button6 = New System.Windows.Forms.Button()
    Me.txtSuchGefunden = New System.Windows.Forms.TextBox()
    Me.txtSuchKopieren = New System.Windows.Forms.TextBox()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'lbGefunden
    '
    Me.lbGefunden.FormattingEnabled = True
    Me.lbGefunden.Location = New System.Drawing.Point(12, 29)
    Me.lbGefunden.Name = "lbGefunden"
    Me.lbGefunden.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
    Me.lbGefunden.Size = New System.Drawing.Size(340, 147)
    Me.lbGefunden.TabIndex = 1
    '
    'lbKopieren
    '
    Me.lbKopieren.FormattingEnabled = True
    Me.lbKopieren.Location = New System.Drawing.Point(428, 28)
    Me.lbKopieren.Name = "lbKopieren"
    Me.lbKopieren.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
    Me.lbKopieren.Size = New System.Drawing.Size(340, 147)
    Me.lbKopieren.TabIndex = 4
    '
    'Button1
    '
    Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button1.Location = New System.Drawing.Point(376, 28)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(30, 23)
    Me.Button1.TabIndex = 2
    Me.Button1.Text = ">>"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button2.Location = New System.Drawing.Point(376, 69)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(30, 23)
    Me.Button2.TabIndex = 3
    Me.Button2.Text = ">"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Button3
    '
    Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button3.Location = New System.Drawing.Point(376, 110)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(30, 23)
    Me.Button3.TabIndex = 5
    Me.Button3.Text = "<<"
    Me.Button3.UseVisualStyleBackColor = True
    '
    'Button4
    '
    Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button4.Location = New System.Drawing.Point(376, 151)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(30, 23)
    Me.Button4.TabIndex = 6
    Me.Button4.Text = "<"
    Me.Button4.UseVisualStyleBackColor = True
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label9)
    Me.GroupBox1.Controls.Add(Me.rtbBeschreibung)
    Me.GroupBox1.Controls.Add(Me.lblErstellt)
    Me.GroupBox1.Controls.Add(Me.lblGröße)
    Me.GroupBox1.Controls.Add(Me.lblQuelle)
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.Label5)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GroupBox1.Location = New System.Drawing.Point(12, 220)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(340, 240)
    Me.GroupBox1.TabIndex = 6
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "x"
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.Location = New System.Drawing.Point(6, 151)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(12, 13)
    Me.Label9.TabIndex = 19
    Me.Label9.Text = "x"
    '
    'rtbBeschreibung
    '
    Me.rtbBeschreibung.BackColor = System.Drawing.SystemColors.Control
    Me.rtbBeschreibung.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.rtbBeschreibung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rtbBeschreibung.Location = New System.Drawing.Point(8, 167)
    Me.rtbBeschreibung.Name = "rtbBeschreibung"
    Me.rtbBeschreibung.Size = New System.Drawing.Size(321, 67)
    Me.rtbBeschreibung.TabIndex = 18
    Me.rtbBeschreibung.Text = ""
    '
    'lblErstellt
    '
    Me.lblErstellt.AutoSize = True
    Me.lblErstellt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblErstellt.Location = New System.Drawing.Point(6, 120)
    Me.lblErstellt.Name = "lblErstellt"
    Me.lblErstellt.Size = New System.Drawing.Size(0, 13)
    Me.lblErstellt.TabIndex = 17
    '
    'lblGröße
    '
    Me.lblGröße.AutoSize = True
    Me.lblGröße.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblGröße.Location = New System.Drawing.Point(6, 76)
    Me.lblGröße.Name = "lblGröße"
    Me.lblGröße.Size = New System.Drawing.Size(0, 13)
    Me.lblGröße.TabIndex = 16
    '
    'lblQuelle
    '
    Me.lblQuelle.AutoSize = True
    Me.lblQuelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblQuelle.Location = New System.Drawing.Point(6, 38)
    Me.lblQuelle.Name = "lblQuelle"
    Me.lblQuelle.Size = New System.Drawing.Size(0, 13)
    Me.lblQuelle.TabIndex = 15
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.Location = New System.Drawing.Point(6, 107)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(12, 13)
    Me.Label6.TabIndex = 13
    Me.Label6.Text = "x"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(6, 63)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(12, 13)
    Me.Label5.TabIndex = 12
    Me.Label5.Text = "x"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(6, 25)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(12, 13)
    Me.Label4.TabIndex = 11
    Me.Label4.Text = "x"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.lnkUSB)
    Me.GroupBox2.Controls.Add(Me.lblInfo)
    Me.GroupBox2.Controls.Add(Me.Label3)
    Me.GroupBox2.Controls.Add(Me.Label14)
    Me.GroupBox2.Controls.Add(Me.Label13)
    Me.GroupBox2.Controls.Add(Me.Label8)
    Me.GroupBox2.Controls.Add(Me.Label7)
    Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GroupBox2.Location = New System.Drawing.Point(428, 221)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(340, 240)
    Me.GroupBox2.TabIndex = 7
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "x"
    '
    'lnkUSB
    '
    Me.lnkUSB.AutoSize = True
    Me.lnkUSB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lnkUSB.Location = New System.Drawing.Point(7, 140)
    Me.lnkUSB.Name = "lnkUSB"
    Me.lnkUSB.Size = New System.Drawing.Size(13, 13)
    Me.lnkUSB.TabIndex = 8
    Me.lnkUSB.TabStop = True
    Me.lnkUSB.Text = "0"
    Me.lnkUSB.Visible = False
    '
    'lblInfo
    '
    Me.lblInfo.AutoSize = True
    Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblInfo.Location = New System.Drawing.Point(7, 120)
    Me.lblInfo.Name = "lblInfo"
    Me.lblInfo.Size = New System.Drawing.Size(0, 13)
    Me.lblInfo.TabIndex = 7
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(7, 107)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(12, 13)
    Me.Label3.TabIndex = 6
    Me.Label3.Text = "x"
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label14.Location = New System.Drawing.Point(7, 76)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(13, 13)
    Me.Label14.TabIndex = 5
    Me.Label14.Text = "0"
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label13.Location = New System.Drawing.Point(7, 38)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(13, 13)
    Me.Label13.TabIndex = 4
    Me.Label13.Text = "0"
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.Location = New System.Drawing.Point(7, 63)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(12, 13)
    Me.Label8.TabIndex = 1
    Me.Label8.Text = "x"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.Location = New System.Drawing.Point(7, 22)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(12, 13)
    Me.Label7.TabIndex = 0
    Me.Label7.Text = "x"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(9, 13)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(13, 13)
    Me.Label1.TabIndex = 8
    Me.Label1.Text = "x"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(425, 13)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(13, 13)
    Me.Label2.TabIndex = 9
    Me.Label2.Text = "x"
    '
    'Button5
    '
    Me.Button5.Location = New System.Drawing.Point(12, 467)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(75, 23)
    Me.Button5.TabIndex = 9
    Me.Button5.Text = "x"
    Me.Button5.UseVisualStyleBackColor = True
    '
    'Button6
    '
    Me.Button6.Location = New System.Drawing.Point(693, 467)
    Me.Button6.Name = "Button6"
    Me.Button6.Size = New System.Drawing.Size(75, 23)
    Me.Button6.TabIndex = 10
    Me.Button6.Text = "x"
    Me.Button6.UseVisualStyleBackColor = True
    '
    'txtSuchGefunden
    '
    Me.txtSuchGefunden.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtSuchGefunden.Location = New System.Drawing.Point(12, 188)
    Me.txtSuchGefunden.Name = "txtSuchGefunden"
    Me.txtSuchGefunden.Size = New System.Drawing.Size(340, 20)
    Me.txtSuchGefunden.TabIndex = 8
    Me.txtSuchGefunden.Text = "x"
    '
    'txtSuchKopieren
    '
    Me.txtSuchKopieren.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtSuchKopieren.Location = New System.Drawing.Point(428, 188)
    Me.txtSuchKopieren.Name = "txtSuchKopieren"
    Me.txtSuchKopieren.Size = New System.Drawing.Size(340, 20)
    Me.txtSuchKopieren.TabIndex = 7
    Me.txtSuchKopieren.Text = "x"
    '
    'frmKopieren
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(780, 503)
    Me.ControlBox = False
    Me.Controls.Add(Me.txtSuchKopieren)
    Me.Controls.Add(Me.txtSuchGefunden)
    Me.Controls.Add(Me.Button6)
    Me.Controls.Add(Me.Button5)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Button4)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.lbKopieren)
    Me.Controls.Add(Me.lbGefunden)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.Name = "frmKopieren"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "x"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents lbGefunden As System.Windows.Forms.ListBox
    Friend WithEvents lbKopieren As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents lblErstellt As System.Windows.Forms.Label
    Friend WithEvents lblGröße As System.Windows.Forms.Label
    Friend WithEvents lblQuelle As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rtbBeschreibung As System.Windows.Forms.RichTextBox
    Friend WithEvents lnkUSB As System.Windows.Forms.LinkLabel
    Friend WithEvents txtSuchGefunden As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchKopieren As System.Windows.Forms.TextBox
End Class
End Namespace
