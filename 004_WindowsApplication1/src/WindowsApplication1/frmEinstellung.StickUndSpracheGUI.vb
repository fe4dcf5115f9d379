' Handles the USB-stick and interface-language parts of the settings form. Button11 reloads
' translated strings into the captions and rebuilds the cmbExperte, cmbInfos and cmbUSB lists,
' which the other handlers then read. Button9 matches cmbInfos against the same translated texts
' to choose what to open, and Button10, NumGröße and txtGrößeMB all work on the drive chosen in
' cmbUSB. NumGröße holds a percentage of that drive and txtGrößeMB the matching megabytes; each
' recomputes the other, the box only when Enter is pressed. Between the two form parts, the
' Balloon class wraps a NotifyIcon to show or remove tray balloons.
Imports System.Globalization
Imports System.IO

Namespace WindowsApplication1
Partial Public Class frmEinstellung
    Inherits System.Windows.Forms.Form


#Region "Komponenten"



    ''' <summary>
    ''' Opens the folder, file or page chosen in cmbInfos through the shell. Each branch compares
    ''' the combo text with the same GetText entry Button11 used to fill the list, so both must use
    ''' the current SpracheDiesesSystem or nothing matches.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' The checks are separate Ifs rather than ElseIf, so a branch runs for each text that
        ' equals the selection; with distinct texts that is at most one.
        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 419) Then
            ' GetDirectoryName gives the parent of the update directory, for example
            ' "C:\Updates\Win" becomes "C:\Updates".
            Dim sup As String = Path.GetDirectoryName(Updateverzeichnis)
            Try
                Process.Start(sup)
            Catch ex As Exception
                ' Any start failure, such as a missing path, is shown to the user instead of
                ' ending the handler.
                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try

        End If
        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 420) Then
            Dim werkzeug As New Tools
            Dim pfad As String


            Try
                ' Reads the install path from the registry twice and drops its final character.
                ' For example, a value of "C:\App\" opens "C:\App".
                pfad = Strings.Left(werkzeug.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad"), (Len(werkzeug.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad")) - 1))
                Process.Start(pfad)
            Catch ex As Exception
                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If


        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 421) Then

            Try
                Process.Start(Backupverzeichnis)
            Catch ex As Exception
                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try
        End If
        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 422) Then
            Try
                Process.Start(GWC.UpdatesCSV)
            Catch ex As Exception
                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try

        End If
        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 423) Then
            Try
                Process.Start(InfosTXT)
            Catch ex As Exception
                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try

        End If
        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 424) Then
            Try
                Process.Start(GWC.ExcludeTXT)
            Catch ex As Exception
                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
            End Try

        End If
        If cmbInfos.Text = SpracheGUI.GetText(SpracheDiesesSystem, 425) Then
            ' This branch has no Try, so a failure to start the browser is not caught here.
            Process.Start("http://technet.microsoft.com/en-us/library/cc720442.aspx")

        End If
    End Sub

    ''' <summary>
    ''' Prepares the removable drive picked in cmbUSB, but only after the OS version, the
    ''' file-system choice and the image size allow it.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' The OS version is compared as a number. For example, 6.1.7601.65536 and 10.0.19045
        ' pass.
        If New Version(My.Computer.Info.OSVersion.ToString) < New Version(6, 0) Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 435), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

            Exit Sub
        End If


        If New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0) Then

            Try
                ' A Windows image over the FAT32 single-file limit of 4 GiB minus one byte
                ' (4294967295) cannot be copied to a FAT32 stick. Without NTFS checked, the user
                ' is told and preparation stops.
                If File.Exists(Path.Combine(Updateverzeichnis, "DVD\sources\Install.wim")) Then
                    If chkNTFS.Checked = False Then
                        Dim größe As Long
                        ' FileLen returns Long, so sizes above 4 GiB fit without overflow.
                        größe = FileSystem.FileLen(Path.Combine(Updateverzeichnis, "DVD\sources\Install.wim"))
                        If größe > 4294967295 Then
                            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 436), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

                            Exit Sub
                        End If
                    End If

                End If
            Catch ex As Exception

            End Try

            ' The file system and the product key are stored in the shared module before
            ' StickVorbereiten is called.
            If chkNTFS.Checked = False Then Austausch_Modulübergreifend.DateisystemStick = "FAT32"

            If chkNTFS.Checked = True Then
                Dim antwort As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 832), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Information")
                ' Answering No to the NTFS confirmation leaves the shared values unchanged and
                ' prepares nothing.
                If antwort = vbNo Then Exit Sub

                Austausch_Modulübergreifend.DateisystemStick = "NTFS"
            End If
            Austausch_Modulübergreifend.Produktschlüssel = txtProductKey.Text

            Try
                Dim bgw_fkt As New BGW_Funktionen

                ' Only the drive letter is passed, for example "E:\" gives "E".
                bgw_fkt.StickVorbereiten(Strings.Left(cmbUSB.Text, 1))
            Catch ex As Exception

                MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                ' The form is shown again after a failed preparation.
                Me.Show()

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Converts the percentage in NumGröße into megabytes of the selected drive. For example, a
    ''' 16,000,000,000-byte drive at 50 % gives 8,000,000,000 bytes and 7629 MB. An empty or invalid
    ''' drive text makes DriveInfo throw, and the empty Catch leaves the box unchanged.
    ''' </summary>
    Private Sub NumGröße_ValueChanged(sender As Object, e As EventArgs) Handles NumGröße.ValueChanged
        Try
            Dim prozent As Decimal
            Dim Größe As Long
            Dim meinDriveinfo As New DriveInfo(cmbUSB.Text)

            prozent = (meinDriveinfo.TotalSize * (NumGröße.Value / 100))
            ' Assigning the Decimal to a Long rounds it to whole bytes.
            Größe = prozent
            txtGrößeMB.Text = CInt(Größe / 1024 / 1024)

        Catch ex As Exception

        End Try
    End Sub

