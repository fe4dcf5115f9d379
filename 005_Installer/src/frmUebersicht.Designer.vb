<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÜbersicht
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSprache = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSystem = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblAnzNeustart = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblAnzSP = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblAnzPrereq = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblAnzUpdates = New System.Windows.Forms.Label
        Me.chkWiederherstellungspunkt = New System.Windows.Forms.CheckBox
        Me.btnInstallieren = New System.Windows.Forms.Button
        Me.btnBeenden = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 20)
        '
        'lblSprache
        '
        Me.lblSprache.Location = New System.Drawing.Point(190, 20)
        Me.lblSprache.Name = "lblSprache"
        Me.lblSprache.Size = New System.Drawing.Size(330, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 20)
        '
        'lblSystem
        '
        Me.lblSystem.Location = New System.Drawing.Point(190, 45)
        Me.lblSystem.Name = "lblSystem"
        Me.lblSystem.Size = New System.Drawing.Size(330, 20)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 20)
        '
        'lblAnzNeustart
        '
        Me.lblAnzNeustart.Location = New System.Drawing.Point(190, 70)
        Me.lblAnzNeustart.Name = "lblAnzNeustart"
        Me.lblAnzNeustart.Size = New System.Drawing.Size(330, 20)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 95)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 20)
        '
        'lblAnzSP
        '
        Me.lblAnzSP.Location = New System.Drawing.Point(190, 95)
        Me.lblAnzSP.Name = "lblAnzSP"
        Me.lblAnzSP.Size = New System.Drawing.Size(330, 20)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(170, 20)
        '
        'lblAnzPrereq
        '
        Me.lblAnzPrereq.Location = New System.Drawing.Point(190, 120)
        Me.lblAnzPrereq.Name = "lblAnzPrereq"
        Me.lblAnzPrereq.Size = New System.Drawing.Size(330, 20)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(170, 20)
        '
        'lblAnzUpdates
        '
        Me.lblAnzUpdates.Location = New System.Drawing.Point(190, 145)
        Me.lblAnzUpdates.Name = "lblAnzUpdates"
        Me.lblAnzUpdates.Size = New System.Drawing.Size(330, 20)
        '
        'chkWiederherstellungspunkt
        '
        Me.chkWiederherstellungspunkt.Checked = True
        Me.chkWiederherstellungspunkt.Location = New System.Drawing.Point(12, 175)
        Me.chkWiederherstellungspunkt.Name = "chkWiederherstellungspunkt"
        Me.chkWiederherstellungspunkt.Size = New System.Drawing.Size(400, 22)
        '
        'btnInstallieren
        '
        Me.btnInstallieren.Location = New System.Drawing.Point(314, 210)
        Me.btnInstallieren.Name = "btnInstallieren"
        Me.btnInstallieren.Size = New System.Drawing.Size(100, 26)
        '
        'btnBeenden
        '
        Me.btnBeenden.Location = New System.Drawing.Point(420, 210)
        Me.btnBeenden.Name = "btnBeenden"
        Me.btnBeenden.Size = New System.Drawing.Size(100, 26)
        '
        'frmÜbersicht
        '
        Me.AcceptButton = Me.btnInstallieren
        Me.ClientSize = New System.Drawing.Size(532, 248)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSprache)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSystem)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblAnzNeustart)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblAnzSP)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblAnzPrereq)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblAnzUpdates)
        Me.Controls.Add(Me.chkWiederherstellungspunkt)
        Me.Controls.Add(Me.btnInstallieren)
        Me.Controls.Add(Me.btnBeenden)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmÜbersicht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSprache As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSystem As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAnzNeustart As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblAnzSP As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblAnzPrereq As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAnzUpdates As System.Windows.Forms.Label
    Friend WithEvents chkWiederherstellungspunkt As System.Windows.Forms.CheckBox
    Friend WithEvents btnInstallieren As System.Windows.Forms.Button
    Friend WithEvents btnBeenden As System.Windows.Forms.Button
End Class
