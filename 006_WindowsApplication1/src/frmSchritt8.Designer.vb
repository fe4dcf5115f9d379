<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSchritt8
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSchritt8))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblZiel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblProgrammOrdner = New System.Windows.Forms.Label()
        Me.lblQuelle = New System.Windows.Forms.Label()
        Me.lblMBSA = New System.Windows.Forms.Label()
        Me.lblZiel2 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(154, 227)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(427, 216)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(178, 216)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(178, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(178, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "x"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(178, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "x"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(178, 175)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "x"
        '
        'lblZiel
        '
        Me.lblZiel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblZiel.AutoSize = True
        Me.lblZiel.Location = New System.Drawing.Point(12, 272)
        Me.lblZiel.Name = "lblZiel"
        Me.lblZiel.Size = New System.Drawing.Size(67, 13)
        Me.lblZiel.TabIndex = 8
        Me.lblZiel.Text = "C:\Updates\"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(178, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "x"
        '
        'lblProgrammOrdner
        '
        Me.lblProgrammOrdner.AutoSize = True
        Me.lblProgrammOrdner.Location = New System.Drawing.Point(279, 139)
        Me.lblProgrammOrdner.Name = "lblProgrammOrdner"
        Me.lblProgrammOrdner.Size = New System.Drawing.Size(0, 13)
        Me.lblProgrammOrdner.TabIndex = 14
        '
        'lblQuelle
        '
        Me.lblQuelle.AutoSize = True
        Me.lblQuelle.Location = New System.Drawing.Point(279, 175)
        Me.lblQuelle.Name = "lblQuelle"
        Me.lblQuelle.Size = New System.Drawing.Size(0, 13)
        Me.lblQuelle.TabIndex = 15
        '
        'lblMBSA
        '
        Me.lblMBSA.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMBSA.AutoSize = True
        Me.lblMBSA.Location = New System.Drawing.Point(127, 294)
        Me.lblMBSA.Name = "lblMBSA"
        Me.lblMBSA.Size = New System.Drawing.Size(39, 13)
        Me.lblMBSA.TabIndex = 16
        Me.lblMBSA.Text = "Label7"
        '
        'lblZiel2
        '
        Me.lblZiel2.AutoSize = True
        Me.lblZiel2.Location = New System.Drawing.Point(279, 103)
        Me.lblZiel2.Name = "lblZiel2"
        Me.lblZiel2.Size = New System.Drawing.Size(0, 13)
        Me.lblZiel2.TabIndex = 17
        '
        'frmSchritt8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 255)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblZiel2)
        Me.Controls.Add(Me.lblMBSA)
        Me.Controls.Add(Me.lblQuelle)
        Me.Controls.Add(Me.lblProgrammOrdner)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblZiel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSchritt8"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblZiel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblProgrammOrdner As System.Windows.Forms.Label
    Friend WithEvents lblQuelle As System.Windows.Forms.Label
    Friend WithEvents lblMBSA As System.Windows.Forms.Label
    Friend WithEvents lblZiel2 As System.Windows.Forms.Label
End Class
