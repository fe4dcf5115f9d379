Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdates_WUA_Übersicht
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdates_WUA_Übersicht))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.optAlleUpdates = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.optBericht = New System.Windows.Forms.RadioButton()
        Me.optFremderPC = New System.Windows.Forms.RadioButton()
        Me.optRemotePC = New System.Windows.Forms.RadioButton()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(184, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(184, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "x"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(154, 227)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'optAlleUpdates
        '
        Me.optAlleUpdates.AutoSize = True
        Me.optAlleUpdates.Checked = True
        Me.optAlleUpdates.Location = New System.Drawing.Point(187, 79)
        Me.optAlleUpdates.Name = "optAlleUpdates"
        Me.optAlleUpdates.Size = New System.Drawing.Size(30, 17)
        Me.optAlleUpdates.TabIndex = 1
        Me.optAlleUpdates.TabStop = True
        Me.optAlleUpdates.Text = "x"
        Me.optAlleUpdates.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(187, 216)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(455, 216)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'optBericht
        '
        Me.optBericht.AutoSize = True
        Me.optBericht.Location = New System.Drawing.Point(187, 169)
        Me.optBericht.Name = "optBericht"
        Me.optBericht.Size = New System.Drawing.Size(30, 17)
        Me.optBericht.TabIndex = 5
        Me.optBericht.TabStop = True
        Me.optBericht.Text = "x"
        Me.optBericht.UseVisualStyleBackColor = True
        '
        'optFremderPC
        '
        Me.optFremderPC.AutoSize = True
        Me.optFremderPC.Location = New System.Drawing.Point(187, 139)
        Me.optFremderPC.Name = "optFremderPC"
        Me.optFremderPC.Size = New System.Drawing.Size(30, 17)
        Me.optFremderPC.TabIndex = 4
        Me.optFremderPC.TabStop = True
        Me.optFremderPC.Text = "x"
        Me.optFremderPC.UseVisualStyleBackColor = True
        '
        'optRemotePC
        '
        Me.optRemotePC.AutoSize = True
        Me.optRemotePC.Location = New System.Drawing.Point(187, 109)
        Me.optRemotePC.Name = "optRemotePC"
        Me.optRemotePC.Size = New System.Drawing.Size(30, 17)
        Me.optRemotePC.TabIndex = 3
        Me.optRemotePC.TabStop = True
        Me.optRemotePC.Text = "x"
        Me.optRemotePC.UseVisualStyleBackColor = True
        '
        'frmUpdates_WUA_Übersicht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.optRemotePC)
        Me.Controls.Add(Me.optFremderPC)
        Me.Controls.Add(Me.optBericht)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.optAlleUpdates)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUpdates_WUA_Übersicht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents optAlleUpdates As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents optBericht As System.Windows.Forms.RadioButton
    Friend WithEvents optFremderPC As System.Windows.Forms.RadioButton
    Friend WithEvents optRemotePC As System.Windows.Forms.RadioButton
End Class
End Namespace
