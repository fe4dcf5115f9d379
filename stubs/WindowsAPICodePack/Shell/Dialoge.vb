' Stand-in for the Windows API Code Pack's CommonOpenFileDialog (Vista file dialog): shows the
' Windows Forms OpenFileDialog with the same settings.
Namespace Microsoft.WindowsAPICodePack.Dialogs

    Public Enum CommonFileDialogResult
        None = 0
        Ok = 1
        Cancel = 2
    End Enum

    Public Class CommonOpenFileDialog
        Implements IDisposable

        Private ReadOnly Dialog As New System.Windows.Forms.OpenFileDialog

        Public Property InitialDirectory As String
            Get
                Return Dialog.InitialDirectory
            End Get
            Set(value As String)
                Dialog.InitialDirectory = value
            End Set
        End Property

        Public Property RestoreDirectory As Boolean
            Get
                Return Dialog.RestoreDirectory
            End Get
            Set(value As Boolean)
                Dialog.RestoreDirectory = value
            End Set
        End Property

        ''' <summary>The chosen file; "" when none was chosen.</summary>
        Public ReadOnly Property FileName As String
            Get
                ' The Code Pack's dialog throws InvalidOperationException here after a cancel or
                ' before it has been shown; this stub hands back the Forms dialog's value instead.
                Return Dialog.FileName
            End Get
        End Property

        Public Function ShowDialog() As CommonFileDialogResult
            Dialog.FileName = ""
            If Dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then Return CommonFileDialogResult.Ok
            Return CommonFileDialogResult.Cancel
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Dialog.Dispose()
        End Sub
    End Class

End Namespace
