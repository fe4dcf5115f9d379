#Region "Option Explicit"
Option Strict On
Option Explicit On
Option Infer Off
#End Region

Namespace WindowsApplication1
''' <summary>
''' Button1 starts the action of whichever option is checked. The options share one container, so at
''' most one branch runs.
''' </summary>
Public Class frmUpdates_WUA_Übersicht
    Dim _datei As String
    Dim Austausch As New BGW_Austausch

    ''' <summary>
    ''' The option checks run one after another and any exception from a branch lands in the single
    ''' Catch at the end, so a failure in the scan, the file dialog, the parsing or the copy is
    ''' reported the same way.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Holds the chosen path after the dialog loop ends; the event log entry, the parser and
        ' the copy all use this value rather than the dialog.
        Dim AnzeigeSpeicherort As String = Nothing
        Dim Tools As New Tools

        Try
            If optAlleUpdates.Checked = True Then
                Dim BGW_Funktionen As New BGW_Funktionen
                Tools.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 507))
                ' Scans the local machine, which is passed by its own computer name; the two
                ' Boolean arguments are passed as False.
                BGW_Funktionen.ScanSoftware(My.Computer.Name.ToString, False, False)
            End If

            If optBericht.Checked = True Then
                Me.Close()
                frmBerichtÜbersicht.Show()
            End If

            If optFremderPC.Checked = True Then
                Using dlg As New OpenFileDialog
                    Do
                        Try
                            ' The dialog opens in Backupverzeichnis when that folder exists, and
                            ' otherwise in the application folder. The Catch falls back to the
                            ' application folder too, so the dialog is always set up before it is
                            ' shown.
                            Dim DirInfo As New System.IO.DirectoryInfo(Backupverzeichnis)

                            If DirInfo.Exists = True Then
                                dlg.InitialDirectory = Backupverzeichnis
                                dlg.Filter = "GWC-Infos (*.txt)|*.txt"
                                dlg.RestoreDirectory = True
                            End If

                            If DirInfo.Exists = False Then
                                dlg.InitialDirectory = My.Application.Info.DirectoryPath
                                dlg.Filter = "GWC-Infos (*.txt)|*.txt"
                                dlg.RestoreDirectory = True
                            End If

                            DirInfo = Nothing
                        Catch ex As Exception
                            dlg.InitialDirectory = My.Application.Info.DirectoryPath
                            dlg.Filter = "GWC-Infos (*.txt)|*.txt"
                            dlg.RestoreDirectory = True
                        End Try

                        ' Cancelling the dialog ends the handler at once, so no parsing or copying
                        ' happens.
                        If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub ' Dateidialog modal anzeigen

                        If dlg.FileName.ToString <> "" Then
                            AnzeigeSpeicherort = dlg.FileName.ToString
                            _datei = dlg.FileName.ToString

                            ' This check ignores case; any other extension shows message 508 and
                            ' the dialog reopens until the name ends in ".txt".
                            If LCase(Strings.Right(System.IO.Path.GetFileName(AnzeigeSpeicherort), 4)) <> ".txt" Then
                                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 508), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                            End If
                        End If

                        ' An empty file name ends the handler without reading or copying anything.
                        If dlg.FileName.ToString = "" Then
                            Exit Sub
                        End If

                    Loop Until LCase(Strings.Right(System.IO.Path.GetFileName(dlg.FileName.ToString), 4)) = ".txt"
                End Using

                Tools.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 509) & AnzeigeSpeicherort)

                ' Reads the chosen file as semicolon-delimited rows and stops at the first row
                ' whose field 14 is an http address, taking field 20 from it. If no row matches,
                ' the loop ends at end of file, KulturNachher keeps its old value, and the copy
                ' still runs.
                Using Parser As FileIO.TextFieldParser = New FileIO.TextFieldParser(AnzeigeSpeicherort)
                    Dim Inhalt As String()
                    Parser.TextFieldType = FileIO.FieldType.Delimited
                    Parser.SetDelimiters(";")

                    Do Until Parser.EndOfData
                        Inhalt = Parser.ReadFields

                        Try
                            If LCase(Strings.Left(Inhalt(14), 7)) = "http://" Then
                                Austausch_Modulübergreifend.KulturNachher = Inhalt(20)
                                Exit Do
                            End If
                        Catch ex As Exception
                            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 510), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                            Exit Sub
                        End Try
                    Loop
                End Using

                ' The copy happens only after the file parsed. InfosTXT is overwritten and read
                ' below instead of the chosen file.
                My.Computer.FileSystem.CopyFile(AnzeigeSpeicherort, InfosTXT, True)

                Me.Close()
                ' The data source marker is set before UpdatesEinlesen is called, and the form is
                ' already closed at that point.
                Austausch_Modulübergreifend.DatenquelleUpdates = "fremder_pc"
                Dim BGW_Funktionen As New BGW_Funktionen
                BGW_Funktionen.UpdatesEinlesen(InfosTXT)
            End If

            If optRemotePC.Checked = True Then
                Me.Close()
                frmNetzwerkcomputer.Show()
            End If
        Catch ex As Exception
            ' Shows the exception text and then calls Show, so the form is visible again even if a
            ' branch had already closed it.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            Me.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the welcome form with its updates option preselected.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
        frmWillkommen.optUpdates.Checked = True
        frmWillkommen.Show()
    End Sub

    ''' <summary>
    ''' Sets every caption from the GUI language array, indices 369 through 377, each time the form
    ''' loads.
    ''' </summary>
    Private Sub frmUpdates_WUA_Übersicht_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(369)
        Label1.Text = SpracheGuiArray(370)
        Label2.Text = SpracheGuiArray(371)
        optAlleUpdates.Text = SpracheGuiArray(372)
        optRemotePC.Text = SpracheGuiArray(373)
        optFremderPC.Text = SpracheGuiArray(374)
        optBericht.Text = SpracheGuiArray(375)
        Button1.Text = SpracheGuiArray(376)
        Button2.Text = SpracheGuiArray(377)
    End Sub
End Class
End Namespace
