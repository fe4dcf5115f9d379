' Event handlers for a wizard form's pages. Option buttons enable or disable their inputs, and
' several record the chosen task as an action key in GWC.Aktion. Two list pairs are managed:
' products to install move from lbVorhandenNeu to lbAuswahl, and found updates move from
' lbGefunden to lbKopieren. The update lists keep a running size total in lblVol, using sizes read
' from GWC.InfosTXT. Stick preparation checks the OS version, image size and file system, stores
' the choices in Austausch_Modulübergreifend and then calls BGW_Funktionen.StickVorbereiten. The
' choice between local DISM and a chosen tool folder lives in the registry value WAIK and reaches
' BGW_Funktionen.WimInfo through GWC.WAIKSystem.
Imports System.IO
Imports Microsoft.UpdateServices.Administration


Namespace WindowsApplication1
Partial Public Class frmWillkommen2
    Inherits System.Windows.Forms.Form

#Region "Controls"
    Private Sub optNetzwerkcomputer_CheckedChanged(sender As System.Object, e As System.EventArgs)

        ' The action key is read by code outside this form; only the network option sets one here,
        ' while the local and third-party options only switch the text boxes.
        GWC.Aktion = "wua_scan_netzwerk"
        txtNetzwerk.Enabled = True
        txtFremde.Enabled = False

    End Sub
    Private Sub optLokal_CheckedChanged(sender As System.Object, e As System.EventArgs)

        txtNetzwerk.Enabled = False
        txtFremde.Enabled = False

    End Sub
    Private Sub optDritte_CheckedChanged(sender As System.Object, e As System.EventArgs)

        txtNetzwerk.Enabled = False
        txtFremde.Enabled = True

    End Sub
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click, lblTitel.Click

        ' In debug mode the title picture or label shows the current action key, then the previous
        ' one, in two message boxes.
        If GWC.Debug = True Then
            MsgBox(GWC.Aktion)
            MsgBox(GWC.AktionVorher)
        End If

    End Sub

    ''' <summary>
    ''' The picture beside the navigation buttons opens the program's page, as on frmWillkommen.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        frmWillkommen.PictureBox2_Click(sender, e)
    End Sub
    'Produktverzeichnis---------------------------------------------------------------------------------------------------------------------------------
    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click


        Dim fbd As New FolderBrowserDialog

        fbd.Description = SpracheGUI.GetText(SpracheDiesesSystem, 898)
        fbd.ShowDialog()
        ' A new dialog starts with an empty SelectedPath, so cancelling clears the box rather than
        ' keeping an older path.
        If fbd.SelectedPath.ToString = "" Then txtProduktDVD.Text = ""
        If fbd.SelectedPath.ToString <> "" Then txtProduktDVD.Text = fbd.SelectedPath.ToString

    End Sub
    Private Sub LinkLabel5_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        Dim BGW_Funktionen As New BGW_Funktionen

        ' The image information is computed entirely by BGW_Funktionen. This handler sets no tool
        ' choice first, unlike LinkLabel5_LinkClicked_1 further down.
        BGW_Funktionen.WimInfo()

    End Sub
    'Suchbegriff------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs)

        Dim fbd As New FolderBrowserDialog

        fbd.Description = SpracheGUI.GetText(SpracheDiesesSystem, 902)
        fbd.ShowDialog()
        If fbd.SelectedPath.ToString = "" Then txtSuchbegriffVerzeichnis.Text = ""
        If fbd.SelectedPath.ToString <> "" Then txtSuchbegriffVerzeichnis.Text = fbd.SelectedPath.ToString

    End Sub
    Private Sub optSuchbegriff_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optSuchbegriff.CheckedChanged

        txtUpdates.Enabled = False
        ' Choosing the search-term task pre-fills the search folder with the update folder; the
        ' user can still change it with Button12.
        txtSuchbegriffVerzeichnis.Text = GWC.UpdateverzeichnisMitBackShlash

    End Sub
    Private Sub optMount_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optMount.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub optIntegration_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optIntegration.CheckedChanged

        ' Of these task options, only integration enables the update box; every other option
        ' disables it.
        txtUpdates.Enabled = True

    End Sub
    Private Sub optTreiber_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optTreiber.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub optWeitereDateien_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optWeitereDateien.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub optCommit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optCommit.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub optDiscard_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optDiscard.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub optProbleme_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optProbleme.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub optBootDVD_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optBootDVD.CheckedChanged

        txtUpdates.Enabled = False

    End Sub
    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        Try
            ' cmbUSB.Text is a drive root such as "E:\", so the shell opens that drive. An empty
            ' or unreadable entry makes Process.Start throw, and the user then gets a localized
            ' notice.
            Process.Start(cmbUSB.Text)
        Catch myerror As Exception
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 437), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
        End Try

    End Sub

    ''' <summary>
    ''' Stick page, group "Additional data": lblVolumeLabel names the box beside it, txtProductKey
    ''' (text "Product key:"), whose value the stick gets as sources\PID.txt.
    ''' </summary>
    Private Sub GroupBox15_Enter(sender As Object, e As EventArgs) Handles GroupBox15.Enter
        lblVolumeLabel.Text = SpracheGuiArray(802)
    End Sub

    ''' <summary>
    ''' Stick page: preparing the device partitions it and needs the drive letter of the data
    ''' partition. USBStickErstellen checks that box by USBStickPartitionieren before it reads the
    ''' options, so both flags follow the choice at once.
    ''' </summary>
    Private Sub optPartitionierung_CheckedChanged(sender As Object, e As EventArgs) Handles optPartitionierung.CheckedChanged, optNurKopieren.CheckedChanged
        Austausch_Modulübergreifend.USBStickPartitionieren = optPartitionierung.Checked
        Austausch_Modulübergreifend.USBStickNurDatenKopieren = optNurKopieren.Checked
        lblLaufwerkDatenpartition.Enabled = optPartitionierung.Checked
        txtLaufwerkDatenpartition.Enabled = optPartitionierung.Checked
    End Sub

    ''' <summary>
    ''' The size of the chosen device in MB, computed from the drive as in frmEinstellung; a drive
    ''' that is not ready leaves the box as it is.
    ''' </summary>
    Private Sub cmbUSB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUSB.SelectedIndexChanged
        Try
            ' For example, TotalSize 16,008,609,792 bytes divided by 1024 twice gives 15267 MB;
            ' CInt rounds any fraction to the nearest whole number. A drive that is missing or not
            ' ready throws, and the catch keeps the old value.
            txtGrößeMB.Text = CInt(New DriveInfo(cmbUSB.Text).TotalSize / 1024 / 1024)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs)

        ' Only an OS major version of 6 or higher can prepare a stick; below that, a localized
        ' notice appears and nothing else happens.
        If (New Version(My.Computer.Info.OSVersion)).Major < 6 Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 435), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Else
            If (New Version(My.Computer.Info.OSVersion)).Major >= 6 Then
                Try
                    ' On FAT32, no single file may exceed 4 GiB minus one byte, so an Install.wim
                    ' above 4294967295 bytes stops the run before anything is changed. A missing
                    ' image, or an error while reading its length, skips this check.
                    If System.IO.File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then
                        If chkNTFS.Checked = False Then
                            Dim length As Long = FileLen(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim"))
                            If length > 4294967295L Then
                                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 436), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                                Exit Sub
                            End If
                        End If
                    End If
                Catch myerror As Exception
                End Try
                ' The file system is stored before the confirmation. Answering No to the NTFS
                ' question leaves DateisystemStick as it was, and the stick is not prepared.
                If Not chkNTFS.Checked Then Austausch_Modulübergreifend.DateisystemStick = "FAT32"
                If chkNTFS.Checked Then
                    Dim Antwort As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 832), MsgBoxStyle.SystemModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Information")
                    If Antwort = vbNo Then Exit Sub
                    Austausch_Modulübergreifend.DateisystemStick = "NTFS"
                End If
                ' The product key must be stored before StickVorbereiten is called, because the
                ' stick preparation reads it from the shared module.
                Austausch_Modulübergreifend.Produktschlüssel = txtProductKey.Text
                Try
                    Dim BGW_Funktionen As New BGW_Funktionen
                    ' Only the drive letter is passed on; for example, "E:\" becomes "E". Any
                    ' exception from the preparation is shown as a message, and the form is shown
                    ' again.
                    BGW_Funktionen.StickVorbereiten(Strings.Left(cmbUSB.Text, 1))

                Catch ex As Exception
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Me.Show()
                End Try
            End If
        End If

    End Sub
    Private Sub optWUNichtNutzen_CheckedChanged(sender As System.Object, e As System.EventArgs)

        cmbOptionen.Enabled = False
        cmbTag.Enabled = False
        cmbZeit.Enabled = False
        chkUpdatesVerschieben.Enabled = False
        Label34.Enabled = False
        Label35.Enabled = False
        Label36.Enabled = False
        ' Turning Windows Update off disables the schedule, the deferral check box and the labels,
        ' and it also clears the upgrade-prevention option so that no hidden choice remains.
        optAutoUpdateAufWin10Verhindern.Checked = False
        optAutoUpdateAufWin10Verhindern.Enabled = False

    End Sub
    Private Sub optWUNutzen_CheckedChanged(sender As System.Object, e As System.EventArgs)

        cmbOptionen.Enabled = True
        ' When OSMajorVersion is below 9, deferral stays disabled and upgrade prevention is
        ' offered. Otherwise the reverse holds, and upgrade prevention is also unchecked.
        If GWC.OSMajorVersion < 9 Then
            chkUpdatesVerschieben.Enabled = False
            optAutoUpdateAufWin10Verhindern.Enabled = True
        Else
            chkUpdatesVerschieben.Enabled = True
            optAutoUpdateAufWin10Verhindern.Enabled = False
            optAutoUpdateAufWin10Verhindern.Checked = False
        End If
        Label34.Enabled = True
    End Sub
    Private Sub Button13_Click_1(sender As System.Object, e As System.EventArgs) Handles Button13.Click

        EinträgeÜbernehmen_Einzeln_Installierende_Produkte()

    End Sub
    Private Sub lbVorhandenNeu_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lbVorhandenNeu.KeyDown

        ' F6 in the product list adds the selected products; the button handlers above offer the
        ' same actions by mouse.
        If e.KeyCode = Keys.F6 Then EinträgeÜbernehmen_Einzeln_Installierende_Produkte()

    End Sub
    Private Sub lbAuswahl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lbAuswahl.KeyDown

        If e.KeyCode = Keys.F8 Then EinträgeZurücknehmen_Einzeln_Installierende_Produkte()

    End Sub
    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click

        EinträgeZurücknehmen_Alle_Installierende_Produkte()

    End Sub
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click

        EinträgeZurücknehmen_Einzeln_Installierende_Produkte()

    End Sub
    Private Sub frmInstallationAuswahl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Form-wide keys for the download lists: F6 adds the selected updates, F7 empties the
        ' download list, and F8 removes the selected ones.
        If e.KeyCode = Keys.F6 Then EinträgeÜbernehmen_Einzeln_Download()
        If e.KeyCode = Keys.F7 Then EinträgeZurücknehmen_Alle_Download()
        If e.KeyCode = Keys.F8 Then EinträgeZurücknehmen_Einzeln_Download()

    End Sub
    Private Sub EinträgeÜbernehmen_Alle_Installierende_Produkte()
        ' The target list is emptied first, so the copy replaces rather than appends; an exception
        ' while copying leaves a partial list.
        If lbAuswahl.Items.Count >= 1 Then lbAuswahl.Items.Clear()
        Try
            Dim i As Integer
            For i = 0 To lbVorhandenNeu.Items.Count.ToString - 1
                lbAuswahl.Items.Add(lbVorhandenNeu.Items(i))
            Next
        Catch e As Exception

        End Try

    End Sub
    Private Sub EinträgeÜbernehmen_Einzeln_Installierende_Produkte()
        Dim lb1 As Integer
        Dim lb2 As Integer
        Dim Boolean1 As Boolean

        For lb1 = 0 To lbVorhandenNeu.Items.Count - 1
            Boolean1 = False
            ' Only selected source entries are added, and each is compared by its text against
            ' every entry already chosen, so duplicates are skipped. The entry is added as a
            ' string, not as the original item object.
            If lbVorhandenNeu.GetSelected(lb1) = True Then
                For lb2 = 0 To lbAuswahl.Items.Count - 1
                    If lbVorhandenNeu.Items(lb1).ToString = lbAuswahl.Items(lb2).ToString Then
                        Boolean1 = True
                        Exit For
                    End If
                Next
                If Boolean1 = False Then lbAuswahl.Items.Add(lbVorhandenNeu.Items(lb1).ToString)
            End If
        Next
    End Sub
    Private Sub EinträgeZurücknehmen_Alle_Installierende_Produkte()
        lbAuswahl.Items.Clear()

    End Sub
    Private Sub EinträgeZurücknehmen_Einzeln_Installierende_Produkte()

        ' Only the entry at SelectedIndex is removed, which is the first one selected. If nothing
        ' is selected, the index is -1 and nothing happens.
        If lbAuswahl.SelectedIndex > -1 Then lbAuswahl.Items.RemoveAt(lbAuswahl.SelectedIndex.ToString)

    End Sub

    ''' <summary>
    ''' Sizes of the updates in MB by file name, from Infos.txt (field 5 holds the file, field 8 the
    ''' size). The first row of a file whose size is a number counts; rows that fail are skipped.
    ''' </summary>
    Private Function GrößenDownload() As Dictionary(Of String, Double)
        Dim Größen As New Dictionary(Of String, Double)
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            While Not MyReader.EndOfData
                Try
                    Dim currentRow As String() = MyReader.ReadFields()
                    Dim Datei As String = Path.GetFileName(currentRow(5))
                    ' CDbl converts using the current culture. A row that is too short or has a
                    ' non-numeric size throws and is skipped by the empty catch, so a later row
                    ' for the same file can still supply the size.
                    If Not Größen.ContainsKey(Datei) Then Größen.Add(Datei, CDbl(currentRow(8)))
                Catch ex As Exception
                End Try
            End While
        End Using
        Return Größen
    End Function

    ''' <summary>
    ''' Size of a found update in MB; 0 when no row of Infos.txt names it.
    ''' </summary>
    Private Function GrößeDownload(ByVal Eintrag As String) As Double
        Dim Größe As Double
        ' TryGetValue sets Größe to 0 when the name is missing. Each call parses Infos.txt again,
        ' because nothing is cached between calls.
        GrößenDownload().TryGetValue(Eintrag, Größe)
        Return Größe
    End Function

    ''' <summary>
    ''' Replaces the download list by every found update; lblVol holds the total size in MB.
    ''' Infos.txt is read once, at the first entry.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Alle_Download()
        lbKopieren.Items.Clear()
        ' lblVol holds the total as text. With a string and a number, VB's + and - convert the
        ' text to Double; for example, "0" plus 12.5 plus 3 shows 15.5.
        lblVol.Text = 0
        Dim Größen As Dictionary(Of String, Double) = Nothing
        Dim Größe As Double
        For i = 0 To lbGefunden.Items.Count - 1
            lbKopieren.Items.Add(lbGefunden.Items(i))
            ' The dictionary is built only when at least one update is found, so an empty list
            ' never opens Infos.txt.
            If Größen Is Nothing Then Größen = GrößenDownload()
            ' Größe is reused across iterations, but TryGetValue resets it to 0 on a miss, so an
            ' update without a size row adds nothing.
            Größen.TryGetValue(lbGefunden.Items(i).ToString, Größe)
            lblVol.Text += Größe
        Next
    End Sub

    ''' <summary>
    ''' Adds the selected found updates that the download list does not hold yet.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln_Download()
        For i = 0 To lbGefunden.Items.Count - 1
            ' Contains compares the item objects, so an update already in the download list is
            ' neither added nor counted twice.
            If lbGefunden.GetSelected(i) And Not lbKopieren.Items.Contains(lbGefunden.Items(i)) Then
                lbKopieren.Items.Add(lbGefunden.Items(i))
                lblVol.Text += GrößeDownload(lbGefunden.Items(i).ToString)
            End If
        Next
    End Sub

    Private Sub EinträgeZurücknehmen_Alle_Download()
        lblVol.Text = 0
        lbKopieren.Items.Clear()
    End Sub

    ''' <summary>
    ''' Takes the selected updates out of the download list and their size off lblVol.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Einzeln_Download()
        ' The loop runs backwards so that RemoveAt does not shift the indices of entries that have
        ' not been visited yet.
        For i = lbKopieren.Items.Count - 1 To 0 Step -1
            If lbKopieren.GetSelected(i) Then
                lblVol.Text -= GrößeDownload(lbKopieren.Items(i).ToString)
                lbKopieren.Items.RemoveAt(i)
            End If
        Next
        ' Sizes that are subtracted one by one can drift slightly below zero through rounding, or
        ' below the total if Infos.txt changed, so the total is clamped at 0.
        If lblVol.Text <= 0 Then lblVol.Text = 0
    End Sub

    ' F6-F8 reach these lists through the form (KeyPreview, frmInstallationAuswahl_KeyDown), so the
    ' lists add only F5.
    Private Sub lbGefunden_KeyDown(sender As Object, e As KeyEventArgs) Handles lbGefunden.KeyDown, lbKopieren.KeyDown
        Listentaste(e, AddressOf EinträgeÜbernehmen_Alle_Download, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the Infos.txt row of the selected found update, as frmAuswahl_DL_WUA does: link,
    ''' description, publication date and size.
    ''' </summary>
    Private Sub lbGefunden_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbGefunden.SelectedIndexChanged
        ' A deselection or a cleared list gives index -1 and leaves the details shown before.
        If lbGefunden.SelectedIndex < 0 Then Exit Sub
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(";")
            While Not MyReader.EndOfData
                Dim currentRow As String() = MyReader.ReadFields()
                ' The first row whose file name matches the list entry fills the details; if no
                ' row matches, the previous details stay shown.
                If lbGefunden.Items(lbGefunden.SelectedIndex).ToString = Path.GetFileName(currentRow(5)) Then
                    lnkInformation.Text = currentRow(2)
                    rtbBeschreibungDownload.Text = currentRow(4)
                    lblVeröffentlicht.Text = currentRow(7)
                    lblGröße.Text = currentRow(8)
                    Exit Sub
                End If
            End While
        End Using
    End Sub

    ' Download page (tab 1): the four list buttons in the order of frmAuswahl_DL_WUA's
    ' Button1-4 (all, selected, remove all, remove selected).
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        EinträgeÜbernehmen_Alle_Download()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        EinträgeÜbernehmen_Einzeln_Download()
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        EinträgeZurücknehmen_Alle_Download()
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        EinträgeZurücknehmen_Einzeln_Download()
    End Sub

    ''' <summary>
    ''' The information link of the selected update (Infos.txt field 2); an empty or bad link does
    ''' nothing, as in frmAuswahl_DL_WUA.
    ''' </summary>
    Private Sub lnkInformation_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInformation.LinkClicked
        Try
            Process.Start(lnkInformation.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' lblZiel shows the update folder the downloads go to; the link opens it.
    ''' </summary>
    Private Sub lblZiel_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblZiel.LinkClicked
        Try
            Process.Start(lblZiel.Text)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try
    End Sub
    Private Sub cmbOptionen_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbOptionen.SelectedIndexChanged

        ' The day and time boxes apply only to the scheduled option, recognized by its localized
        ' text 457; any other option disables them.
        If cmbOptionen.Text = SpracheGuiArray(457) Then
            Label35.Enabled = True
            Label36.Enabled = True
            cmbTag.Enabled = True
            cmbZeit.Enabled = True
        Else
            Label35.Enabled = False
            Label36.Enabled = False
            cmbTag.Enabled = False
            cmbZeit.Enabled = False
        End If

    End Sub
    Private Sub optEinstellungenEntfernen_CheckedChanged(sender As System.Object, e As System.EventArgs)

        cmbOptionen.Enabled = False
        cmbTag.Enabled = False
        cmbZeit.Enabled = False
        ' Removing the settings keeps deferral available only when OSMajorVersion is 9 or above.
        ' The companion handler optEinstellungenEntfernen_CheckedChanged_1 also clears the check
        ' box.
        If GWC.OSMajorVersion < 9 Then
            chkUpdatesVerschieben.Enabled = False
        Else
            chkUpdatesVerschieben.Enabled = True
        End If
        Label34.Enabled = False
        Label35.Enabled = False
        Label36.Enabled = False
        optAutoUpdateAufWin10Verhindern.Enabled = False
        optAutoUpdateAufWin10Verhindern.Checked = False

    End Sub
    Private Sub optWUNetzwerkPC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optWUNetzwerkPC.CheckedChanged

        ' A network computer needs an administrator password and a computer name, and it offers
        ' both update options whatever the local version is.
        chkUpdatesVerschieben.Enabled = True
        optAutoUpdateAufWin10Verhindern.Enabled = True
        txtAdminPasswort.Enabled = True
        txtWUAComputer.Enabled = True

    End Sub
    Private Sub optWULokalerPC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optWULokalerPC.CheckedChanged

        txtAdminPasswort.Enabled = False
        txtWUAComputer.Enabled = False
        ' Switching back to the local computer discards the network inputs, so none leak into a
        ' local run.
        txtAdminPasswort.Text = ""
        txtWUAComputer.Text = ""
        lblAdminkonto.Text = SpracheGuiArray(622) & " Computer\Administrator"
        If GWC.OSMajorVersion < 9 Then
            optAutoUpdateAufWin10Verhindern.Enabled = True
            chkUpdatesVerschieben.Enabled = False
        Else
            optAutoUpdateAufWin10Verhindern.Enabled = False
            optAutoUpdateAufWin10Verhindern.Checked = False
            chkUpdatesVerschieben.Enabled = True
        End If
        ' A local run always starts with Windows Update in use; this is checked last, after the
        ' version-dependent options.
        optWUNutzen.Checked = True

    End Sub

    ''' <summary>
    ''' Network computer: the label names the administrator account of the computer entered, as
    ''' the local branch above names Computer\Administrator.
    ''' </summary>
    Private Sub txtWUAComputer_Leave(sender As Object, e As EventArgs) Handles txtWUAComputer.Leave
        If txtWUAComputer.Text <> "" Then lblAdminkonto.Text = SpracheGuiArray(622) & " " & txtWUAComputer.Text & "\Administrator"
    End Sub

    ''' <summary>
    ''' Deferring is written only with "Use Microsoft Update" (DeferUpgrade in
    ''' WindowsUpdateEinstellungen), so checking it selects that option; taking back the settings
    ''' clears it again (optEinstellungenEntfernen_CheckedChanged_1).
    ''' </summary>
    Private Sub chkUpdatesVerschieben_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpdatesVerschieben.CheckedChanged
        If chkUpdatesVerschieben.Checked Then optWUNutzen.Checked = True
    End Sub

    Private Sub optEinstellungenEntfernen_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles optEinstellungenEntfernen.CheckedChanged

        ' Taking back the settings unchecks deferral and upgrade prevention, so neither is written
        ' together with the removal.
        chkUpdatesVerschieben.Checked = False
        optAutoUpdateAufWin10Verhindern.Checked = False

    End Sub
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs)

        EinträgeAusschließen_kopieren_WSUS()

    End Sub
    Private Sub optDVD_Click(sender As System.Object, e As System.EventArgs) Handles optProduktDVDkopieren.Click

        ' Copying from the product DVD needs no folder or volume label, so those inputs are
        ' disabled and the folder option is cleared.
        txtProduktDVD.Enabled = False
        Button11.Enabled = False
        txtVolumeBezeichnung.Enabled = False
        optVerzeichnis.Checked = False

    End Sub
    Private Sub optVerzeichnis_Click(sender As System.Object, e As System.EventArgs) Handles optVerzeichnis.Click

        ' Only the folder source asks for a path and a volume label, and it clears both DVD
        ' options, which are not in one group with it.
        txtProduktDVD.Enabled = True
        Button11.Enabled = True
        txtVolumeBezeichnung.Enabled = True
        optProduktDVDkopieren.Checked = False
        optProduktDVDbereitsKopiert.Checked = False

    End Sub
    Private Sub chkProduktDVD_Click(sender As System.Object, e As System.EventArgs)

        txtProduktDVD.Enabled = False
        Button11.Enabled = False

    End Sub
    Private Sub optProduktDVDbereitsKopiert_Click(sender As System.Object, e As System.EventArgs) Handles optProduktDVDbereitsKopiert.Click

        txtProduktDVD.Enabled = False
        Button11.Enabled = False
        txtVolumeBezeichnung.Enabled = False
        optVerzeichnis.Checked = False

    End Sub

    ' The task start and Back check these two options in code, which raises no Click; the inputs
    ' then follow the option as on a click (both Click handlers do the same).
    Private Sub optProduktDVD_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optProduktDVDkopieren.CheckedChanged, optProduktDVDbereitsKopiert.CheckedChanged
        ' Only the option that became checked runs the shared handler; the one being unchecked
        ' raises the event too but is ignored.
        If CType(sender, RadioButton).Checked Then optDVD_Click(sender, e)
    End Sub
    Private Sub optMount2_Click(sender As System.Object, e As System.EventArgs)


        ' Mounting is the only task that uses the image index and the image-information link.
        ' Every other task below disables them, and each task writes its own key into GWC.Aktion.
        NumIndex.Enabled = True
        LinkLabel5.Enabled = True
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "image_mounten"

    End Sub
    Private Sub optInstPakete2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "pakete_anzeigen"

    End Sub
    Private Sub optIntegration2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        ' Integrating updates is the only task that enables the update box and its browse button.
        txtUpdates.Enabled = True
        Button18.Enabled = True
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "updates_integrieren"

    End Sub
    Private Sub optTreiber2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "treiber_integrieren"

    End Sub
    Private Sub optWeitereDateien2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "weitere_dateien_integrieren"

    End Sub
    Private Sub optCommit2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "änderungen_speichern"

    End Sub
    Private Sub optDiscard2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "änderungen_verwerfen"

    End Sub
    Private Sub optProbleme2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "image_problem"

    End Sub
    Private Sub optBootStick_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "usb_stick_erstellen"

    End Sub
    Private Sub optBootDVD2_Click(sender As System.Object, e As System.EventArgs)

        NumIndex.Enabled = False
        LinkLabel5.Enabled = False
        txtUpdates.Enabled = False
        Button18.Enabled = False
        txtSuchbegriff.Enabled = False
        txtSuchbegriffVerzeichnis.Enabled = False
        Button12.Enabled = False
        GWC.Aktion = "dvd_erstellen"

    End Sub
    Private Sub optLokalesDISM_Click(sender As System.Object, e As System.EventArgs) Handles optLokalesDISM.Click

        ' The local DISM choice empties the system list and the folder box. It stores localized
        ' text 819 as WAIKVersion, which is the same text used as the "no folder" marker in the
        ' registry value WAIK.
        cmbSystem.Text = ""
        cmbSystem.Items.Clear()
        txtWAIK.Enabled = False
        txtWAIK.Text = ""
        LinkLabel4.Enabled = False
        Button17.Enabled = False
        cmbSystem.Enabled = False
        Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819)
        GWC.IsLokalesDISM = True

    End Sub
    Private Sub optWAIKnutzen_Click(sender As System.Object, e As System.EventArgs) Handles optWAIKnutzen.Click

        ' The list is emptied and refilled on each click.
        cmbSystem.Items.Clear()
        ' The first entry becomes the default selection.
        cmbSystem.Items.Add("Windows 11 / Server 2022")
        cmbSystem.Items.Add("Windows 10 / Server 2016")
        cmbSystem.Items.Add("Windows 8.1 / Server 2012 R2")
        cmbSystem.Items.Add("Windows 8 / Server 2012")
        cmbSystem.Items.Add("Windows 7 / Server 2008 R2")
        cmbSystem.Items.Add("Windows Vista / Server 2008")
        cmbSystem.Text = cmbSystem.Items(0).ToString
        txtWAIK.Enabled = True
        LinkLabel4.Enabled = True
        Button17.Enabled = True
        cmbSystem.Enabled = True
        Try
            Dim Wert As String = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")
            ' A stored path is shown as it is. The marker text, or an empty or missing value (VB
            ' treats "" as equal to Nothing), makes the user pick a folder instead.
            If Wert <> SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                txtWAIK.Text = Wert
            End If
            If Wert = SpracheGUI.GetText(SpracheDiesesSystem, 819) Or Wert = Nothing Then
                Dim fbd As New FolderBrowserDialog

                fbd.Description = SpracheGUI.GetText(SpracheDiesesSystem, 454)
                fbd.ShowDialog()
                ' Cancelling stores the marker, so the next click asks again; in both cases, the
                ' box shows what the registry now holds.
                If fbd.SelectedPath.ToString = "" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", SpracheGUI.GetText(SpracheDiesesSystem, 819))
                If fbd.SelectedPath.ToString <> "" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", fbd.SelectedPath.ToString)
                txtWAIK.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")
            End If
        Catch ex As Exception
            ' If the registry cannot be read or written, the box is left empty; IsLokalesDISM is
            ' still set to False below.
            txtWAIK.Text = ""
        End Try
        GWC.IsLokalesDISM = False

    End Sub
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs)
        Try
            Dim fbd As New FolderBrowserDialog

            fbd.Description = SpracheGUI.GetText(SpracheDiesesSystem, 454)
            fbd.ShowDialog()
            If fbd.SelectedPath.ToString = "" Then

            End If
            ' Only a chosen folder overwrites the registry value; cancelling keeps the old one,
            ' and the box is filled from the registry in either case.
            If fbd.SelectedPath.ToString <> "" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", fbd.SelectedPath.ToString)
            txtWAIK.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")
        Catch ex As Exception
            ' If the first attempt throws, the folder dialog opens again, without a description,
            ' and the same store-and-read steps are repeated.
            Dim fbd As New FolderBrowserDialog

            fbd.ShowDialog()
            If fbd.SelectedPath.ToString = "" Then

            End If
            If fbd.SelectedPath.ToString <> "" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "WAIK", fbd.SelectedPath.ToString)
            txtWAIK.Text = Tool.RegLesen("Software\Solvaren\GWC.NET", "WAIK")
        End Try


    End Sub
    Private Sub LinkLabel4_LinkClicked_1(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked

        ' The download page is chosen by the first three characters of BSVersionWMI. The German
        ' pages are used when SpracheDiesesSystem is "DEU". The "6.1" prefix opens two pages, and
        ' any other prefix opens none.
        If Strings.Left(BSVersionWMI, 3) = "10." Then
            Process.Start("https://developer.microsoft.com/en-us/windows/hardware/windows-assessment-deployment-kit")
        End If
        If Strings.Left(BSVersionWMI, 3) = "6.3" Then
            If SpracheDiesesSystem = "DEU" Then Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=39982")
            If SpracheDiesesSystem <> "DEU" Then Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=39982")
        End If
        If Strings.Left(BSVersionWMI, 3) = "6.2" Then
            If SpracheDiesesSystem = "DEU" Then Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=30652")
            If SpracheDiesesSystem <> "DEU" Then Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=30652")
        End If
        If Strings.Left(BSVersionWMI, 3) = "6.1" Then
            If SpracheDiesesSystem = "DEU" Then
                Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=5753")
                Process.Start("http://www.microsoft.com/downloads/de-de/details.aspx?FamilyID=0AEE2B4B-494B-4ADC-B174-33BC62F02C5D")
            End If
            If SpracheDiesesSystem <> "DEU" Then
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=5753")
                Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=5188")
            End If
        End If
        If Strings.Left(BSVersionWMI, 3) = "6.0" Then
            If SpracheDiesesSystem = "DEU" Then Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=9085")
            If SpracheDiesesSystem <> "DEU" Then Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=9085")
        End If

    End Sub
    Private Sub Button12_Click_1(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        Dim fbd As New FolderBrowserDialog

        fbd.Description = SpracheGUI.GetText(SpracheDiesesSystem, 1086)
        fbd.ShowDialog()
        ' Same as Button12_Click, with a different dialog text; cancelling clears the search
        ' folder.
        If fbd.SelectedPath.ToString <> "" Then txtSuchbegriffVerzeichnis.Text = fbd.SelectedPath.ToString
        If fbd.SelectedPath.ToString = "" Then txtSuchbegriffVerzeichnis.Text = ""

    End Sub
    Private Sub LinkLabel5_LinkClicked_1(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked

        ' WimInfo learns which tools to use from GWC.WAIKSystem, which is set here to the local
        ' marker or to the chosen system. If neither option is checked, the value stays as before.
        If optLokalesDISM.Checked Then GWC.WAIKSystem = SpracheGUI.GetText(SpracheDiesesSystem, 819)
        If optWAIKnutzen.Checked Then GWC.WAIKSystem = cmbSystem.Text
        Dim BGW_Funktionen As New BGW_Funktionen

        BGW_Funktionen.WimInfo()

    End Sub

#End Region

End Class
End Namespace
