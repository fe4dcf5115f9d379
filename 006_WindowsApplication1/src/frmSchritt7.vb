' Final wizard step in which the user copies entries from lbVorhanden into lbAuswahl and then
' starts processing with Button2. Processing first checks whether the Windows Update Agent can be
' called, and may offer its installer on Windows versions below 6.0. It then joins the chosen
' entries with semicolons and maps each entry to a product name through OS_Erkennung, adding
' sister systems where found. The resulting list goes to Klasse_BGW.UpdatedateiVerkleinern.
Imports Lang
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Text
Imports Microsoft.Win32

Public Class frmSchritt7

    ' ------------------------------------------------------------------------------------------
    ' Feldnamen und Werte ermitteln
    ' ------------------------------------------------------------------------------------------
    Dim SpracheGUI As New Translation
    Dim Austausch As New Klasse_Austausch

    ''' <summary>
    ''' Returns to the welcome form and closes this step.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        frmWillkommen.Show()
        Me.Close()
    End Sub
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        EinträgeZurücknehmen_Alle()
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        EinträgeÜbernehmen_Einzeln()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        EinträgeZurücknehmen_Einzeln()
    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click


        ' ------------------------------------------------------------------------------------------
        ' Deklaration der Variablen
        ' ------------------------------------------------------------------------------------------
        Dim Tools As New Tools
        ' The installation path read here is the folder where the x64 and x86 agent installers are
        ' looked up further down.
        Dim Installationspfad As String = Tools.RegLesen("Software\Solvaren\GWC.NET\", "Installationspfad")
        ' The form stays hidden for the rest of the run and is shown again only when the agent and
        ' both installers are missing.
        Me.Hide()
        Dim Installiert_64Bit As Boolean = False


        ' ------------------------------------------------------------------------------------------
        ' Prüfung ob der Windows-Update-Agent vorhanden ist
        ' Windows-Update-Agent ist nach wie vor standardmäßig bei Windows 7 installiert
        ' ------------------------------------------------------------------------------------------
        Dim Datei_Existiert As Boolean = False
        ' The agent counts as present if WUVersion returns without throwing; any exception marks
        ' it as absent.
        Try
            Dim WUA As New WUA
            WUA.WUVersion()
            Datei_Existiert = True
        Catch ex As Exception
            Datei_Existiert = False
        End Try


        ' --------------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Vor Windows Vista muss der Windows-Update-Agent installiert werden
        ' --------------------------------------------------------------------------------------------------------------------------------------------------------------
        If Not New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0) Then 'Bei Vista und Neueres ist die Installation des WUA's schon vorhanden, man braucht sie nicht mehr zu installieren
            ' Below version 6.0, an installer file in the installation folder also sets the flag,
            ' so from here on it means "agent callable or installer available".
            If File.Exists(Path.Combine(Installationspfad, "windowsupdateagent30-x64.exe")) Then Datei_Existiert = True
            If File.Exists(Path.Combine(Installationspfad, "windowsupdateagent30-x86.exe")) Then Datei_Existiert = True
            ' The agent check and install offer only apply when the shared source setting is
            ' exactly "Windows Update Agent".
            If Austausch_Modulübergreifend.Quelle.ToString = "Windows Update Agent" Then
                ' With neither agent nor installer, the shared setup flag is set and the method
                ' stops before any product list is built.
                If Datei_Existiert = False Then
                    MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 855), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    Austausch_Modulübergreifend_Setup.WindowsUpdateAgentInstallieren = True
                    Me.Show()
                    Exit Sub
                ElseIf Datei_Existiert = True Then
                    ' Probes the agent again; failing here means only the installer files exist,
                    ' so the user is asked (text 94) whether to install.
                    Dim WUA As New WUA
                    Try
                        WUA.WUVersion()
                    Catch ex As Exception
                        If Not New Version(My.Computer.Info.OSVersion.ToString) >= New Version(6, 0) Then
                            ' --------------------------------------------------------------------------------------------------------------------------------------------------------------
                            ' Vor Windows Vista muss der Windows-Update-Agent installiert werden
                            ' --------------------------------------------------------------------------------------------------------------------------------------------------------------
                            Dim Antwort As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 94), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal, "Information")
                            If Antwort = vbYes Then
                                ' SysWOW64\reg.exe exists only on 64-bit Windows, so its presence
                                ' selects the x64 installer.
                                If File.Exists(Environ("windir") & "\SysWOW64\reg.exe") Then '64 Bit Windows
                                    Tools.ProgrammAusführen(Installationspfad & "\windowsupdateagent30-x64.exe", "/quiet")
                                    Installiert_64Bit = True
                                End If
                                ' system32\reg.exe exists on both 32-bit and 64-bit Windows, so
                                ' Installiert_64Bit stops the x86 installer from also running on
                                ' 64-bit systems.
                                If File.Exists(Environ("windir") & "\system32\reg.exe") Then '32 Bit Windows
                                    If Installiert_64Bit = False Then Tools.ProgrammAusführen(Installationspfad & "\windowsupdateagent30-x86.exe", "/quiet")
                                End If
                            End If
                        End If
                    End Try
                End If
            End If
        End If


        ' ------------------------------------------------------------------------------------------
        '  Produktkürzel zusammensetzten
        ' ------------------------------------------------------------------------------------------
        Dim FeldName_Auswahl_Gekürzt As New StringBuilder("", 0, 0, 0)

        ' Joins all chosen entries with ";" between them, e.g. entries A and B give "A;B" with no
        ' trailing separator.
        For Zähler As Integer = 0 To lbAuswahl.Items.Count - 1
            FeldName_Auswahl_Gekürzt.Append(lbAuswahl.Items(Zähler).ToString)
            If Zähler < lbAuswahl.Items.Count - 1 Then
                FeldName_Auswahl_Gekürzt.Append(";")
            End If
        Next

        Dim X As Integer = 0
        Dim Produktname As String
        Dim Schwester_Produktname As String
        Dim OS_Erkennung As New OS_Erkennung
        ' Splits the joined text back into single entries; with an empty selection, Split yields
        ' one empty element, so the single-entry branch runs with an empty string.
        Dim Arr() As String = Split(FeldName_Auswahl_Gekürzt.ToString, ";")
        For X = 0 To Arr.GetUpperBound(0)
            ' Single entry: the product name is taken from the entry, and its sister system is
            ' appended unless SchwesterSystem returned language text 0. For example, product P
            ' with sister S gives "P;S".
            If Arr.Length = 1 Then
                Produktname = OS_Erkennung.ProduktZuKürzel(Arr(X).ToString)
                Schwester_Produktname = OS_Erkennung.SchwesterSystem(Produktname)
                If Schwester_Produktname = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then
                    Exit For
                Else
                    Produktname = Produktname & ";" & Schwester_Produktname
                End If
                Exit For
            End If
            ' Several entries: Produktname starts as Nothing, which concatenates as empty, so
            ' entry 0 contributes only its own product name. Each later entry appends its name,
            ' plus its sister when that is not text 0 and not already contained
            ' case-insensitively. For example, P1 and P2 with sister S2 give "P1;P2;S2".
            If Arr.Length > 1 Then
                If X = 0 Then
                    Produktname = Produktname & OS_Erkennung.ProduktZuKürzel(Arr(X).ToString)
                End If
                Schwester_Produktname = OS_Erkennung.SchwesterSystem(OS_Erkennung.ProduktZuKürzel(Arr(X).ToString))
                If X >= 1 Then
                    If Schwester_Produktname = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then
                        Produktname = Produktname & ";" & OS_Erkennung.ProduktZuKürzel(Arr(X).ToString)
                    End If
                    If Not Schwester_Produktname = SpracheGUI.GetText(SpracheDiesesSystem, 0) Then
                        If InStr(Produktname.ToString, Schwester_Produktname.ToString, CompareMethod.Text) <= 0 Then
                            Produktname = Produktname & ";" & OS_Erkennung.ProduktZuKürzel(Arr(X).ToString) & ";" & Schwester_Produktname
                        Else
                            Produktname = Produktname & ";" & OS_Erkennung.ProduktZuKürzel(Arr(X).ToString)
                        End If
                    End If
                End If
            End If
        Next X

        ' ------------------------------------------------------------------------------------------
        ' Semikolon am Ende entfernen
        ' ------------------------------------------------------------------------------------------
        If Microsoft.VisualBasic.Right(Produktname, 1) = ";" Then
            ' Drops one trailing semicolon so the list ends on a product name.
            Produktname = Microsoft.VisualBasic.Left(Produktname, Len(Produktname) - 1)
        End If

        ' The finished semicolon-separated product list is the only input handed on to the
        ' background class.
        Dim BGW As New Klasse_BGW
        BGW.UpdatedateiVerkleinern(Produktname)
        FeldName_Auswahl_Gekürzt = Nothing
    End Sub
    ''' <summary>
    ''' F6, F7 and F8 trigger the same actions as Button5, Button4 and Button3.
    ''' </summary>
    Private Sub frmInstallationAuswahl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown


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
    ''' <summary>
    ''' Copies every selected lbVorhanden entry into lbAuswahl. An entry whose text already appears
    ''' there is skipped, so repeated calls add no duplicates.
    ''' </summary>
    Private Sub EinträgeÜbernehmen_Einzeln()
        For Zähler As Integer = 0 To lbVorhanden.Items.Count - 1
            Dim Doppelt_Ja_Nein As Boolean = False
            If lbVorhanden.GetSelected(Zähler) Then
                For X As Integer = 0 To lbAuswahl.Items.Count - 1
                    If lbVorhanden.Items(Zähler).ToString = lbAuswahl.Items(X).ToString Then
                        Doppelt_Ja_Nein = True
                        Exit For
                    End If
                Next
                If Not Doppelt_Ja_Nein Then lbAuswahl.Items.Add(lbVorhanden.Items(Zähler).ToString)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes all chosen entries; this leaves the list that Button2 joins empty.
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Alle()
        lbAuswahl.Items.Clear()
    End Sub
    ''' <summary>
    ''' Removes only the entry at SelectedIndex; nothing happens when no entry is selected (-1).
    ''' </summary>
    Private Sub EinträgeZurücknehmen_Einzeln()
        If lbAuswahl.SelectedIndex > -1 Then
            lbAuswahl.Items.RemoveAt(lbAuswahl.SelectedIndex.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Fills the window title, labels and the two navigation buttons from fixed positions 65 to 70
    ''' of the loaded language array.
    ''' </summary>
    Private Sub frmSchritt7_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(65)
        Label2.Text = SpracheGuiArray(66)
        Label1.Text = SpracheGuiArray(67)
        Label3.Text = SpracheGuiArray(68)
        Button2.Text = SpracheGuiArray(69)
        Button1.Text = SpracheGuiArray(70)
    End Sub
End Class
