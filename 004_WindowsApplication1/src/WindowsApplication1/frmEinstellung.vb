' Holds the form's state and control references. A WebClient and a BGW_Austausch instance are
' created with the form, and two string fields are declared alongside them. The constructor builds
' the controls, and Dispose releases the component container before the base form.
Imports System.Net
Imports System.Data.OleDb
Imports System.ComponentModel

Imports Microsoft.Win32
Imports Microsoft.VisualBasic


Namespace WindowsApplication1
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEinstellung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods of this class handle the client's events through Handles clauses.
    ''' </summary>
    Dim WithEvents WC As New WebClient
    Dim Austausch As New BGW_Austausch

    Dim PhysischerPfad As String

    Dim _left As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on explicit disposal, not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbSpracheGUI As System.Windows.Forms.ComboBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents chkNTFS As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtProductKey As System.Windows.Forms.TextBox
    Friend WithEvents optNetzwerk As System.Windows.Forms.RadioButton
    Friend WithEvents optStick As System.Windows.Forms.RadioButton
    Friend WithEvents optFestplatte As System.Windows.Forms.RadioButton

End Class
End Namespace
