' Both methods read the wizard form's current choices, check them and hand off to the matching
' image or USB routine. AktionenWindowsImageAusführen copies form values into
' Austausch_Modulübergreifend and settles the WAIK system text. It then matches the chosen action
' text against localized strings. Each branch either shows a message and aborts, or sets lblStatus
' and calls a routine on a fresh BGW_Funktionen instance. USBStickErstellen checks the stick
' settings and the OS version, stores file system, key and mode flags, and passes the drive letter
' to StickVorbereiten. Every abort in both methods clears GWC.IsRunnningTask and re-enables both
' navigation buttons, so the wizard stays usable.
Namespace WindowsApplication1
Partial Class BGW_Funktionen

    Public Sub AktionenWindowsImageAusführen()

        ' These shared fields are written before any branch is chosen, so even a branch that later
        ' aborts on validation leaves them updated with the current form values.
        Austausch_Modulübergreifend.PfadWaik = frmWillkommen2.txtWAIK.Text
        Austausch_Modulübergreifend.Imageindex = frmWillkommen2.NumIndex.Value
        Austausch_Modulübergreifend.Image = GWC.PfadWindowsImage
        Austausch_Modulübergreifend.Updates = frmWillkommen2.txtUpdates.Text.ToString
        Austausch_Modulübergreifend.AufgabeImagepflege = frmWillkommen2.cmbAktion.Text
        ' The mount directory path is captured once here; the update integration and package
        ' overview branches both check that this directory exists before doing anything.
        Dim PfadEingabeverzeichnis As String = GWC.PfadMountVerzeichnis.ToString

        ' If neither option is checked, GWC.WAIKSystem keeps whatever value it already had, and
        ' that value is what gets copied to WAIKVersion below.
        If frmWillkommen2.optLokalesDISM.Checked = True Then
            GWC.WAIKSystem = SpracheGUI.GetText(SpracheDiesesSystem, 819)
        End If

        If frmWillkommen2.optWAIKnutzen.Checked = True Then
            GWC.WAIKSystem = frmWillkommen2.cmbSystem.Text
        End If

        Austausch_Modulübergreifend.WAIKVersion = GWC.WAIKSystem

        Dim tmp As String
        ' All image actions below run on this new instance rather than on Me.
        Dim FkSammlung As New BGW_Funktionen
        ' Cases compare against the localized texts in SpracheGuiArray, so cmbAktion must hold
        ' exactly the translated entry. There is no Case Else: unmatched text returns without
        ' running anything and without resetting the task flag or buttons.
        Select Case Austausch_Modulübergreifend.AufgabeImagepflege
            Case SpracheGuiArray(492) '"Image mounten"
                If frmWillkommen2.txtImage.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information"))
                    ' This is the standard abort path used throughout: clear the running-task
                    ' flag, re-enable Back and Next, then leave before lblStatus is touched.
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If
                ' An Integer assigned to Text becomes "1". lblStatus doubles as a status marker
                ' that the "USB vorbereiten" branch reads back below.
                frmWillkommen2.lblStatus.Text = 1
                FkSammlung.Image_Mounten()

            Case SpracheGuiArray(494) '"Updates integrieren"
                If frmWillkommen2.txtImage.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If
                If frmWillkommen2.txtUpdates.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 457), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                ' The update folder is checked in three steps, in this order: image path empty,
                ' update folder empty, update folder missing on disk.
                If Not IO.Directory.Exists(frmWillkommen2.txtUpdates.Text) Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1161), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                ' Unlike the earlier checks, this message box is SystemModal. lblStatus is set to
                ' 1 only when the mount directory exists.
                Dim VerzeichnisEingabe As New System.IO.DirectoryInfo(PfadEingabeverzeichnis)
                If VerzeichnisEingabe.Exists = False Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 458), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                Else
                    frmWillkommen2.lblStatus.Text = 1
                End If

                ' The parser splits each line of autorun.inf on ";" and looks only at the first
                ' field. A missing file makes the constructor throw, and nothing in this method
                ' catches it.
                Using Datei As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\autorun.inf"))
                    Datei.TextFieldType = FileIO.FieldType.Delimited
                    Datei.SetDelimiters(";")
                    While Not Datei.EndOfData
                        Dim Zeile As String() = Datei.ReadFields()
                        ' Matches are exact and case-sensitive, and the first matching header
                        ' wins. For example, a line "[AutoRun.Amd64]" yields text 852 followed by
                        ' "x64". If neither header appears, BitVersion keeps its previous value.
                        If Zeile(0) = "[Autorun]" Then
                            Austausch_Modulübergreifend.BitVersion = SpracheGUI.GetText(SpracheDiesesSystem, 852) & "x86"
                            Exit While
                        ElseIf Zeile(0) = "[AutoRun.Amd64]" Then
                            Austausch_Modulübergreifend.BitVersion = SpracheGUI.GetText(SpracheDiesesSystem, 852) & "x64"
                            Exit While
                        End If
                    End While
                End Using

                FkSammlung.Updates_Integrieren()

            Case SpracheGuiArray(497) '"Image speichern"
                ' These three maintenance actions run without input checks and mark lblStatus as
                ' "0" rather than 1.
                frmWillkommen2.lblStatus.Text = "0"
                FkSammlung.Image_Speichern()

            Case SpracheGuiArray(498) '"Mounteinträge verwerfen"
                frmWillkommen2.lblStatus.Text = "0"
                FkSammlung.Image_Verwerfen()

            Case SpracheGuiArray(499) '"Probleme beheben"
                frmWillkommen2.lblStatus.Text = "0"
                FkSammlung.Image_Probleme()

            Case SpracheGuiArray(496) '"Dateien integrieren"
                If frmWillkommen2.txtImage.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 456), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If
                ' File integration takes its source folder from the same txtSuchbegriffVerzeichnis
                ' box used by the update search, and reuses message 457.
                If frmWillkommen2.txtSuchbegriffVerzeichnis.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 457), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                If Not IO.Directory.Exists(frmWillkommen2.txtSuchbegriffVerzeichnis.Text) Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1161), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                ' WAIKWeitereDateien is shared. The driver branch writes its own folder into the
                ' same field, so it always holds the folder of the last action dispatched.
                Austausch_Modulübergreifend.WAIKWeitereDateien = frmWillkommen2.txtSuchbegriffVerzeichnis.Text

                frmWillkommen2.lblStatus.Text = 1
                FkSammlung.WeitereDateienIntegrieren()

            ' This branch clears IsRunnningTask before calling the DVD routine and restores the
            ' previous subtitle. It also copies GWC.Aktion into AktionSonstiges, as the USB branch
            ' does.
            Case SpracheGuiArray(501) '"Windows-DVD erstellen"
                frmWillkommen2.lblStatus.Text = "0"
                GWC.IsRunnningTask = False
                frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
                GWC.AktionSonstiges = GWC.Aktion
                FkSammlung.DVD_Windows_Erstellen()

            Case SpracheGuiArray(493) '"Paketübersicht"
                Dim VerzeichnisEingabe As New System.IO.DirectoryInfo(PfadEingabeverzeichnis)
                If VerzeichnisEingabe.Exists = False Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 458), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                Else
                    frmWillkommen2.lblStatus.Text = 1
                End If
                FkSammlung.InstalliertePaketeErmitteln()

            Case SpracheGuiArray(495) '"Treiber integrieren"
                ' The driver branch checks only the driver folder, being empty and then existing,
                ' and not the image path.
                If frmWillkommen2.txtTreiber.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 778), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                If Not IO.Directory.Exists(frmWillkommen2.txtTreiber.Text) Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1161), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                Austausch_Modulübergreifend.WAIKWeitereDateien = frmWillkommen2.txtTreiber.Text
                frmWillkommen2.lblStatus.Text = 1
                FkSammlung.TreiberIntegrieren()

            Case SpracheGuiArray(502) '"Updates suchen"
                ' The update search needs both a folder and a search term. The folder's existence
                ' is checked only after both fields are known to be non-empty.
                If frmWillkommen2.txtSuchbegriffVerzeichnis.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 457), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                If frmWillkommen2.txtSuchbegriff.Text = "" Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 901), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                If Not IO.Directory.Exists(frmWillkommen2.txtSuchbegriffVerzeichnis.Text) Then
                    tmp = (MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1161), MsgBoxStyle.Information, "Information"))
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If

                frmWillkommen2.lblStatus.Text = 1
                ' The path here goes through GetDirectoryName first. For a value ending in a
                ' separator such as C:\Work\ this only drops the trailing backslash, giving
                ' C:\Work\DVD\autorun.inf as in the integration branch. Without a trailing
                ' separator it would step up one folder.
                Using Datei As New Microsoft.VisualBasic.FileIO.TextFieldParser(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash), "DVD\autorun.inf"))
                    Datei.TextFieldType = FileIO.FieldType.Delimited
                    Datei.SetDelimiters(";")
                    While Not Datei.EndOfData
                        Dim Zeile As String() = Datei.ReadFields()
                        If Zeile(0) = "[Autorun]" Then
                            Austausch_Modulübergreifend.BitVersion = SpracheGUI.GetText(SpracheDiesesSystem, 852) & "x86"
                            Exit While
                        ElseIf Zeile(0) = "[AutoRun.Amd64]" Then
                            Austausch_Modulübergreifend.BitVersion = SpracheGUI.GetText(SpracheDiesesSystem, 852) & "x64"
                            Exit While
                        End If
                    End While
                End Using

                ' Apart from the input checks and this flag, the branch ends in the same
                ' Updates_Integrieren call as update integration.
                GWC.IsSuchbegriffVerwenden = True
                FkSammlung.Updates_Integrieren()

            ' ESD creation is dispatched with no input checks and leaves lblStatus unchanged.
            Case SpracheGuiArray(594) '"ESD-Datei erstellen"
                FkSammlung.esdDatei_erstellen()


            Case SpracheGuiArray(500) '"USB vorbereiten"
                GWC.AktionSonstiges = GWC.Aktion
                ' The string comparison reads the marker written by earlier actions. When it is
                ' "1" the stick is not prepared. AktionSonstiges has already been set either way.
                If frmWillkommen2.lblStatus.Text = "1" Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1089), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                Else
                    frmWillkommen2.lblUntertitel.Text = GWC.UntertitelVorher
                    Tool.USBStick_erstellen()
                End If

            Case SpracheGuiArray(503) '"Image als ESD-Datei konvertieren"
                ' GetExtension includes the dot and the comparison is case-sensitive, so
                ' "image.ESD" is rejected as well as "image.wim".
                If System.IO.Path.GetExtension(frmWillkommen2.txtImage.Text) <> ".esd" Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 963), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If
                If Not IO.File.Exists(frmWillkommen2.txtImage.Text) Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 964), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If
                ' This replaces the unquoted GWC.PfadWindowsImage stored at the top with the
                ' textbox path wrapped in double quotes. The index is read from the form again.
                Austausch_Modulübergreifend.Image = Chr(34) & frmWillkommen2.txtImage.Text & Chr(34)
                Austausch_Modulübergreifend.Imageindex = frmWillkommen2.NumIndex.Value
                FkSammlung.ESD_konvertieren()


        End Select
    End Sub

    ''' <summary>
    ''' The partition-mode check reads USBStickPartitionieren as it stands on entry, before the
    ''' option buttons further down assign it.
    ''' </summary>
    Public Sub USBStickErstellen()

        If Austausch_Modulübergreifend.USBStickPartitionieren = True Then
            If frmWillkommen2.txtLaufwerkDatenpartition.Text = "" Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1452), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                Exit Sub
            End If
        End If

        If frmWillkommen2.cmbUSB.Text = "" Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 904), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub
        End If

        ' My.Computer.Info.OSVersion is a dotted string such as "6.1.7601.65536". Version compares
        ' it part by part, so 6.1.x passes and 5.1.2600 is rejected with message 435.
        If New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 0) Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 435), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
            GWC.IsRunnningTask = False
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnWeiter.Enabled = True
            Exit Sub
        End If

        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0) Then

            Try
                If System.IO.File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) Then

                End If
            Catch ex As Exception

            End Try


            ' FAT32 is the default. NTFS is stored only after the user confirms message 832.
            If frmWillkommen2.chkNTFS.Checked = False Then Austausch_Modulübergreifend.DateisystemStick = "FAT32"

            If frmWillkommen2.chkNTFS.Checked = True Then
                ' MsgBox returns a MsgBoxResult, which is turned into a string and then compared
                ' with vbNo.
                Dim tmp As String = CStr(MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 832), MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information"))
                ' Declining the NTFS warning aborts before any setting for the stick is stored.
                If tmp = vbNo Then
                    GWC.IsRunnningTask = False
                    frmWillkommen2.btnZurück.Enabled = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    Exit Sub
                End If
                Austausch_Modulübergreifend.DateisystemStick = "NTFS"
            End If

            Austausch_Modulübergreifend.Produktschlüssel = frmWillkommen2.txtProductKey.Text
            ' The two options set the mode flags as opposite values. If neither is checked, both
            ' flags keep their earlier values.
            If frmWillkommen2.optPartitionierung.Checked = True Then Austausch_Modulübergreifend.USBStickPartitionieren = True : Austausch_Modulübergreifend.USBStickNurDatenKopieren = False
            If frmWillkommen2.optNurKopieren.Checked = True Then
                Austausch_Modulübergreifend.USBStickNurDatenKopieren = True
                Austausch_Modulübergreifend.USBStickPartitionieren = False
            End If
            ' Left keeps only the first character, so "E:\" becomes "E". An empty textbox yields
            ' an empty string.
            Austausch_Modulübergreifend.LaufwerkDatenpartition = Left(frmWillkommen2.txtLaufwerkDatenpartition.Text, 1)


            ' Any exception from StickVorbereiten takes the usual abort path. It additionally
            ' calls Tool.SperreStartmenüAufheben and shows the exception message.
            Try
                Dim BackgroundFunktionen As New BGW_Funktionen
                ' The combo text is cut to its first character, so an entry such as "F: (USB)"
                ' passes just "F".
                BackgroundFunktionen.StickVorbereiten(Left(frmWillkommen2.cmbUSB.Text, 1))
            Catch ex As Exception
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                GWC.IsRunnningTask = False
                Tool.SperreStartmenüAufheben()
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Information")
                Exit Sub
            End Try

        End If
    End Sub

End Class
End Namespace
