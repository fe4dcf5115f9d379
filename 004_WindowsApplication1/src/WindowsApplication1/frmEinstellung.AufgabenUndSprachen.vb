Imports System.Globalization
Imports System.IO

Namespace WindowsApplication1
Partial Public Class frmEinstellung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hands a task of the task tree (its Tag, a Case of AufgabeInitialisieren) to the main window,
    ''' which the jobs report to. A page that only explains the task (Aktion "..._einstiegsbild")
    ''' is confirmed at once, as Next would; a page that asks for input stays open.
    ''' </summary>
    Private Sub AufgabeImHauptfenster(ByVal Aufgabe As String)
        Me.Close()
        frmWillkommen2.Show()
        StartMenue.AufgabeInitialisieren(Aufgabe)
        If GWC.Aktion Like "*_einstiegsbild" Then StartMenue.AufgabeStarten()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmWillkommen2.ZielverzeichnisAuswählen(txtZiel)
    End Sub

    ''' <summary>
    ''' "More tools": runs the entry of cmbExperte. The forms that return here (by Sonstiges or
    ''' Zweck) are opened over this one; the other tools are tasks of the main window.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Select Case cmbExperte.Text
            Case SpracheGUI.GetText(SpracheDiesesSystem, 407) : AufgabeImHauptfenster("treiber_lokal")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 408)
                Austausch_Modulübergreifend.Sonstiges = "treiber"
                Me.Hide()
                frmNetzwerkcomputer.Show()
            Case SpracheGUI.GetText(SpracheDiesesSystem, 836)
                ' The adoption of the German update entries, as frmWillkommen offers it at the first start.
                Austausch_Modulübergreifend.Zweck = "einstellung"
                Austausch_Modulübergreifend.ÜbernahmeDeutscheUpdates = True
                Me.Hide()
                frmNetzwerkcomputer.Show()
            Case SpracheGUI.GetText(SpracheDiesesSystem, 815)
                Austausch_Modulübergreifend.Sonstiges = "einstellungen"
                Me.Hide()
                frmNetzwerkinstallation.Show()
            Case SpracheGUI.GetText(SpracheDiesesSystem, 824) : AufgabeImHauptfenster("SHA1_Werte")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 409) : AufgabeImHauptfenster("beschreibung")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 410)
                Me.Hide()
                frmVerwaltung.Show()
            Case SpracheGUI.GetText(SpracheDiesesSystem, 411) : AufgabeImHauptfenster("ausgewählte_dateien_kopieren")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 412) : AufgabeImHauptfenster("ergebnisprotokoll")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 413) : AufgabeImHauptfenster("bereinigung")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 414)
                Me.Hide()
                frmRemoteInfos.Show()
            Case SpracheGUI.GetText(SpracheDiesesSystem, 415) : AufgabeImHauptfenster("updateverzeichnis_neu_erstellen")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 416) : AufgabeImHauptfenster("komponenten_xp_herunterladen")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 417) : AufgabeImHauptfenster("sysinternalssuite_aktualisieren")
            Case SpracheGUI.GetText(SpracheDiesesSystem, 418) : AufgabeImHauptfenster("Systemwiederherstellung")
        End Select
    End Sub

    ''' <summary>
    ''' The drive of the USB stick (its root, e.g. "E:\"); Button2 stores it as "USB-Stick".
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim FD As New FolderBrowserDialog
        FD.Description = SpracheGUI.GetText(SpracheDiesesSystem, 470)
        FD.ShowDialog()
        If FD.SelectedPath <> "" Then txtUSBStick.Text = Path.GetPathRoot(FD.SelectedPath)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        SprachenHinzufügen(lbSprachen, lbSprachenAusgewählt)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        SprachenEntfernen(lbSprachenAusgewählt)
    End Sub

    ''' <summary>
    ''' The languages are stored as three-letter Windows names ("Sprachen", e.g. "DEU;ENU") and
    ''' listed as every culture of that name, so a language comes and goes together with its
    ''' related ones (German, German (Germany)).
    ''' </summary>
    Private Shared Function VerwandteSprachen(ByVal Anzeigename As String) As List(Of String)
        Dim Verwandte As New List(Of String)
        For Each Kultur As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
            If Kultur.DisplayName = Anzeigename Then
                For Each Verwandt As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
                    If Verwandt.ThreeLetterWindowsLanguageName = Kultur.ThreeLetterWindowsLanguageName AndAlso Not Verwandte.Contains(Verwandt.DisplayName) Then Verwandte.Add(Verwandt.DisplayName)
                Next
            End If
        Next
        Return Verwandte
    End Function

    ''' <summary>
    ''' "Add": the languages marked in Verfügbar with their related ones into Ausgewählt, each once.
    ''' </summary>
    Friend Shared Sub SprachenHinzufügen(ByVal Verfügbar As ListBox, ByVal Ausgewählt As ListBox)
        For Each Sprache As Object In Verfügbar.SelectedItems
            For Each Verwandt As String In VerwandteSprachen(Sprache.ToString)
                If Not Ausgewählt.Items.Contains(Verwandt) Then Ausgewählt.Items.Add(Verwandt)
            Next
        Next
    End Sub

    ''' <summary>
    ''' "Remove": the marked language and its related ones, which would otherwise store it again.
    ''' </summary>
    Friend Shared Sub SprachenEntfernen(ByVal Ausgewählt As ListBox)
        For Each Sprache As String In Ausgewählt.SelectedItems.Cast(Of Object).Select(Function(x) x.ToString).ToList
            For Each Verwandt As String In VerwandteSprachen(Sprache)
                Ausgewählt.Items.Remove(Verwandt)
            Next
            Ausgewählt.Items.Remove(Sprache)
        Next
    End Sub

    Private Sub LinkLabel7_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        frmWillkommen2.WindowsUpdateAnzeigen()
    End Sub

    Private Sub LinkLabel11_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel11.LinkClicked
        Dim BGW_Funktionen As New BGW_Funktionen
        BGW_Funktionen.UpdatedienstNeustart()
    End Sub

    Private Sub LinkLabel15_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel15.LinkClicked
        AufgabeImHauptfenster("Update_zur_Datei")
    End Sub

    Private Sub LinkLabel16_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel16.LinkClicked
        AufgabeImHauptfenster("Temp_WSUS")
    End Sub

    Private Sub lnkDatenbestand_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDatenbestand.LinkClicked
        Dim BGW_Funktionen As New BGW_Funktionen
        BGW_Funktionen.DatenbestandÜbernehmen()
    End Sub

    Private Sub lnkListeUpdates_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkListeUpdates.LinkClicked
        AufgabeImHauptfenster("Liste_aller_Dateien")
    End Sub

End Class
End Namespace
