' Shows a menu of archive tasks and, on confirm, closes itself and passes control to the chosen
' workflow or form. On load it takes its captions from SpracheGuiArray entries 74 to 83. When
' Startauswahl is "Automatik" it disables three of the options. Unless IsRemoteInstallation is
' set, it deletes a leftover temp file and folder whose paths come from the registry, then resets
' both registry values to "Keine Angabe".
Imports System.IO

Namespace WindowsApplication1
Public Class frmArchiv_Übersicht
    Dim Austausch As New BGW_Austausch
 
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
        frmWillkommen.Show()
    End Sub

    ''' <summary>
    ''' Each option is tested in its own If, so if none is checked the click does nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim mytools As New Tools
        Dim mybgw_funktionen As New BGW_Funktionen

        If optArchiv.Checked = True Then     'Update-Archiv verwalten
            mybgw_funktionen.DownloadVerwalten()
        End If
        If optInstallation.Checked = True Then      'Updates Installieren
            Me.Close()
            mytools.InstallationsAuswahl()
            frmInstallationAuswahl.Show()
        End If
        If optFehlend.Checked = True Then   'Fehlende Updates installieren
            Me.Close()
            frmFehlendeUpdates.Show()
        End If
        If optVeraltet.Checked = True Then   'Veraltete Updates suchen
            Me.Close()
            ' The scan targets the local machine by passing its own computer name.
            mybgw_funktionen.ScanVeralteteUpdates(My.Computer.Name.ToString, False, False)
        End If
        If optIntegration.Checked = True Then   'Updates herausfiltern
            Me.Close()
            frmIntegrationAuswahl.Show()
        End If
    End Sub

    Private Sub frmArchiv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = SpracheGuiArray(74)
        Label1.Text = SpracheGuiArray(75)
        Label2.Text = SpracheGuiArray(76)
        optArchiv.Text = SpracheGuiArray(77)
        optVeraltet.Text = SpracheGuiArray(78)
        optFehlend.Text = SpracheGuiArray(79)
        optInstallation.Text = SpracheGuiArray(80)
        optIntegration.Text = SpracheGuiArray(81)
        Button1.Text = SpracheGuiArray(82)
        Button2.Text = SpracheGuiArray(83)
        Dim mytools As New Tools
        ' In automatic mode only the archive and outdated-update options stay usable.
        If Startauswahl = "Automatik" Then
            optInstallation.Enabled = False
            optIntegration.Enabled = False
            optFehlend.Enabled = False
        End If

        ' "Keine Angabe" marks that no temp folder is recorded, so cleanup is skipped.
        If mytools.RegLesen("Software\Solvaren\GWC.NET", "Temp") <> "Keine Angabe" Then
            If Not IsRemoteInstallation Then
                Try
                    ' A failed file delete is ignored so the folder cleanup below still runs.
                    System.IO.File.Delete(mytools.RegLesen("Software\Solvaren\GWC.NET", "TempFile"))
                Catch ex As Exception
                End Try
                Dim verz As New DirectoryInfo(mytools.RegLesen("Software\Solvaren\GWC.NET", "Temp"))
                'löschen temp datei im archiv schreiben und Temp variable neu eintragen
                Try
                    ' The recursive delete removes the folder with all its contents. The catch
                    ' writes the same reset, so the registry is cleared even if deletion fails,
                    ' and the folder is not tried again on a later load.
                    verz.Delete(True)
                    mytools.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    mytools.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                Catch ex As Exception
                    mytools.RegSchreiben("Software\Solvaren\GWC.NET", "Temp", "Keine Angabe")
                    mytools.RegSchreiben("Software\Solvaren\GWC.NET", "TempFile", "Keine Angabe")
                End Try
            End If
        End If
    End Sub
End Class
End Namespace
