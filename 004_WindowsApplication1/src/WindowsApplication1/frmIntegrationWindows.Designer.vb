Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegrationWindows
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegrationWindows))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumIndex = New System.Windows.Forms.NumericUpDown()
        Me.txtDateien = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtUpdates = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtImage = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.txtWAIK = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbSystem = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optTreiber = New System.Windows.Forms.RadioButton()
        Me.optInstPakete = New System.Windows.Forms.RadioButton()
        Me.optBootDVD = New System.Windows.Forms.RadioButton()
        Me.optWeitereDateien = New System.Windows.Forms.RadioButton()
        Me.optProbleme = New System.Windows.Forms.RadioButton()
        Me.optDiscard = New System.Windows.Forms.RadioButton()
        Me.optIntegration = New System.Windows.Forms.RadioButton()
        Me.optCommit = New System.Windows.Forms.RadioButton()
        Me.optMount = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblProduktDVD = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 359)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(500, 359)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumIndex)
        Me.GroupBox1.Controls.Add(Me.txtDateien)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txtUpdates)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtImage)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 134)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 216)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "x"
        '
        'NumIndex
        '
        Me.NumIndex.Location = New System.Drawing.Point(73, 60)
        Me.NumIndex.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NumIndex.Name = "NumIndex"
        Me.NumIndex.Size = New System.Drawing.Size(189, 20)
        Me.NumIndex.TabIndex = 6
        Me.NumIndex.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtDateien
        '
        Me.txtDateien.Enabled = False
        Me.txtDateien.Location = New System.Drawing.Point(73, 168)
        Me.txtDateien.Name = "txtDateien"
        Me.txtDateien.Size = New System.Drawing.Size(187, 20)
        Me.txtDateien.TabIndex = 18
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(68, 89)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "x"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "x"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 175)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "x"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(266, 19)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(26, 20)
        Me.Button5.TabIndex = 5
        Me.Button5.Text = "..."
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(266, 168)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(26, 20)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "..."
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txtUpdates
        '
        Me.txtUpdates.Enabled = False
        Me.txtUpdates.Location = New System.Drawing.Point(71, 127)
        Me.txtUpdates.Name = "txtUpdates"
        Me.txtUpdates.Size = New System.Drawing.Size(187, 20)
        Me.txtUpdates.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "x"
        '
        'txtImage
        '
        Me.txtImage.Location = New System.Drawing.Point(73, 19)
        Me.txtImage.Name = "txtImage"
        Me.txtImage.Size = New System.Drawing.Size(187, 20)
        Me.txtImage.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "x"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(73, 76)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel2.TabIndex = 3
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "x"
        '
        'txtWAIK
        '
        Me.txtWAIK.Location = New System.Drawing.Point(73, 49)
        Me.txtWAIK.Name = "txtWAIK"
        Me.txtWAIK.Size = New System.Drawing.Size(190, 20)
        Me.txtWAIK.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "x"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbSystem)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.LinkLabel2)
        Me.GroupBox2.Controls.Add(Me.txtWAIK)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 102)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "x"
        '
        'cmbSystem
        '
        Me.cmbSystem.FormattingEnabled = True
        Me.cmbSystem.Location = New System.Drawing.Point(73, 19)
        Me.cmbSystem.Name = "cmbSystem"
        Me.cmbSystem.Size = New System.Drawing.Size(190, 21)
        Me.cmbSystem.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "x"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(5, 419)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(13, 13)
        Me.lblStatus.TabIndex = 24
        Me.lblStatus.Text = "0"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optTreiber)
        Me.GroupBox3.Controls.Add(Me.optInstPakete)
        Me.GroupBox3.Controls.Add(Me.optBootDVD)
        Me.GroupBox3.Controls.Add(Me.optWeitereDateien)
        Me.GroupBox3.Controls.Add(Me.optProbleme)
        Me.GroupBox3.Controls.Add(Me.optDiscard)
        Me.GroupBox3.Controls.Add(Me.optIntegration)
        Me.GroupBox3.Controls.Add(Me.optCommit)
        Me.GroupBox3.Controls.Add(Me.optMount)
        Me.GroupBox3.Location = New System.Drawing.Point(330, 134)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(245, 216)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "x"
        '
        'optTreiber
        '
        Me.optTreiber.AutoSize = True
        Me.optTreiber.Location = New System.Drawing.Point(6, 85)
        Me.optTreiber.Name = "optTreiber"
        Me.optTreiber.Size = New System.Drawing.Size(30, 17)
        Me.optTreiber.TabIndex = 46
        Me.optTreiber.TabStop = True
        Me.optTreiber.Text = "x"
        Me.optTreiber.UseVisualStyleBackColor = True
        '
        'optInstPakete
        '
        Me.optInstPakete.AutoSize = True
        Me.optInstPakete.Location = New System.Drawing.Point(6, 43)
        Me.optInstPakete.Name = "optInstPakete"
        Me.optInstPakete.Size = New System.Drawing.Size(30, 17)
        Me.optInstPakete.TabIndex = 9
        Me.optInstPakete.TabStop = True
        Me.optInstPakete.Text = "x"
        Me.optInstPakete.UseVisualStyleBackColor = True
        '
        'optBootDVD
        '
        Me.optBootDVD.AutoSize = True
        Me.optBootDVD.Location = New System.Drawing.Point(6, 190)
        Me.optBootDVD.Name = "optBootDVD"
        Me.optBootDVD.Size = New System.Drawing.Size(30, 17)
        Me.optBootDVD.TabIndex = 15
        Me.optBootDVD.Text = "x"
        Me.optBootDVD.UseVisualStyleBackColor = True
        '
        'optWeitereDateien
        '
        Me.optWeitereDateien.AutoSize = True
        Me.optWeitereDateien.Location = New System.Drawing.Point(6, 106)
        Me.optWeitereDateien.Name = "optWeitereDateien"
        Me.optWeitereDateien.Size = New System.Drawing.Size(30, 17)
        Me.optWeitereDateien.TabIndex = 11
        Me.optWeitereDateien.Text = "x"
        Me.optWeitereDateien.UseVisualStyleBackColor = True
        '
        'optProbleme
        '
        Me.optProbleme.AutoSize = True
        Me.optProbleme.Location = New System.Drawing.Point(6, 169)
        Me.optProbleme.Name = "optProbleme"
        Me.optProbleme.Size = New System.Drawing.Size(30, 17)
        Me.optProbleme.TabIndex = 14
        Me.optProbleme.Text = "x"
        Me.optProbleme.UseVisualStyleBackColor = True
        '
        'optDiscard
        '
        Me.optDiscard.AutoSize = True
        Me.optDiscard.Location = New System.Drawing.Point(6, 148)
        Me.optDiscard.Name = "optDiscard"
        Me.optDiscard.Size = New System.Drawing.Size(30, 17)
        Me.optDiscard.TabIndex = 13
        Me.optDiscard.Text = "x"
        Me.optDiscard.UseVisualStyleBackColor = True
        '
        'optIntegration
        '
        Me.optIntegration.AutoSize = True
        Me.optIntegration.Location = New System.Drawing.Point(6, 64)
        Me.optIntegration.Name = "optIntegration"
        Me.optIntegration.Size = New System.Drawing.Size(30, 17)
        Me.optIntegration.TabIndex = 10
        Me.optIntegration.Text = "x"
        Me.optIntegration.UseVisualStyleBackColor = True
        '
        'optCommit
        '
        Me.optCommit.AutoSize = True
        Me.optCommit.Location = New System.Drawing.Point(6, 127)
        Me.optCommit.Name = "optCommit"
        Me.optCommit.Size = New System.Drawing.Size(30, 17)
        Me.optCommit.TabIndex = 12
        Me.optCommit.Text = "x"
        Me.optCommit.UseVisualStyleBackColor = True
        '
        'optMount
        '
        Me.optMount.AutoSize = True
        Me.optMount.Checked = True
        Me.optMount.Location = New System.Drawing.Point(6, 22)
        Me.optMount.Name = "optMount"
        Me.optMount.Size = New System.Drawing.Size(30, 17)
        Me.optMount.TabIndex = 8
        Me.optMount.TabStop = True
        Me.optMount.Text = "x"
        Me.optMount.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(392, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(110, 116)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 44
        Me.PictureBox1.TabStop = False
        '
        'lblProduktDVD
        '
        Me.lblProduktDVD.AutoSize = True
        Me.lblProduktDVD.Location = New System.Drawing.Point(31, 419)
        Me.lblProduktDVD.Name = "lblProduktDVD"
        Me.lblProduktDVD.Size = New System.Drawing.Size(13, 13)
        Me.lblProduktDVD.TabIndex = 45
        Me.lblProduktDVD.Text = "0"
        '
        'frmIntegrationWindows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 389)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblProduktDVD)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmIntegrationWindows"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtImage As System.Windows.Forms.TextBox
    Friend WithEvents txtWAIK As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUpdates As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSystem As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optProbleme As System.Windows.Forms.RadioButton
    Friend WithEvents optDiscard As System.Windows.Forms.RadioButton
    Friend WithEvents optIntegration As System.Windows.Forms.RadioButton
    Friend WithEvents optCommit As System.Windows.Forms.RadioButton
    Friend WithEvents optMount As System.Windows.Forms.RadioButton
    Friend WithEvents optWeitereDateien As System.Windows.Forms.RadioButton
    Friend WithEvents txtDateien As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents optBootDVD As System.Windows.Forms.RadioButton
    Friend WithEvents NumIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblProduktDVD As System.Windows.Forms.Label
    Friend WithEvents optInstPakete As System.Windows.Forms.RadioButton
    Friend WithEvents optTreiber As System.Windows.Forms.RadioButton
End Class
End Namespace
