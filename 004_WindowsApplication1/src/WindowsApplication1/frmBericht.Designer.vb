Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBericht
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBericht))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.picNeutral = New System.Windows.Forms.PictureBox()
        Me.picSchlecht = New System.Windows.Forms.PictureBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.lvBericht = New System.Windows.Forms.ListView()
        Me.KB = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Titel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Inst = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Datei = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Vorhanden = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Download = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Veröffentlicht = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Computer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Betriebssystem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Betriebssystemversion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox1.SuspendLayout()
        CType(Me.picNeutral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSchlecht, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(25, 330)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(620, 330)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "x"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(10, 232)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "x"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(10, 288)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel2.TabIndex = 4
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "x"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.picNeutral)
        Me.GroupBox1.Controls.Add(Me.picSchlecht)
        Me.GroupBox1.Controls.Add(Me.LinkLabel3)
        Me.GroupBox1.Controls.Add(Me.lvBericht)
        Me.GroupBox1.Controls.Add(Me.LinkLabel2)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(695, 312)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "x"
        '
        'picNeutral
        '
        Me.picNeutral.Image = CType(resources.GetObject("picNeutral.Image"), System.Drawing.Image)
        Me.picNeutral.Location = New System.Drawing.Point(592, 219)
        Me.picNeutral.Name = "picNeutral"
        Me.picNeutral.Size = New System.Drawing.Size(98, 91)
        Me.picNeutral.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNeutral.TabIndex = 16
        Me.picNeutral.TabStop = False
        Me.picNeutral.Visible = False
        '
        'picSchlecht
        '
        Me.picSchlecht.Image = CType(resources.GetObject("picSchlecht.Image"), System.Drawing.Image)
        Me.picSchlecht.Location = New System.Drawing.Point(592, 219)
        Me.picSchlecht.Name = "picSchlecht"
        Me.picSchlecht.Size = New System.Drawing.Size(98, 91)
        Me.picSchlecht.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSchlecht.TabIndex = 15
        Me.picSchlecht.TabStop = False
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(10, 260)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(12, 13)
        Me.LinkLabel3.TabIndex = 3
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "x"
        '
        'lvBericht
        '
        Me.lvBericht.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.KB, Me.Titel, Me.Inst, Me.Datei, Me.Vorhanden, Me.Download, Me.Veröffentlicht, Me.Computer, Me.Betriebssystem, Me.Betriebssystemversion})
        Me.lvBericht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvBericht.Location = New System.Drawing.Point(13, 19)
        Me.lvBericht.Name = "lvBericht"
        Me.lvBericht.Size = New System.Drawing.Size(670, 191)
        Me.lvBericht.TabIndex = 1
        Me.lvBericht.UseCompatibleStateImageBehavior = False
        Me.lvBericht.View = System.Windows.Forms.View.Details
        '
        'KB
        '
        Me.KB.Text = "KB-Nummer"
        Me.KB.Width = 95
        '
        'Titel
        '
        Me.Titel.Text = "Titel"
        Me.Titel.Width = 95
        '
        'Inst
        '
        Me.Inst.Text = "Installiert"
        Me.Inst.Width = 95
        '
        'Datei
        '
        Me.Datei.Text = "Datei"
        Me.Datei.Width = 95
        '
        'Vorhanden
        '
        Me.Vorhanden.Text = "Vorhanden"
        Me.Vorhanden.Width = 95
        '
        'Download
        '
        Me.Download.Text = "Download"
        Me.Download.Width = 95
        '
        'Veröffentlicht
        '
        Me.Veröffentlicht.Text = "Veröffentlicht"
        Me.Veröffentlicht.Width = 95
        '
        'Computer
        '
        Me.Computer.Text = "Computer"
        Me.Computer.Width = 95
        '
        'Betriebssystem
        '
        Me.Betriebssystem.Text = "OS"
        Me.Betriebssystem.Width = 95
        '
        'Betriebssystemversion
        '
        Me.Betriebssystemversion.Text = "Betriebssystemversion"
        Me.Betriebssystemversion.Width = 95
        '
        'frmBericht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(714, 365)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBericht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picNeutral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSchlecht, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lvBericht As System.Windows.Forms.ListView
    Friend WithEvents KB As System.Windows.Forms.ColumnHeader
    Friend WithEvents Titel As System.Windows.Forms.ColumnHeader
    Friend WithEvents Inst As System.Windows.Forms.ColumnHeader
    Friend WithEvents Datei As System.Windows.Forms.ColumnHeader
    Friend WithEvents Vorhanden As System.Windows.Forms.ColumnHeader
    Friend WithEvents Download As System.Windows.Forms.ColumnHeader
    Friend WithEvents Veröffentlicht As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents picSchlecht As System.Windows.Forms.PictureBox
    Friend WithEvents picNeutral As System.Windows.Forms.PictureBox
    Friend WithEvents Computer As System.Windows.Forms.ColumnHeader
    Friend WithEvents Betriebssystem As System.Windows.Forms.ColumnHeader
    Friend WithEvents Betriebssystemversion As System.Windows.Forms.ColumnHeader
End Class
End Namespace
