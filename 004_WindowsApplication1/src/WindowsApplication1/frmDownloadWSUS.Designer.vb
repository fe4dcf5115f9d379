Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadWSUS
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDownloadWSUS))
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.lblQuelldatei = New System.Windows.Forms.Label()
		Me.lblZieldatei = New System.Windows.Forms.Label()
		Me.lblGrösse = New System.Windows.Forms.Label()
		Me.lblErstellt = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.lblPfad = New System.Windows.Forms.Label()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(-13, 0)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(197, 197)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox1.TabIndex = 0
		Me.PictureBox1.TabStop = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(177, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(17, 20)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "x"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(181, 165)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(403, 20)
		Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.ProgressBar1.TabIndex = 2
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(178, 60)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(12, 13)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "x"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(178, 87)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(12, 13)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "x"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(178, 114)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(12, 13)
		Me.Label4.TabIndex = 5
		Me.Label4.Text = "x"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(178, 141)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(12, 13)
		Me.Label5.TabIndex = 6
		Me.Label5.Text = "x"
		'
		'lblQuelldatei
		'
		Me.lblQuelldatei.AutoSize = True
		Me.lblQuelldatei.Location = New System.Drawing.Point(262, 60)
		Me.lblQuelldatei.Name = "lblQuelldatei"
		Me.lblQuelldatei.Size = New System.Drawing.Size(13, 13)
		Me.lblQuelldatei.TabIndex = 7
		Me.lblQuelldatei.Text = "0"
		'
		'lblZieldatei
		'
		Me.lblZieldatei.AutoSize = True
		Me.lblZieldatei.Location = New System.Drawing.Point(262, 87)
		Me.lblZieldatei.Name = "lblZieldatei"
		Me.lblZieldatei.Size = New System.Drawing.Size(13, 13)
		Me.lblZieldatei.TabIndex = 8
		Me.lblZieldatei.Text = "0"
		'
		'lblGrösse
		'
		Me.lblGrösse.AutoSize = True
		Me.lblGrösse.Location = New System.Drawing.Point(262, 114)
		Me.lblGrösse.Name = "lblGrösse"
		Me.lblGrösse.Size = New System.Drawing.Size(13, 13)
		Me.lblGrösse.TabIndex = 9
		Me.lblGrösse.Text = "0"
		'
		'lblErstellt
		'
		Me.lblErstellt.AutoSize = True
		Me.lblErstellt.Location = New System.Drawing.Point(262, 141)
		Me.lblErstellt.Name = "lblErstellt"
		Me.lblErstellt.Size = New System.Drawing.Size(13, 13)
		Me.lblErstellt.TabIndex = 10
		Me.lblErstellt.Text = "0"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(178, 33)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(12, 13)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "x"
		'
		'lblPfad
		'
		Me.lblPfad.AutoSize = True
		Me.lblPfad.Location = New System.Drawing.Point(262, 33)
		Me.lblPfad.Name = "lblPfad"
		Me.lblPfad.Size = New System.Drawing.Size(13, 13)
		Me.lblPfad.TabIndex = 12
		Me.lblPfad.Text = "0"
		'
		'frmDownloadWSUS
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(615, 200)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblPfad)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.lblErstellt)
		Me.Controls.Add(Me.lblGrösse)
		Me.Controls.Add(Me.lblZieldatei)
		Me.Controls.Add(Me.lblQuelldatei)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.PictureBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.Name = "frmDownloadWSUS"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "x"
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents lblQuelldatei As System.Windows.Forms.Label
	Friend WithEvents lblZieldatei As System.Windows.Forms.Label
	Friend WithEvents lblGrösse As System.Windows.Forms.Label
	Friend WithEvents lblErstellt As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents lblPfad As System.Windows.Forms.Label
End Class
End Namespace
