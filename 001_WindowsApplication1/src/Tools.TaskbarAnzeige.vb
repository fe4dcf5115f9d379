''' <summary>
''' The taskbar progress of the status window (TaskbarLib). 005's Tools holds this member for all its
''' windows, but that class cannot be compiled beside 002's Tools (same members, 005's own forms), so
''' the uninstaller has the "wua" part it calls.
''' </summary>
Partial Public Class Tools

    Sub TaskbarAnzeige(ByVal Verfahren As String, ByVal Anzeigeart As String, Wert As Integer, Maximum As Integer)

        ' All errors are swallowed, so a missing taskbar only loses the display.
        Try
            If LCase(Verfahren) = "wua" Then
                Dim TaskbarList As New TaskbarLib.TaskbarList

                If LCase(Anzeigeart) = "fortschritt" Then
                    TaskbarList.SetProgressState(frmStatusWUA.Handle, TaskbarLib.TBPFLAG.TBPF_NORMAL)
                    TaskbarList.SetProgressValue(frmStatusWUA.Handle, CType(Wert, ULong), CType(Maximum, ULong))
                End If

                If LCase(Anzeigeart) = "ende" Then
                    TaskbarList.SetProgressState(frmStatusWUA.Handle, TaskbarLib.TBPFLAG.TBPF_NOPROGRESS)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
