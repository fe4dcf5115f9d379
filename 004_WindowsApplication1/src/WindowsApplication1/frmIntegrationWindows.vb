' Windows Forms dialog that prepares work on a .wim image with dism.exe. The user picks a tool set
' in cmbSystem, an image, an update folder or a folder of further files, and one option; Button1
' checks the prerequisites and then calls a parameterless BGW_Funktionen method. Before any such
' call the form's inputs are copied into the shared Austausch_Modulübergreifend fields, and
' lblStatus is set to "1" or "0" as a flag that Button2 later reads to decide between asking
' save/discard and closing. The Load handler localizes the controls, fills cmbSystem according to
' the running OS version and reads the kit folder from the registry value WAIK, asking for it once
' when empty. The option handlers only switch which input fields are enabled.
Namespace WindowsApplication1
Public Class frmIntegrationWindows

    Private UpdateVerz As String

    ''' <summary>
    ''' Close/finish handler. It first removes leftover work files from %temp%, then branches on the
    ''' lblStatus flag set by Button1_Click: "1" offers to keep or drop the current work, "0" closes
    ''' this form. Any other text does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Fresh helper instances per click; no state is carried between clicks through these
        ' objects.
        Dim Tools As New Tools
        Dim BGW As New BGW_Funktionen

        'notwendige Dateien löschen für die Integration
        Try
            'Integrationsdateien löschen
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\WIM.bat")
            End If
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\WIM2.bat") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\WIM2.bat")
            End If
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\WIM_Problem.bat")
            End If
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.bat") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.bat")
            End If
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.txt") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Integration.txt")
            End If
            'Weitere Dateien
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.bat") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.bat")
            End If
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\WimInfo.txt")
            End If
            If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\DVD-ISO.bat") Then
                System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\DVD-ISO.bat")
            End If
        Catch ex As Exception
            Tools.EventLog(ex.Message.ToString)
        End Try

        ' Same inputs are copied here as in Button1_Click, so the shared fields hold the form's
        ' current values before the save or discard call below. CByte rounds the index and throws
        ' OverflowException outside 0 to 255.
        Austausch_Modulübergreifend.PfadWaik = Me.txtWAIK.Text
        Austausch_Modulübergreifend.Imageindex = CByte(NumIndex.Value)
        Austausch_Modulübergreifend.Image = Me.txtImage.Text.ToString
        Austausch_Modulübergreifend.WAIKWeitereDateien = txtDateien.Text.ToString
        Austausch_Modulübergreifend.WAIKVersion = Me.cmbSystem.Text
        Austausch_Modulübergreifend.Updates = Me.txtUpdates.Text.ToString

        'Prüfen, ob ein Image noch im Status then image schon im Kontext ist.
        If lblStatus.Text = "1" Then
            Austausch_Modulübergreifend.Sonstiges = "Image_offen"
            Me.Hide()
            Dim msgb As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 453), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal, "Information")
            ' The MsgBox result is stored as a String and converted back for these comparisons;
            ' Yes and No are the only answers a YesNo box returns. After either call the form
            ' stays hidden and is not closed by this click.
            If msgb = vbYes Then
                BGW.Image_Speichern()
            End If
            If msgb = vbNo Then
                BGW.Image_Verwerfen()
            End If
        End If

        ' Flag "0" disposes and closes this form and shows the overview form instead.
        If lblStatus.Text = "0" Then
            Me.Dispose()
            Me.Close()
            frmArchiv_Übersicht.Show()
        End If

    End Sub

    Private Sub frmIntegration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions come from SpracheGuiArray by fixed index, 195 through 218; moving a control to
        ' another text means changing its index here.
        Me.Text = Module1.SpracheGuiArray(195)
        GroupBox2.Text = Module1.SpracheGuiArray(196)
        Label5.Text = Module1.SpracheGuiArray(197)
        Label1.Text = Module1.SpracheGuiArray(198)
        LinkLabel2.Text = Module1.SpracheGuiArray(199)
        GroupBox1.Text = Module1.SpracheGuiArray(200)
        Label2.Text = Module1.SpracheGuiArray(201)
        Label3.Text = Module1.SpracheGuiArray(202)
        LinkLabel1.Text = Module1.SpracheGuiArray(203)
        Label4.Text = Module1.SpracheGuiArray(204)
        Label6.Text = Module1.SpracheGuiArray(205)
        GroupBox3.Text = Module1.SpracheGuiArray(206)
        optMount.Text = Module1.SpracheGuiArray(207)
        optMount.Text = Module1.SpracheGuiArray(208)
        optInstPakete.Text = Module1.SpracheGuiArray(209)
        optIntegration.Text = Module1.SpracheGuiArray(210)
        optWeitereDateien.Text = Module1.SpracheGuiArray(211)
        optCommit.Text = Module1.SpracheGuiArray(212)
        optDiscard.Text = Module1.SpracheGuiArray(213)
        optProbleme.Text = Module1.SpracheGuiArray(214)
        optBootDVD.Text = Module1.SpracheGuiArray(215)
        optTreiber.Text = Module1.SpracheGuiArray(216)
        Button1.Text = Module1.SpracheGuiArray(217)
        Button2.Text = Module1.SpracheGuiArray(218)


        Dim Tools As New Tools

        'Betriebssystem mit der Nummer 6.1.xxxx beginnen und größer sind als Windows 7
        If New Version(My.Computer.Info.OSVersion.ToString()).CompareTo(New Version(6, 1)) >= 0 Then
            cmbSystem.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 819))
        End If

        cmbSystem.Items.Add(("Windows 8.1 / Server 2012 R2"))
        cmbSystem.Items.Add("Windows 8 / Server 2012")       'Windows ADK erforderlich und oscdimg.exe vorhanden; dism.exe vorhanden
        cmbSystem.Items.Add("Windows 7 / Server 2008 R2")
        cmbSystem.Items.Add("Windows Vista / Server 2008")
        ' Example: on "6.0.6002..." entry 819 is not added, so the list is 8.1, 8, 7, Vista and
        ' Items(3) is the Vista entry. On 6.1 or later the list shifts by one and Items(0) is
        ' entry 819.
        If Strings.Left(My.Computer.Info.OSVersion.ToString(), 3) = "6.0" Then
            cmbSystem.Text = cmbSystem.Items(3).ToString()
        End If
        ' On 6.1 or later entry 819 is selected, the kit folder is not needed, so its box and
        ' download link are turned off. A version below 6.0 leaves nothing selected.
        If New Version(My.Computer.Info.OSVersion.ToString()).CompareTo(New Version(6, 1)) >= 0 Then
            cmbSystem.Text = cmbSystem.Items(0).ToString()
            txtWAIK.Text = ""
            txtWAIK.Enabled = False
            LinkLabel2.Enabled = False
        End If

        'Updates und Installdateien filtern
        txtUpdates.Text = System.IO.Path.GetDirectoryName(Updateverzeichnis)
        If System.IO.File.Exists(System.IO.Path.Combine(Updateverzeichnis, "DVD\sources\Install.wim")) = True Then
            txtImage.Text = System.IO.Path.Combine(Updateverzeichnis, "DVD\sources\Install.wim")
        End If

        'Reg auslesen
        Try
            ' An empty WAIK value triggers a one-time folder prompt. A cancelled or empty choice
            ' stores the text of entry 819 as a marker, so the prompt does not come back on the
            ' next load.
            If Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK") = "" Then
                Dim direction As New FolderBrowserDialog
                direction.Description = SpracheGUI.GetText(SpracheDiesesSystem, 454)
                direction.ShowDialog()
                If direction.SelectedPath.ToString = "" Then
                    Tools.RegSchreiben("Software\Beispiel\BELSATEC.NET", "WAIK", SpracheGUI.GetText(SpracheDiesesSystem, 819))
                End If
                If direction.SelectedPath.ToString <> "" Then
                    Tools.RegSchreiben("Software\Beispiel\BELSATEC.NET", "WAIK", direction.SelectedPath.ToString)
                End If
                txtWAIK.Text = Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK")
            End If
            ' This runs after the OS check above, so a stored folder path refills txtWAIK even
            ' when that box was already disabled; only the stored entry 819 marker leaves it
            ' empty.
            If Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK") <> "" Then

                If Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK") = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                    txtWAIK.Text = ""
                    txtWAIK.Enabled = False
                End If

                If Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK") <> SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
                    txtWAIK.Text = Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK")
                End If
            End If
        Catch ex As Exception
            ' Any exception in the registry block lands here. The folder prompt appears without
            ' its description, and an empty choice stores an empty value and turns off the boot
            ' DVD option.
            Dim direction As New FolderBrowserDialog
            direction.ShowDialog()
            If direction.SelectedPath.ToString = "" Then
                Tools.RegSchreiben("Software\Beispiel\BELSATEC.NET", "WAIK", "")       'nichts oder "Standard" oder >reserviert<
                optBootDVD.Enabled = False
            End If
            If direction.SelectedPath.ToString <> "" Then
                Tools.RegSchreiben("Software\Beispiel\BELSATEC.NET", "WAIK", direction.SelectedPath.ToString)
            End If
            txtWAIK.Text = Tools.RegLesen("Software\Beispiel\BELSATEC.NET", "WAIK")
        End Try


    End Sub

    ''' <summary>
    ''' Start handler. It copies the inputs to the shared fields, resolves dism.exe and oscdimg.exe
    ''' for the chosen tool set, hides the form, then runs each checked option's block in turn. Each
    ''' block calls Exit Sub with Me.Show() when its input is missing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'Je nach "Option" etwas anderes tun. Okay-Button dient als "Start". Alle Variablen austauschen
        'Message und Fehlerbehaltungsdaten schaffen und eine Aktionsnachricht als Status festlegen

        Austausch_Modulübergreifend.PfadWaik = Me.txtWAIK.Text
        Austausch_Modulübergreifend.Imageindex = CByte(NumIndex.Value)
        Austausch_Modulübergreifend.Image = Me.txtImage.Text.ToString
        Austausch_Modulübergreifend.WAIKWeitereDateien = txtDateien.Text.ToString
        Austausch_Modulübergreifend.WAIKVersion = Me.cmbSystem.Text
        Austausch_Modulübergreifend.Updates = Me.txtUpdates.Text.ToString

        ' Receives MsgBox results only; its value is not read afterwards.
        Dim tagesCfgMsg As String
        Dim BGW As New BGW_Funktionen()
        'Auswahl Nummer 1, Variable: optMount
        Dim datei_dism As String
        Dim datei_oscdimg As String
        'WAIK test
        Dim ordner_archiv_update = System.IO.Path.Combine(Module1.Updateverzeichnis, "Mount")
        ' Tool paths depend on the exact combo text. Entry 819 uses the system's own dism.exe and
        ' sets no oscdimg path. The 8.x entries use the kit's x86 subfolders, and the 7 and Vista
        ' entries use the older Tools layout.
        If cmbSystem.Text = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            datei_dism = System.IO.Path.Combine(System.Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
        End If
        If cmbSystem.Text = "Windows 8.1 / Server 2012 R2" Then
            datei_dism = txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            datei_oscdimg = txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\oscdimg.exe"
        End If
        If cmbSystem.Text = "Windows 8 / Server 2012" Then
            datei_dism = txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            datei_oscdimg = txtWAIK.Text + "\Assessment and Deployment Kit\Deployment Tools\x86\Oscdimg\oscdimg.exe"
        End If
        If cmbSystem.Text = "Windows 7 / Server 2008 R2" Then
            datei_dism = txtWAIK.Text + "\Tools\Servicing\Dism.exe" 'WAIK
            datei_oscdimg = txtWAIK.Text + "\Tools\x86\oscdimg.exe"
        End If
        If cmbSystem.Text = "Windows Vista / Server 2008" Then
            datei_dism = txtWAIK.Text + "\Tools\Servicing\Dism.exe" 'WAIK
            datei_oscdimg = txtWAIK.Text + "\Tools\x86\oscdimg.exe"
        End If

        'System Tools prüfen, auf Verfügbarkeit:
        If Not System.IO.File.Exists(datei_dism) Then
            tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 455), MsgBoxStyle.Information, "Information")
            Exit Sub
        End If

        ' A missing oscdimg.exe is tolerated only for entry 819, whose oscdimg path is never set.
        If Not System.IO.File.Exists(datei_oscdimg) Then
            If Not (Me.cmbSystem.Text = SpracheGUI.GetText(SpracheDiesesSystem, 819)) Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 455), MsgBoxStyle.Information, "Information")
                Exit Sub
            End If
        End If

        ' The form is hidden here, before any option runs. Validation failures below show it
        ' again, but the problem, boot DVD and installed-packages branches end without showing it.
        Me.Hide()

        ' Mount needs only an image path; the flag goes to 1 before BGW.Image_Mounten so that
        ' Button2 later asks save or discard.
        If optMount.Checked = True Then

            'Prüfen, ob das Bild vorhanden ist
            If txtImage.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If

            lblStatus.Text = 1
            BGW.Image_Mounten()

        End If

        'Auswahl Nummer 2
        If optIntegration.Checked = True Then

            'Prüfen, ob das Bild vorhanden ist
            If txtImage.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If

            'Prüfen, ob die Updateverzeichnisse vorhanden sind
            If txtUpdates.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 457), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If

            'Rückgabe des Pfades, um die Aktion durchzuführen
            'Ordner "Mount" im Updatverzeichnis:
            'Prüfen, ob die Updateverzeichnisse vorhanden sind
            Dim ordner As New IO.DirectoryInfo(ordner_archiv_update)

            If ordner.Exists = False Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 458), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                Me.Show()
                Exit Sub
            End If

            ' Example: Updateverzeichnis "C:\U\Archiv" gives "C:\U\DVD\autorun.inf", while the
            ' Mount folder checked above is "C:\U\Archiv\Mount".
            Dim autorunDatei As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Updateverzeichnis), "DVD\autorun.inf")
            If Not System.IO.File.Exists(autorunDatei) Then
                tagesCfgMsg = MsgBox(autorunDatei & SpracheGUI.GetText(SpracheDiesesSystem, 557), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If

            Me.Hide()
            lblStatus.Text = 1
            Austausch_Modulübergreifend.WAIKVersion = Me.cmbSystem.Text                'System Definieren
            ' Reads autorun.inf from the DVD folder next to Updateverzeichnis, not inside it. A
            ' missing file shows its path and the form again. With ";" as delimiter, field 0 is the
            ' whole line up to the first semicolon.
            Using textParse As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Updateverzeichnis), "DVD\autorun.inf"))
                textParse.TextFieldType = FileIO.FieldType.Delimited
                textParse.SetDelimiters(";")
                Dim currentRow As String()
                While Not textParse.EndOfData
                    currentRow = textParse.ReadFields()
                    ' The first line starting with either section name wins. GoTo leaves the Using
                    ' block, which disposes the parser. With neither section, BitVersion keeps its
                    ' previous value and Updates_Integrieren still runs.
                    If currentRow(0) = "[Autorun]" Then
                        Austausch_Modulübergreifend.BitVersion = SpracheGUI.GetText(SpracheDiesesSystem, 852) & "x86"
                        GoTo erfolgt
                    End If
                    If currentRow(0) = "[AutoRun.Amd64]" Then
                        Austausch_Modulübergreifend.BitVersion = SpracheGUI.GetText(SpracheDiesesSystem, 852) & "x64"
                        GoTo erfolgt
                    End If
                End While
            End Using
