Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWillkommen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWillkommen))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optOptionen = New System.Windows.Forms.RadioButton()
        Me.optUpdateInfos = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.optVerwaltung = New System.Windows.Forms.RadioButton()
        Me.optUpdates = New System.Windows.Forms.RadioButton()
        Me.optBenutzer = New System.Windows.Forms.RadioButton()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.KontextMenü = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KontextMenü.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(184, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(184, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "x"
        '
        'optOptionen
        '
        Me.optOptionen.AutoSize = True
        Me.optOptionen.Location = New System.Drawing.Point(188, 174)
        Me.optOptionen.Name = "optOptionen"
        Me.optOptionen.Size = New System.Drawing.Size(30, 17)
        Me.optOptionen.TabIndex = 6
        Me.optOptionen.Text = "x"
        Me.optOptionen.UseVisualStyleBackColor = True
        '
        'optUpdateInfos
        '
        Me.optUpdateInfos.AutoSize = True
        Me.optUpdateInfos.Location = New System.Drawing.Point(188, 93)
        Me.optUpdateInfos.Name = "optUpdateInfos"
        Me.optUpdateInfos.Size = New System.Drawing.Size(30, 17)
        Me.optUpdateInfos.TabIndex = 3
        Me.optUpdateInfos.Text = "x"
        Me.optUpdateInfos.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(184, 216)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(449, 216)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'optVerwaltung
        '
        Me.optVerwaltung.AutoSize = True
        Me.optVerwaltung.Location = New System.Drawing.Point(188, 120)
        Me.optVerwaltung.Name = "optVerwaltung"
        Me.optVerwaltung.Size = New System.Drawing.Size(30, 17)
        Me.optVerwaltung.TabIndex = 4
        Me.optVerwaltung.Text = "x"
        Me.optVerwaltung.UseVisualStyleBackColor = True
        '
        'optUpdates
        '
        Me.optUpdates.AutoSize = True
        Me.optUpdates.Checked = True
        Me.optUpdates.Location = New System.Drawing.Point(188, 66)
        Me.optUpdates.Name = "optUpdates"
        Me.optUpdates.Size = New System.Drawing.Size(30, 17)
        Me.optUpdates.TabIndex = 2
        Me.optUpdates.TabStop = True
        Me.optUpdates.Text = "x"
        Me.optUpdates.UseVisualStyleBackColor = True
        '
        'optBenutzer
        '
        Me.optBenutzer.AutoSize = True
        Me.optBenutzer.Location = New System.Drawing.Point(188, 147)
        Me.optBenutzer.Name = "optBenutzer"
        Me.optBenutzer.Size = New System.Drawing.Size(30, 17)
        Me.optBenutzer.TabIndex = 5
        Me.optBenutzer.Text = "x"
        Me.optBenutzer.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.KontextMenü
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Get WSUS Content .NET"
        Me.NotifyIcon1.Visible = True
        '
        'KontextMenü
        '
        Me.KontextMenü.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Item1, Me.Item2, Me.ToolStripMenuItem5, Me.ToolStripSeparator1, Me.ToolStripMenuItem2, Me.ToolStripSeparator2, Me.ToolStripMenuItem1, Me.ToolStripSeparator3, Me.ToolStripMenuItem3, Me.ToolStripSeparator4, Me.ToolStripMenuItem4, Me.ToolStripMenuItem6})
        Me.KontextMenü.Name = "ContextMenuStrip1"
        Me.KontextMenü.Size = New System.Drawing.Size(239, 204)
        '
        'Item1
        '
        Me.Item1.Image = CType(resources.GetObject("Item1.Image"), System.Drawing.Image)
        Me.Item1.Name = "Item1"
        Me.Item1.Size = New System.Drawing.Size(238, 22)
        Me.Item1.Text = "Diesen PC scannen"
        '
        'Item2
        '
        Me.Item2.Image = CType(resources.GetObject("Item2.Image"), System.Drawing.Image)
        Me.Item2.Name = "Item2"
        Me.Item2.Size = New System.Drawing.Size(238, 22)
        Me.Item2.Text = "Updateinformationen anzeigen"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Image = CType(resources.GetObject("ToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem5.Text = "Einstellungen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem2.Text = "Software Offlinescan"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(235, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem1.Text = "Software CopyFromCache"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(235, 6)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem3.Text = "Treiber CopyFromCache"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(235, 6)
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem4.Text = "Werde Fan auf Facebook!"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(238, 22)
        Me.ToolStripMenuItem6.Text = "Test-Funktionen"
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(497, 180)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(27, 30)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'frmWillkommen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.optBenutzer)
        Me.Controls.Add(Me.optUpdates)
        Me.Controls.Add(Me.optVerwaltung)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.optUpdateInfos)
        Me.Controls.Add(Me.optOptionen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(12, 12)
        Me.MaximizeBox = False
        Me.Name = "frmWillkommen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Get WSUS Content .NET © 2007-2013 Max Mustermann"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KontextMenü.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optOptionen As System.Windows.Forms.RadioButton
    Friend WithEvents optUpdateInfos As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents optVerwaltung As System.Windows.Forms.RadioButton
    Friend WithEvents optUpdates As System.Windows.Forms.RadioButton
    Friend WithEvents optBenutzer As System.Windows.Forms.RadioButton
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents KontextMenü As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
End Class
End Namespace
