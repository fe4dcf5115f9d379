Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdates_WSUS_Übersicht
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdates_WSUS_Übersicht))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.optID = New System.Windows.Forms.RadioButton()
        Me.optKB = New System.Windows.Forms.RadioButton()
        Me.optInstallation = New System.Windows.Forms.RadioButton()
        Me.optZwischenablage = New System.Windows.Forms.RadioButton()
        Me.optComputer = New System.Windows.Forms.RadioButton()
        Me.optHeruntergeladen = New System.Windows.Forms.RadioButton()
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(184, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(184, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "x"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(187, 216)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(455, 216)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'optID
        '
        Me.optID.AutoSize = True
        Me.optID.Location = New System.Drawing.Point(187, 101)
        Me.optID.Name = "optID"
        Me.optID.Size = New System.Drawing.Size(30, 17)
        Me.optID.TabIndex = 2
        Me.optID.Text = "x"
        Me.optID.UseVisualStyleBackColor = True
        '
        'optKB
        '
        Me.optKB.AutoSize = True
        Me.optKB.Checked = True
        Me.optKB.Location = New System.Drawing.Point(187, 78)
        Me.optKB.Name = "optKB"
        Me.optKB.Size = New System.Drawing.Size(30, 17)
        Me.optKB.TabIndex = 1
        Me.optKB.TabStop = True
        Me.optKB.Text = "x"
        Me.optKB.UseVisualStyleBackColor = True
        '
        'optInstallation
        '
        Me.optInstallation.AutoSize = True
        Me.optInstallation.Location = New System.Drawing.Point(186, 193)
        Me.optInstallation.Name = "optInstallation"
        Me.optInstallation.Size = New System.Drawing.Size(30, 17)
        Me.optInstallation.TabIndex = 6
        Me.optInstallation.TabStop = True
        Me.optInstallation.Text = "x"
        Me.optInstallation.UseVisualStyleBackColor = True
        '
        'optZwischenablage
        '
        Me.optZwischenablage.AutoSize = True
        Me.optZwischenablage.Location = New System.Drawing.Point(186, 170)
        Me.optZwischenablage.Name = "optZwischenablage"
        Me.optZwischenablage.Size = New System.Drawing.Size(30, 17)
        Me.optZwischenablage.TabIndex = 5
        Me.optZwischenablage.TabStop = True
        Me.optZwischenablage.Text = "x"
        Me.optZwischenablage.UseVisualStyleBackColor = True
        '
        'optComputer
        '
        Me.optComputer.AutoSize = True
        Me.optComputer.Location = New System.Drawing.Point(186, 147)
        Me.optComputer.Name = "optComputer"
        Me.optComputer.Size = New System.Drawing.Size(30, 17)
        Me.optComputer.TabIndex = 4
        Me.optComputer.TabStop = True
        Me.optComputer.Text = "x"
        Me.optComputer.UseVisualStyleBackColor = True
        '
        'optHeruntergeladen
        '
        Me.optHeruntergeladen.AutoSize = True
        Me.optHeruntergeladen.Location = New System.Drawing.Point(187, 124)
        Me.optHeruntergeladen.Name = "optHeruntergeladen"
        Me.optHeruntergeladen.Size = New System.Drawing.Size(30, 17)
        Me.optHeruntergeladen.TabIndex = 3
        Me.optHeruntergeladen.TabStop = True
        Me.optHeruntergeladen.Text = "x"
        Me.optHeruntergeladen.UseVisualStyleBackColor = True
        '
        'frmUpdates_WSUS_Übersicht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.optHeruntergeladen)
        Me.Controls.Add(Me.optComputer)
        Me.Controls.Add(Me.optZwischenablage)
        Me.Controls.Add(Me.optInstallation)
        Me.Controls.Add(Me.optKB)
        Me.Controls.Add(Me.optID)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUpdates_WSUS_Übersicht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents optID As System.Windows.Forms.RadioButton
    Friend WithEvents optKB As System.Windows.Forms.RadioButton
    Friend WithEvents optInstallation As System.Windows.Forms.RadioButton
    Friend WithEvents optZwischenablage As System.Windows.Forms.RadioButton
    Friend WithEvents optComputer As System.Windows.Forms.RadioButton
    Friend WithEvents optHeruntergeladen As System.Windows.Forms.RadioButton
End Class
End Namespace
