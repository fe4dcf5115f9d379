' Copies WSUS update files listed in a shared text buffer into the local update directory on a
' BackgroundWorker, then resets the wizard form. The DoWork handler splits the buffer into
' "source;target" entries. For each entry it publishes file details and a counter through
' Austausch, then copies the file into a folder chosen by WSUS_Produktfamilie_Produkt_Parameter.
' The progress handler turns the Austausch counters into progress bar and taskbar state on the UI
' thread. The completion handler detaches all three handlers from the worker, re-enables
' navigation, clears lists and labels, and picks the next tab from GWC.AktionVorher and
' WSUS_Produkt_Erfassung.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Path
Imports System.Security.Principal

Imports System.Globalization
Imports System.Management
Imports Microsoft.WindowsAPICodePack

Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Imports Microsoft.UpdateServices.Administration
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.WindowsAPICodePack.Shell.Interop
Imports System.Linq.Expressions

Namespace WindowsApplication1
Partial Class BGW_Funktionen


#Region "ab hier  -  WSUS-Update  kopieren im Hintergrund"
    ''' <summary>
    ''' Each vbCr-separated entry in Downloadeintrag has the form "sourcePath;targetPath". For
    ''' example, "C:\WSUS\a.cab;x\kb1.cab" gives Pfad "C:\WSUS", QuelleWSUS "a.cab" and Zieldatei
    ''' "kb1.cab", and the copy is named kb1.cab.
    ''' </summary>
    Private Sub bgw_Kopieren_WSUS(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim b As BackgroundWorker = CType(sender, BackgroundWorker)


        Dim x As Integer
        Dim array() As String
        Dim Ausgabe() As String
        Try
            array = Split(Austausch_Modulübergreifend.Downloadeintrag.ToString, vbCr)
        Catch ex As Exception

        End Try

        ' The loop runs once per entry, including an empty last entry left by a trailing vbCr.
        Dim upper As Integer = array.GetUpperBound(0)
        For x = 0 To upper

            ' A failure here, such as an entry without ";" or a missing source file, skips only
            ' the detail fields and the progress report; the copy block below still runs with
            ' whatever Ausgabe holds.
            Try
                Ausgabe = Split(array(x).ToString, ";")
                Austausch.Pfad = Path.GetDirectoryName(Ausgabe(0))

                Austausch.QuelleWSUS = Path.GetFileName(Ausgabe(0))
                Austausch.Zieldatei = Path.GetFileName(Ausgabe(1))
                Dim infoReader As System.IO.FileInfo
                infoReader = New System.IO.FileInfo(Ausgabe(0))

                ' Converts bytes to mebibytes, so 3,145,728 bytes becomes 3.
                Austausch.Größe = (infoReader.Length / 1024) / 1024

                Austausch.Erstelldatum = infoReader.LastWriteTime
                ' Anzahl is the zero-based index, so the progress handler sees 0 for the first
                ' file.
                Austausch.Anzahl = x
                infoReader = Nothing

                ' The progress handler reads the Austausch fields rather than the reported value.
                ' Because it runs later on the UI thread, those fields may already hold a later
                ' entry's data.
                b.ReportProgress(x)
            Catch ex As Exception

            End Try

            ' With "produkt", "produktfamilie" or "computer", the target is
            ' Updateverzeichnis\WSUS_Unterordner. With an empty parameter, the file goes straight
            ' into Updateverzeichnis. Any other value copies nothing. Overwrite is True, so an
            ' existing file with the target name is replaced.
            Try


                If Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = "produkt" Then
                    My.Computer.FileSystem.CopyFile(Ausgabe(0), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, GWC.WSUS_Unterordner_Updateverzeichnis, Path.GetFileName(Ausgabe(1))), True)
                End If
                If Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = "produktfamilie" Then
                    My.Computer.FileSystem.CopyFile(Ausgabe(0), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, GWC.WSUS_Unterordner_Updateverzeichnis, Path.GetFileName(Ausgabe(1))), True)
                End If

                If Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = "computer" Then
                    My.Computer.FileSystem.CopyFile(Ausgabe(0), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, GWC.WSUS_Unterordner_Updateverzeichnis, Path.GetFileName(Ausgabe(1))), True)
                End If
                If Austausch_Modulübergreifend.WSUS_Produktfamilie_Produkt_Parameter = "" Then
                    My.Computer.FileSystem.CopyFile(Ausgabe(0), IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileName(Ausgabe(1))), True)
                End If

            Catch ex As Exception
                ' A copy error is shown in a system-modal box and written to the event log, and
                ' the loop continues with the next entry.
                MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                Tool.EventLog(ex.Message.ToString)

            End Try


        Next
        ' Empties the shared buffer so a later run does not copy the same entries again.
        Austausch_Modulübergreifend.Downloadeintrag = ""

    End Sub
    Private Sub bgw_Kopieren_WSUS_Fortschritt(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)

        Try

            ' The range is chosen so that (Value - Minimum) / (Maximum - Minimum) equals Anzahl /
            ' GesamtAnzahl. With GesamtAnzahl 10 and Anzahl 3, Minimum is 7, Maximum is 17 and
            ' Value is 10, which shows 30 %. Since Anzahl is zero-based, the bar reaches (n-1)/n
            ' at the last file.
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        Catch ex As Exception
        End Try
        ' These repeat the same three assignments in their own Try. A failure in the first block
        ' therefore does not prevent this second attempt.
        Try
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrHauptContinous.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        Catch ex As Exception
        End Try

        ' The taskbar progress receives the same counters as the bar.
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End Sub
    Private Sub bgw_Kopieren_WSUS_Ende(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim b As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Detaching all three handlers lets the same BackgroundWorker be wired for a different job
        ' without these handlers firing again.
        RemoveHandler b.DoWork, AddressOf bgw_Kopieren_WSUS
        RemoveHandler b.ProgressChanged, AddressOf bgw_Kopieren_WSUS_Fortschritt
        RemoveHandler b.RunWorkerCompleted, AddressOf bgw_Kopieren_WSUS_Ende
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True

        ' Resets the continuous progress bar and lifts the start-menu lock before the form is
        ' reset.
        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

        Dim BGW As New BGW_Funktionen
        ' Aktion is cleared here; the branches below set it again from AktionVorher where a
        ' follow-up page needs it.
        GWC.Aktion = ""
        frmWillkommen2.lbKopierenWSUS.Items.Clear()
        frmWillkommen2.lbGefundenWSUS.Items.Clear()
        frmWillkommen2.lblUrspr.Text = ""
        frmWillkommen2.lblPFad.Text = ""
        frmWillkommen2.lblGr.Text = 0
        frmWillkommen2.lblErs.Text = ""
        frmWillkommen2.lblVolumen.Text = 0
        frmWillkommen2.Label135.Text = ""
        ' After extracting a single update by ID or KB number, clears the input box and returns to
        ' that page (tab 23 or 22). The product-capture branch further down can still override
        ' this tab.
        If GWC.AktionVorher = "wsus_extrahieren_id" Then
            frmWillkommen2.txtUpdateID.Text = ""
            frmWillkommen2.TabControl1.SelectTab(23)
        End If
        If GWC.AktionVorher = "wsus_extrahieren_kbnummer" Then
            frmWillkommen2.txtKB.Text = ""
            frmWillkommen2.TabControl1.SelectTab(22)
        End If
        ' This repeats the label reset already done above for these two actions.
        If GWC.AktionVorher = "wsus_alle_updates" Or GWC.AktionVorher = "wsus_computer" Then
            frmWillkommen2.lblUrspr.Text = ""
            frmWillkommen2.lblPFad.Text = ""
            frmWillkommen2.lblGr.Text = 0
            frmWillkommen2.lblErs.Text = ""
            frmWillkommen2.lblVolumen.Text = 0
            frmWillkommen2.Label135.Text = ""
        End If

        ' Switches the bar back to marquee style and restores the previous action before showing
        ' tab 46.
        If GWC.AktionVorher = "Alle_heruntergeladenen_WSUS_einstiegsbild" Then
            Tool.ProgressbarAuswählen("marquee", False, 0, 0)
            GWC.Aktion = GWC.AktionVorher
            frmWillkommen2.TabControl1.SelectTab(46)

        End If

        ' In product-capture mode, the counters are zeroed and Aktion ends as "verwaltung",
        ' overriding the AktionVorher assignment just before. The product, phase and language
        ' boxes are then rebuilt from scratch, and tab 5 is shown.
        If Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = True Then
            GWC.Aktion = GWC.AktionVorher
            Austausch_Modulübergreifend.GesamtAnzahl = 0
            Austausch.GesamtAnzahl = 0
            Austausch.Anzahl = 0
            frmWillkommen2.TreeView1.Enabled = False
            GWC.Aktion = "verwaltung"
            frmWillkommen2.cmbProdukte.Items.Clear()
            frmWillkommen2.cmbInstallationsphase.Items.Clear()
            frmWillkommen2.cmbSprache.Items.Clear()
            ' The localized text 533 is the first entry in all three combo boxes and serves as
            ' their default selection.
            frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
            frmWillkommen2.cmbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 973))
            frmWillkommen2.cmbProdukte.Items.Add("Windows 11")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 11 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2025")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2022")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 10")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 10 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2019")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2016")
            frmWillkommen2.cmbProdukte.Items.Add("Office")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 8.1 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 8")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 8 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012 R2")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2012")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 7")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 7 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 R2")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2008")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Vista 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Vista")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Home Server")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2003")
            frmWillkommen2.cmbProdukte.Items.Add("Windows XP 64bit")
            frmWillkommen2.cmbProdukte.Items.Add("Windows XP")
            frmWillkommen2.cmbProdukte.Items.Add("Windows Server 2000")
            frmWillkommen2.cmbProdukte.Items.Add("Windows 2000")


            ' Selects the first product entry, the localized text 533, as the visible default.
            frmWillkommen2.cmbProdukte.Text = frmWillkommen2.cmbProdukte.Items(0).ToString

            frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 533))
            frmWillkommen2.cmbInstallationsphase.Items.Add("Service Pack")
            ' Localized phase labels come from SpracheGuiArray, the others are fixed strings; the
            ' phase box again defaults to its first entry.
            frmWillkommen2.cmbInstallationsphase.Items.Add(SpracheGuiArray(387))
            frmWillkommen2.cmbInstallationsphase.Items.Add("Update")
            frmWillkommen2.cmbInstallationsphase.Text = frmWillkommen2.cmbInstallationsphase.Items(0).ToString
            Dim c As CultureInfo
            ' Adds the display name of every culture known to .NET, so the list size depends on
            ' the runtime's culture data.
            For Each c In CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
                frmWillkommen2.cmbSprache.Items.Add(c.DisplayName.ToString)
            Next
            ' The default text is set before sorting; Sorted = True then reorders all existing
            ' items alphabetically.
            frmWillkommen2.cmbSprache.Text = SpracheGUI.GetText(SpracheDiesesSystem, 533)
            frmWillkommen2.cmbSprache.Sorted = True
            ' Relabels the product-capture page controls with localized strings 676 to 685.
            frmWillkommen2.Label49.Text = SpracheGuiArray(676)
            frmWillkommen2.Label48.Text = SpracheGuiArray(677)
            frmWillkommen2.GroupBox16.Text = SpracheGuiArray(678)
            frmWillkommen2.Label54.Text = SpracheGuiArray(679)
            frmWillkommen2.chkLöschenVerhindern.Text = SpracheGuiArray(680)

            frmWillkommen2.Label46.Text = SpracheGuiArray(681)
            frmWillkommen2.Label53.Text = SpracheGuiArray(682)
            frmWillkommen2.Label47.Text = SpracheGuiArray(683)
            frmWillkommen2.Label50.Text = SpracheGuiArray(684)
            frmWillkommen2.Label51.Text = SpracheGuiArray(685)
            frmWillkommen2.TabControl1.SelectTab(5)

        End If

        ' Outside product-capture mode, both search lists are emptied and their search boxes are
        ' reset to the placeholder text 245. The server, product-family selection and capture
        ' checkbox are also cleared.
        If Austausch_Modulübergreifend.WSUS_Produkt_Erfassung = False Then
            GWC.Aktion = GWC.AktionVorher
            frmWillkommen2.lbGefundenWSUS.Items.Clear()
            frmWillkommen2.txtSuchGefundenWSUS.Text = SpracheGuiArray(245)
            frmWillkommen2.lblUrspr.Text = ""
            frmWillkommen2.lblPFad.Text = ""
            frmWillkommen2.lblGr.Text = ""
            frmWillkommen2.lblErs.Text = ""
            frmWillkommen2.lbVerstecktKopierenWSUS.Items.Clear()
            frmWillkommen2.lbKopierenWSUS.Items.Clear()
            frmWillkommen2.txtSuchKopierenWSUS.Text = SpracheGuiArray(245)
            frmWillkommen2.lblVolumen.Text = 0
            frmWillkommen2.Label134.Text = ""
            frmWillkommen2.Label135.Text = ""
            frmWillkommen2.lblWSUSServer.Text = ""
            frmWillkommen2.cmb_Produktfamilie_Produkt.Text = ""
            frmWillkommen2.cmb_Produktfamilie_Produkt.Items.Clear()
            frmWillkommen2.chkWSUSErfassung.Checked = False
            ' Only the product-family extraction returns to tab 46 here. The
            ' "Alle_heruntergeladenen" case already selected that tab above.
            If GWC.AktionVorher = "wsus_produktfamilien_extrahieren" Then
                frmWillkommen2.TabControl1.SelectTab(46)
            End If


        End If
    End Sub
#End Region

End Class
End Namespace
