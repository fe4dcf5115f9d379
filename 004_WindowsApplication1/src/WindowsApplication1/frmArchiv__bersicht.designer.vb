Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchiv_Übersicht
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArchiv_Übersicht))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.optArchiv = New System.Windows.Forms.RadioButton
        Me.optInstallation = New System.Windows.Forms.RadioButton
        Me.optFehlend = New System.Windows.Forms.RadioButton
        Me.optVeraltet = New System.Windows.Forms.RadioButton
        Me.optIntegration = New System.Windows.Forms.RadioButton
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
        Me.Label1.Location = New System.Drawing.Point(185, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "x"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(188, 214)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(446, 214)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(185, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "x"
        '
        'optArchiv
        '
        Me.optArchiv.AutoSize = True
        Me.optArchiv.Checked = True
        Me.optArchiv.Location = New System.Drawing.Point(188, 85)
        Me.optArchiv.Name = "optArchiv"
        Me.optArchiv.Size = New System.Drawing.Size(30, 17)
        Me.optArchiv.TabIndex = 1
        Me.optArchiv.TabStop = True
        Me.optArchiv.Text = "x"
        Me.optArchiv.UseVisualStyleBackColor = True
        '
        'optInstallation
        '
        Me.optInstallation.AutoSize = True
        Me.optInstallation.Location = New System.Drawing.Point(188, 157)
        Me.optInstallation.Name = "optInstallation"
        Me.optInstallation.Size = New System.Drawing.Size(30, 17)
        Me.optInstallation.TabIndex = 4
        Me.optInstallation.Text = "x"
        Me.optInstallation.UseVisualStyleBackColor = True
        '
        'optFehlend
        '
        Me.optFehlend.AutoSize = True
        Me.optFehlend.Location = New System.Drawing.Point(188, 133)
        Me.optFehlend.Name = "optFehlend"
        Me.optFehlend.Size = New System.Drawing.Size(30, 17)
        Me.optFehlend.TabIndex = 3
        Me.optFehlend.TabStop = True
        Me.optFehlend.Text = "x"
        Me.optFehlend.UseVisualStyleBackColor = True
        '
        'optVeraltet
        '
        Me.optVeraltet.AutoSize = True
        Me.optVeraltet.Location = New System.Drawing.Point(188, 109)
        Me.optVeraltet.Name = "optVeraltet"
        Me.optVeraltet.Size = New System.Drawing.Size(30, 17)
        Me.optVeraltet.TabIndex = 2
        Me.optVeraltet.TabStop = True
        Me.optVeraltet.Text = "x"
        Me.optVeraltet.UseVisualStyleBackColor = True
        '
        'optIntegration
        '
        Me.optIntegration.AutoSize = True
        Me.optIntegration.Location = New System.Drawing.Point(188, 181)
        Me.optIntegration.Name = "optIntegration"
        Me.optIntegration.Size = New System.Drawing.Size(30, 17)
        Me.optIntegration.TabIndex = 5
        Me.optIntegration.TabStop = True
        Me.optIntegration.Text = "x"
        Me.optIntegration.UseVisualStyleBackColor = True
        '
        'frmArchiv_Übersicht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.optIntegration)
        Me.Controls.Add(Me.optVeraltet)
        Me.Controls.Add(Me.optFehlend)
        Me.Controls.Add(Me.optInstallation)
        Me.Controls.Add(Me.optArchiv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmArchiv_Übersicht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optArchiv As System.Windows.Forms.RadioButton
    Friend WithEvents optInstallation As System.Windows.Forms.RadioButton
    Friend WithEvents optFehlend As System.Windows.Forms.RadioButton
    Friend WithEvents optVeraltet As System.Windows.Forms.RadioButton
    Friend WithEvents optIntegration As System.Windows.Forms.RadioButton
End Class
End Namespace
