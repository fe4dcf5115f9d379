' Serves one wizard form's pages. It imports a semicolon-delimited info file from another
' computer, checks its rows and copies it into GWC.InfosTXT and into the backup folder. Option
' buttons set the action string GWC.Aktion, which other pages act on, and reset the controls that
' go with each mode. Transfer lists, search boxes and size labels are kept in step by shared
' helpers that the buttons and the Listentaste key handler call. Other handlers look up update
' descriptions in GWC.InfosTXT, fill the module-level decline lists, pick files for hashing or
' lookup, and export or open the update CSV.
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.UpdateServices.Administration
Imports System.Management
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab

Namespace WindowsApplication1
Partial Public Class frmWillkommen2
    Inherits System.Windows.Forms.Form

#Region "Willkommen"

	''' <summary>
	''' Loops the file dialog until a name ending in ".txt" is chosen, so a wrong choice shows text
	''' 508 and reopens the dialog. An empty name or an error while reading the name ends the
	''' handler with nothing imported. A valid file is then checked row by row, copied over
	''' GWC.InfosTXT and backed up under a name built from its system fields.
	''' </summary>
	Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
		' FilePath_Infos and FilePath_Exchange get the same chosen name; i_OsName and i_Bit build
		' the backup file name further down.
		Dim FilePath_Infos, FilePath_Exchange, i_OsName, i_Bit As String

		Using fdlg As CommonOpenFileDialog = New CommonOpenFileDialog
			Do
				Try
					' Start folder is the backup folder if it exists, otherwise the program
					' folder; an error while checking the path also falls back to the program
					' folder.
					Dim Pfad_ As New System.IO.DirectoryInfo(GWC.Backupverzeichnis)
					If (Pfad_.Exists) Then
						fdlg.InitialDirectory = GWC.Backupverzeichnis
						fdlg.RestoreDirectory = True
					End If

					If Not (Pfad_.Exists) Then
						fdlg.InitialDirectory = My.Application.Info.DirectoryPath
						fdlg.RestoreDirectory = True
					End If
					Pfad_ = Nothing
				Catch ex As Exception
					fdlg.InitialDirectory = My.Application.Info.DirectoryPath
					fdlg.RestoreDirectory = True
				End Try

				' The dialog result is not checked; only the returned file name decides what
				' happens next.
				fdlg.ShowDialog()
				Try
					If (fdlg.FileName.ToString <> "") Then
						' 16.05.2013
						' Set the file name to the name 
						' selected by the user.
						FilePath_Infos = fdlg.FileName.ToString
						FilePath_Exchange = fdlg.FileName.ToString

						' The extension test is lowercased, so "INFOS.TXT" counts as ".txt"; any
						' other ending shows the hint and the Do loop asks again.
						Dim Datei_ende As String = LCase(Strings.Right(Path.GetFileName(FilePath_Infos), 4))
						If Datei_ende <> ".txt" Then MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 508), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
					End If
				Catch ex As Exception
					Return
				End Try

				Try
					If (fdlg.FileName.ToString = "") Then Exit Sub
				Catch ex As Exception

				End Try
			Loop While LCase(Strings.Right(Path.GetFileName(fdlg.FileName.ToString), 4)) <> ".txt"
		End Using

		Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 509) & FilePath_Infos)

		Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FilePath_Infos)
			MyReader.TextFieldType = FileIO.FieldType.Delimited
			MyReader.SetDelimiters(";")
			Dim fields(), fields_Dritte() As String
			While Not MyReader.EndOfData
				fields = MyReader.ReadFields()

				Try
					fields_Dritte = fields
					' A row with fewer than 15 fields, or a matching row with fewer than 21,
					' throws and lands in the Catch. That shows text 510 and leaves the handler
					' before any copy is made. A file where no row matches is still copied.
					If LCase(Strings.Left(fields_Dritte(14), 7)) = "http://" Then
						Austausch_Modulübergreifend.KulturNachher = fields_Dritte(20)
						txtFremde.Text = FilePath_Infos
						Exit While
					End If
				Catch ex As Exception
					MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 510), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
					Exit Sub
				End Try
			End While
		End Using

		' Overwrites the working info file with the chosen one.
		My.Computer.FileSystem.CopyFile(FilePath_Infos, GWC.InfosTXT, True)

		Try
			' Creates the backup folder if missing. Any failure in this block is swallowed, so the
			' backup copy is best-effort and the data source below is still set.
			Dim Verzeichnis As New System.IO.DirectoryInfo(GWC.Backupverzeichnis)
			If (Verzeichnis.Exists = False) Then Verzeichnis.Create()

			'-------------------------------------------------------------------------------------------------------
			'Dateinamen Infos.txt kompatibel machen, damit es NTFS-komfortabel wird
			'-------------------------------------------------------------------------------------------------------
			Try
				Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
					MyReader.TextFieldType = FileIO.FieldType.Delimited
					MyReader.SetDelimiters(";")
					Dim fields() As String
					While Not MyReader.EndOfData
						fields = MyReader.ReadFields()
						' Field 26 ending in "64" gives "64-Bit", anything else "32-Bit".
						If Strings.Right(fields(26), 2) = "64" Then
							i_Bit = "64-Bit"
						Else
							i_Bit = "32-Bit"
						End If
						' Only rows whose field 13 starts with "Windows" and does not contain
						' "Defender" (case-insensitive) build a name, and a later such row
						' replaces an earlier one. Example: fields 19 "pc1", 13 "Windows 10 Pro
						' (x64)", bit "64-Bit", 9 "19045" give "PC1_Windows 10 Pro
						' (x64)_64-Bit_19045".
						If (Strings.Left(fields(13), 7) = "Windows" And InStr(fields(13), "Defender", CompareMethod.Text) = 0) Then i_OsName = fields(19).ToUpper & "_" & fields(13) & "_" & i_Bit & "_" & fields(9)
					End While
				End Using
				' Spaces become underscores and brackets are dropped, so the example above turns
				' into "PC1_Windows_10_Pro_x64_64-Bit_19045".
				i_OsName = Replace(i_OsName, " ", "_")
				i_OsName = Replace(i_OsName, "(", "")
				i_OsName = Replace(i_OsName, ")", "")

				' With no qualifying row, the local computer name is used, as it is when reading
				' the file fails (for example a row shorter than 27 fields).
				If i_OsName = vbNullString Or i_OsName = "" Then i_OsName = My.Computer.Name.ToUpper
			Catch fex As Exception
				i_OsName = My.Computer.Name.ToUpper
			End Try

			'-------------------------------------------------------------------------------------------------------
			'Infos.txt aus dem Infoordner in den Backupordner kopieren
			'----------------------------------------------------------------------------------------------------------
			My.Computer.FileSystem.CopyFile(GWC.InfosTXT, Path.Combine(GWC.Backupverzeichnis, "Infos_" & i_OsName & ".txt"), True)
		Catch e_ As Exception

		End Try

		' Set only when the handler runs to its end; the early exits above leave the previous data
		' source in place.
		Austausch_Modulübergreifend.DatenquelleUpdates = "fremder_pc"

	End Sub

