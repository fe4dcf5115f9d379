' Fills the settings form when it loads. It labels the form's controls from the language array and
' shows system facts: Windows version and service pack, the .NET runtime, computer, user, the
' write time of GWC.exe and the UI language. It then copies the stored registry settings and the
' globals Verfahren, InstArt and Startauswahl into checkboxes and option buttons, with later steps
' overriding earlier ones. The WSUS and WUA modes disable different controls and fill the expert
' combo box differently. The product list is read from the semicolon file InfosTXT only while the
' shared Produkte list is empty, so later loads reuse it.
Imports WindowsApplication1.AusgelagerteFunktionen
Imports System.Management
Imports WUApiLib
Imports Microsoft.Win32

Namespace WindowsApplication1
Partial Public Class frmEinstellung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per load of this form instance; every step below works on controls and globals set
    ''' elsewhere, so it assumes SpracheGuiArray, Verfahren, InstArt, Startauswahl and
    ''' Updateverzeichnis are already filled.
    ''' </summary>
    Private Sub frmEinstellung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Texte in die Form laden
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


        ' The three install-target option buttons take their captions from indexes 408 to 410
        ' rather than the running sequence.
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


        Dim BSVersionService As String
        Dim AppService As String
        Dim Benutzer As String


        Dim B As New Tools
        Dim HilfeKlasse As New WUA
        Dim WMIAufruf As New WMIQuery

        Dim strRegWuservDotNet As String

        ' The culture list and the chosen languages are loaded before the system facts below are
        ' gathered.
        Dim AusgelagerteFunktion As New AusgelagerteFunktionen

        ' Weitere Sprachen laden
        AusgelagerteFunktion.frmEinstellung_KulturenLaden()

        AusgelagerteFunktion.frmEinstellung_GewählteSprachenLaden()

        Austausch_Modulübergreifend.Sonstiges = "sprache_wechseln"


        Try
            ' CSDVersion is wrapped in parentheses, so "Service Pack 1" becomes " (Service Pack
            ' 1)" and is appended to the Windows name further down.
            BSVersionService = " (" & WMIAufruf.LokaleWMIAbfrage("SELECT * FROM Win32_OperatingSystem", "CSDVersion") & ")"
            ' An empty CSDVersion yields just " ()", which is cleared so no empty brackets appear;
            ' a failed WMI query also leaves the text empty.
            If BSVersionService = " ()" Then BSVersionService = ""
        Catch ex As Exception
            BSVersionService = ""
        End Try


        AppService = My.Application.Info.DirectoryPath & "\GWC.exe"

        Dim myFile As New System.IO.FileInfo(AppService)

        ' The user shown is the owner of a running gwc.exe process; when none is found, the
        ' current account name is used, lowercased.
        Benutzer = B.GetProcessOwnerByName("gwc.exe")
        If Benutzer = "" Then Benutzer = My.User.Name.ToLower


        ' Vista and later show the WMI version text in BSVersionWMI, while older systems fall back
        ' to the runtime's OS version string.
        If VistaUndHöher = True Then
            lblVersion.Text = BSVersionWMI
        End If

        If VistaUndHöher = False Then
            lblVersion.Text = My.Computer.Info.OSVersion.ToString
        End If

        lblDotNet.Text = Environment.Version.ToString
        lblComputer.Text = My.Computer.Name
        lblBenutzer.Text = Benutzer
        lblAppVersion.Text = My.Application.Info.Version.ToString
        ' The write time of GWC.exe in the application folder serves as the build stamp, shown as
        ' short date plus short time.
        lblKompiliert.Text = myFile.LastWriteTime.ToShortDateString & " " & myFile.LastWriteTime.ToShortTimeString
        lblSystemtyp.Text = SystemTyp


        lblWindows.Text = My.Computer.Info.OSFullName & BSVersionService
        ' Shows the three-letter Windows language name and the locale ID, for example "DEU /
        ' 1031".
        lblSprache.Text = My.Computer.Info.InstalledUICulture.ThreeLetterWindowsLanguageName.ToUpper & " / " & My.Computer.Info.InstalledUICulture.LCID.ToString

        myFile = Nothing

        AusgelagerteFunktion.frmEinstellung_IPAdressen_anzeigen()

        ' In WSUS mode the server, suggestion, start-choice and two link options are locked, and
        ' the hard-disk target is preselected, although the InstArt checks below can still change
        ' that selection.
        If Verfahren = "WSUS" Then

            chkServer.Enabled = False

            optFestplatte.Checked = True

            chkVorschlag.Enabled = False

            LinkLabel7.Enabled = False
            LinkLabel11.Enabled = False
            chkStartauswahl.Enabled = False

            ' The WSUS setup key supplies the SQL server and database names; they are shown and
            ' also written to the event log between texts 405 and 406.
            Dim rk As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")
            lblSQlServer.Text = rk.GetValue("SqlServerName")
            lblDatenbank.Text = rk.GetValue("SqlDatabaseName")


            B.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 405) & rk.GetValue("SqlServerName") & SpracheGUI.GetText(SpracheDiesesSystem, 406) & rk.GetValue("SqlDatabaseName"))


            rk.Close()
            ' The same setup key is opened again to read VersionString for the check below.
            rk = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")

            ' The leading number of the version is compared, so "6.3" and "10.0" count as at or
            ' above 6.2 and "3.0" (or a missing value) does not.
            If Val(CStr(rk.GetValue("VersionString"))) >= 6.2 Then

                LinkLabel15.Enabled = False
                lnkListeUpdates.Enabled = False

            End If
            rk.Close()

        End If

        ' In WUA mode the two update-list links are always disabled, whatever the version.
        If Verfahren = "WUA" Then

            LinkLabel15.Enabled = False
            lnkListeUpdates.Enabled = False

        End If

        ' Only the folder part of the update directory is shown, so "C:\Updates\Data" appears as
        ' "C:\Updates" and "C:\Updates\" as "C:\Updates".
        txtZiel.Text = System.IO.Path.GetDirectoryName(Updateverzeichnis)


        strRegWuservDotNet = B.RegLesen("Software\Solvaren\GWC.NET\", "VerwaltungNachDownload")

        ' The stored text is compared with the numbers 0 and 1; any other value leaves the
        ' checkbox at its designer state.
        If strRegWuservDotNet = 0 Then

            chkVerwaltung.Checked = False

        End If

        If strRegWuservDotNet = 1 Then

            chkVerwaltung.Checked = True

        End If

        ' InstArt "0", "1" and "2" pick USB stick, hard disk and network; the stick path box and
        ' its button are only enabled for the stick.
        If InstArt = "0" Then
            optStick.Checked = True
            txtUSBStick.Enabled = True
        End If

        If InstArt = "1" Then
            optFestplatte.Checked = True
            txtUSBStick.Enabled = False
            Button6.Enabled = False

        End If

        If InstArt = "2" Then
            optNetzwerk.Checked = True
        End If


        ' Automatic start re-enables the stick path box and button even when hard disk was chosen
        ' above, so this check must stay after the InstArt checks.
        If Startauswahl = "Automatik" Then
            txtUSBStick.Enabled = True
            Button6.Enabled = True
        End If



        txtUSBStick.Text = B.RegLesen("Software\Solvaren\GWC.NET\", "USB-Stick")

        ' Only the values "WindowsUpdate" and "Default" change the checkbox; anything else keeps
        ' its current state.
        If B.RegLesen("Software\Solvaren\GWC.NET\", "Server") = "WindowsUpdate" Then chkServer.Checked = True
        If B.RegLesen("Software\Solvaren\GWC.NET\", "Server") = "Default" Then chkServer.Checked = False


        If Startauswahl = "Manuell" Then

            chkStartauswahl.Checked = True

        End If

        If Startauswahl = "Automatik" Then

            chkStartauswahl.Checked = False

        End If

        If B.RegLesen("Software\Solvaren\GWC.NET\", "Vorschlagswerte") = "0" Then

            chkVorschlag.Checked = False

        End If

        If B.RegLesen("Software\Solvaren\GWC.NET\", "Vorschlagswerte") = "1" Then

            chkVorschlag.Checked = True

        End If

        ' The Netzwerkinstallation value runs after InstArt, so it decides the network option in
        ' the end, clearing or setting it regardless of InstArt "2".
        If B.RegLesen("Software\Solvaren\GWC.NET\", "Netzwerkinstallation") = "0" Then

            optNetzwerk.Checked = False

        End If

        If B.RegLesen("Software\Solvaren\GWC.NET\", "Netzwerkinstallation") = "1" Then

            optNetzwerk.Checked = True

        End If


        GroupBox11.Visible = True


        ' The order of Add calls fixes each entry's position in the combo box; entry 836 is
        ' skipped when SpracheOS is "1031", and entry 410 is added only with beta features.
        If Verfahren = "WUA" Then

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 407))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 408))
            If SpracheOS <> "1031" Then cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 836))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 815))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 824))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 409))

            If BetaFeatures = True Then cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 410))


            For Each Laufwerk As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives

                ' Only removable drives that are ready are listed, since TotalSize can only be
                ' read from a ready drive.
                If Laufwerk.DriveType = IO.DriveType.Removable AndAlso Laufwerk.IsReady Then

                    cmbUSB.Items.Add(Laufwerk.Name)

                End If

            Next Laufwerk

            Try

                ' With no ready removable drive Items(0) raises, and the Catch below disables
                ' Button10 so no size can be used.
                cmbUSB.Text = cmbUSB.Items(0).ToString

                Dim xDrive As System.IO.DriveInfo = New System.IO.DriveInfo(cmbUSB.Text)
                Dim lngGröße As Int64

                ' The size is the given percentage of the drive, for example an 8589934592-byte
                ' stick at 50 gives 4294967296 bytes, which the next line turns into 4096 MB.
                lngGröße = xDrive.TotalSize * (NumGröße.Value / 100)

                txtGrößeMB.Text = CStr(CInt(lngGröße / 1024 / 1024))

            Catch ex As Exception

                Button10.Enabled = False

            End Try

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 411))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 412))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 413))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 414))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 415))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 416))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 417))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 418))


        End If

        If Verfahren = "WSUS" Then

            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 815))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 412))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 414))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 415))
            cmbExperte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 416))

        End If

        ' The first entry is preselected; this needs Verfahren to be "WSUS" or "WUA" so that one
        ' of the blocks above has filled the list.
        cmbExperte.Text = cmbExperte.Items(0).ToString

        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 419))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 420))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 421))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 422))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 423))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 424))
        cmbInfos.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 425))

        cmbInfos.Text = cmbInfos.Items(0).ToString


        ' GroupBox11 was made visible earlier, so only automatic start hides it, and any other
        ' Startauswahl value keeps it shown.
        If Startauswahl = "Automatik" Then GroupBox11.Visible = False

        If Startauswahl = "Manuell" Then GroupBox11.Visible = True

        If BetaFeatures = True Then

            txtProductKey.Visible = True
            Label25.Visible = True

        End If

        Try

            ' When reading the agent version fails, the Catch offers to install the agent, but
            ' only on systems whose major version is below 6.
            lblWUAVersion.Text = HilfeKlasse.WUVersion

        Catch ex As Exception

            ' The major version is compared as a number. For example, 5.1 is below 6, so the
            ' install offer appears only before Vista.
            If Environment.OSVersion.Version.Major < 6 Then

                Dim Antwortbox As String

                Antwortbox = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 426), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal, "Information")

                If Antwortbox = vbYes Then

                    Try

                        ' The first three characters of the version string are compared as text,
                        ' so "5.1" sorts below "6.0".
                        If Microsoft.VisualBasic.Left(My.Computer.Info.OSVersion.ToString, 3) < "6.0" Then
                            ' The pointer size picks the installer: 4 bytes means a 32-bit
                            ' process, 8 bytes a 64-bit one; the stored install path is joined
                            ' directly to the file name, so it must end with a backslash.
                            If IntPtr.Size = 4 Then B.ProgrammAusführen(B.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad") & "WindowsUpdateAgent30-x86.exe", "/quiet")
                            If IntPtr.Size = 8 Then B.ProgrammAusführen(B.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad") & "windowsupdateagent30-x64.exe", "/quiet")

                        End If

                    Catch ex2 As Exception

                        ' Installer start failures are only reported to the user, and loading goes
                        ' on.
                        MsgBox(ex2.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

                    End Try


                End If 'Antwort Yes

            End If ' Windows XP


        End Try


        ' The products are parsed from InfosTXT only while the shared list is empty; once filled,
        ' later loads take the ElseIf branch and reuse it.
        If Produkte.Count = 0 Then

            Try

                If Verfahren = "WSUS" Then

                    lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 427))
                    ' WSUS mode shows a single notice entry (427) and leaves the Try at once, so
                    ' Produkte stays empty and this branch runs again on the next load.
                    Exit Try

                Else

                    Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(InfosTXT)

                        MyReader.TextFieldType = FileIO.FieldType.Delimited
                        MyReader.SetDelimiters(";")
                        Dim currentRow As String()

                        While Not MyReader.EndOfData

                            currentRow = MyReader.ReadFields()

                            ' Field 13 holds the category; the three general categories add
                            ' nothing, Feature Packs add field 12 instead, and every other
                            ' category is added itself.
                            If currentRow(13) = "Security Updates" Then

                            ElseIf currentRow(13) = "Service Packs" Then

                            ElseIf currentRow(13) = "Updates" Then

                            Else

                                If currentRow(13) <> "Feature Packs" Then Produkte.Add(currentRow(13))
                                If currentRow(13) = "Feature Packs" Then Produkte.Add(currentRow(12))

                            End If


                        End While

                    End Using

                End If

                ' Duplicates are removed before sorting, so each product appears once in
                ' alphabetical order.
                Produkte = B.DeleteDoublicates(Produkte)

                Produkte.Sort()

                ' The listbox is cleared only after parsing succeeds; a row with fewer than 14
                ' fields raises, and the Catch adds notice 428 in WUA mode.
                lbProdukte.Items.Clear()
                'Laden der Produkte und Ersetzen der alten Werte durch die neuen
                For i As Integer = 0 To Produkte.Count - 1
                    lbProdukte.Items.Add(Produkte(i).ToString)
                Next i

            Catch ex As Exception

                If Verfahren = "WSUS" Then

                    lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 427))

                End If

                If Verfahren = "WUA" Then

                    lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 428))


                End If

            End Try


        ElseIf Produkte.Count > 0 Then

            ' The cached list is cleaned and sorted again before the listbox is refilled from it.
            lbProdukte.Items.Clear()

            Produkte = B.DeleteDoublicates(Produkte)
            Produkte.Sort()

            Try
                'Laden der Produkte und Ersetzen der alten Werte durch die neuen
                For i As Integer = 0 To Produkte.Count - 1

                    lbProdukte.Items.Add(Produkte(i).ToString)

                Next i

            Catch ex As Exception

                If Verfahren = "WSUS" Then

                    lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 427))

                End If

                If Verfahren = "WUA" Then

                    lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 428))

                End If

            End Try

        End If

    End Sub

    ''' <summary>
    ''' The about form is shown through its default instance and this form is only hidden, not
    ''' closed, so its control state stays in place.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        frmÜber2.Show()
        Me.Hide()

    End Sub

End Class
End Namespace
