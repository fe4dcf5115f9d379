Imports System.IO

Namespace WindowsApplication1
''' <summary>
''' Start and navigation of the main window: Load, the task tree, Next and End. Back is
''' Button8_Click in frmWillkommen2.vb.
''' </summary>
Partial Public Class frmWillkommen2

    ''' <summary>
    ''' Language, settings, captions and task tree. The first run (registry value Setup not "0")
    ''' opens the task "Setup"; any later run shows the welcome page, as the end of the setup
    ''' (bgw_UpdatedateiVerkleinern_Ende) leaves it.
    ''' </summary>
    Private Sub frmWillkommen2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The GUI value is "ENU;1033". An incomplete value is rebuilt from the last line of
        ' LangUpdate.txt, as in frmWillkommen_Load.
        Try
            Dim GUISprache() As String = Split(Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI"), ";")
            If GUISprache.Length < 2 OrElse GUISprache(0) = "" OrElse GUISprache(1) = "" Then
                Using parser As New FileIO.TextFieldParser(Path.Combine(My.Application.Info.DirectoryPath, "LangUpdate.txt"))
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(",")
                    Do While Not parser.EndOfData
                        GUISprache = Split(parser.ReadFields()(0), ";")
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", GUISprache(0) & ";" & GUISprache(1))
                    Loop
                End Using
            End If
        Catch ex As Exception
        End Try

        Tool.VariablenEinlesen()
        ' This Windows' version ("10.0.19045") for the OS detection, image servicing, the Windows
        ' Update settings and System information, read from WMI as 005's OS_Erkennung does, and
        ' its system type ("64-bit") for System information and the settings.
        BSVersionWMI = New WMIQuery().LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "Version")
        SystemTyp = New WMIQuery().LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "OSArchitecture")
        ' The start-up of the start form frmWillkommen, which is not shown: admin check, portable
        ' import of GWC.reg, WUA version, jump lists, desktop link, backups and clean-up. It expects
        ' the settings of a finished setup, or those that a portable copy imports there.
        If IsPortable OrElse Tool.RegLesen("Software\Solvaren\GWC.NET\", "Setup") = "0" Then frmWillkommen.frmWillkommen_Load(sender, e)
        Dim oSprache As New Sprache_GUI
        oSprache.SpracheGUIinArrayEinlesen()

        btnZurück.Text = SpracheGuiArray(650)
        btnWeiter.Text = SpracheGuiArray(651)
        btnEnde.Text = SpracheGuiArray(652)
        Label3.Text = SpracheGuiArray(65)
        Label2.Text = SpracheGuiArray(66)
        chkWillkommen.Text = SpracheGuiArray(506)
        txtErläuterung.Text = SpracheGUI.GetText(SpracheDiesesSystem, 485)
        lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString

        StartMenue.AufgabenBaumstrukturVerwalten()

        If Tool.RegLesen("Software\Solvaren\GWC.NET\", "Setup") <> "0" Then
            StartMenue.AufgabeInitialisieren("Setup")
        Else
            chkWillkommen.Checked = Not GWC.WillkommensbildschirmAnzeigen
            Tool.SperreStartmenüAufheben()
            TabControl1.SelectTab(0)
            GWC.Aktion = ""
        End If
    End Sub

    ''' <summary>
    ''' A task node carries its Case label of AufgabeInitialisieren as Tag; group nodes have none.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        If e.Node.Tag IsNot Nothing AndAlso CStr(e.Node.Tag) <> "" Then StartMenue.AufgabeInitialisieren(CStr(e.Node.Tag))
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As EventArgs) Handles btnWeiter.Click
        StartMenue.AufgabeStarten()
    End Sub

    ''' <summary>
    ''' The program's exit routine is the one of frmWillkommen's End button.
    ''' </summary>
    Private Sub btnEnde_Click(sender As Object, e As EventArgs) Handles btnEnde.Click
        frmWillkommen.Button2_Click(sender, e)
    End Sub

End Class
End Namespace
