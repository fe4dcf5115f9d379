' Turns a list of download entries into parallel per-update arrays and downloads those files one
' at a time with the shared ClientWUA web client, showing progress on frmWillkommen2 and the
' taskbar. Download_WUA parses every line of Austausch_Modulübergreifend.Downloadeintrag into
' Downloads, Links, Titel, Beschreibungen, Veröffentlicht and ID. It then starts an asynchronous
' download for the entry at the class-level counter Zähler and advances that counter. The progress
' handler reads Austausch.Anzahl and Austausch.GesamtAnzahl, which Download_WUA sets before each
' download, to draw the overall and per-file bars. Verfahren switches both methods between WUA and
' WSUS behaviour.
Imports System.IO
Imports System.Net

Namespace WindowsApplication1
Partial Class BGW_Funktionen

    ''' <summary>
    ''' Each call refills the arrays from the entry list but starts only the single download at
    ''' index Zähler, so the next file needs another call with Zähler already advanced.
    ''' </summary>
    Public Function Download_WUA() As Boolean
        Dim eintragZweiDimensional() As String
        Dim Felder() As String
        Dim ZählerEintrag As Int32 = 0
        Dim ZählerGefunden As Int32 = 0
        Dim y As Int32 = 0
        Dim Ziel As String
        ' These texts build the caption "Text1 n Text2 total: title", for example entry 3 of 5.
        Dim Text1 As String = SpracheGUI.GetText(SpracheDiesesSystem, 611)
        Dim Text2 As String = SpracheGUI.GetText(SpracheDiesesSystem, 612)
        Dim Text3 As String = SpracheGUI.GetText(SpracheDiesesSystem, 613)

        Try
            ' Each carriage-return-separated line is one update entry.
            eintragZweiDimensional = Split(Austausch_Modulübergreifend.Downloadeintrag.ToString, vbCr)
        Catch ex As Exception

        End Try
        frmWillkommen2.lblText.Text = SpracheGuiArray(166)
        ' In driver mode with no drivers found, the method shows a notice, clears the driver
        ' state, returns to the driver start tab chosen by AktionEinstiegsbild, and unlocks the UI
        ' without downloading anything.
        If Austausch_Modulübergreifend.Art = "treiber" And Austausch_Modulübergreifend.AnzahlTreiber = 0 Then
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 608), MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Information")
            Austausch_Modulübergreifend.Art = ""
            frmWillkommen2.txtTreiberNetzwerkcomputer.Text = ""
            frmWillkommen2.Text = "Get WSUS Content .NET"
            If GWC.AktionEinstiegsbild = "treiber_lokal_einstiegsbild" Then
                frmWillkommen2.TabControl1.SelectTab(46)
            ElseIf GWC.AktionEinstiegsbild = "treiber_einstiegsbild" Then
                frmWillkommen2.TabControl1.SelectTab(47)
            End If
            Tool.SperreStartmenüAufheben()
            Tool.ProgressbarAuswählen("continuous", False, 0, 0)
            Exit Function
        End If

        Austausch.GesamtAnzahl = eintragZweiDimensional.GetUpperBound(0)
        For y = 0 To eintragZweiDimensional.GetUpperBound(0)
            ' Field layout: 0 download URL, 1 local path, 2 info link, 3 title, 4 description, 5
            ' published, 6 ID.
            Felder = Split(eintragZweiDimensional(y).ToString, ";")
            Try
                ' When the downloaded file's name starts with msipatchregfix, any file already at
                ' the field 1 path is deleted first.
                If LCase(Left(Path.GetFileName(Felder(0)), 14)) = "msipatchregfix" Then
                    If File.Exists(Felder(1)) = True Then
                        File.Delete(Felder(1))
                    End If
                End If
                Downloads(ZählerEintrag) = Felder(0)
                Links(ZählerEintrag) = Felder(2)
                Titel(ZählerEintrag) = Felder(3)
                ID(ZählerEintrag) = Felder(6)
                ' Descriptions are capped at 495 characters; a 600-character text becomes its
                ' first 492 characters plus "..." (492 + 3 = 495).
                If Felder(4).Length <= 495 Then
                    Beschreibungen(ZählerEintrag) = Felder(4)
                End If
                If Felder(4).Length > 495 Then
                    Beschreibungen(ZählerEintrag) = Left(Felder(4), 492) & "..."
                End If
                Veröffentlicht(ZählerEintrag) = Felder(5)
            Catch ex As Exception
                ' A line with too few fields throws here, and every array gets text 0 at this
                ' index, so all six arrays stay aligned with the entry count.
                Downloads(ZählerEintrag) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                Links(ZählerEintrag) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                Titel(ZählerEintrag) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                Beschreibungen(ZählerEintrag) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                Veröffentlicht(ZählerEintrag) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
                ID(ZählerEintrag) = SpracheGUI.GetText(SpracheDiesesSystem, 0)
            End Try
            ' Both counters rise once per line, including failed lines, so ZählerGefunden is zero
            ' only when there were no lines.
            ZählerEintrag = ZählerEintrag + 1
            ZählerGefunden = ZählerGefunden + 1
        Next
        eintragZweiDimensional = Nothing
        Felder = Nothing
        Try
            ' Trimming to ZählerEintrag makes GetUpperBound(0) + 1 equal the number of entries,
            ' which the title and progress totals below rely on.
            Array.Resize(Downloads, ZählerEintrag)
            Array.Resize(Links, ZählerEintrag)
            Array.Resize(Titel, ZählerEintrag)
            Array.Resize(Beschreibungen, ZählerEintrag)
            Array.Resize(Veröffentlicht, ZählerEintrag)
            Array.Resize(ID, ZählerEintrag)
        Catch ex As Exception
        End Try

        ' Both counters are cleared so the progress handler shows nothing stale if no download
        ' starts.
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0
        If ZählerGefunden <> 0 Then
            Ziel = GWC.UpdateverzeichnisMitBackShlash
            Try
                If Verfahren = "WUA" Then
                    If Austausch_Modulübergreifend.Art <> "treiber" Then
                        ' Normal updates are saved straight into the update directory under the
                        ' file name taken from the URL.
                        ClientWUA.DownloadFileAsync(New Uri(Downloads(Zähler)), Ziel & "\" & Path.GetFileName(Downloads(Zähler)))
                    End If
                    If Austausch_Modulübergreifend.Art = "treiber" Then
                        ' Drivers are saved under Ziel\Treiber\ID\ so files from different drivers
                        ' with the same name stay apart.
                        ClientWUA.DownloadFileAsync(New Uri(Downloads(Zähler)), Ziel & "\" & Treiber & "\" & ID(Zähler) & "\" & Path.GetFileName(Downloads(Zähler)))
                    End If
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 609) & Path.GetFileName(Downloads(Zähler)) & SpracheGUI.GetText(SpracheDiesesSystem, 610))
                    ' Anzahl is 1-based: with Zähler = 2 and five entries, Anzahl = 3 and
                    ' GesamtAnzahl = 5, read by the progress handler.
                    Austausch.Anzahl = Zähler + 1
                    Austausch.GesamtAnzahl = Downloads.GetUpperBound(0) + 1
                    frmWillkommen2.lnkInfos.Text = Links(Zähler)
                    frmWillkommen2.rtbText.Text = Beschreibungen(Zähler)
                    frmWillkommen2.Text = Text1 & Zähler + 1 & Text2 & Downloads.GetUpperBound(0) + 1 & ": " & Titel(Zähler)
                    frmWillkommen2.lblTitel2.Text = Text1 & Zähler + 1 & Text2 & Downloads.GetUpperBound(0) + 1 & ": " & Titel(Zähler)
                End If
                If Verfahren = "WSUS" Then
                    ' In WSUS mode the target file is named after the title field, not after the
                    ' URL.
                    ClientWUA.DownloadFileAsync(New Uri(Downloads(Zähler)), Ziel & "\" & Path.GetFileName(Titel(Zähler)))
                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 609) & Path.GetFileName(Titel(Zähler)) & SpracheGUI.GetText(SpracheDiesesSystem, 610))
                    Austausch.Anzahl = Zähler + 1
                    Austausch.GesamtAnzahl = Downloads.GetUpperBound(0) + 1
                End If
                ' Zähler advances only when the download started without an exception, so a failed
                ' start leaves it pointing at the same entry.
                Zähler = Zähler + 1
            Catch ex As Exception
                ' After the error is shown, WUA mode clears the search and copy lists and their
                ' detail fields, re-enables navigation, restores the previous action and switches
                ' to tab 2.
                MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Information")
                If Verfahren = "WUA" Then
                    frmWillkommen2.lbGefunden.Items.Clear()
                    frmWillkommen2.lbKopieren.Items.Clear()
                    frmWillkommen2.txtSuchGefunden.Text = ""
                    frmWillkommen2.lnkInformation.Text = ""
                    frmWillkommen2.rtbBeschreibungDownload.Text = ""
                    frmWillkommen2.lblGröße.Text = ""
                    frmWillkommen2.lblVeröffentlicht.Text = ""
                    frmWillkommen2.lblVol.Text = 0
                    frmWillkommen2.lblComputer.Text = ""
                    frmWillkommen2.lblZiel.Text = ""
                    frmWillkommen2.txtSuchKopieren.Text = ""
                    frmWillkommen2.Label13.Text = SpracheGuiArray(92)
                    frmWillkommen2.Label12.Text = SpracheGuiArray(447)
                    frmWillkommen2.txtFremde.Text = ""
                    frmWillkommen2.optLokal.Checked = True
                    frmWillkommen2.txtNetzwerk.Text = ""
                    frmWillkommen2.optLokal.Checked = True
                    frmWillkommen2.btnWeiter.Enabled = True
                    frmWillkommen2.btnZurück.Enabled = True
                    GWC.Aktion = GWC.AktionVorher
                    frmWillkommen2.TabControl1.SelectTab(2)
                End If
                If Verfahren = "WSUS" Then
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Runs on each DownloadProgressChanged of ClientWUA and maps the file count and the current
    ''' file's percentage onto the form bars and the taskbar.
    ''' </summary>
    Private Sub Download_WUA_Fortschritt(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles ClientWUA.DownloadProgressChanged
        Try
            If Verfahren = "WUA" Then
                Try
                    ' The overall bar counts files: Maximum is the total and Value is the 1-based
                    ' index of the file in progress.
                    frmWillkommen2.pgrAlleDateien.Maximum = Austausch.GesamtAnzahl
                    frmWillkommen2.pgrAlleDateien.Value = Austausch.Anzahl
                    ' With a single file the overall bar is full at once.
                    If Austausch.GesamtAnzahl = 1 Then
                        frmWillkommen2.pgrAlleDateien.Value = 1
                    End If
                    ' The current-file bar ends at the percentage. Stepping back one value (never
                    ' below Minimum) in between makes the visual-styles bar redraw without its
                    ' rising animation.
                    frmWillkommen2.pgrAktulleDatei.Value = e.ProgressPercentage
                    frmWillkommen2.pgrAktulleDatei.Value = Math.Max(frmWillkommen2.pgrAktulleDatei.Minimum, e.ProgressPercentage - 1)
                    frmWillkommen2.pgrAktulleDatei.Value = e.ProgressPercentage
                    If Austausch.Anzahl = Austausch.GesamtAnzahl Then
                        frmWillkommen2.pgrAlleDateien.Value = Austausch.GesamtAnzahl
                    End If
                    ' On the last file the overall bar is pinned full and the current-file bar's
                    ' Maximum is reset to 100 before the same three-step update.
                    If Austausch.Anzahl >= Austausch.GesamtAnzahl Then
                        frmWillkommen2.pgrAlleDateien.Maximum = Austausch.GesamtAnzahl
                        frmWillkommen2.pgrAlleDateien.Value = Austausch.GesamtAnzahl
                        frmWillkommen2.pgrAktulleDatei.Maximum = 100
                        frmWillkommen2.pgrAktulleDatei.Value = e.ProgressPercentage
                        frmWillkommen2.pgrAktulleDatei.Value = Math.Max(frmWillkommen2.pgrAktulleDatei.Minimum, e.ProgressPercentage - 1)
                        frmWillkommen2.pgrAktulleDatei.Value = e.ProgressPercentage
                    End If
                    ' The taskbar shows the percentage for a single file (e.g. 40 of 100) and
                    ' otherwise the file count (e.g. 3 of 5).
                    If Austausch.GesamtAnzahl = 1 Then
                        TaskbarAnzeige("download", "fortschritt", e.ProgressPercentage, 100)
                    End If
                    If Austausch.GesamtAnzahl <> 1 Then
                        TaskbarAnzeige("download", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
                    End If
                Catch ex As Exception
                End Try

            End If
            If Verfahren = "WSUS" Then
                Try
                    ' WSUS mode updates only the taskbar, with the same single-file or file-count
                    ' rule. The string "1" is compared to the count after VB's implicit
                    ' conversion.
                    If Austausch.GesamtAnzahl = "1" Then
                        TaskbarAnzeige("download", "fortschritt", e.ProgressPercentage, 100)
                    End If
                    If Austausch.GesamtAnzahl <> "1" Then
                        TaskbarAnzeige("download", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
                    End If
                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception
            ' Errors inside the inner blocks are swallowed. Only other errors reach this message,
            ' after which the welcome form is shown again in either mode.
            MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Information")
            If Verfahren = "WUA" Then
                frmWillkommen2.Show()
            End If
            If Verfahren = "WSUS" Then
                frmWillkommen2.Show()
            End If
        End Try
    End Sub
End Class
End Namespace
