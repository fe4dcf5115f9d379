''' <summary>
''' Texts of the offline installer by number, German (DEU) and English (ENU). The numbers are the
''' installer's own (they differ from Lang.Translation). Number 0 and unknown numbers give
''' "Keine Angabe" / "Not specified"; other languages get the English texts. 84 and 99 are the code of the type
''' "other" in the CSV lists, as the main program writes it there (its text 99).
''' </summary>
Public Class TranslationOfflineInstaller

    Public Function GetText(ByVal ThreeLetterWindowsLanguageName As String, ByVal Index As Integer) As String
        ' UCase makes "deu" and "Deu" choose German as well. Any other name, empty included, gets
        ' English.
        If UCase(ThreeLetterWindowsLanguageName) = "DEU" Then Return DEU(Index)
        Return ENU(Index)
    End Function

    ''' <summary>
    ''' Texts ending in ": " or " in " are prefixes for a value; Installation prints text 116
    ''' followed by the file name. Texts ending in ":" without a space are labels.
    ''' </summary>
    Function DEU(ByVal Index As Integer) As String
        Select Case Index
            Case 10 : Return "Die Installation wird nach dem Neustart fortgesetzt."
            Case 62 : Return "Autostarteintrag für den Neustart angelegt."
            Case 80 : Return "32-Bit-System erkannt."
            Case 81 : Return "Betriebssystem: "
            Case 82 : Return "64-Bit-System erkannt."
            Case 83 : Return "Sonstige Anwendungen"
            ' 84 and 99 share one text, so either code gives the same word.
            Case 84, 99 : Return "sonstige"
            Case 91 : Return "Computername: "
            Case 92 : Return "Anzahl Einträge Phase 1 (Service Packs): "
            Case 93 : Return "Anzahl Einträge Phase 2 (Voraussetzungen): "
            Case 94 : Return "Anzahl Einträge Phase 3 (Updates): "
            Case 95 : Return "Anzahl Neustarts: "
            Case 96 : Return "Systemsprache: "
            Case 100 : Return "Neustartskript geschrieben: "
            Case 101 : Return "Exklusive Datei gefunden in "
            Case 102 : Return "Keine Beschreibung vorhanden"
            Case 103 : Return "Wiederherstellungspunkt angelegt."
            Case 104 : Return "Wiederherstellungspunkt konnte nicht angelegt werden."
            Case 105 : Return "Offline-Installer gestartet."
            Case 106 : Return "Offline-Installation"
            Case 107 : Return "Systemsprache:"
            Case 108 : Return "System:"
            Case 109 : Return "Anzahl Neustarts:"
            Case 110 : Return "Service Packs (Phase 1):"
            Case 111 : Return "Voraussetzungen (Phase 2):"
            Case 112 : Return "Updates (Phase 3):"
            Case 113 : Return "Wiederherstellungspunkt anlegen"
            ' "&" marks the access key of the button text.
            Case 114 : Return "&Installieren"
            Case 115 : Return "&Beenden"
            Case 116 : Return "Installiere: "
            Case 117 : Return "Installation abgeschlossen."
            Case 118 : Return "Der Computer wird neu gestartet."
            ' The gaps between the numbers land here too, for example 85 to 90, 97 and 98.
            Case Else : Return "Keine Angabe"
        End Select
    End Function

    ''' <summary>
    ''' The numbers match DEU case by case, so a text added to one list needs the same number in the
    ''' other.
    ''' </summary>
    Function ENU(ByVal Index As Integer) As String
        Select Case Index
            Case 10 : Return "Installation continues after the restart."
            Case 62 : Return "Autostart entry for the restart created."
            Case 80 : Return "32-bit system detected."
            Case 81 : Return "Operating system: "
            Case 82 : Return "64-bit system detected."
            Case 83 : Return "Miscellaneous applications"
            ' As in DEU, 84 and 99 give the same word.
            Case 84, 99 : Return "Miscellaneous"
            Case 91 : Return "Computer name: "
            Case 92 : Return "Number of entries phase 1 (service packs): "
            Case 93 : Return "Number of entries phase 2 (prerequisites): "
            Case 94 : Return "Number of entries phase 3 (updates): "
            Case 95 : Return "Number of restarts: "
            Case 96 : Return "System language: "
            Case 100 : Return "Restart script written: "
            Case 101 : Return "Exclusive file found in "
            Case 102 : Return "No description available"
            Case 103 : Return "Restore point created."
            Case 104 : Return "Restore point could not be created."
            Case 105 : Return "Offline installer started."
            Case 106 : Return "Offline installation"
            Case 107 : Return "System language:"
            Case 108 : Return "System:"
            Case 109 : Return "Number of restarts:"
            Case 110 : Return "Service packs (phase 1):"
            Case 111 : Return "Prerequisites (phase 2):"
            Case 112 : Return "Updates (phase 3):"
            Case 113 : Return "Create restore point"
            Case 114 : Return "&Install"
            Case 115 : Return "&Exit"
            Case 116 : Return "Installing: "
            Case 117 : Return "Installation finished."
            Case 118 : Return "The computer is restarting."
            ' Text 0 and every gap give this English fallback.
            Case Else : Return "Not specified"
        End Select
    End Function
End Class
