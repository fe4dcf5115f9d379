' Asks for a remote computer name and password and copies them into the shared variables Passwort
' and RemoteComputer. It then queries that computer's operating system and processor over WMI on a
' BackgroundWorker while a marquee status window is shown. The five results are held in form
' fields, which carry them from the worker thread to the completion handler. That handler fills
' frmRemoteInfos and shows it.
Imports System.ComponentModel

Namespace WindowsApplication1
Public Class frmWMIKennung
    Dim OS As String
    Dim OSVersion As String
    Dim SP As String
    Dim OSArchitektur As String
    Dim Prozessor As String
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim i As String
        ' Both inputs are required. If one is empty, a message from the language table is shown
        ' and the method returns before any shared state changes.
        If txtComputer.Text = "" Then
            i = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 853), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
            Exit Sub
        End If
        If txtPasswort.Text = "" Then
            i = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 854), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
            Exit Sub
        End If
        ' The values are copied into shared variables before the input boxes are cleared and the
        ' form closes, so they outlive the input fields.
        Passwort = txtPasswort.Text
        RemoteComputer = txtComputer.Text
        txtPasswort.Text = ""
        txtComputer.Text = ""
        Me.Close()
        ' Each click creates a new worker, and bgw_WMI_Ende removes these handlers again once it
        ' finishes.
        Dim bgwWMI As New System.ComponentModel.BackgroundWorker
        AddHandler bgwWMI.DoWork, AddressOf bgw_WMI
        AddHandler bgwWMI.ProgressChanged, AddressOf bgw_WMI_Fortschritt
        AddHandler bgwWMI.RunWorkerCompleted, AddressOf bgw_WMI_Ende
        bgwWMI.WorkerSupportsCancellation = True
        ' The marquee style shows activity without a percentage, because the progress handler is
        ' empty.
        frmStatusWUA.ProgressBar1.Style = ProgressBarStyle.Marquee
        frmStatusWUA.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 569)
        frmStatusWUA.Text = SpracheGUI.GetText(SpracheDiesesSystem, 570) & RemoteComputer
        frmStatusWUA.Show()
        ' The computer name is passed as e.Argument to bgw_WMI.
        bgwWMI.RunWorkerAsync(RemoteComputer)

    End Sub

    Private Sub frmWMIKennung_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(398)
        Label1.Text = SpracheGuiArray(399)
        Label2.Text = SpracheGuiArray(400)
        Button1.Text = SpracheGuiArray(401)
        txtPasswort.Select()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so it only fills fields and never touches controls. Each of the
    ''' five values is a separate query against the uppercased computer name: four read
    ''' Win32_OperatingSystem and one reads win32_processor.
    ''' </summary>
    Private Sub bgw_WMI(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim ClassWMI As New WMIQuery
        OS = ClassWMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "caption")
        OSVersion = ClassWMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "version")
        SP = ClassWMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "CSDVersion")
        OSArchitektur = ClassWMI.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "OSArchitecture")
        Prozessor = ClassWMI.RemoteWMIAbfrage("select * from win32_processor", e.Argument.ToString.ToUpper, "name")
    End Sub

    Private Sub bgw_WMI_Fortschritt(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
    End Sub

    Private Sub bgw_WMI_Ende(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' This handler is raised only after bgw_WMI has returned, so all five fields are already
        ' set when they are read here.
        Dim Hintergrundworker As BackgroundWorker = CType(sender, BackgroundWorker)
        RemoveHandler Hintergrundworker.DoWork, AddressOf bgw_WMI
        RemoveHandler Hintergrundworker.ProgressChanged, AddressOf bgw_WMI_Fortschritt
        RemoveHandler Hintergrundworker.RunWorkerCompleted, AddressOf bgw_WMI_Ende
        frmRemoteInfos.lblArchitektur.Text = OSArchitektur
        frmRemoteInfos.lblOS.Text = OS
        ' With a count of -1, Replace rewrites every non-overlapping pair of spaces in a single
        ' pass. Four spaces become two, and three spaces also become two, not one.
        frmRemoteInfos.lblProzessor.Text = Replace(Prozessor, "  ", " ", 1, -1, CompareMethod.Text)
        frmRemoteInfos.lblSP.Text = SP
        frmRemoteInfos.lblVersion.Text = OSVersion
        frmStatusWUA.Dispose()
        frmStatusWUA.Close()
        frmRemoteInfos.Show()
    End Sub
End Class
End Namespace
