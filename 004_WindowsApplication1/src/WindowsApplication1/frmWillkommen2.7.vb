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
    ''' Exit routine, the same steps as frmWillkommen.Button2_Click.
    ''' </summary>
    Private Sub btnEnde_Click(sender As Object, e As EventArgs) Handles btnEnde.Click
        Try
            Balloon.DeleteIcon(NotifyIcon1, "", "", Balloon.BalloonMessageType.Info, 1)
            Using oWrite As New StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
                oWrite.WriteLine(Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI"))
            End Using
            Try
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\tmpSetup\")
            Catch ex As Exception
            End Try
            If IsPortable Then
                Try
                    Dim Rechnername As String = My.Computer.Name.ToUpper
                    Using parser As New FileIO.TextFieldParser(GWC.InfosTXT)
                        parser.SetDelimiters(";")
                        Do While Not parser.EndOfData
                            Dim currentRow As String() = parser.ReadFields()
                            If Strings.Left(currentRow(13), 7) = "Windows" And InStr(currentRow(13), "Defender", vbTextCompare) = 0 Then
                                Rechnername = Replace(Replace(Replace(currentRow(19).ToUpper & "_" & currentRow(13) & "_" & currentRow(9), " ", "_"), "(", ""), ")", "")
                            End If
                        Loop
                    End Using
                    Directory.CreateDirectory(GWC.Backupverzeichnis)
                    File.Copy(GWC.InfosTXT, Path.Combine(GWC.Backupverzeichnis, "Infos_" & Rechnername & ".txt"), True)
                    File.Copy(GWC.UpdatesCSV, Path.Combine(GWC.Backupverzeichnis, "Updates_" & Rechnername & ".csv"), True)
                    File.Copy(GWC.ExcludeTXT, Path.Combine(GWC.Backupverzeichnis, "Exclude_" & Rechnername & ".txt"), True)
                Catch ex As Exception
                End Try
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "Portable") = "1" Then
                    File.WriteAllText(My.Application.Info.DirectoryPath & "\Portable_Startauswahl.txt", If(Startauswahl = "Automatik" Or Startauswahl = "Manuell", Startauswahl & vbCrLf, ""), System.Text.Encoding.UTF8)
                    File.Delete(My.Application.Info.DirectoryPath & "\GWC.reg")
                    Dim rInfo As New ProcessStartInfo(Environ("windir") & "\system32\reg.exe", "export HKEY_LOCAL_MACHINE\Software\Solvaren\GWC.NET """ & My.Application.Info.DirectoryPath & "\GWC.reg""")
                    rInfo.CreateNoWindow = True
                    rInfo.WindowStyle = ProcessWindowStyle.Hidden
                    Process.Start(rInfo).WaitForExit()
                    My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Solvaren\GWC.NET\")
                End If
            End If
            If Tool.IsAdmin = True Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "0")
            Tool.NichtNotwendigeDateienAufräumen()
            Me.Close()
            End
        Catch ex As Exception
            If Tool.IsAdmin = True Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "0")
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            Me.Dispose()
            End
        End Try
    End Sub

End Class
End Namespace
