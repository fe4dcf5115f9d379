' Shows details for a computer chosen in cmdComputer and starts the per-computer update lookup. On
' each selection, it reads the semicolon-delimited Computer.txt in the temp folder and copies
' fields of the matching row into the labels. Button1 passes the chosen name on to
' Updates_pro_Computer, and Button2 returns to frmUpdates_WSUS_Übersicht.
Namespace WindowsApplication1
Public Class frmComputer_WSUS

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
        frmUpdates_WSUS_Übersicht.Show()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim BGW As New BGW_Funktionen
        Austausch_Modulübergreifend.Sonstiges = ""
        Austausch_Modulübergreifend.Sonstiges = cmdComputer.Text
        ' Hide keeps this form instance, whereas Button2 closes it.
        Me.Hide()

        BGW.Updates_pro_Computer(cmdComputer.Text)


    End Sub

    Private Sub cmdComputer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComputer.SelectedIndexChanged

        ' The path comes from the TEMP environment variable, and a missing file makes the parser
        ' throw.
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.Environment.GetEnvironmentVariable("temp").ToString & "\Computer.txt")
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow As String()

            'Loop through all fields in the file. 
            Do While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()
                ' The match ignores case and the loop never stops early, so if several rows match,
                ' the last one's values stay on the labels. Matching rows need at least six
                ' fields: name, IP, OS, OS version, service pack and architecture.
                If LCase(currentRow(0)) = LCase(cmdComputer.Text) Then
                    lblOS.Text = currentRow(2)
                    lblOSVersion.Text = currentRow(3)
                    lblSP.Text = currentRow(4)
                    lblArchitektur.Text = currentRow(5)
                    lblIP.Text = currentRow(1)

                End If
            Loop
        End Using

    End Sub

    
    Private Sub frmComputer_WSUS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Captions come from SpracheGuiArray entries 152 to 163, in this order.
        Me.Text = SpracheGuiArray(152)
        Label1.Text = SpracheGuiArray(153)
        Label2.Text = SpracheGuiArray(154)
        Label3.Text = SpracheGuiArray(155)
        Label9.Text = SpracheGuiArray(156)
        Label5.Text = SpracheGuiArray(157)
        Label4.Text = SpracheGuiArray(158)
        Label8.Text = SpracheGuiArray(159)
        Label6.Text = SpracheGuiArray(160)
        Label7.Text = SpracheGuiArray(161)
        Button1.Text = SpracheGuiArray(162)
        Button2.Text = SpracheGuiArray(163)

    End Sub
End Class
End Namespace
