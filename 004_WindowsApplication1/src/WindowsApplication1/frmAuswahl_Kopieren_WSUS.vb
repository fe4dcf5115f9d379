' Lets the user choose which update files listed for the WSUS server are copied into the update
' directory, then starts the copy routine. On load, each row of the AuflistungWSUS table fills two
' list boxes at the same index: lbVersteckt gets the full file path and lbGefunden gets the
' display name. The same index therefore names one file in both lists. Entries move into
' lbKopieren through the buttons or F5 to F8, while lblVolumen tracks the total in megabytes and
' Label8 tracks the count. Button5 writes one download record per chosen file, closes the form and
' then calls BGW_Funktionen.WSUS_Kopieren.
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Security.Permissions
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.WindowsAPICodePack.Taskbar

Namespace WindowsApplication1
Public Class frmAuswahl_Kopieren_WSUS

    Private Austausch As New BGW_Austausch

    ''' <summary>
    ''' Empties all three lists before the form closes and the welcome form is shown again.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        lbGefunden.Items.Clear()
        lbKopieren.Items.Clear()
        lbVersteckt.Items.Clear()
        Close()
        frmWillkommen.Show()
    End Sub

    ''' <summary>
    ''' Reads the file's details from the path in lbVersteckt at the clicked index, so it depends on
    ''' both lists staying in step.
    ''' </summary>
    Private Sub lbGefunden_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbGefunden.MouseClick
        If lbGefunden.SelectedIndex.ToString > -1 Then
            Dim files As New FileInfo(CType(lbVersteckt.Items(lbGefunden.SelectedIndex.ToString), String))
            lblErs.Text = files.CreationTime.ToString
            ' Size in MB to two decimals, e.g. 1,572,864 bytes / 1024 / 1024 = 1.5.
            lblGr.Text = Math.Round(files.Length / 1024 / 1024, 2)
            lblUrspr.Text = Path.GetFileName(CType(lbVersteckt.Items(lbGefunden.SelectedIndex.ToString), String))
            lblPFad.Text = Path.GetDirectoryName(CType(lbVersteckt.Items(lbGefunden.SelectedIndex.ToString), String))
        End If
    End Sub

    ''' <summary>
    ''' Shows the same file details as a click and also gathers the update IDs that InfosTXT lists
    ''' for the selected display name.
    ''' </summary>
    Private Sub lbGefunden_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbGefunden.SelectedIndexChanged
        If lbGefunden.SelectedIndex.ToString > -1 Then
            Try
                Dim Tool As New Tools
                Dim aList As New List(Of String)
                Dim files As New FileInfo(CType(lbVersteckt.Items(lbGefunden.SelectedIndex.ToString), String))
                lblErs.Text = files.CreationTime.ToString
                lblGr.Text = Math.Round(files.Length / 1024 / 1024, 2)
                lblUrspr.Text = Path.GetFileName(CType(lbVersteckt.Items(lbGefunden.SelectedIndex.ToString), String))
                lblPFad.Text = Path.GetDirectoryName(CType(lbVersteckt.Items(lbGefunden.SelectedIndex.ToString), String))

                Dim strList As New Text.StringBuilder("", 0, 0, 0)

                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)
                    MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(";")
                    Dim CurrentRow As String()
                    While Not MyReader.EndOfData
                        CurrentRow = MyReader.ReadFields()
                        ' Column 1 of an InfosTXT row is matched against the display name and
                        ' column 0 is taken as the ID; several rows can share one name, so one
                        ' file can yield many IDs.
                        If CurrentRow(1) = lbGefunden.Items(lbGefunden.SelectedIndex.ToString) Then
                            aList.Add(CurrentRow(0))
                        End If
                    End While
                End Using

                aList = Tool.DeleteDoublicates(aList)

                For Each sitem As String In aList
                    strList.Append(sitem)
                    strList.Append(",")
                Next

                ' Drops the trailing comma, e.g. IDs A and B build "A,B," and display "A,B". When
                ' no row matched, the builder stays empty, this test fails and txtIDs keeps its
                ' previous text.
                If Microsoft.VisualBasic.Right(strList.ToString, 1) = "," Then
                    txtIDs.Clear()
                    txtIDs.Text = Microsoft.VisualBasic.Left(strList.ToString, Len(strList.ToString) - 1)
                End If

                strList = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' F5, F6, F7 and F8 run the same actions as Button1, Button2, Button3 and Button6.
    ''' </summary>
    Private Sub frmAuswahl_Kopieren_WSUS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            EinträgeÜbernehmen_Alle()
        End If
        If e.KeyCode = Keys.F6 Then
            EinträgeÜbernehmen_Einzeln()
        End If
        If e.KeyCode = Keys.F7 Then
            EinträgeZurücknehmen_Alle()
        End If
        If e.KeyCode = Keys.F8 Then
            EinträgeZurücknehmen_Einzeln()
        End If
    End Sub

    Private Sub frmAuswahl_WSUS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
#Region "Sprache zuweisen"
        'Sprache zuweisen
        Me.Text = SpracheGuiArray(108)
        Label1.Text = SpracheGuiArray(109)
        Label2.Text = SpracheGuiArray(110)
        GroupBox1.Text = SpracheGuiArray(111)
        GroupBox2.Text = SpracheGuiArray(112)
        Label3.Text = SpracheGuiArray(113)
        Label4.Text = SpracheGuiArray(114)
        Label5.Text = SpracheGuiArray(115)
        Label61.Text = SpracheGuiArray(116)
        Label11.Text = SpracheGuiArray(117)
        Label7.Text = SpracheGuiArray(118)
        Label81.Text = SpracheGuiArray(119)
        Label9.Text = SpracheGuiArray(120)
        Label10.Text = SpracheGuiArray(121)
        Label12.Text = SpracheGuiArray(122)
        Button5.Text = SpracheGuiArray(123)
        Button4.Text = SpracheGuiArray(124)
#End Region

        Dim Tool As New Tools
        Dim nCount As Integer

        nCount = 0


        ' Shows the parent directory of Updateverzeichnis, as returned by Path.GetDirectoryName.
        lblZiel.Text = Path.GetDirectoryName(Updateverzeichnis)

        ' Tabelle in Listboxen einlesen
        Try

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(AuflistungWSUS)
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim CurrentRow As String()
                While Not MyReader.EndOfData
                    CurrentRow = MyReader.ReadFields()
                    ' The path in column 0 and the name in column 1 of one row go in at the same
                    ' index; the other handlers look up a file's path by this shared index.
                    lbVersteckt.Items.Insert(nCount, CurrentRow(0))
                    lbGefunden.Items.Insert(nCount, CurrentRow(1))
                    nCount = nCount + 1
                End While
            End Using
        Catch ex As Exception
            ' A read error empties both lists together, so a partly read table cannot leave them
            ' with different lengths.
            lbVersteckt.Items.Clear()
            lbGefunden.Items.Clear()
            Tool.EventLog(ex.Message)
            MsgBox(ex.Message, vbCritical + vbSystemModal)
        End Try
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 438) & lbGefunden.Items.Count)

        ' The remote check runs last, so its text replaces the one chosen from InstArt.
        If InstArt = "0" Then lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 439)
        If InstArt = "1" Then lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 440)
        If IsRemoteInstallation = True Then lblInfo.Text = SpracheGUI.GetText(SpracheDiesesSystem, 793)

        ' Keine Updates in der Datenbank gefunden, Meldung ausgeben
        If lbGefunden.Items.Count = 0 Then
            Dim msg As String
            msg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 441), vbInformation + vbSystemModal, "Information")
        End If

        Dim WSUS_Server As New AdminProxy
        ' The server name is stored in lblWSUSServer because Button5 passes that text into every
        ' download record.
        Dim WsusServer As IUpdateServer = AdminProxy.GetUpdateServer()
        lblWSUSServer.Text = WsusServer.Name

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        EinträgeÜbernehmen_Alle()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        EinträgeÜbernehmen_Einzeln()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        EinträgeZurücknehmen_Alle()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        EinträgeZurücknehmen_Einzeln()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim Tool As New Tools
        Dim Pfad As String
        Dim Zusammenfassung As String

        ' The form is hidden during the run. It comes back only when the copy list is empty or
        ' recording the download entries fails.
        Hide()

        Dim i, j As Integer

        ' Leer - Meldung
        If lbKopieren.Items.Count = 0 Then
            Zusammenfassung = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 442), vbInformation + vbSystemModal, "Information")
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 443))
            Show()
            Exit Sub
        End If

        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 444) & lblVolumen.Text)
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 445) & Label8.Text)
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 446) & lblZiel.Text)

        ' Installation files are copied only when the update directory has to be created here; an
        ' existing directory is used as it is.
        Dim dirpath As String = Updateverzeichnis
        Dim di As DirectoryInfo = New DirectoryInfo(dirpath)
        If Not di.Exists Then
            di.Create()
            ' Infodateien kopieren
            Tool.DateienFürInstallationKopieren(My.Application.Info.DirectoryPath.ToString, di.ToString)
        End If

        ' Removes a DownloadTXT from an earlier run before new records are written.
        If File.Exists(GWC.DownloadTXT) = True Then File.Delete(GWC.DownloadTXT)

        ' Updateinformation vom Download in Textdatei speichern

        Try
            j = 0
            i = 0

            ' For each chosen name, every found entry with an equal display name gets a record, so
            ' duplicate names produce more than one record.
            For i = 0 To lbKopieren.Items.Count - 1
                Pfad = lbKopieren.Items(i)

                For j = 0 To lbGefunden.Items.Count - 1
                    If Pfad = lbGefunden.Items(j) Then

                        ' Taskbar progress needs Windows version 6.1 or later and is drawn on
                        ' frmStatusDVD's window. The value is i+1 out of the copy count, e.g. the
                        ' second of three entries shows 2 of 3.
                        If New Version(My.Computer.Info.OSVersion) >= New Version(6, 1) Then
                            Dim taskbarInstance = TaskbarManager.Instance
                            taskbarInstance.SetProgressState(TaskbarProgressBarState.Normal, frmStatusDVD.Handle)
                            TaskbarManager.Instance.SetProgressValue(i + 1, lbKopieren.Items.Count, frmStatusDVD.Handle)
                        End If

                        ' The file's size and creation time go into the record. The size is
                        ' rounded to one decimal with " MB" appended, e.g. 5,242,880 bytes gives
                        ' "5 MB". The target is Updateverzeichnis joined with the display name.
                        Dim files As New FileInfo(lbVersteckt.Items(j).ToString)

                        ' Richtigen Pfad übergeben !!!
                        Tool.DownloadFormatieren(lbVersteckt.Items(j).ToString, Path.Combine(Updateverzeichnis, lbKopieren.Items(i).ToString), lblWSUSServer.Text, lbKopieren.Items(i).ToString, (Math.Round(files.Length / 1024 / 1024, 1)) & " MB", files.CreationTime, "", "")
                    End If
                Next
            Next
        Catch ex As Exception
            Tool.EventLog(ex.Message)
            MsgBox(ex.Message, vbCritical + vbSystemModal)
            Show()
            Exit Sub
        End Try

        ' Clearing the lists and closing come before WSUS_Kopieren, which is called with no
        ' arguments.
        lbKopieren.Items.Clear()
        lbGefunden.Items.Clear()

        Me.Close()

        Dim oFunktion As New BGW_Funktionen
        oFunktion.WSUS_Kopieren()
    End Sub

    ''' <summary>
    ''' Rebuilds lbKopieren from every found entry, in the same order as lbGefunden.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Alle()

        If lbKopieren.Items.Count >= 1 Then
            lbKopieren.Items.Clear()
            lblVolumen.Text = 0
        End If

        Try
            Dim i As Integer
            Dim files As FileInfo

            For i = 0 To lbGefunden.Items.Count.ToString - 1
                files = New FileInfo(lbVersteckt.Items(i).ToString)
                lbKopieren.Items.Insert(i, lbGefunden.Items(i))
                Label8.Text = lbKopieren.Items.Count.ToString
                ' With a number on the right, VB turns the label text into a Double, adds and
                ' stores the sum back as text, e.g. "1.25" plus 0.5 gives "1.75".
                lblVolumen.Text += Math.Round(files.Length / 1024 / 1024, 2)
            Next

        Catch ex As Exception
            ' Any failure resets the list and both totals to empty and zero instead of keeping a
            ' partial selection.
            lbKopieren.Items.Clear()
            lblVolumen.Text = 0
            Label8.Text = 0
            MsgBox(ex.Message, vbCritical + vbSystemModal)
        End Try

    End Sub

    Private Sub EinträgeÜbernehmen_Einzeln()

        ' SelectedIndex is the first selected entry, or -1 when nothing is selected.
        Dim nIstWert As Integer = lbGefunden.SelectedIndex.ToString

        If nIstWert = -1 Then Exit Sub

        Dim Vergleichsvar As String
        Dim blnVorhanden As Boolean = False

        ' The duplicate test checks only that first selected entry; if it is already in
        ' lbKopieren, the method exits and no other selected entry is added.
        For i = 0 To lbKopieren.Items.Count - 1
            Vergleichsvar = lbKopieren.Items(i).ToString
            If Vergleichsvar = lbGefunden.Items(nIstWert).ToString Then blnVorhanden = True
        Next

        If blnVorhanden = True Then Exit Sub

        Try
            Dim i As Integer
            Dim files As FileInfo

            ' With several entries selected, each one not yet in lbKopieren is appended at the end
            ' and its size is added to lblVolumen.
            For i = 0 To lbGefunden.Items.Count - 1
                If lbGefunden.GetSelected(i) = True AndAlso Not lbKopieren.Items.Contains(lbGefunden.Items(i)) Then
                    files = New FileInfo(lbVersteckt.Items(i))
                    lbKopieren.Items.Add(lbGefunden.Items(i))
                    Label8.Text = lbKopieren.Items.Count.ToString
                    lblVolumen.Text += Math.Round(files.Length / 1024 / 1024, 2)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection and resets both totals in one step.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle()
        lblVolumen.Text = 0
        Label8.Text = 0
        lbKopieren.Items.Clear()
    End Sub

    ''' <summary>
    ''' Removes every selected entry from lbKopieren and recomputes the total from the remaining
    ''' files instead of subtracting.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Einzeln()

        If lbKopieren.SelectedItem <> "" Then
            ' The array gets Count+1 slots and is then cut to the j names kept, e.g. 4 entries
            ' with 1 selected gives 5 slots, j = 3, resized to 3.
            Dim StrText() As String = New String(lbKopieren.Items.Count) {}
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim nItem As Integer = 0
            If lbKopieren.SelectedIndex > -1 Then
                For i = 0 To lbKopieren.Items.Count - 1
                    If lbKopieren.GetSelected(i) = False Then
                        StrText(j) = lbKopieren.Items(i)
                        j += 1
                    End If
                Next
                Array.Resize(StrText, j)
                lbKopieren.Items.Clear()
                lblVolumen.Text = 0
                ' If every entry was selected, j is 0, the upper bound is -1 and this loop is
                ' skipped, so both totals end at 0.
                For i = 0 To StrText.GetUpperBound(0)
                    lbKopieren.Items.Add(StrText(i))

                    ' The path is found by comparing the file names in lbVersteckt with the kept
                    ' name, not by index, because entries in lbKopieren may be in a different
                    ' order from lbGefunden. nItem starts at 0 and is not reset for each name, so
                    ' a name with no match reuses the previous index.
                    For k = 0 To lbVersteckt.Items.Count - 1
                        If StrText(i) = Path.GetFileName(lbVersteckt.Items(k).ToString) Then
                            nItem = k
                            Exit For
                        End If
                    Next k

                    Dim files As New FileInfo(CType(lbVersteckt.Items(nItem), String))
                    lblVolumen.Text += Math.Round(files.Length / 1024 / 1024, 2)
                    If lblVolumen.Text < 0 Then lblVolumen.Text = 0
                Next
                ' The count is set once, after the list has been rebuilt.
                Label8.Text = lbKopieren.Items.Count.ToString
            End If
            StrText = Nothing
        End If

    End Sub

End Class
End Namespace