End Class

    ''' <summary>
    ''' Wraps a WinForms NotifyIcon for tray balloons. The NOTIFYICONDATA layout and its constants
    ''' mirror the shell's Shell_NotifyIcon structure and flags.
    ''' </summary>
    Public Class Balloon
        Private Declare Function Shell_NotifyIconA Lib "shell32" (ByVal dwMessage As Integer, ByRef pnid As NOTIFYICONDATA) As Integer
        ' Ballooninfo message type
        Public Const NIM_SETFOCUS = &H3
        ''' <summary>
        ''' The values match ToolTipIcon (None 0, Info 1, Error 3), so NotifyBalloon can cast one to
        ''' the other directly.
        ''' </summary>
        Public Enum BalloonMessageType
            None = 0
            Info = 1
            [Error] = 3
        End Enum
        ' balloon flags for shell_notifyicon api
        Public Const NIF_MESSAGE = &H1
        Public Const NIF_ICON = &H2
        Public Const NIF_STATE = &H8
        Public Const NIF_INFO = &H10
        Public Const NIF_TIP = &H4
        ' messages for shell_notifyicon api
        Public Const NIM_ADD = &H0
        Public Const NIM_MODIFY = &H1
        Public Const NIM_DELETE = &H2
        Public Const NIM_SETVERSION = &H4
        Public Const NOTIFYICON_VERSION = &H5
        ' ballooninfo icons
        Public Const NIIF_ERROR = &H3
        Public Const NIIF_INFO = &H1
        Public Const NIIF_NONE = &H0
        Public Structure NOTIFYICONDATA
            Public cbSize As Integer
            Public hwnd As IntPtr
            Public uID As Integer
            Public uFlags As Integer
            Public uCallbackMessage As IntPtr
            Public hIcon As IntPtr
            ''' <summary>
            ''' ByValTStr with a size constant marshals the string inline as a fixed buffer of that
            ''' many characters: 128 for the tip, 256 for the text and 64 for the title.
            ''' </summary>
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=128)> Public szTip As String
            Public dwState As Integer
            Public dwStateMask As Integer
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=256)> Public szInfo As String
            Public uTimeout As Integer
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=64)> Public szInfoTitle As String
            Public dwInfoFlags As Integer
        End Structure

        ''' <summary>
        ''' Shows Text under Titel as a balloon of the tray icon for Timeout milliseconds. An empty
        ''' text takes down the balloon shown before. Without an icon there is nothing to show.
        ''' </summary>
        Public Shared Sub NotifyBalloon(ByVal Icon As NotifyIcon, ByVal Titel As String, ByVal Text As String, ByVal Typ As BalloonMessageType, ByVal Timeout As Integer)
            If Icon Is Nothing Then Exit Sub
            If Text = "" Then
                ' Hiding the icon and showing it again drops any balloon already on screen.
                Icon.Visible = False
                Icon.Visible = True
                Exit Sub
            End If
            Icon.Visible = True
            Icon.ShowBalloonTip(Timeout, Titel, Text, CType(Typ, ToolTipIcon))
        End Sub

        ''' <summary>
        ''' Takes the tray icon (and its balloon) off the notification area.
        ''' </summary>
        Public Shared Sub DeleteIcon(ByVal Icon As NotifyIcon, ByVal Titel As String, ByVal Text As String, ByVal Typ As BalloonMessageType, ByVal Timeout As Integer)
            If Icon Is Nothing Then Exit Sub
            ' Only Icon is used; the title, text, type and timeout are ignored.
            Icon.Visible = False
        End Sub
    End Class

Partial Public Class frmEinstellung


    Private Sub LinkLabel1_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Opens the drive root chosen in cmbUSB in the shell; any failure shows a translated
            ' message instead.
            Process.Start(cmbUSB.Text)
        Catch ex As Exception
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 437), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        End Try

    End Sub

    ''' <summary>
    ''' Turns the megabytes typed into txtGrößeMB back into a percentage of the drive when Enter is
    ''' pressed. For example, 7629 MB on a 15259 MB drive gives 49.996, stored as 50. Setting
    ''' NumGröße fires its ValueChanged handler, which rewrites the box from the rounded percentage.
    ''' </summary>
    Private Sub txtGrößeMB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGrößeMB.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub

        Try
            Dim meinDriveinfo As New DriveInfo(cmbUSB.Text)


            Dim Wertgrößeangeeben As Integer
            ' As a Byte, a result above 255 or below 0 throws OverflowException. A value outside
            ' NumGröße's Minimum and Maximum throws when assigned. Both are caught and shown in a
            ' message box.
            Dim neuerWertProzentual As Byte

            Wertgrößeangeeben = CInt(txtGrößeMB.Text)

            neuerWertProzentual = Wertgrößeangeeben / CInt(meinDriveinfo.TotalSize / 1024 / 1024) * 100
            NumGröße.Value = neuerWertProzentual
        Catch ex As Exception
            MsgBox(ex.Message.ToString(), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

        End Try
    End Sub

    ''' <summary>
    ''' Acts only while the shared Sonstiges flag holds "sprache_wechseln". It scans every culture
    ''' for a display name equal to the chosen text and stores its three-letter Windows language
    ''' name. If several match, the last one wins; if none match, SpracheDiesesSystem is left
    ''' unchanged.
    ''' </summary>
    Private Sub cmbSpracheGUI_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpracheGUI.SelectedIndexChanged
        If Austausch_Modulübergreifend.Sonstiges <> "sprache_wechseln" Then Exit Sub

        Dim Sprache As CultureInfo
        For Each Sprache In CultureInfo.GetCultures(CultureTypes.AllCultures)

            If Sprache.DisplayName = cmbSpracheGUI.Text Then
                SpracheDiesesSystem = Sprache.ThreeLetterWindowsLanguageName
            End If
        Next Sprache
    End Sub


    ''' <summary>
    ''' Reloads the translated strings and applies them to this form and to frmWillkommen, then
    ''' rebuilds the three combo lists. SpracheGuiArray must be filled by SpracheGUIinArrayEinlesen
    ''' before the captions are read, so that call comes first.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click


        Dim werkzeug As New Tools
        Dim sprGUI As New Sprache_GUI
        sprGUI.SpracheGUIinArrayEinlesen()
        Me.Text = SpracheGuiArray(0)
        Label2.Text = SpracheGuiArray(1)
        Label5.Text = SpracheGuiArray(2)
        Label16.Text = SpracheGuiArray(3)
        tbEinstellungen.TabPages(0).Text = SpracheGuiArray(4)
        tbEinstellungen.TabPages(1).Text = SpracheGuiArray(5)
        tbEinstellungen.TabPages(2).Text = SpracheGuiArray(6)
        tbEinstellungen.TabPages(3).Text = SpracheGuiArray(7)
        tbEinstellungen.TabPages(4).Text = SpracheGuiArray(8)
        tbEinstellungen.TabPages(5).Text = SpracheGuiArray(9)
        tbEinstellungen.TabPages(6).Text = SpracheGuiArray(10)

        GroupBox1.Text = SpracheGuiArray(11)
        Label3.Text = SpracheGuiArray(12)
        lnkDatenbestand.Text = SpracheGuiArray(13)
        GroupBox3.Text = SpracheGuiArray(14)
        chkVerwaltung.Text = SpracheGuiArray(15)
        optFestplatte.Text = SpracheGuiArray(408)
        optStick.Text = SpracheGuiArray(409)
        optNetzwerk.Text = SpracheGuiArray(410)
        chkStartauswahl.Text = SpracheGuiArray(17)
        Label6.Text = SpracheGuiArray(18)
        Label7.Text = SpracheGuiArray(19)
        LinkLabel15.Text = SpracheGuiArray(20)
        lnkListeUpdates.Text = SpracheGuiArray(21)
        LinkLabel16.Text = SpracheGuiArray(22)
        GroupBox6.Text = SpracheGuiArray(23)
        chkServer.Text = SpracheGuiArray(24)
        Label4.Text = SpracheGuiArray(25)
        LinkLabel7.Text = SpracheGuiArray(26)
        LinkLabel11.Text = SpracheGuiArray(27)
        GroupBox2.Text = SpracheGuiArray(28)
        Label18.Text = SpracheGuiArray(29)
        Button7.Text = SpracheGuiArray(30)
        GroupBox7.Text = SpracheGuiArray(31)
        Label19.Text = SpracheGuiArray(32)

        Button8.Text = SpracheGuiArray(33)

        Label11.Text = SpracheGuiArray(34)
        Label12.Text = SpracheGuiArray(35)
        Label9.Text = SpracheGuiArray(36)
        Label21.Text = SpracheGuiArray(37)
        Label14.Text = SpracheGuiArray(38)
        Label10.Text = SpracheGuiArray(39)
        Label8.Text = SpracheGuiArray(40)
        Label15.Text = SpracheGuiArray(41)
        Label17.Text = SpracheGuiArray(42)
        GroupBox10.Text = SpracheGuiArray(43)
        Label20.Text = SpracheGuiArray(44)
        GroupBox11.Text = SpracheGuiArray(45)
        Label1.Text = SpracheGuiArray(46)
        LinkLabel1.Text = SpracheGuiArray(47)
        Label22.Text = SpracheGuiArray(48)
        Label23.Text = SpracheGuiArray(49)
        Button10.Text = SpracheGuiArray(50)
        GroupBox8.Text = SpracheGuiArray(51)
        chkVorschlag.Text = SpracheGuiArray(52)
        GroupBox5.Text = SpracheGuiArray(53)
        Button5.Text = SpracheGuiArray(54)
        GroupBox9.Text = SpracheGuiArray(55)
        Button9.Text = SpracheGuiArray(56)
        GroupBox4.Text = SpracheGuiArray(57)
        Button2.Text = SpracheGuiArray(58)
        Button4.Text = SpracheGuiArray(59)
        Button3.Text = SpracheGuiArray(60)
        lblÜbersetzer.Text = SpracheGuiArray(61)
        Label24.Text = SpracheGuiArray(62)
        GroupBox12.Text = SpracheGuiArray(402)
        chkNTFS.Text = SpracheGuiArray(403)
        Label25.Text = SpracheGuiArray(406)


        frmWillkommen.Label1.Text = SpracheGuiArray(65)
        frmWillkommen.Label2.Text = SpracheGuiArray(66)
        frmWillkommen.optUpdates.Text = SpracheGuiArray(67)
        frmWillkommen.optUpdateInfos.Text = SpracheGuiArray(68)
        frmWillkommen.optVerwaltung.Text = SpracheGuiArray(69)
        frmWillkommen.optBenutzer.Text = SpracheGuiArray(70)
        frmWillkommen.optOptionen.Text = SpracheGuiArray(71)
        frmWillkommen.Button1.Text = SpracheGuiArray(72)
        frmWillkommen.Button2.Text = SpracheGuiArray(73)


        cmbExperte.Items.Clear()
        cmbInfos.Items.Clear()
        cmbUSB.Items.Clear()

        ' Which expert entries appear, and in what order, depends on Verfahren. If it is neither
        ' "WUA" nor "WSUS", cmbExperte stays empty and selecting item 0 below throws.
        If Verfahren = "WUA" Then
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 407)) ' Offline Source automationsbereit
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 408)) ' Offline Source spezifische IDs
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 815)) 'vorhandene Patchliste verwenden

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 824))

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 409)) ' Offline Source vor Datum X

            If BetaFeatures = True Then
                cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 410)) ' Offline Source Datum von-Datum bis
            End If


            ' Only removable drives that are ready are listed, so a stick with no medium or not
            ' yet mounted is left out.
            For Each meinDriveinfo As DriveInfo In DriveInfo.GetDrives()
                If meinDriveinfo.DriveType = DriveType.Removable AndAlso meinDriveinfo.IsReady Then
                    cmbUSB.Items.Add(meinDriveinfo.Name)

                End If
            Next
            Try
                ' With no suitable drive, item 0 is missing and the exception disables Button10,
                ' so no stick can be prepared.
                cmbUSB.Text = cmbUSB.Items.Item(0).ToString()

                Dim Meindriveinfo As New DriveInfo(cmbUSB.Text)
                Dim prozent As Decimal
                Dim Größe As Long

                ' The size box starts from the current NumGröße percentage, computed the same way
                ' as in NumGröße_ValueChanged.
                prozent = (Meindriveinfo.TotalSize * (NumGröße.Value / 100))
                Größe = prozent
                txtGrößeMB.Text = CInt(Größe / 1024 / 1024)

            Catch ex As Exception
                Button10.Enabled = False

            End Try

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 411)) ' neue Updates Liste
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 412)) 'drittanbieter Updates
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 413)) ' alte Updateliste auf DC Ziehen
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 414)) 'nicht sichtbare updates

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 415)) 'framework über wsus installieren

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 416)) ' VL Zusätze
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 417)) ' Finale Updateinstallation bei Automationsverfahren

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 418)) ' Abschluss feststellen

        End If

        If Verfahren = "WSUS" Then
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 815)) 'vorhandene Patchliste verwenden
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 412)) 'drittanbieter Updates
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 414)) 'nicht sichtbare updates
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 415)) 'framework über wsus installieren
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 416)) ' VL Zusätze
        End If
        cmbExperte.Text = cmbExperte.Items.Item(0).ToString

        ' These entries use the same text numbers that Button9 compares against, in the same
        ' order.
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 419))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 420))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 421))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 422))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 423))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 424))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 425))
        cmbInfos.Text = cmbInfos.Items.Item(0).ToString

    End Sub


#End Region


End Class
End Namespace