#End Region

#Region "optButton_CheckChanged"
	' Temporary WSUS connection (tab 27): the option picks the step that Next runs.
	Private Sub optTempWSUSHerstellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTempWSUSHerstellen.Click
		' Stores the action the wizard's Next step carries out for the temporary WSUS connection.
		GWC.Aktion = "temp_wsus_hinzufügen"
	End Sub

	Private Sub optTempWSUSEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTempWSUSEntfernen.Click
		GWC.Aktion = "temp_wsus_entfernen"
	End Sub

	''' <summary>
	''' Report page (tab 19), as frmBerichtÜbersicht: the name box (and here the password for
	''' remote WMI) only for a network computer; "this computer" empties them.
	''' </summary>
	Private Sub optDieserPC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDieserPC.CheckedChanged
		' CheckedChanged also fires when the option is cleared, so only the newly checked option
		' empties and locks the name and password boxes.
		If Not optDieserPC.Checked Then Exit Sub
		txtName.Text = ""
		txtName.Enabled = False
		txtPasswortBericht.Text = ""
		txtPasswortBericht.Enabled = False
	End Sub

	Private Sub optNetzPC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNetzPC.CheckedChanged
		' The name and password are enabled but keep their text; only choosing this computer
		' empties them.
		If Not optNetzPC.Checked Then Exit Sub
		txtName.Enabled = True
		txtPasswortBericht.Enabled = True
	End Sub

	Private Sub optLokal_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLokal.CheckedChanged
		' Runs on every change of the option's state, cleared included. It chooses the local scan,
		' empties and locks the network and password fields, locks the foreign-file controls,
		' clears both update lists and sets the volume label to "0".
		GWC.Aktion = "wua_scan"
		txtNetzwerk.Text = ""
		txtPasswortDownload.Text = ""
		txtNetzwerk.Enabled = False
		txtFremde.Enabled = False
		Button7.Enabled = False
		rtbText.Enabled = True
		txtPasswortDownload.Enabled = False

		lbGefunden.Items.Clear()
		lbKopieren.Items.Clear()

		lblVol.Text = 0
	End Sub

	Private Sub optNetzwerkcomputer_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNetzwerkcomputer.CheckedChanged
		' Network scan: unlocks the computer name and password fields and resets the lists and
		' volume like the local option. The network name keeps its text.
		GWC.Aktion = "wua_scan_netzwerk"
		txtNetzwerk.Enabled = True
		txtFremde.Enabled = False
		Button7.Enabled = False
		rtbText.Enabled = True
		txtPasswortDownload.Enabled = True

		lbGefunden.Items.Clear()
		lbKopieren.Items.Clear()

		lblVol.Text = 0
	End Sub

	Private Sub optDritte_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDritte.CheckedChanged
		' Foreign-computer mode: clears Art and sets the driver count to 0, unlocks the file box
		' and the picker button (Button7), and locks and empties the network fields.
		GWC.Aktion = "fremder_computer"
		Austausch_Modulübergreifend.Art = Nothing
		Austausch_Modulübergreifend.AnzahlTreiber = 0
		rtbText.Enabled = True
		txtNetzwerk.Text = ""
		txtPasswortDownload.Text = ""
		txtNetzwerk.Enabled = False
		txtFremde.Enabled = True
		Button7.Enabled = True
		txtPasswortDownload.Enabled = False

		lbGefunden.Items.Clear()
		lbKopieren.Items.Clear()

		lblVol.Text = 0
	End Sub

#End Region

#Region "Updates_auswählen"

	''' <summary>
	''' Copies each selected entry of lbSelektion to the end of lbReihenfolge in list order,
	''' skipping any text already there, so the order list never holds a duplicate.
	''' </summary>
	Private Sub EinträgeÜbernehmen_Einzeln_Datei_Sequenz()

		Dim i, i2 As Integer
		Dim Flag As Boolean

		For i = 0 To lbSelektion.Items.Count - 1
			Flag = False
			' The inner loop compares strings, so two different items with the same text count as
			' one.
			If lbSelektion.GetSelected(i) = True Then
				For i2 = 0 To lbReihenfolge.Items.Count - 1
					If lbSelektion.Items(i).ToString = lbReihenfolge.Items(i2).ToString Then
						Flag = True
						Exit For
					End If
				Next
				If Flag = False Then lbReihenfolge.Items.Add(lbSelektion.Items(i).ToString)
			End If
		Next

	End Sub

	Private Sub EinträgeZurücknehmen_Alle_Datei_Sequenz()
		lbReihenfolge.Items.Clear()
	End Sub

	Private Sub EinträgeZurücknehmen_Einzeln_Datei_Sequenz()
		' Removes only the entry at SelectedIndex; with nothing selected (-1) it does nothing.
		If lbReihenfolge.SelectedIndex > -1 Then lbReihenfolge.Items.RemoveAt(lbReihenfolge.SelectedIndex)
	End Sub

	Private Sub Button28_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
		EinträgeÜbernehmen_Einzeln_Datei_Sequenz()
	End Sub

	Private Sub Button29_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
		EinträgeZurücknehmen_Alle_Datei_Sequenz()
	End Sub

	Private Sub Button30_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
		EinträgeZurücknehmen_Einzeln_Datei_Sequenz()
	End Sub

	Private Sub lbSelektion_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lbSelektion.KeyDown, lbReihenfolge.KeyDown
		' Both lists share one key handler. Listentaste gets Nothing for the add-all action here,
		' so only add-one, remove-all and remove-one are offered.
		Listentaste(e, Nothing, AddressOf EinträgeÜbernehmen_Einzeln_Datei_Sequenz, AddressOf EinträgeZurücknehmen_Alle_Datei_Sequenz, AddressOf EinträgeZurücknehmen_Einzeln_Datei_Sequenz)
	End Sub

	Private Sub txtSuchSelektion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuchSelektion.Click
		' Clearing on click removes the hint text that LostFocus puts back.
		txtSuchSelektion.Text = ""
	End Sub

	Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuchSelektion.KeyDown
		' Enter selects every entry containing the search text, ignoring case. Selections that
		' already exist are kept, so repeated searches add to the selection.
		If e.KeyCode = Keys.Enter Then
			Dim i_ As Integer
			Dim TMP_ as Integer = (0)
			Dim Suchbegriff As String
			Suchbegriff = txtSuchSelektion.Text
			For i_ = TMP_ To lbSelektion.Items.Count - 1
				If InStr(lbSelektion.Items(i_).ToString, Suchbegriff, CompareMethod.Text) > 0 Then
					lbSelektion.SetSelected(i_, True)
				End If
			Next i_
		End If
	End Sub

	Private Sub txtSuchSelektion_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchSelektion.LostFocus
		' Restores hint text 384 when the box loses focus, so the typed search is gone after
		' leaving the box.
		txtSuchSelektion.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
	End Sub

	Private Sub txtSuchReihenfolge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuchReihenfolge.Click
		txtSuchReihenfolge.Text = ""
	End Sub

	Private Sub txtSuchReihenfolge_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuchReihenfolge.KeyDown
		' Same search as for lbSelektion, applied to the order list.
		If e.KeyCode = Keys.Enter Then
			Dim i_ As Integer
			Dim TMP_ as Integer = (0)
			Dim Suchbegriff As String
			Suchbegriff = txtSuchReihenfolge.Text
			For i_ = TMP_ To lbReihenfolge.Items.Count - 1
				If InStr(lbReihenfolge.Items(i_).ToString, Suchbegriff, CompareMethod.Text) > 0 Then
					lbReihenfolge.SetSelected(i_, True)
				End If
			Next i_
		End If
	End Sub

	Private Sub txtSuchReihenfolge_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchReihenfolge.LostFocus
		txtSuchReihenfolge.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
	End Sub

#End Region

#Region "Suche nach Updates ausschließen"


	''' <summary>
	''' Resets the three hash result labels to text 0, then lets the user pick a file, starting in
	''' the update folder if it exists. The chosen path goes to the text box and to
	''' Austausch_Modulübergreifend.Datei.
	''' </summary>
	Private Sub Button16_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
		lblDownloadSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
		lbLokaleDateiHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
		lblIdentischSHA1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 0)
		Using fdlg As CommonOpenFileDialog = New CommonOpenFileDialog
			Try
				Dim Pfad_ As New System.IO.DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash)
				If (Pfad_.Exists) Then
					fdlg.InitialDirectory = GWC.UpdateverzeichnisMitBackShlash
					fdlg.RestoreDirectory = True
				End If

				If Not (Pfad_.Exists) Then
					fdlg.InitialDirectory = My.Application.Info.DirectoryPath
					fdlg.RestoreDirectory = True
				End If
				Pfad_ = Nothing
			Catch ex As Exception
				fdlg.InitialDirectory = My.Application.Info.DirectoryPath
				fdlg.RestoreDirectory = True
			End Try

			fdlg.ShowDialog()
			Try
				If (fdlg.FileName.ToString <> "") Then
					txtDateiSHA1.Text = fdlg.FileName.ToString
					Austausch_Modulübergreifend.Datei = txtDateiSHA1.Text
				End If
			Catch ex As Exception

			End Try

			Try
				' An empty name, or an error reading it, leaves the handler inside the Using, so
				' the dialog is still disposed and GWC.Aktion is not set to "SHA1_werte".
				If (fdlg.FileName.ToString = "") Then Exit Sub
			Catch ex As Exception
				Exit Sub
			End Try

		End Using

		GWC.Aktion = "SHA1_werte"

	End Sub


	''' <summary>
	''' Finds the first row of GWC.InfosTXT whose field 3 equals the chosen title and shows its
	''' field 4. Without a match the description keeps its old text. Every row read needs at least
	''' four fields and the matching row five, or the parser's result throws.
	''' </summary>
	Private Sub lbUpdatesGefundenTitel_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbUpdatesGefundenTitel.SelectedIndexChanged
		If lbUpdatesGefundenTitel.SelectedIndex > -1 Then
			Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
				MyReader.TextFieldType = FileIO.FieldType.Delimited
				MyReader.SetDelimiters(";")
				Dim fields() As String
				While Not MyReader.EndOfData
					fields = MyReader.ReadFields()

					If lbUpdatesGefundenTitel.Items(lbUpdatesGefundenTitel.SelectedIndex).ToString = fields(3) Then
						rtbBeschreibungAusschluss.Text = fields(4)
						Exit While
					End If
				End While
			End Using
		End If
	End Sub

	Private Sub Button45_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button45.Click
	End Sub

	Private Sub optAutoUpdateAufWin10Verhindern_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoUpdateAufWin10Verhindern.CheckedChanged
		' Runs on every state change of this option and always clears both Windows Update use
		' options.
		optWUNichtNutzen.Checked = False
		optWUNutzen.Checked = False
	End Sub

	''' <summary>
	''' Scan mode (WUA settings, tab 28): the title names the chosen mode as it does for registry
	''' value OfflineScan ("1" text 1389, "2" text 1414, online none); Next stores the value.
	''' </summary>
	Private Sub Scanmodus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOnline.CheckedChanged, optOffline.CheckedChanged, optHybrid.CheckedChanged
		' Choosing one option also clears another, which raises this event a second time; the
		' guard lets only the checked option rebuild the title.
		If Not CType(sender, RadioButton).Checked Then Exit Sub
		' The title is rebuilt from the program version each time, so suffixes never pile up;
		' online mode adds none.
		lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString
		If optOffline.Checked Then lblTitel.Text &= " " & SpracheGUI.GetText(SpracheDiesesSystem, 1389)
		If optHybrid.Checked Then lblTitel.Text &= " " & SpracheGUI.GetText(SpracheDiesesSystem, 1414)
	End Sub

	Private Sub frmWillkommen2_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
	End Sub


	''' <summary>
	''' lbVerstecktKopierenWSUS runs parallel to lbGefundenWSUS and holds the full path at the same
	''' index. The labels show write time, size in MB to two places (5,242,880 bytes give 5), file
	''' name and folder. Errors leave the remaining labels unchanged.
	''' </summary>
	Private Sub lbGefundenWSUS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGefundenWSUS.SelectedIndexChanged
		If lbGefundenWSUS.SelectedIndex > -1 Then
			Try
				Dim L As List(Of String) = New List(Of String)

				Dim fi_WSUS As FileInfo = New FileInfo(CStr(lbVerstecktKopierenWSUS.Items(lbGefundenWSUS.SelectedIndex)))
				lblErs.Text = fi_WSUS.LastWriteTime.ToString
				lblGr.Text = Math.Round((CDbl(fi_WSUS.Length) / 1024 / 1024), 2)

				lblUrspr.Text = Path.GetFileName(CStr(lbVerstecktKopierenWSUS.Items(lbGefundenWSUS.SelectedIndex)))
				lblPFad.Text = Path.GetDirectoryName(CStr(lbVerstecktKopierenWSUS.Items(lbGefundenWSUS.SelectedIndex)))
			Catch ex As Exception

			End Try
		End If
	End Sub

	''' <summary>
	''' Replaces the copy list with every found entry. Sizes are summed into lblVolumen.Text by VB's
	''' string-to-number conversion, then formatted with "{0:N}": files of 1,048,576 and 3,145,728
	''' bytes give 1 + 3 = 4, shown as 4.00 in the current culture. An error writes an event log
	''' entry and stops the loop.
	''' </summary>
	Private Sub EinträgeÜbernehmen_Alle_kopieren_WSUS()

		If Not lbKopierenWSUS.Items.Count < 1 Then
			lbKopierenWSUS.Items.Clear()
			lblVolumen.Text = 0
			Label135.Text = 0
		End If
		Dim FilePath_ As String
		Try
			Dim i As Integer
			For i = 0 To lbGefundenWSUS.Items.Count - 1
				Dim fi_ As FileInfo = New FileInfo(CStr(lbVerstecktKopierenWSUS.Items(i)))
				lblVolumen.Text += fi_.Length / 1024 / 1024
				lbKopierenWSUS.Items.Add((lbGefundenWSUS.Items(i)))
			Next
			lblVolumen.Text = String.Format("{0:N}", CDbl(lblVolumen.Text))
			' Label135 holds the number of entries in the copy list.
			Label135.Text = lbKopierenWSUS.Items.Count
		Catch ex As Exception
			Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 386) & Path.GetFileName(FilePath_) & SpracheGUI.GetText(SpracheDiesesSystem, 387))
		End Try
	End Sub

	''' <summary>
	''' When the copy list already has entries, it stops if nothing is selected or if the entry at
	''' SelectedIndex (the lowest selected one) is already copied. Only that entry is compared; the
	''' other selected entries are added without a check.
	''' </summary>
	Private Sub EinträgeÜbernehmen_Einzeln_kopieren_WSUS()

		If lbKopierenWSUS.Items.Count > 0 Then
			Dim i As Integer
			Dim ii As Integer = lbGefundenWSUS.SelectedIndex
			If ii = (-1) Then Exit Sub
			For i = 0 To lbKopierenWSUS.Items.Count - 1
				If lbKopierenWSUS.Items(i).ToString = lbGefundenWSUS.Items(ii).ToString Then Exit Sub
			Next
		End If


		' With no selection SelectedItem is Nothing, which VB compares equal to "", so nothing is
		' added.
		If lbGefundenWSUS.SelectedItem <> ("") Then
			Try
				Dim i As Integer
				For i = 0 To lbGefundenWSUS.Items.Count - 1
					If lbGefundenWSUS.GetSelected(i) = True Then
						Dim fi_WSUS As FileInfo = New FileInfo(CStr(lbVerstecktKopierenWSUS.Items(i)))

						' Each added file raises the running total by its size in MB, read back
						' from the text the last format produced.
						lblVolumen.Text += fi_WSUS.Length / 1024 / 1024

						lbKopierenWSUS.Items.Add((lbGefundenWSUS.Items(i)))
					End If
				Next
				lblVolumen.Text = String.Format("{0:N}", CDbl(lblVolumen.Text))
				Label135.Text = lbKopierenWSUS.Items.Count
			Catch e_ As Exception
				MsgBox(e_.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
			End Try
		End If
	End Sub

	Private Sub EinträgeZurücknehmen_Alle_kopieren_WSUS()
		lblVolumen.Text = 0
		Label135.Text = 0
		lbKopierenWSUS.Items.Clear()
	End Sub

	''' <summary>
	''' Finds the found entry with the same text to get its path from the hidden list at that index.
	''' It subtracts the file's MB, floors the total at 0 and removes the entry: 4.00 minus a
	''' 1,048,576-byte file gives 3.00. If no text matches, nothing is removed but the labels are
	''' reformatted.
	''' </summary>
	Private Sub EinträgeZurücknehmen_Einzeln_kopieren_WSUS()
		If lbKopierenWSUS.SelectedIndex > -1 Then
			Dim i As Integer
			For i = 0 To lbGefundenWSUS.Items.Count - 1
				If lbGefundenWSUS.Items(i).ToString = lbKopierenWSUS.Items(lbKopierenWSUS.SelectedIndex) Then
					Dim fi_WSUS As FileInfo = New FileInfo(CStr(lbVerstecktKopierenWSUS.Items(i)))
					lblVolumen.Text = lblVolumen.Text - (fi_WSUS.Length) / 1024 / 1024
					If lblVolumen.Text <= 0 Then lblVolumen.Text = 0
					lbKopierenWSUS.Items.RemoveAt(lbKopierenWSUS.SelectedIndex)
					Exit For
				End If
			Next
			lblVolumen.Text = String.Format("{0:N}", CDbl(lblVolumen.Text))
			Label135.Text = lbKopierenWSUS.Items.Count
		End If
	End Sub

	''' <summary>
	''' Appends each selected lbGefunden entry to GWC.ExcludeTXT. For each selected entry it also
	''' appends the current link text to GWC.ExcludeKBTXT, so that text is written as often as
	''' entries are selected. Both files are opened for appending, so earlier exclusions stay, and
	''' message 946 follows.
	''' </summary>
	Private Sub EinträgeAusschließen_kopieren_WSUS()

		Dim tw1 As StreamWriter = New StreamWriter(GWC.ExcludeTXT, True)
		Dim tw2 As StreamWriter
		Dim iii As Integer
		For iii = 0 To lbGefunden.Items.Count - 1
			If lbGefunden.GetSelected(iii) = True Then
				tw1.WriteLine(lbGefunden.Items(iii))
			End If
		Next iii
		tw1.Flush()
		tw1.Dispose()
		tw1.Close()

		tw2 = New StreamWriter(GWC.ExcludeKBTXT, True)
		For iii = 0 To lbGefunden.Items.Count - 1
			If lbGefunden.GetSelected(iii) = True Then
				tw2.WriteLine(lnkInformation.Text)
			End If
		Next iii
		tw2.Flush()
		tw2.Dispose()
		tw2.Close()
		MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 946), MsgBoxStyle.SystemModal, "Information")

	End Sub


	Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
		EinträgeÜbernehmen_Alle_kopieren_WSUS()
	End Sub

	Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
		EinträgeÜbernehmen_Einzeln_kopieren_WSUS()
	End Sub


	Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
		EinträgeZurücknehmen_Alle_kopieren_WSUS()
	End Sub

	Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
		EinträgeZurücknehmen_Einzeln_kopieren_WSUS()
	End Sub

	Private Sub lbGefundenWSUS_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lbGefundenWSUS.KeyDown, lbKopierenWSUS.KeyDown
		' Gives Listentaste all four actions of the WSUS copy lists; both lists react to the same
		' keys.
		Listentaste(e, AddressOf EinträgeÜbernehmen_Alle_kopieren_WSUS, AddressOf EinträgeÜbernehmen_Einzeln_kopieren_WSUS, AddressOf EinträgeZurücknehmen_Alle_kopieren_WSUS, AddressOf EinträgeZurücknehmen_Einzeln_kopieren_WSUS)
	End Sub

	''' <summary>
	''' Same lookup as the title list above: field 3 of the first matching row selects field 4 as
	''' the description.
	''' </summary>
	Private Sub lbUpdatesZumAusblenden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbUpdatesZumEinUndAusblenden.SelectedIndexChanged
		If lbUpdatesZumEinUndAusblenden.SelectedIndex > -1 Then
			Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
				MyReader.TextFieldType = FileIO.FieldType.Delimited
				MyReader.SetDelimiters(";")
				Dim fields() As String
				While Not MyReader.EndOfData
					fields = MyReader.ReadFields()

					If lbUpdatesZumEinUndAusblenden.Items(lbUpdatesZumEinUndAusblenden.SelectedIndex).ToString = fields(3) Then
						rtbBeschreibungAusschlussAusblenden.Text = fields(4)
						Exit While
					End If
				End While
			End Using
		End If
	End Sub

	''' <summary>
	''' Update for a file (tab 40): a file of the WSUS content store; Next ("nichts") looks it up.
	''' </summary>
	Private Sub Button49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button49.Click
		' The start folder is the WSUS ContentDir from the registry plus "\WsusContent". If the
		' key is missing the lookup throws and is ignored, so the dialog opens in its default
		' folder. Only OK fills the text box.
		Try
			Dim bfile As New OpenFileDialog
			bfile.Title = SpracheGuiArray(758)
			Try
				Dim regWSUS As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")
				bfile.InitialDirectory = regWSUS.GetValue("ContentDir") & "\WsusContent"
			Catch ex As Exception
			End Try
			bfile.Filter = "(*.*)|*.*"
			If bfile.ShowDialog() = DialogResult.OK Then txtDateiWSUSVerzeichnis.Text = bfile.FileName
		Catch ex As Exception
			MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
		End Try
	End Sub

	''' <summary>
	''' The entries of a decline list, all or only the marked ones; an empty entry is no pattern
	''' (it would be found in every title).
	''' </summary>
	Private Function AblehnungsEinträge(ByVal Liste As ListBox, ByVal NurMarkierte As Boolean) As String()
		Dim Einträge As New List(Of String)
		For i As Integer = 0 To Liste.Items.Count - 1
			' OrElse skips GetSelected when all entries are wanted. Example: for {"Preview", "",
			' "Beta"} with only "Beta" selected, all gives {"Preview", "Beta"} and marked gives
			' {"Beta"}.
			If (Not NurMarkierte OrElse Liste.GetSelected(i)) AndAlso Liste.Items(i).ToString <> "" Then Einträge.Add(Liste.Items(i).ToString)
		Next
		Return Einträge.ToArray
	End Function

	' Decline page (tab 53): which saved patterns (Module1.Ablehnung), product families
	' (ProdukteFürAblehnung) and excepted products (ProdukteFürAblehnungAusnahme) step 2 uses.
	Private Sub Button58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button58.Click
		' All saved search patterns become the decline list, and the flag tells step 2 to apply
		' them; Button57 takes only the marked ones.
		Ablehnung = AblehnungsEinträge(lbGespeicherteSuchkriterien, False)
		Status_Ablehnung = True
	End Sub

	Private Sub Button57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button57.Click
		Ablehnung = AblehnungsEinträge(lbGespeicherteSuchkriterien, True)
		Status_Ablehnung = True
	End Sub

	Private Sub Button56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button56.Click
		' All product families, or with Button59 only the marked ones, become the product decline
		' list and set its flag.
		ProdukteFürAblehnung = AblehnungsEinträge(lbProdukteAblehnung, False)
		Status_Ablehnung_Produkt = True
	End Sub

	Private Sub Button59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button59.Click
		ProdukteFürAblehnung = AblehnungsEinträge(lbProdukteAblehnung, True)
		Status_Ablehnung_Produkt = True
	End Sub

	Private Sub Button60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button60.Click
		' Only marked entries become exceptions, and no status flag is set for them.
		ProdukteFürAblehnungAusnahme = AblehnungsEinträge(lbProduktAusnahme, True)
	End Sub

	''' <summary>
	''' Results page (tab 52), "Remove": the marked update is not declined (step 3 declines
	''' GefundeneElementeAblehnung).
	''' </summary>
	Private Sub Button63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button63.Click
		' Runs from the end so that RemoveAt does not shift entries not yet visited. With entries
		' 1 and 3 marked, 3 goes first and then 1; a forward loop would skip the entry that slides
		' into a removed slot.
		For i As Integer = lbAblehnungGefunden.Items.Count - 1 To 0 Step -1
			If lbAblehnungGefunden.GetSelected(i) Then
				GefundeneElementeAblehnung.Remove(lbAblehnungGefunden.Items(i).ToString)
				lbAblehnungGefunden.Items.RemoveAt(i)
			End If
		Next
	End Sub

	''' <summary>
	''' WSUS update list (tab 25), "Export": the list of the updates per computer group as
	''' Updateinformationen.csv with a header line, opened at once.
	''' </summary>
	Private Sub Button61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button61.Click
		Try
			' Any error from the query or the export is shown as a message instead of ending the
			' program.
			Dim Abfrage As New WSUSDatenbankAbfrage
			Abfrage.UpdateInformationenAnzeigen()
		Catch ex As Exception
			MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
		End Try
	End Sub

	''' <summary>
	''' "Raw data": the file the list was read from (%TEMP%\Updateinformationen.csv).
	''' </summary>
	Private Sub Button62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button62.Click
		Try
			' Process.Start opens the CSV with its associated program. A missing file or an unset
			' TEMP variable raises an error that is shown as a message.
			Process.Start(Path.Combine(Environment.GetEnvironmentVariable("temp").ToString, "Updateinformationen.csv"))
		Catch ex As Exception
			MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
		End Try
	End Sub

#End Region

End Class

End Namespace
