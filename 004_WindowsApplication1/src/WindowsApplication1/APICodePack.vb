' Shows a task dialog with Yes, No and Cancel buttons on OS version 6.1 or later, sets a shield
' icon once it opens, and returns the chosen button's numeric value as text. An older OS or any
' exception gives Nothing. A tick handler can show elapsed seconds and, from 11 seconds, a fixed
' heading and progress value.
Imports Microsoft.WindowsAPICodePack.Dialogs
Namespace WindowsApplication1
Public Class APICodePack

    Public Function EinfachenDialogAnzeigen(Caption As String, InstructionText As String, Text As String, FooterText As String) As String
        Try
            ' Compares the OS version numerically, so the dialog is
            ' shown only when it is not below 6.1.
            If Not (New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 1)) Then
                Using UpdaeDialog As New TaskDialog
                Dim TaskDialogResult As TaskDialogResult

                UpdaeDialog.Caption = Caption
                UpdaeDialog.Text = Text
                UpdaeDialog.InstructionText = InstructionText
                UpdaeDialog.FooterText = FooterText
                UpdaeDialog.StandardButtons = TaskDialogStandardButtons.Yes Or TaskDialogStandardButtons.No Or TaskDialogStandardButtons.Cancel
                ' The icon is applied from the Opened event, after the dialog exists.
                AddHandler UpdaeDialog.Opened, New EventHandler(AddressOf IconRaiseEvent)

                TaskDialogResult = UpdaeDialog.Show

                ' Callers get the result's integer value as a string, not the enum.
                Return CStr(CInt(TaskDialogResult))
                End Using
            End If
        Catch ex As Exception
        End Try
        ' Reached on an older OS or after a caught exception, so callers must handle Nothing.
        Return Nothing
    End Function
    Private Sub IconRaiseEvent(ByVal sender As Object, ByVal e As EventArgs)

        Dim dlg As TaskDialog = CType(sender, TaskDialog)

        dlg.Icon = TaskDialogStandardIcon.Shield
    End Sub
    Private Sub Tick(ByVal sender_tick As Object, e As TaskDialogTickEventArgs)

        Dim dlg As TaskDialog = CType(sender_tick, TaskDialog)

        Dim sekunden As Integer
        ' Ticks are milliseconds, and CInt rounds half to even: 2500 gives 2, 3500 gives 4.
        sekunden = CInt(e.Ticks / 1000)
        dlg.InstructionText = "Der Computer wird in " & sekunden & " neu gestartet"

        ' From 11 seconds on, this replaces the countdown text set just above, and the progress
        ' bar takes the seconds count.
        If sekunden >= 11 Then
            dlg.InstructionText = "Neustart"
            dlg.ProgressBar.Value = sekunden
            Return

        End If
    End Sub
End Class
End Namespace
