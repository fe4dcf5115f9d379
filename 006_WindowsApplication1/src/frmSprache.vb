' Lets the user choose the interface language from the cultures with LCIDs 1033 and 1031, and
' records the OS install language along the way. On confirm the choice is saved in the registry
' GUI value, in Langugage.txt and in SpracheFürPortable. LangUpdate.txt then receives the registry
' value read back, the caption arrays are reloaded and frmWillkommen is shown.
Imports System.Text
Imports System.IO

Public Class frmSprache


    Private Sub frmSprache_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        'Gui-Start
        SpracheDiesesSystem = "ENU"
        ' Captions come from the fixed ENU code set on the line above, so this form always opens
        ' with English captions whatever was saved before.
        Button1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 30) '"Weiter"
        Button2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 31) '"Abbrechen"
        Me.Text = SpracheGUI.GetText(SpracheDiesesSystem, 828) 'Sprache wählen

        'Erlaubte Sprachen eintragen
        Dim CULTUREPARAM() As String = {"1033", "1031"}
        Dim regionalInfo As System.Globalization.CultureInfo
        ' The full culture list is scanned once per allowed LCID, so the combo items appear in
        ' CULTUREPARAM order: 1033 first, then 1031.
        For Each sCulture As String In CULTUREPARAM

            'Install Language feststellen
            For Each regionalInfo In System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
                ' The assignment repeats on every pass over CULTUREPARAM but always yields the
                ' three-letter code of the OS install UI culture.
                If regionalInfo.LCID = My.Computer.Info.InstalledUICulture.LCID Then
                    SpracheOSFürUpdatesEinlesen = regionalInfo.ThreeLetterWindowsLanguageName
                End If

                If sCulture.ToString = regionalInfo.LCID.ToString Then
                    'Hier Sprachen in Combo eintragen
                    cmbSpracheGUI.Items.Add(regionalInfo.DisplayName.ToString)
                End If
      
            Next
        Next

        'Sprache pre Select
        For Each regionalInfo In System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
            ' If several cultures share the ENU code, the last one enumerated decides the
            ' preselected text.
            If regionalInfo.ThreeLetterWindowsLanguageName = SpracheDiesesSystem Then
                cmbSpracheGUI.Text = regionalInfo.DisplayName
            End If

        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        '3Lettercode und Kultur-ID in die Registry übertragen. Abhängig vom ausgewählten Text in der Combobox

        Dim regionalInfo As System.Globalization.CultureInfo
        Dim mytools As New Tools

        For Each regionalInfo In System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
            ' Selection is matched by display name; if nothing matches, no registry value or file
            ' is written and SpracheDiesesSystem keeps its old value.
            If regionalInfo.DisplayName.ToString = cmbSpracheGUI.Text Then
                ' Stored with the three-letter code first, e.g. DEU;1031 for LCID 1031.
                mytools.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", regionalInfo.ThreeLetterWindowsLanguageName & ";" & regionalInfo.LCID.ToString)
                SpracheDiesesSystem = regionalInfo.ThreeLetterWindowsLanguageName
                'Sprachdatei überschreiben
                Dim outFile As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\Langugage.txt", False, System.Text.Encoding.UTF8)
                ' The file uses the reverse order, LCID first (1031;DEU), while SpracheFürPortable
                ' keeps the registry order (DEU;1031).
                outFile.WriteLine(regionalInfo.LCID.ToString & ";" & SpracheDiesesSystem)
                SpracheFürPortable = (SpracheDiesesSystem & ";" & regionalInfo.LCID.ToString)
                outFile.Flush()
                outFile.Dispose()
                outFile.Close()

                'Sprachdatei BGW überschreiben
                Dim outFile3 As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
                ' Reads back the value just written, so LangUpdate.txt holds the same code;LCID
                ' text as the registry.
                outFile3.WriteLine(mytools.RegLesen("Software\Solvaren\GWC.NET\", "GUI"))
                outFile3.Flush()
                outFile3.Dispose()
                outFile3.Close()

            End If

        Next

        'Arrays aktualisieren
        Dim SpracheGUI As New Sprache_GUI()
        ' Runs after the loop, so the reload happens once the new language has been saved to the
        ' registry and the files.
        SpracheGUI.SpracheGUIinArrayEinlesen()

        'Starten
        Me.Hide()
        frmWillkommen.Show()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