erfolgt:
            BGW.Updates_Integrieren()
        End If

        'Auswahl Nummer 3
        If optCommit.Checked = True Then
            Me.Hide()
            lblStatus.Text = "0"
            BGW.Image_Speichern()
        End If

        'Auswahl Nummer 4
        If optDiscard.Checked = True Then
            Me.Hide()
            lblStatus.Text = "0"
            BGW.Image_Verwerfen()
        End If

        'Auswahl Nummer 5
        If optProbleme.Checked = True Then
            lblStatus.Text = "0"
            BGW.Image_Probleme()
        End If

        'Auswahl Nummer 6
        If optWeitereDateien.Checked = True Then

            'Prüfen, ob das Bild vorhanden ist
            If txtImage.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If

            'Prüfen, ob die Updateverzeichnisse vorhanden sind
            If txtDateien.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 457), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If

            'Rückgabe des Pfades, um die Aktion durchzuführen

            Me.Hide()
            lblStatus.Text = 1
            BGW.WeitereDateienIntegrieren()
        End If

        'Auswahl Nummer 7
        If optBootDVD.Checked = True Then
            lblStatus.Text = "0"
            BGW.ISO_Erstellen()           'ordnerübergreifende Funktion im BGW zum ISO-Exportieren
        End If

        ' Needs only the Mount folder under Updateverzeichnis. It sets the flag to 1, although it
        ' runs no image check.
        If optInstPakete.Checked = True Then

            'Prüfen, ob die Updateverzeichnisse vorhanden sind
            Dim ordner As New IO.DirectoryInfo(ordner_archiv_update)
            If ordner.Exists = False Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 458), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                Me.Show()
                Exit Sub
            End If
            lblStatus.Text = 1
            BGW.InstalliertePaketeErmitteln()
        End If

        'Auswahl Nummer 8
        If optTreiber.Checked = True Then
            'Prüfen, ob das Bild vorhanden ist
            If txtImage.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If
            'Prüfen, ob die Updateverzeichnisse vorhanden sind
            If txtDateien.Text = "" Then
                tagesCfgMsg = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 778), MsgBoxStyle.Information, "Information")
                Me.Show()
                Exit Sub
            End If
            Me.Hide()
            lblStatus.Text = 1
            'Funktion
            BGW.TreiberIntegrieren()
        End If

    End Sub

    ''' <summary>
    ''' Image picker. It starts in the registry folder "Ziel" when no image is set, else in the
    ''' current image's folder. Cancelling leaves FileName empty, so txtImage is cleared.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim pfad As New Tools
        Dim suche As New OpenFileDialog

        suche.Title = SpracheGUI.GetText(SpracheDiesesSystem, 459)

        'Globales Installverzeichnis klären

        If txtImage.Text = "" Then
            suche.InitialDirectory = pfad.RegLesen("Software\Beispiel\BELSATEC.NET", "Ziel")
        End If
        If txtImage.Text <> "" Then
            suche.InitialDirectory = System.IO.Path.GetDirectoryName(txtImage.Text.ToString)
        End If
        suche.Filter = "Image (*.wim)|*.wim"
        suche.RestoreDirectory = True

        suche.ShowDialog()

        txtImage.Text = suche.FileName

    End Sub

    ''' <summary>
    ''' Folder picker for txtDateien; cancelling clears the field.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim direction As New FolderBrowserDialog
        direction.ShowDialog()

        If direction.SelectedPath.ToString <> "" Then
            txtDateien.Text = direction.SelectedPath.ToString
        End If

        If direction.SelectedPath.ToString = "" Then
            txtDateien.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets only the tool-set choice in the shared fields before BGW.WimInfo; the image path and
    ''' index are not copied here.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Austausch_Modulübergreifend.WAIKVersion = Me.cmbSystem.Text

        Dim wiminfo As New BGW_Funktionen
        wiminfo.WimInfo()
    End Sub

    ''' <summary>
    ''' Option handlers toggle only the inputs. txtUpdates is enabled by integration alone;
    ''' txtDateien and Button3 by further files and drivers. optInstPakete has no handler here, so
    ''' the inputs keep their previous state.
    ''' </summary>
    Private Sub optIntegration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntegration.CheckedChanged
        txtUpdates.Enabled = True
        txtDateien.Enabled = False
        Button3.Enabled = False
    End Sub

    Private Sub optWeitereDateien_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWeitereDateien.CheckedChanged
        txtUpdates.Enabled = False
        txtDateien.Enabled = True
        Button3.Enabled = True
    End Sub

    Private Sub optCommit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCommit.CheckedChanged
        txtUpdates.Enabled = False
        txtDateien.Enabled = False
        Button3.Enabled = False
    End Sub

    Private Sub optDiscard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDiscard.CheckedChanged
        Button3.Enabled = False
        txtUpdates.Enabled = False
        txtDateien.Enabled = False
    End Sub

    Private Sub optProbleme_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optProbleme.CheckedChanged
        Button3.Enabled = False
        txtUpdates.Enabled = False
        txtDateien.Enabled = False
    End Sub

    ''' <summary>
    ''' Opens the kit download page for the selected tool set, in German when SpracheDiesesSystem is
    ''' "DEU" and in English otherwise. The 7 entry opens two pages, and entry 819 opens none.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        If cmbSystem.Text = "Windows 8.1 / Server 2012 R2" Then
            If SpracheDiesesSystem = "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=39982")
            End If
            If SpracheDiesesSystem <> "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=39982")
            End If
        End If
        If cmbSystem.Text = "Windows 8 / Server 2012" Then
            If SpracheDiesesSystem = "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=30652")
            End If
            If SpracheDiesesSystem <> "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=30652")
            End If
        End If
        If cmbSystem.Text = "Windows 7 / Server 2008 R2" Then
            If SpracheDiesesSystem = "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=5753")
                System.Diagnostics.Process.Start("http://www.microsoft.com/downloads/de-de/details.aspx?FamilyID=0AEE2B4B-494B-4ADC-B174-33BC62F02C5D")
            End If
            If SpracheDiesesSystem <> "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=5753")
                System.Diagnostics.Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=5188")
            End If
        End If
        If cmbSystem.Text = "Windows Vista / Server 2008" Then
            If SpracheDiesesSystem = "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/de-de/download/details.aspx?id=9085")
            End If
            If SpracheDiesesSystem <> "DEU" Then
                System.Diagnostics.Process.Start("http://www.microsoft.com/en-us/download/details.aspx?id=9085")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the kit-related controls in line with the selection. Entry 819 turns off the boot DVD
    ''' option, the kit folder and the link. The 8.x entries use label texts 460/461 and the older
    ''' ones 462/463; all four enable them again.
    ''' </summary>
    Private Sub cmbSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSystem.SelectedIndexChanged
        If cmbSystem.Text = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then
            optBootDVD.Enabled = False
            txtWAIK.Text = ""
            txtWAIK.Enabled = False
            LinkLabel2.Enabled = False
        End If
        If cmbSystem.Text = "Windows 8.1 / Server 2012 R2" Then
            Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 460)
            LinkLabel2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 461)
            optBootDVD.Enabled = True
            txtWAIK.Enabled = True
            LinkLabel2.Enabled = True
        End If
        If cmbSystem.Text = "Windows 8 / Server 2012" Then
            Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 460)
            LinkLabel2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 461)
            optBootDVD.Enabled = True
            txtWAIK.Enabled = True
            LinkLabel2.Enabled = True
        End If
        If cmbSystem.Text = "Windows 7 / Server 2008 R2" Then
            Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 462)
            LinkLabel2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 463)
            optBootDVD.Enabled = True
            txtWAIK.Enabled = True
            LinkLabel2.Enabled = True
        End If
        If cmbSystem.Text = "Windows Vista / Server 2008" Then
            Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 462)
            LinkLabel2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 463)
            optBootDVD.Enabled = True
            txtWAIK.Enabled = True
            LinkLabel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles txtImage between the DVD Install.wim path inside Updateverzeichnis and empty. The
    ''' path uses "Sources" while Load uses "sources", so the comparison depends on that exact
    ''' casing.
    ''' </summary>
    Private Sub chkDVD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (txtImage.Text = System.IO.Path.Combine(Updateverzeichnis, "DVD\Sources\Install.wim")) Then
            txtImage.Text = System.IO.Path.Combine(Updateverzeichnis, "DVD\Sources\Install.wim")
        Else
            If txtImage.Text = System.IO.Path.Combine(Updateverzeichnis, "DVD\Sources\Install.wim") Then
                txtImage.Text = ""
            End If
        End If
    End Sub

    Private Sub optMount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMount.CheckedChanged
        txtDateien.Enabled = False
        Button3.Enabled = False
        txtUpdates.Enabled = False
    End Sub

    Private Sub optBootDVD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBootDVD.CheckedChanged
        txtDateien.Enabled = False
        Button3.Enabled = False
        txtUpdates.Enabled = False
    End Sub

    Private Sub optTreiber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTreiber.CheckedChanged
        txtUpdates.Enabled = False
        txtDateien.Enabled = True
        Button3.Enabled = True
    End Sub
End Class
End Namespace
