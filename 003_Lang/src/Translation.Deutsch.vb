Partial Public Class Translation

#Region "Deutsch"
    ''' <summary>
    ''' Maps a message number to its German text. The number is the only key. Renumbering a case, or
    ''' reusing a free number, silently changes what every caller asking for that number shows.
    ''' </summary>
    Function DEU(ByVal Index As Integer) As String

        ' Every path out of the function returns a string: a table entry, the exception message
        ' from the Catch, or the fallback after End Try.
        Try

            Select Index
                ' Same wording as the fallback below, so 0 serves as the "nothing to say" entry.
                Case 0 : Return "Keine Angabe"

                ' Numbers 1 to 23 hold the update texts. The program's full name is typed out
                ' inside 9, 15, 19 and 23, and again in many later entries. No shared constant
                ' supplies it, so renaming the program means editing every literal that carries
                ' the name; searching the source for it is the only way to find them all.
                Case 1 : Return "Das folgende Programm wird Sie bei der Aktualisierung unterstützen."
                ' Labels 2 to 5 end in a colon with no trailing space, unlike the report labels
                ' from 488 on. A value joined straight on would touch the colon: 3 & "2.0" gives
                ' "Vorhandene Version:2.0". A caller that concatenates must add the space itself,
                ' or show the value in a separate place.
                Case 2 : Return "Aktualisiert wird:"
                Case 3 : Return "Vorhandene Version:"
                Case 4 : Return "Neue Version:"
                Case 5 : Return "Verwendung:"
                ' This option sentence carries no &, so a control showing it gets no access key,
                ' unlike 7 and 8 below. Adding one means placing a single & before the chosen
                ' letter inside this literal; no other code decides the key.
                Case 6 : Return "Bereits gespeicherte Updateinformationen nicht überschreiben"
                ' In Windows Forms a single & marks the access key. The letter after it is
                ' underlined and the & itself is not shown. A literal ampersand needs &&.
                Case 7 : Return "&Weiter"
                ' The & here puts the access key on E, and 7 puts it on W. The & must stand
                ' directly before a letter. Moving it changes the key, and removing it leaves the
                ' caption with no key at all. The same holds for every entry in this table with a
                ' single &.
                Case 8 : Return "&Ende"
                ' Chr(13) is a bare carriage return, not the vbCrLf pair used in most entries. How
                ' a lone CR breaks the line depends on the control that shows it.
                Case 9 : Return "Willkommen zu Get WSUS Content .NET " & Chr(13) & "Update"

                ' 10 and 11 are a pair of one-word mode names. Both are bare words with no access
                ' key, colon or trailing space, so they read correctly on their own or after a
                ' label that already ends in a space, such as 630.
                Case 10 : Return "Portable"
                Case 11 : Return "Stationär"


                ' 12 and 32 differ only in the words "Update" and "Setup". They are separate
                ' entries, so rewording one leaves the other as it is. Both end in a full stop and
                ' read as complete messages rather than fragments for joining.
                Case 12 : Return "Bitte führen Sie Update als Administrator aus."
                ' Two bare vbCr characters, not vbCrLf, make the blank line between the two
                ' sentences.
                Case 13 : Return "Update kann die vorhandene Version nicht aktualisieren. " & vbCr & vbCr & "Bitte deinstallieren Sie die aktuelle Version, richten die neue Version mittels Setup ein und übernehmen den Datenbestand der Vorgängerversion."

                ' 14 to 17 are complete sentences ending in a full stop, unlike 18 further down,
                ' which ends in a space and expects text after it. A caller that appends to any of
                ' 14 to 17 would place its value after the full stop.
                Case 14 : Return "Es ist keine Aktualisierung notwendig."
                Case 15 : Return "Bitte beenden Sie zunächst Get WSUS Content .NET."
                Case 16 : Return "Bitte geben Sie einen Pfad an."
                Case 17 : Return "Bitte geben Sie den korrekten Pfad zur Portable-Version an."
                ' The trailing space is the join to a version value: 18 & "3.1" gives
                ' "Aktualisiere auf Version 3.1". Removing the space makes the number touch the
                ' word "Version".
                Case 18 : Return "Aktualisiere auf Version "
                Case 19 : Return "Bitte geben Sie den Ordner an, in dem Get WSUS Content .NET portable eingerichtet wurde."
                ' Same texts as 16 and 17 under separate numbers. Rewording one pair leaves the
                ' other as it is.
                Case 20 : Return "Bitte geben Sie einen Pfad an."
                Case 21 : Return "Bitte geben Sie den korrekten Pfad zur Portable-Version an."
                Case 22 : Return "Datei:"
                Case 23 : Return "Aktualisiere Get WSUS Content .NET"

                ' 24 and 25 are shorter forms of the welcome text in 9, without the Chr(13) and
                ' the last word. 25, 365 and 737 return the identical sentence under three
                ' numbers, so a wording change must be made in each of them if all three should
                ' match.
                Case 24 : Return "Willkommen"
                Case 25 : Return "Willkommen zu Get WSUS Content .NET"
                ' Line breaks are fixed with vbCrLf, so the text wraps at these points whatever
                ' the control width. A longer wording needs the breaks moved by hand.
                Case 26 : Return "Das Setupprogramm wird Get WSUS Content .NET  einrichten " & vbCrLf & _
                                 "und die grundlegenden Einstellungen vornehmen. Sie können " & vbCrLf & _
                                 "die Einstellungen später durch das Programm ändern."
                ' The single vbCrLf falls in the middle of the service name, between "Update" and
                ' "Services". The text therefore always breaks at that point, whatever the width
                ' of the control showing it.
                Case 27 : Return "Auf diesem Computer werden die Windows Server Update " & vbCrLf & _
                                 "Services ausgeführt"
                ' 28 and 29, like 36 and 37, are first-person option sentences without an access
                ' key. The later setup options 1166 and 1167 carry their keys on "portable" and
                ' "installieren" instead.
                Case 28 : Return "Ich nutze den Windows Update Agent"
                Case 29 : Return "Ich möchte das Programm als Portable-Version nutzen"
                ' Same texts as 7 and 8 under separate numbers. Changing one does not change the
                ' other.
                Case 30 : Return "&Weiter"
                Case 31 : Return "&Ende"
                Case 32 : Return "Bitte führen Sie Setup als Administrator aus."

                ' The numbers from 33 on are grouped only by the blank lines and their order in
                ' this source. Select Case matches the integer value alone, so moving a Case line
                ' within the block changes nothing at run time. Changing the number on a Case line
                ' does change what callers get.
                Case 33 : Return "Paket auswählen"
                Case 34 : Return "Bitte wählen Sie einen Bestandteil aus"
                Case 35 : Return "Bitte wählen Sie den Bestandteil aus, den Sie portalbe " & vbCrLf & _
                                 "nutzen möchten. Sie können das Programm mit sämtlichen " & vbCrLf & _
                                 "Einstellungen auf verschiedenen Rechnern einsetzen."
                Case 36 : Return "Ich möchte Get WSUS Content .NET für Windows Server " & vbCrLf & _
                                 "Update Services portable nutzen"
                Case 37 : Return "Ich möchte Get WSUS Content .NET für den " & vbCrLf & _
                                 "Windows Update Agent portable nutzen"
                ' The & puts the key on Z. 1176 returns the same word with a leading "< " and 1177
                ' returns "&Weiter >". The caller picks arrows or no arrows by the number it asks
                ' for.
                Case 38 : Return "&Zurück"
                Case 39 : Return "Bitte geben Sie an, welche Version Sie einsetzen."

                ' The five step captions 40, 48, 54, 58 and 64 count "1 von 5" to "5 von 5".
                ' Adding or removing a step means changing the total in all five.
                Case 40 : Return "Schritt 1 von 5"
                Case 41 : Return "Speicherort angeben"
                Case 42 : Return "Bitte geben Sie den Zielordner an, in den Get WSUS Content .NET" & vbCrLf & _
                                 "installiert werden soll und den Ordner, in dem die Updates " & vbCrLf & _
                                 "gespeichert werden."
                Case 43 : Return "Programmverzeichnis"
                Case 44 : Return "Speicherort Updates"
                Case 45 : Return "&Durchsuchen"
                ' The & gives the caption the access key G, while the text itself names the
                ' keyboard combination STRG+G. These are separate things. The & only marks a
                ' letter on the control and registers no key combination, so changing the wording
                ' does not change any shortcut the program sets up elsewhere.
                Case 46 : Return "&Get WSUS Content .NET mit STRG+G starten"
                ' 47 and 1143 share one sentence form, "... existiert bereits. Bitte geben Sie
                ' einen anderen Ordner an.", one for the program folder and one for the update
                ' folder. They are separate entries and need separate edits.
                Case 47 : Return "Der Programmordner existiert bereits. Bitte geben Sie einen anderen Ordner an."

                Case 48 : Return "Schritt 2 von 5"
                Case 49 : Return "Weitere Einstellungen vornehmen"
                Case 50 : Return "Bitte geben Sie an, wo Setup die Verknüpfungen anlegen soll"
                Case 51 : Return "Desktop"
                ' The parenthesis is part of the caption text. 1174 carries the same "(erfordert
                ' Neustart)" remark in a first-person option that has its own access key.
                Case 52 : Return "Systemsteuerung (erfordert Neustart)"
                Case 53 : Return "&Ich möchte den Computer später neu starten"

                Case 54 : Return "Schritt 3 von 5"
                Case 55 : Return "Zusätzliche Komponenten auswählen"
                Case 56 : Return "Bei der späteren Installation der Updates sind auf älteren " & vbCrLf & _
                                 "Zielsystemen weitere Komponenten erforderlich. Bitte setzen Sie " & vbCrLf & _
                                 "den Haken, wenn Sie eines der unten genannten Zielsysteme " & vbCrLf & _
                                 "einsetzen und dort die Installation vornehmen wollen."
                ' 57 lists the older systems in one comma-separated string. 1180 repeats the list
                ' in a first-person option with an access key on u and writes the last item as
                ' "Windows Server 2003" instead of "Server 2003". Updating the list means editing
                ' both.
                Case 57 : Return "Windows 2000, Server 2000, Windows XP oder Server 2003"

                Case 58 : Return "Schritt 4 von 5"
                Case 59 : Return "Zusätzliche Komponenten herunterladen"
                Case 60 : Return "Die für die Ausführung benötigten Dateien werden heruntergeladen. " & vbCrLf & _
                                 "Sofern sie einen Proxyserver benutzen geben sie diesen an."
                ' An & may stand in the middle of the text: here it underlines the P of
                ' "Proxyserver", not the first word. The key letter is whatever follows the &,
                ' wherever that is.
                Case 61 : Return "Ich verwende einen &Proxyserver"
                ' 62 and 63, like 1184 and 1185, are the same two labels under separate numbers.
                ' They end in a colon with no trailing space.
                Case 62 : Return "Adresse:"
                Case 63 : Return "Port:"

                Case 64 : Return "Schritt 5 von 5"
                Case 65 : Return "Vielen Dank!"
                Case 66 : Return "Setup hat alle Informationen gesammelt, um das Programm nach " & vbCrLf & _
                                 "Ihren Vorgaben einzurichten."


                Case 67 : Return "Modus"
                Case 68 : Return "Modus wählen"
                Case 69 : Return "Bitte geben Sie an, welchen Modus Sie wünschen."
                ' 70 and 72 form a pair of option sentences, with 71 and 73 as their longer
                ' descriptions. 71 and 73 break their lines with vbCrLf at fixed points, so longer
                ' wording needs the breaks moved by hand.
                Case 70 : Return "Ich möchte den Expressmodus"
                Case 71 : Return "Mit nur einem Klick wird der Computer völlig " & vbCrLf & _
                                 "automatisch untersucht. Updates werden heruntergeladen," & vbCrLf & _
                                 "erfasst, auf einem Stick zusammengefasst und eine " & vbCrLf & _
                                 "Verknüpfung wird auf dem Desktop angelegt."
                Case 72 : Return "Ich möchte den Expertenmodus"
                Case 73 : Return "Sie müssen alle oben genannten Schritte manuell vornehmen " & vbCrLf & _
                                 "und haben die volle Kontrolle."
                Case 74 : Return "Auswahl Produkte"
                Case 75 : Return "Unterstützte Produkte"
                Case 76 : Return "Meine Auswahl"

                Case 77 : Return "Ersteinrichtung"
                Case 78 : Return "Zusammenfassung"
                Case 79 : Return "Nachfolgend sehen Sie die von Ihnen gewählten Einstellungen." & vbCrLf & _
                                 "Den Updateordner können Sie in den allgemeinen Optionen " & vbCrLf & _
                                 "verändern. Setup wird nun die Verzeichnisse anlegen und das " & vbCrLf & _
                                 "Programm starten oder den Computer neu starten."
                Case 80 : Return "Updateordner:"
                Case 81 : Return "Programmordner:"
                Case 82 : Return "Updatequelle:"
                ' 83 and 84 put their keys on F and A. The same word "Abbrechen" appears nowhere
                ' else in the table, so this is the only entry that returns it.
                Case 83 : Return "&Fertig"

                Case 84 : Return "&Abbrechen"

                Case 85 : Return "Es konnte keine Internetverbindung gefunden werden. Bitte stellen sie sicher, dass eine Internetverbindung verfügbar ist."
                ' 86 and 87 ask for the proxy address and port. 1353 and 1354 ask for the proxy
                ' user name and password. All four are complete sentences with a full stop.
                Case 86 : Return "Bitte geben Sie einen Proxyserver an."
                Case 87 : Return "Bitte geben Sie einen Port an."


                ' Progress texts in this table follow one form, an action in the first person
                ' followed by ", bitte warten...". 88 and 656 return the identical sentence under
                ' two numbers.
                Case 88 : Return "Lade Komponenten, bitte warten..."
                Case 89 : Return "Komponenten laden"
                ' Front half of a sentence split around a location: 90 & "C:\X" & 91 gives "Die
                ' Verwaltungsdatei wurde bereits unter C:\X gefunden. Sie wird nicht
                ' überschrieben." The trailing space here and the leading space in 91 form the
                ' joins, so keep both when rewording.
                Case 90 : Return "Die Verwaltungsdatei wurde bereits unter "
                ' Starts with a space so it attaches directly to the value placed before it.
                Case 91 : Return " gefunden. Sie wird nicht überschrieben."
                Case 92 : Return "Kopiere Dateien, bitte warten..."
                Case 93 : Return "Dateien kopieren"
                ' 94, 426 and 531 return the same question word for word. 855 uses the same
                ' opening but ends with a request instead of a question, so it is not
                ' interchangeable with those three.
                Case 94 : Return "Es wurde festgestellt, dass der Windows Update Agent nicht aktuell ist. Möchten Sie diesen jetzt aktualisieren?"
                Case 95 : Return "Bearbeite Auswahl, bitte warten..."

                Case 96 : Return "Auswahl"
                Case 97 : Return "Fehler"
                Case 98 : Return "Sonstige Anwendungen"
                ' Lower-case variant of 519. The two are separate entries.
                Case 99 : Return "sonstige"

                Case 100 : Return "Windows Server Update Services Version"
                Case 101 : Return "Bitte wählen Sie Produkte aus, die Sie verwenden möchten"

                Case 102 : Return "Updatearchiv verwalten"
                Case 103 : Return "Bitte wählen Sie eine der Optionen"
                Case 104 : Return "Diese Auswahlmöglichkeiten erlauben es ihnen, ihr persönliches " & vbCrLf & _
                                 "Updatearchiv zu verwalten und Updates für die spätere Installation " & vbCrLf & _
                                 "auszuwählen."
                Case 105 : Return "&Archiv verwalten"
                Case 106 : Return "&Veraltete Updates entfernen"
                Case 107 : Return "&Fehlende Updates zur Installation auswählen"
                Case 108 : Return "&Updates zur Installation auswählen"
                Case 109 : Return "Updates &integrieren"

                ' 110, 124 and 277 return the identical heading "Auswahl der Dateien". Each number
                ' is a separate entry, so a wording change in one does not reach the others.
                Case 110 : Return "Auswahl der Dateien"
                Case 111 : Return "Gefundene Dateien:"
                Case 112 : Return "Herunterzuladene Dateien:"
                Case 113 : Return "Information:"
                Case 114 : Return "Knowledgebase-Nummer:"
                Case 115 : Return "Weitere Informationen und Beschreibung:"
                Case 116 : Return "Installiert:"
                Case 117 : Return "Veröffentlichungsdatum:"
                ' This label ends in a colon with no space. 500 holds the same words with a
                ' trailing space, for text where the value follows in the same string: 500 & "42"
                ' gives "Maximale Größe in MB: 42".
                Case 118 : Return "Maximale Größe in MB:"
                Case 119 : Return "Anzahl ausgewählter Dateien:"
                Case 120 : Return "Ziel:"
                Case 121 : Return "Noch nicht im Zielordner vorhandene Dateien:"
                Case 122 : Return "Maximal zu übertragendes Volumen in MB:"
                Case 123 : Return "Computer:"

                Case 124 : Return "Auswahl der Dateien"
                Case 125 : Return "Gefundene Dateien:"
                Case 126 : Return "Zu kopierende Dateien:"
                Case 127 : Return "Ursprünglicher Dateiname:"
                Case 128 : Return "Pfad:"
                Case 129 : Return "Größe in MB:"
                Case 130 : Return "Erstellt am:"
                Case 131 : Return "UpdateIDs:"
                Case 132 : Return "Zu übertragendes Volumen in MB:"

                Case 133 : Return "Installationstyp:"
                Case 134 : Return "WSUS-Server:"
                Case 135 : Return "Benutzerkennung"
                Case 136 : Return "Benutzername und Passwort eingeben"
                Case 137 : Return "Bitte geben Sie im nachfolgenden Dialog den Benutzernamen nach folgendem Muster und das dazugehörige Kennwort ein."
                ' VB string literals have no escape sequences, so the backslash stands exactly as
                ' typed. Only a double quote inside the text would need doubling.
                Case 138 : Return "Benutzername: Computername\Administrator"
                ' The & puts the key on D, the first letter. 967 uses the same "&D" form for a
                ' different "nicht mehr anzeigen" option.
                Case 139 : Return "&Diesen Dialog nicht mehr anzeigen"
                Case 140 : Return "&OK"

                Case 141 : Return "Übersicht"
                Case 142 : Return "Informationen"

                Case 143 : Return "Ich möchte mir die fehlenden Updates anzeigen lassen"
                Case 144 : Return "Ich möchte mir alle neuen Updates aus diesem Monat anzeigen lassen"
                Case 145 : Return "Ich möchte mir alle Updates anzeigen lassen"
                Case 146 : Return "&Exportieren"

                Case 147 : Return "Bericht erstellen"
                Case 148 : Return "Bericht für Computer erstellen"
                Case 149 : Return "Sie können einen Bericht für diesen Computer oder für einen Computer " & vbCrLf & _
                                  "im Netzwerk erstellen."
                ' The two report choices put their keys on different letters. 150 marks B at the
                ' start, and 151 marks f in "für", the first word with a free letter after the
                ' shared "Bericht".
                Case 150 : Return "&Bericht für diesen Computer erstellen"
                Case 151 : Return "Bericht &für einen anderen Computer erstellen"

                ' 152 and 238 return the same short hint. 1200, 1219 and 1271 give a longer
                ' version with articles, "den Namen oder die IP-Adresse". 290 says "Computernamen"
                ' instead. These are five separate entries for near-identical text.
                Case 152 : Return "Verwenden Sie Name oder IP-Adresse"

                Case 153 : Return "Vorhandene Computer"
                Case 154 : Return "Bitte wählen Sie einen Computer aus"
                Case 155 : Return "Bitte wählen Sie einen der auf diesem WSUS-Server vorhandenen Computer aus. Die dazugehörigen Updates werden ermittelt."
                Case 156 : Return "Computer:"
                Case 157 : Return "WSUS-Server:"
                Case 158 : Return "Betriebssystem:"
                Case 159 : Return "Version:"
                Case 160 : Return "Architektur:"
                Case 161 : Return "Servicepack:"
                Case 162 : Return "IP-Adresse:"

                Case 163 : Return "Dowload"
                Case 164 : Return "Pfad:"
                ' 165 and 170 return the same heading under two numbers. 613 starts with the same
                ' words but ends in " (" and is meant to have a value and a closing parenthesis
                ' after it.
                Case 165 : Return "Informationen zum aktuellen Download"
                Case 166 : Return "Quelldatei:"
                Case 167 : Return "Zieldatei:"
                Case 168 : Return "Größe in MB:"
                Case 169 : Return "Erstellt am:"

                Case 170 : Return "Informationen zum aktuellen Download"
                Case 171 : Return "Beschreibung:"
                Case 172 : Return "Weitere Informationen unter"

                Case 173 : Return "Einstellungen"
                Case 174 : Return "Bitte wählen Sie Ihre Einstellungen"
                Case 175 : Return "Diese gelten für das gesamte Programm und können nur von " & vbCrLf & _
                                  "Administratoren geändert werden."
                Case 176 : Return "Sie können allgemeine und spezielle Einstellungen vornehmen und " & vbCrLf & _
                                  "allgemeine Aufgaben durchführen. Diese finden Sie unter den" & vbCrLf & _
                                  "jeweiligen Registerreitern."

                ' 177 to 183 are short tab names. 884 to 890 cover similar names but spell out
                ' "Windows Update Agent" and "Windows Server Update Services" and use
                ' "Systeminformationen" where 181 has "Umgebung". The two sets are not kept in
                ' step by any code.
                Case 177 : Return "Allgemein"
                Case 178 : Return "WSUS"
                Case 179 : Return "WUA"
                Case 180 : Return "Sprachen"
                Case 181 : Return "Umgebung"
                Case 182 : Return "Stick"
                Case 183 : Return "Experte"

                Case 184 : Return "Speicherort"
                Case 185 : Return "Zielordner:"
                Case 186 : Return "Updateverzeichnis einer anderen Version übernehmen"

                Case 187 : Return "Weitere Einstellungen"
                Case 188 : Return "&Nach Download Updates verwalten"
                Case 189 : Return "&Die Installation der Updates erfolgt von der Festplatte"
                Case 190 : Return "&Expertenmodus verwenden"

                Case 191 : Return "SQL-Servername:"
                Case 192 : Return "Datenbank:"

                ' 193 to 195, 199, 200 and 774 share the "Klicken Sie hier, um ..." form. Of
                ' these, only 194 ends in a full stop.
                Case 193 : Return "Klicken Sie hier, um das Update zu einer Datei zu bestimmen"
                Case 194 : Return "Klicken Sie hier, um eine Liste aller Dateien auf dem WSUS-Server zu erstellen."
                Case 195 : Return "Klicken Sie hier, um Computer mit einem WSUS-Server zu verbinden"

                Case 196 : Return "Weitere Einstellungen"
                Case 197 : Return "Updatequelle:"
                Case 198 : Return "Windows Update Agent Version:"

                Case 199 : Return "Klicken Sie hier, um Updates für Office, Visual Studio und mehr herunterzuladen"
                Case 200 : Return "Klicken Sie hier, um den Updatedienst neu zu starten"

                Case 201 : Return "Verfügbare Sprachen"
                ' The word "Hinzufügen" at the end of 202 names the button text of 203 without its
                ' &. The two are separate literals, so renaming the button in 203 does not update
                ' the instruction here.
                Case 202 : Return "In dieser Liste finden Sie alle Sprachen, " & vbCrLf & _
                                  "die zur Verfügung stehen. Wählen Sie " & vbCrLf & _
                                  "die gewünschten Sprachen aus und " & vbCrLf & _
                                  "klicken Sie anschließend auf " & vbCrLf & _
                                  "Hinzufügen"

                Case 203 : Return "&Hinzufügen"
                Case 204 : Return "Ausgewählte und zugehörige Sprachen"
                ' The returned text ends in a bare Chr(13) after its last word. Anything that
                ' trims, measures or compares this string sees that extra character.
                Case 205 : Return "Hier finden Sie die Sprachen, die Sie " & vbCrLf & _
                                  "bisher ausgewählt haben. Diese " & vbCrLf & _
                                  "werden von Get WSUS Content .NET " & vbCrLf & _
                                  "in verschiedenen Dialogen für Sprach-" & vbCrLf & _
                                  "abhängige Produkte ausgewertet." & Chr(13)
                Case 206 : Return "&Entfernen"

                Case 207 : Return "Computer:"
                Case 208 : Return "IP-Adresse:"
                Case 209 : Return "System:"
                Case 210 : Return "Systemtyp:"
                Case 211 : Return "Version:"
                Case 212 : Return "Benutzer:"
                Case 213 : Return "Framework:"
                Case 214 : Return "Anwendung:"
                Case 215 : Return "Kompiliert:"

                Case 216 : Return "Laufwerke festlegen"
                Case 217 : Return "Laufwerk:"

                Case 218 : Return "Bootfähigen USB-Stick erstellen"
                Case 219 : Return "USB-Stick:"
                Case 220 : Return "Im Explorer anzeigen"
                Case 221 : Return "Primärpartition in %:"
                Case 222 : Return "Primärpartition in MB:"
                Case 223 : Return "OK"

                Case 224 : Return "Einstellungen"

                Case 225 : Return "&Im Verwaltungsdialog Vorschlagswerte anbieten"

                Case 226 : Return "Weitere Werkzeuge"
                ' OK appears in four forms. 140 and 231 put the key on O, 227 puts it on K, and
                ' 223 and 229 have no key at all. Which key a control gets depends only on which
                ' of these numbers it asks for.
                Case 227 : Return "O&K"

                Case 228 : Return "Informationen"
                Case 229 : Return "OK"
                Case 230 : Return "Unterstützte Microsoft-Produkte"

                Case 231 : Return "&OK"
                ' The access key here is the umlaut Ü. An & may precede any character, not only an
                ' ASCII letter.
                Case 232 : Return "&Über"

                Case 233 : Return "Fehlende Updates"

                Case 234 : Return "Fehlende Updates auswählen"
                Case 235 : Return "Bitte geben Sie an, für welchen Computer Sie fehlende Updates " & vbCrLf & _
                                  "auswählen möchten. Sie können zwischen diesem Computer " & vbCrLf & _
                                  "und einem Netzwerkrechner wählen."
                Case 236 : Return "Fehlende Updates auf diesem Computer"
                Case 237 : Return "Fehlende Updates auf Netzwerkcomputer"
                Case 238 : Return "Verwenden Sie Name oder IP-Adresse"

                Case 239 : Return "Zu installierende Komponenten auswählen"
                Case 240 : Return "Bitte wählen Sie die zu installierenden Produkte aus"
                Case 241 : Return "Unterstütze Produkte"
                ' 76, 242, 1189 and 1283 all return "Meine Auswahl". Each is its own entry.
                Case 242 : Return "Meine Auswahl"

                Case 243 : Return "Auswahl Integration"
                Case 244 : Return "Bitte wählen Sie eine Produkt-Kategorie"
                Case 245 : Return "Einige Microsoft-Produkte lassen es zu, dass Updates in die " & vbCrLf & _
                                  "Produkt-DVD integriert werden. Damit sind diese bereits nach der " & vbCrLf & _
                                  "erstmaligen Installation des Produktes verfügbar."
                ' 246 to 248 place the & on the second letter of "Windows" (i), the first of the
                ' next word (O) and the third letter of "Ich" (c). The letter that follows the &
                ' becomes the key.
                Case 246 : Return "W&indows"
                Case 247 : Return "&Office"
                Case 248 : Return "I&ch nutze die 64bit-Version"

                Case 249 : Return "Image verwalten"
                Case 250 : Return "Konfiguration"
                Case 251 : Return "System:"
                Case 252 : Return "WADK:"
                Case 253 : Return "Wo kann ich das WADK herunterladen?"
                Case 254 : Return "Quellen"
                Case 255 : Return "Image:"
                Case 256 : Return "Index:"
                Case 257 : Return "Welchen Index muss ich angeben?"
                Case 258 : Return "Updates:"
                Case 259 : Return "Dateien:"
                Case 260 : Return "Aktionen"
                Case 261 : Return "Image öffnen"
                Case 262 : Return "Integrierte Pakete ermitteln"
                Case 263 : Return "Updates integrieren"
                Case 264 : Return "Weitere Dateien integrieren"
                Case 265 : Return "Image schließen und Änderungen speichern"
                Case 266 : Return "Image schließen und Änderungen verwerfen"
                Case 267 : Return "Änderungen verwerfen (bei Problemen)"
                Case 268 : Return "ISO-Datei erzeugen"

                Case 269 : Return "Knowledgebase Artikelnummern"
                Case 270 : Return "Bitte geben Sie die KB-Artikelnummer an"
                Case 271 : Return "Die Knowledgebase Artikelnummer ist den Updates zugegordnet. Bitte geben Sie diese Nummer einzeln ein und klicken auf 'Weiter'."
                Case 272 : Return "Knowledgebase Artikelnummer:"

                Case 273 : Return "Updatekennung"
                Case 274 : Return "Bitte geben Sie die Updatekennung ein"
                Case 275 : Return "Die Updatekennung kennzeichnet eindeutig ein Update und besteht aus einer 40-stelligen Buchstaben- und Zahlenkombination"
                Case 276 : Return "Updatekennung:"
                Case 277 : Return "Auswahl der Dateien"
                Case 278 : Return "Gefundene und bereits erfasste Dateien:"
                Case 279 : Return "Zu kopierende Dateien:"
                Case 280 : Return "Quelle:"
                Case 281 : Return "Gesamtgröße in MB:"
                ' 282 returns the same text as 278 under a second number.
                Case 282 : Return "Gefundene und bereits erfasste Dateien:"

                ' 284 and 285 match 1213 and 1214 word for word. The four are separate entries.
                Case 283 : Return "Dateien entfernen"
                Case 284 : Return "Veraltete Dateien entfernen"
                Case 285 : Return "Es werden die Updates aufgelistet, die vom Windows Update Agent als nicht mehr notwendig angesehen werden"

                Case 286 : Return "Computernamen"
                Case 287 : Return "Bitte geben Sie einen Computernamen ein"
                Case 288 : Return "Geben Sie einen Computer an und dieser wird mit dem Windows Update " & vbCrLf & _
                                  "Agent untersucht und die Updates können heruntergeladen werden."
                Case 289 : Return "Name:"
                Case 290 : Return "Verwenden Sie Computernamen oder IP-Adresse"

                Case 291 : Return "Informationen anzeigen"
                Case 292 : Return "Bitte geben Sie einen Computernamen an"
                Case 293 : Return "Für den gewählten Computer werden die unten aufgeführten " & vbCrLf & _
                                  "Informationen ermittelt und angezeigt."
                Case 294 : Return "Computer:"
                Case 295 : Return "Betriebssystem:"
                Case 296 : Return "Version:"
                Case 297 : Return "Service Pack:"
                Case 298 : Return "Architektur:"
                Case 299 : Return "Prozessor:"

                Case 300 : Return "Vorbereitung"
                Case 301 : Return "Produkt-DVD kopieren"
                ' 302, 1226 and 1252 share one sentence but end differently. 302 ends in a full
                ' stop, 1226 in none, and 1252 in a full stop followed by a space. Text joined
                ' after each would look different, so they are not interchangeable.
                Case 302 : Return "Bei der Produkt-DVD handelt es sich um das Installationsmedium, von dem die Software installiert wird."
                Case 303 : Return "Vorgang läuft, bitte warten..."
                Case 304 : Return "&Ich möchte die Produkt-DVD nicht auf die Festplatte kopieren"

                Case 305 : Return "Verbindung zu einem WSUS-Server herstellen"
                Case 306 : Return "Geben Sie die nachfolgenden Informationen ein, um kurzfristig eine Verbindung mit einem WSUS-Server herzustellen"
                Case 307 : Return "WSUS-Server:"
                Case 308 : Return "WSUS-Status-Server:"
                Case 309 : Return "Computergruppe:"
                Case 310 : Return "Computer:"
                ' 311 is returned as it stands. It is display text only, and nothing in this
                ' function checks or builds an address from it.
                Case 311 : Return "Beispiel: http://IntranetUpd01"

                Case 312 : Return "Updatedatei bearbeiten"
                Case 313 : Return "Anzahl alter Einträge:"
                Case 314 : Return "Anzahl neuer Einträge:"
                Case 315 : Return "Datei:"
                Case 316 : Return "Parameter:"
                Case 317 : Return "Betriebssystem:"
                Case 318 : Return "Sprache:"
                Case 319 : Return "Art:"
                Case 320 : Return "Beschreibung:"
                Case 321 : Return "&Speichern"

                Case 322 : Return "Informationen anzeigen"
                Case 323 : Return "Updateinformationen anzeigen"
                Case 324 : Return "Bitte wählen Sie eine KB-Nummer aus. " & vbCrLf & _
                                  "Die Informationen werden entsprechend angezeigt."
                Case 325 : Return "KB-Nummer:"
                Case 326 : Return "Aufsteigend sortieren"
                Case 327 : Return "Ausgewählter Computer:"
                Case 328 : Return "Eingabe KB-Nummer:"
                Case 329 : Return "Stand der Informationen:"
                Case 330 : Return "Informationen auffrischen"
                Case 331 : Return "Informationen"
                Case 332 : Return "Titel:"
                Case 333 : Return "Beschreibung:"
                Case 334 : Return "Schweregrad:"
                Case 335 : Return "Veröffentlicht:"
                Case 336 : Return "Installiert:"
                Case 337 : Return "Produkt:"
                Case 338 : Return "Klasse:"
                Case 339 : Return "&Exportieren"
                ' 340 and 375 differ only in the capital A of "Auswählen". They are two entries,
                ' and each keeps its own spelling.
                Case 340 : Return "Art Auswählen"
                Case 341 : Return "Bitte wählen Sie eine der Optionen"
                Case 342 : Return "Sie können Updates für verschiedene Computer herunterladen " & vbCrLf & _
                                  "und einen Bericht erstellen."
                ' 343 to 346 put their keys on d, N, U and B. Each & sits inside its own literal,
                ' so changing a key means editing that one case only.
                Case 343 : Return "Updates für &diesen Computer herunterladen"
                Case 344 : Return "Updates für &Netzwerkcomputer herunterladen"
                Case 345 : Return "&Updates für fremde Computer herunterladen"
                Case 346 : Return "&Bericht für verschiedene Computer erstellen"

                Case 347 : Return "Updates erfassen"

                Case 348 : Return "Noch nicht erfasste Updates"
                Case 349 : Return "Produkt"
                Case 350 : Return "Art"
                Case 351 : Return "Zu speichernder Datensatz"
                Case 352 : Return "Beschreibung"
                Case 353 : Return "Größe"
                Case 354 : Return "Anzahl noch nicht erfasster Dateien"
                Case 355 : Return "W&eitere Produkte"
                Case 356 : Return "Vorbereitung"
                Case 357 : Return "Parameter:"
                Case 358 : Return "Welche Parameter gibt es?"
                Case 359 : Return "Betriebssystem:"
                Case 360 : Return "Art:"
                Case 361 : Return "Sprache:"
                ' 362 and 363 both start with "Ausgewählte" but put the key on u and A. Both show
                ' "Datei(en)", like 590, for one file or many.
                Case 362 : Return "A&usgewählte Datei(en) nie löschen"
                Case 363 : Return "&Ausgewählte Datei(en) nie wieder verwenden"
                Case 364 : Return "&Speichern"

                Case 365 : Return "Willkommen zu Get WSUS Content .NET"
                Case 366 : Return "Bitte wählen Sie eine der Aufgaben auf der linken Seite. Mit den Schaltflächen 'Weiter' und 'Zurück' " & vbCrLf & _
                                  "im unteren Bereich können Sie sich innerhalb der Aufgaben bewegen."
                ' 367 to 371 place their keys on N, p, r, t and A, each chosen inside the word
                ' that carries it.
                Case 367 : Return "&Nach Updates suchen"
                Case 368 : Return "U&pdateinformationen anzeigen"
                Case 369 : Return "Pe&rsönliches Updatearchiv verwalten"
                Case 370 : Return "Un&ter anderem Benutzer ausführen"
                Case 371 : Return "&Allgemeine Optionen festlegen"

                Case 372 : Return "Benutzerkennung"
                Case 373 : Return "Computername:"
                Case 374 : Return "Administratorpasswort:"

                Case 375 : Return "Art auswählen"
                Case 376 : Return "Bitte wählen Sie eine der Optionen"
                Case 377 : Return "Sie können wahlweise Updates anhand verschiedener Kriterien " & vbCrLf & _
                                  "vom WSUS-Server kopieren und Updates für die spätere Installation" & vbCrLf & _
                                  "auswählen."
                Case 378 : Return "&KB-Nummern abfragen"
                Case 379 : Return "&Updatekennung"
                Case 380 : Return "Alle heruntergeladenen Dateien"
                Case 381 : Return "&Computer"
                Case 382 : Return "Zw&ischenablage"
                ' 108 and 383 return the same words, but 108 marks U and 383 marks p. The access
                ' key is the only difference between the two.
                Case 383 : Return "U&pdates zur Installation auswählen"

                Case 384 : Return "Suchbegriff eingeben"

                ' A count is appended right after the trailing space: 385 & "17" gives "Anzahl
                ' ermittelte Dateien zum Download: 17". 438 follows the same form.
                Case 385 : Return "Anzahl ermittelte Dateien zum Download: "

                ' Joined as 386 & file name & 387. The space after "Datei" and the one before
                ' "aus" both belong to these strings.
                Case 386 : Return "Die Datei "
                Case 387 : Return " aus dem Microsoft-Downloadkatalog hat einen Fehler bei der Auswahl verursacht."

                ' Renaming one of these ten column names does not change the header row in 624,
                ' which holds its own copy of each. Both places must be edited together for a
                ' header and its column titles to agree.
                Case 388 : Return "KB-Nummer"
                Case 389 : Return "Titel"
                Case 390 : Return "Installiert"
                Case 391 : Return "Datei"
                Case 392 : Return "Vorhanden"
                Case 393 : Return "Download-URL"
                Case 394 : Return "Veröffentlicht"
                Case 395 : Return "Computer"
                Case 396 : Return "Betriebssystem"
                Case 397 : Return "Betriebssystemversion"

                ' Ends in a space so a list or name can follow directly. 402 and 573 carry the
                ' same sentence under their own numbers.
                Case 398 : Return "Folgende Updates sind nicht auf dem Computer installiert: "

                ' The trailing space is the join: 399 & "PC01" gives "Informationen für PC01".
                Case 399 : Return "Informationen für "

                ' 400 and 401 are bare words with no punctuation. A label ending in a space can
                ' come before them: 497 & 400 gives "Installiert: Ja".
                Case 400 : Return "Ja"
                Case 401 : Return "Nein"

                Case 402 : Return "Folgende Updates sind nicht auf dem Computer installiert: "
                ' 527 and 528 are these two captions with an & added. In both, the & falls on the
                ' N of "Nach", so both get the same letter as key.
                Case 403 : Return "Nach Updates suchen (Expressmodus)"
                Case 404 : Return "Nach Updates suchen (Expertenmodus)"
                ' 405 & "SRV01" & 406 & "DB1" gives "Ermittelter SQL-Server: SRV01, Datenbank:
                ' DB1". The comma comes from 406.
                Case 405 : Return "Ermittelter SQL-Server: "
                Case 406 : Return ", Datenbank: "
                Case 407 : Return "Treiber herunterladen (lokal)"
                Case 408 : Return "Treiber herunterladen (Netzwerk)"
                Case 409 : Return "Beschreibungen ansehen"
                Case 410 : Return "Updatedatenbank bearbeiten"
                Case 411 : Return "Ausgewählte Dateien kopieren"
                Case 412 : Return "Ereignisprotokoll ansehen"
                Case 413 : Return "Bereinigung durchführen"
                Case 414 : Return "Informationen eines Netzwerkcomputers anzeigen"
                ' 415, 1059 and 1113 return "Updateverzeichnis neu erstellen". 416 and 1058 form a
                ' second duplicate pair.
                Case 415 : Return "Updateverzeichnis neu erstellen"
                Case 416 : Return "Komponenten für Windows XP und früher herunterladen"
                Case 417 : Return "Sysinternals-Suite aktualisieren"
                Case 418 : Return "Systemwiederherstellung aufrufen"
                Case 419 : Return "Updateverzeichnis öffnen"
                Case 420 : Return "Programmverzeichnis öffnen"
                Case 421 : Return "Backupverzeichnis öffnen"
                Case 422 : Return "Updatedatei öffnen"
                Case 423 : Return "Informationsdatei öffnen"
                Case 424 : Return "Excludedatei öffnen"
                Case 425 : Return "Windows Update Agent Rückgabewerte anzeigen"

                Case 426 : Return "Es wurde festgestellt, dass der Windows Update Agent nicht aktuell ist. Möchten Sie diesen jetzt aktualisieren?"
                Case 427 : Return "Diese Funktion ist in Verbindung mit einem WSUS-Server nicht vorgesehen."
                Case 428 : Return "Das System wurde noch nicht untersucht."

                ' Same pair as 90 and 91, under separate numbers. Editing one pair leaves the
                ' other unchanged.
                Case 429 : Return "Die Verwaltungsdatei wurde bereits unter "
                Case 430 : Return " gefunden. Sie wird nicht überschrieben."
                ' 431 and 432 differ only in the final full stop. A caller gets or omits the stop
                ' by the number it asks for.
                Case 431 : Return "Bitte wählen Sie eine Datei aus"
                Case 432 : Return "Bitte wählen Sie eine Datei aus."
                Case 433 : Return "Das Verzeichnis wurde wieder angelegt."
                Case 434 : Return "Bitte wählen Sie die zu übernehmenden Produkte aus."


                Case 435 : Return "Diese Funktion ist erst ab Windows Vista und höher verfügbar."
                ' FAT32 cannot hold a single file of 4 GiB or more, which is the limit this
                ' message reports for the Windows image.
                Case 436 : Return "Das Windowsabbild ist zu groß, um auf einen FAT32-Datenträger kopiert zu werden."
                Case 437 : Return "Bitte stecken Sie einen USB-Stick an."

                Case 438 : Return "Anzahl ermittelte Dateien zum Kopieren: "
                ' 439 and 440 are a pair of source names with different prepositions, "Vom" and
                ' "Von". Each is a complete short phrase with no trailing space.
                Case 439 : Return "Vom USB-Stick"
                Case 440 : Return "Von Festplatte"

                Case 441 : Return "Es wurden keine Einträge ermittelt."
                ' 442, 443, 468, 469, 477, 478, 712 and 713 form four request-and-notice pairs
                ' about files not chosen. 468 and 477, like 469 and 478, return the same text
                ' under separate numbers.
                Case 442 : Return "Bitte wählen Sie Dateien zum Kopieren aus."
                Case 443 : Return "Keine Datei zum Kopieren ausgewählt."

                ' Same labels as 132, 119 and 120 but ending in a space, for text that has the
                ' value appended in the same string. For example, 445 & "7" gives "Anzahl
                ' ausgewählter Dateien: 7".
                Case 444 : Return "Zu übertragendes Volumen in MB: "
                Case 445 : Return "Anzahl ausgewählter Dateien: "
                Case 446 : Return "Ziel: "

                ' Front half of a caption with its access key on O. The space before "verwenden"
                ' lives in 448, so 447 & "01.02.2024" & 448 reads "&Offline-Informationen vom
                ' 01.02.2024 verwenden".
                Case 447 : Return "&Offline-Informationen vom "
                Case 448 : Return " verwenden"

                Case 449 : Return "Keine Informationen verfügbar"

                Case 450 : Return "Produkt-DVD auf Festplatte kopieren"

                Case 451 : Return "Bitte legen Sie die Produkt-DVD ein"
                Case 452 : Return "Diese Version wird nicht unterstützt. Der Vorgang wird beendet."
                Case 453 : Return "Das Image ist noch geöffnet. Möchten Sie die Änderungen speichern?"
                Case 454 : Return "Bitte geben Sie den korrekten Pfad an. Z. B. für das WAIK C:\Program Files\Windows AIK und für das WADK C:\Program Files (x86)\Windows Kits\8.0."
                Case 455 : Return "Bitte installieren Sie das Windows AIK für Windows 7 oder das Windows ADK."
                Case 456 : Return "Bitte wählen Sie ein Image aus."
                Case 457 : Return "Bitte geben den Ordner mit den zu integrierenden Updates an."
                Case 458 : Return "Sie müssen zunächst das Image öffnen. Der Vorgang wird abgebrochen."
                Case 459 : Return "Bitte wählen Sie die .wim-Datei"

                Case 460 : Return "WADK:"
                Case 461 : Return "Wo kann ich das WADK herunterladen?"
                Case 462 : Return "WAIK:"
                Case 463 : Return "Wo kann ich das WAIK herunterladen?"
                Case 464 : Return "Sie müssen eine, durch Kommata getrennte, KB-Artikelnummern eintragen."
                Case 465 : Return "Keine KB-Nummer ausgewählt."
                ' 466 and 467 end in a colon and a space, so a list follows directly: 466 & "123,
                ' 456" gives "Es wird in der WSUS-Datenbank nach folgenden KB-Nummern gesucht:
                ' 123, 456".
                Case 466 : Return "Es wird in der WSUS-Datenbank nach folgenden KB-Nummern gesucht: "
                Case 467 : Return "Die Suche nach folgender Update-ID wurde gestartet: "

                Case 468 : Return "Es wurden keine Dateien zum Kopieren angegeben."
                Case 469 : Return "Keine Dateien zum Kopieren ausgewählt."

                Case 470 : Return "Bitte geben Sie das Laufwerk Ihres USB-Sticks an."
                ' 471 & "E:" & 472 gives "Das Laufwerk E: ist kein gültiger USB-Stick. Der Vorgang
                ' wird beendet." 541 and 542 repeat this pair under their own numbers.
                Case 471 : Return "Das Laufwerk "
                Case 472 : Return " ist kein gültiger USB-Stick. Der Vorgang wird beendet."
                Case 473 : Return "Gefundene Dateien:"

                ' Three pieces around two values: 474 & "E:" & 475 & "512" & 476 gives "Laufwerk
                ' E: anzeigen (512 MB frei)". The parenthesis opened in 475 is closed in 476, so
                ' the three only read correctly together.
                Case 474 : Return "Laufwerk "
                Case 475 : Return " anzeigen ("
                Case 476 : Return " MB frei)"

                Case 477 : Return "Es wurden keine Dateien zum Kopieren angegeben."
                Case 478 : Return "Keine Dateien zum Kopieren ausgewählt."

                Case 479 : Return "Es konnte kein Laufwerk ermittelt werden. Bitte stellen Sie sicher, dass Sie die Produkt-DVD eingelgegt haben. Der Vorgang wird beendet."

                Case 480 : Return "Bitte geben Sie einen WSUS-Server an."
                Case 481 : Return "Bitte geben Sie einen WSUS-Status-Server an."
                Case 482 : Return "Bitte geben Sie eine Computergruppe an."
                Case 483 : Return "Bitte geben Sie einen Computer an."


                Case 484 : Return "Info über Get WSUS Content .NET"
                ' Built from several literals. Each vbCrLf ends a line, and the doubled ones leave
                ' a blank line between blocks. The bullet characters are part of the literal, so
                ' the font in use needs that glyph.
                Case 485 : Return "Copyrights und Danksagung:" & vbCrLf & vbCrLf & _
                                  "Get WSUS Content .NET sucht Updates und Treiber für Microsoft-Produkte, lädt sie herunter und ermöglicht eine Installation ohne Internetverbindung." & vbCrLf & _
                                  "Darüber hinaus können auch Updates von Drittherstellern installiert werden." & vbCrLf & vbCrLf & _
                                  "• WSUS-SQL-Abfrage: Max Beispiel" & vbCrLf & _
                                  "• Enthält File Downloader. Mit freundlicher Genehmigung von Jan Muster, http://www.downloader-author.example" & vbCrLf & _
                                  "• Icons mit freundlicher Genehmigung von http://www.vistaicons.com/" & vbCrLf & _
                                  "• Enthält DotNetZip Library http://dotnetzip.codeplex.com/" & vbCrLf & vbCrLf & _
                                  "Ein besonderer Dank geht an Erik Probe für die vielen wertvollen Tipps, Hilfestellungen und seinem Device Remover, der mir bei den" & vbCrLf & _
                                  "WMI-Abfragen sehr geholfen hat. https://www.devicetool.example/"
                Case 486 : Return "Die Änderungen wurden gespeichert."
                ' 487 and 314 hold the same label, 487 with a trailing space for a value joined on
                ' and 314 without one.
                Case 487 : Return "Anzahl neuer Einträge: "


                ' Report labels ending in a space so the value follows on the same line. For
                ' example, 489 & "123456" gives "KB-Nummer: 123456".
                Case 488 : Return "Computer: "
                Case 489 : Return "KB-Nummer: "
                Case 490 : Return "Titel: "
                Case 491 : Return "Produkt: "
                Case 492 : Return "Klasse: "
                Case 493 : Return "Schweregrad: "
                Case 494 : Return "Beschreibung: "
                Case 495 : Return "Datei: "
                Case 496 : Return "UpdateID: "
                Case 497 : Return "Installiert: "
                Case 498 : Return "Veröffentlicht: "
                Case 499 : Return "Sprache: "
                ' Each label in this run keeps its colon and one space, so any value is joined
                ' straight after it. Removing the space makes the value touch the colon in every
                ' report line built from these.
                Case 500 : Return "Maximale Größe in MB: "
                Case 501 : Return "Weitere Informationen: "
                Case 502 : Return "Downloadadresse: "
                Case 503 : Return "Dieser Eintrag ist nicht vorhanden."

                Case 504 : Return "Anzahl ersetzter Updates: "
                Case 505 : Return "Update sichtbar: "
                Case 506 : Return "Frische Informationen auf für: "

                Case 507 : Return "Es wird nach allen Updates gesucht."

                Case 508 : Return "Bitte wählen Sie eine .txt-Datei aus."
                Case 509 : Return "Es wurde folgende Datei verwendet: "
                Case 510 : Return "Sie haben eine falsche Datei ausgewählt oder Sie möchten eine mit einer früheren Version erstellte Datei einlesen."

                Case 511 : Return "Fehler"
                Case 512 : Return "Service Packs"
                Case 513 : Return "Feature Packs"

                Case 514 : Return "Es gibt keine Einträge zu erfassen."
                Case 515 : Return "Sie haben keine Parameter angegeben."
                Case 516 : Return "Sie haben keine Datei angegeben."
                Case 517 : Return "Sie haben kein Betriebssystem angegeben."
                Case 518 : Return "Sie haben keine Art angegeben."
                Case 519 : Return "Sonstige"
                Case 520 : Return "Bitte wählen Sie einen Eintrag"
                Case 521 : Return "Es gibt für dieses Format keine Parameter."
                Case 522 : Return "Sie müssen ein Zielverzeichnis angeben."
                Case 523 : Return "Kein Zielverzeichnis angegeben."

                Case 524 : Return "Status"
                Case 525 : Return "Lade Einstellungen, bitte warten..."

                ' Two bare carriage returns separate the notice from its closing sentence. 746,
                ' 808, 832 and 1356 use the same Chr(13) & Chr(13) form.
                Case 526 : Return "Sie müssen Mitglied der Gruppe der Administratoren sein, um das Programm zu verwenden." & Chr(13) & Chr(13) & _
                    "Get WSUS Content .NET wird jetzt beendet."
                ' 527 and 528 add the access key to the wording of 403 and 404. Those two have no
                ' &, so they suit places where a key letter is not wanted.
                Case 527 : Return "&Nach Updates suchen (Expressmodus)"
                Case 528 : Return "&Nach Updates suchen (Expertenmodus)"
                Case 529 : Return "&Updates extrahieren"
                ' Leading space so it can be appended to a name: "Name" & 530 gives "Name
                ' Portable-Version".
                Case 530 : Return " Portable-Version"
                Case 531 : Return "Es wurde festgestellt, dass der Windows Update Agent nicht aktuell ist. Möchten Sie diesen jetzt aktualisieren?"
                Case 532 : Return "Installiere Windows Update Agent, bitte warten..."
                Case 533 : Return "Bitte wählen Sie einen Eintrag"
                ' 534 & folder & 535 forms one sentence. The spaces on both sides of the folder
                ' are carried here. 553 and 554 are the same pair under other numbers.
                Case 534 : Return "Das Verzeichnis "
                Case 535 : Return " wurde nicht gefunden. Der Vorgang wird abgebrochen."
                ' 536 and 538 are progress texts in the "Ermittle ..." form, and 537 and 539 are
                ' short headings for the same two subjects.
                Case 536 : Return "Ermittle hinzugekommene Updates"
                Case 537 : Return "Hinzugekommende Updates"
                Case 538 : Return "Ermittle hinzugekommene Office-Updates"
                Case 539 : Return "Hinzugekommene Office-Updates"
                Case 540 : Return "Bitte geben Sie das Laufwerk Ihres USB-Sticks an."
                Case 541 : Return "Das Laufwerk "
                Case 542 : Return " ist kein gültiger USB-Stick. Der Vorgang wird beendet."
                Case 543 : Return "Vorgang läuft, bitte warten..."
                ' 544, 570 and 790 all return "Untersuche " with a trailing space, ready for a
                ' name: 544 & "PC01" gives "Untersuche PC01".
                Case 544 : Return "Untersuche "
                Case 545 : Return "Download"
                Case 546 : Return "Lade herunter, bitte warten..."
                Case 547 : Return "Definition Updates"
                ' Fragments of one message with values placed between them. Every space at a join
                ' is carried by these three strings, not by the values.
                Case 548 : Return "Füge "
                Case 549 : Return " Warteschleife hinzu ("
                Case 550 : Return " , bitte warten..."
                ' A path follows directly after the trailing space: 551 & "D:\Updates" gives
                ' "Kopiere Dateien nach D:\Updates".
                Case 551 : Return "Kopiere Dateien nach "
                Case 552 : Return "Kopieren"
                Case 553 : Return "Das Verzeichnis "
                Case 554 : Return " wurde nicht gefunden. Der Vorgang wird abgebrochen."

                Case 555 : Return "Prüfe und erfasse neue Updates, bitte warten..."
                Case 556 : Return "Erzeuge Installationsskripte und kopiere Dateien, bitte warten..."
                ' A shorter tail than 535 with the same leading space, for a join that does not
                ' announce an abort.
                Case 557 : Return " wurde nicht gefunden."
                Case 558 : Return "Erzeuge Installationsskripte für fehlende Updates, bitte warten..."

                ' 559 is a title and 560 its description. 585 returns the same description as 560
                ' under another number.
                Case 559 : Return "Fehlende Updates installieren"
                Case 560 : Return "Installiert die von Ihnen ausgewählten Updates"

                Case 561 : Return "Fehlende Updates"
                Case 562 : Return "Kopiere fehlende Updates, bitte warten..."

                Case 563 : Return "Erstelle Liste, bitte warten..."
                ' 564 & "SRV01" & 565 reads "Liste aller genehmigten Updates auf SRV01 erstellen".
                ' 565 supplies the space before "erstellen".
                Case 564 : Return "Liste aller genehmigten Updates auf "
                Case 565 : Return " erstellen"


                Case 566 : Return "Updateinformationen lesen"
                Case 567 : Return "Lese Updateinformationen, bitte warten..."
                Case 568 : Return "Scanvorgang"
                Case 569 : Return "Vorgang läuft, bitte warten..."
                Case 570 : Return "Untersuche "

                Case 571 : Return "Einlesen"
                Case 572 : Return "Lese Dateien ein, bitte warten..."
                Case 573 : Return "Folgende Updates sind nicht auf dem Computer installiert: "
                ' 574, 575 and 576 end in a space, so a server name or file path can be appended
                ' directly.
                Case 574 : Return "Suche auf WSUS-Server "
                Case 575 : Return "Physische Datei: "
                Case 576 : Return "Datei laut Datenbank: "
                Case 577 : Return "Liste Dateien auf, bitte warten..."

                Case 578 : Return "Dateien ermitteln"
                Case 579 : Return "Gewähltes Produkt: "
                Case 580 : Return "Frage Datenbank ab, bitte warten..."
                Case 581 : Return "Datenbankabfrage"


                Case 582 : Return "Kopiervorgang läuft, bitte warten..."
                Case 583 : Return "Dateien für Installation"
                Case 584 : Return "Die Datei Autologon.exe wurde nicht gefunden. Es wird bei der Installation keinen automatischen Neustart geben."
                Case 585 : Return "Installiert die von Ihnen ausgewählten Updates"

                Case 586 : Return "Dateien wurden kopiert."
                Case 587 : Return "Es steht nicht ausreichend Speicherkapazität zur Verfügung."
                Case 588 : Return "Es gibt keine zu löschenden Einträge."
                ' A count goes between the two: 589 & "4" & 590 gives "Es wurden 4 Datei(en)
                ' gelöscht." The text does not change with the count, which is why it reads
                ' "Datei(en)" for one file and for many.
                Case 589 : Return "Es wurden "
                Case 590 : Return " Datei(en) gelöscht."

                Case 591 : Return "Ermittle zu kopierende Dateien, bitte warten..."
                Case 592 : Return "Kopiere "
                Case 593 : Return "Daten werden eingelesen, bitte warten..."
                Case 594 : Return "Daten einlesen"
                Case 595 : Return "Vorgang wird ausgeführt"

                Case 596 : Return "Image mounten, bitte warten..."
                Case 597 : Return "Integriere Dateien, bitte warten..."

                ' The leading space joins this to a name placed before it: "a.cab" & 598 gives
                ' "a.cab wurde integriert.", including the full stop.
                Case 598 : Return " wurde integriert."
                Case 599 : Return "Integriere weitere Dateien, bitte warten..."
                Case 600 : Return "Das Image wurde gesichert."

                Case 601 : Return "Pakete ermitteln"
                Case 602 : Return "Ermittle Pakete, bitte warten..."
                Case 603 : Return "Vorgang wird ausgeführt"

                Case 604 : Return "Verwerfe Änderungen, bitte warten..."
                Case 605 : Return "Die Änderungen wurden verworfen."

                Case 606 : Return "Erzeuge ISO-Image, bitte warten..."
                ' Opening fragment with a trailing space. The rest of this sentence is not part of
                ' this case.
                Case 607 : Return "Das Image "

                Case 608 : Return "Es wurden keine Treiber gefunden."
                ' 609 & name & 610 reads "Lade X herunter, bitte warten...".
                Case 609 : Return "Lade "
                Case 610 : Return " herunter, bitte warten..."

                ' 611 and 612 frame two values as "Download A von B". 613 opens a parenthesis for
                ' a value that follows it.
                Case 611 : Return "Download "
                Case 612 : Return " von "
                Case 613 : Return "Informationen zum Download ("

                Case 614 : Return "Verabeitung"
                Case 615 : Return "Verarbeite Dateien, bitte warten..."
                Case 616 : Return "Starte Dienste neu, bitte warten..."
                ' The trailing space is the join to a computer name: 617 & "PC01" gives "Starte
                ' Dienste auf PC01".
                Case 617 : Return "Starte Dienste auf "

                Case 618 : Return "Exportieren"
                Case 619 : Return "Exportiere Daten, bitte warten..."
                ' Label cells for a semicolon-separated row. Each label ends in ";" so the value
                ' appended after it lands in the next field, e.g. "Computer:;PC01".
                Case 620 : Return "Computer:;"
                Case 621 : Return "Erstellt von:;"
                Case 622 : Return "Datum:;"
                Case 623 : Return "Anzahl Einträge:;"
                ' Header row with the same ten names as 388 to 397, in the same order. Each
                ' semicolon starts a new field, so a name that itself contains a semicolon would
                ' add a column.
                Case 624 : Return "KB-Nummer;Titel;Installiert;Datei;Vorhanden;Download-URL;Veröffentlicht;Computer;Betriebssystem;Betriebssystemversion"

                Case 625 : Return "Bitte geben Sie ein Image an."

                Case 626 : Return "Ermittle Informationen, bitte warten..."
                Case 627 : Return "Information"

                Case 628 : Return "Protokolleinträge"
                Case 629 : Return "Lese Protokolleinträge, bitte warten..."
                ' Same labels as 620 to 622, but ending in a space instead of a semicolon. The
                ' value follows in the same text instead of in a separate field.
                Case 630 : Return "Computer: "
                Case 631 : Return "Erstellt von: "
                Case 632 : Return "Datum: "
                Case 633 : Return "Zähle Einträge, bitte warten..."
                Case 634 : Return "Lese Protokolleinträge, bitte warten..."

                Case 635 : Return "Ermittle Computer, bitte warten..."
                Case 636 : Return "Computer ermitteln"
                Case 637 : Return "Ermittle Updates, bitte warten..."
                Case 638 : Return "Updates für "

                Case 639 : Return "Kopiere Updates, bitte warten..."
                Case 640 : Return "Updates aus Zwischenablage"
                Case 641 : Return "Heruntergeladene Datei: "
                Case 642 : Return "Der Inhalt der Zwischenablage enthielt keine verfügbaren Dateien."
                ' 643 is a complete sentence for exactly one update. 644 ends in a space and takes
                ' a count after it, so 644 & "3" gives "Anzahl kopierter Updates: 3".
                Case 643 : Return "Es wurde ein Update kopiert."
                Case 644 : Return "Anzahl kopierter Updates: "

                Case 645 : Return "xxx"
                Case 646 : Return "Liste erstellen"
                Case 647 : Return "Liste Dateien auf, bitte warten..."
                Case 648 : Return "Halte Dienste an, bitte warten..."

                Case 649 : Return "Verbindung herstellen"
                Case 650 : Return "Gruppe: "
                Case 651 : Return "Halte Dienste an, bitte warten..."

                Case 652 : Return "Verbindung entfernen"
                Case 653 : Return "Ermittle Daten, bitte warten..."
                Case 654 : Return "Ermittle Daten"
                ' The four names of 1032 to 1035 joined by semicolons as one header row. The same
                ' semicolon rule applies as for 624.
                Case 655 : Return "KB-Nummer;Titel;Beschreibung;Dateiname"

                Case 656 : Return "Lade Komponenten, bitte warten..."
                Case 657 : Return "Fehlende Komponenten"

                Case 658 : Return "Ermittle Treiber, bitte warten..."
                Case 659 : Return "Treiber ermitteln für "
                ' Same form as 490 to 495: a label and a space, with the value appended directly.
                Case 660 : Return "Titel: "
                Case 661 : Return "Beschreibung: "
                Case 662 : Return "Datei: "
                Case 663 : Return "ID: "
                Case 664 : Return "Produkt: "
                Case 665 : Return "Verzeichnis: "

                Case 666 : Return "Entpacke, bitte warten..."
                Case 667 : Return "Entpacken"
                Case 668 : Return "Bitte wählen Sie das Updateverzeichnis aus."
                Case 669 : Return "Übernehme Dateien, bitte warten..."
                Case 670 : Return "Datenübernahme"

                Case 671 : Return "Kopiere Dateien, bitte warten..."
                Case 672 : Return "Verzeichnis anlegen"

                Case 673 : Return "Lade Archiv herunter, bitte warten..."
                Case 674 : Return "Sysinternals-Suite aktualisieren"
                Case 675 : Return "Aktualisiere Dateien, bitte warten..."

                Case 676 : Return "Bereinige Updatedatei, bitte warten..."
                Case 677 : Return "Bereinigung"

                Case 678 : Return "Kopiere Updates, bitte warten..."
                Case 679 : Return "Updates kopieren"
                Case 680 : Return "Kopiere "
                Case 681 : Return "Erzeuge DVD, bitte warten..."
                Case 682 : Return "Der Vorgang wurde abgeschlossen."
                ' The leading space makes this a tail: "a.iso" & 683 gives "a.iso wurde
                ' erstellt.".
                Case 683 : Return " wurde erstellt."

                Case 684 : Return "Lese Eintäge, bitte warten..."
                Case 685 : Return "Einträge"

                Case 686 : Return "Ermittle Dateien, bitte warten..."
                Case 687 : Return "Dateien"
                ' 688 & folder & 689 forms one sentence. The space before the folder is in 688 and
                ' the one after it in 689: 688 & "E:\" & 689 gives "Das Zielverzeichnis E:\ ist zu
                ' klein. Bitte wählen Sie einen anderen Stick aus."
                Case 688 : Return "Das Zielverzeichnis "
                Case 689 : Return " ist zu klein. Bitte wählen Sie einen anderen Stick aus."
                ' A number goes between 690 and 691. 690 & "250" & 691 gives "Die Größe des
                ' USB-Stick werden um 250 MB überschritten.", with the unit supplied by 691.
                Case 690 : Return "Die Größe des USB-Stick werden um "
                Case 691 : Return " MB überschritten."

                ' Read in order as 692, drive letter, 693, disk number, 694, size. 693 supplies
                ' the colon after a bare letter: "Ausgewähltes Laufwerk: " & "E" & ":, Disknummer:
                ' " & "1" gives "Ausgewähltes Laufwerk: E:, Disknummer: 1". A letter that already
                ' carries its colon would show two.
                Case 692 : Return "Ausgewähltes Laufwerk: "
                Case 693 : Return ":, Disknummer: "
                Case 694 : Return ", Größe Primärpartition: "
                ' Same pattern as 692 and 693: 695 & "E" & 696 & "1" gives "Sie haben Laufwerk E:
                ' ausgewählt. Das entspricht Disknummer 1". The colon after the letter comes from
                ' 696.
                Case 695 : Return "Sie haben Laufwerk "
                Case 696 : Return ": ausgewählt. Das entspricht Disknummer "

                Case 697 : Return "Die Daten auf diesem Laufwerk werden gelöscht."
                Case 698 : Return "Sind Sie sicher, dass Sie die Daten löschen möchten?"

                Case 699 : Return "Beginne Partitionierung USB-Stick."
                Case 700 : Return "Partitionierung beendet."

                Case 701 : Return "Kopiere Produkt-DVD nach "
                Case 702 : Return "Office-Updates kopieren"
                Case 703 : Return "Kopiere Produkt-DVD auf USB-Stick."

                Case 704 : Return "64Bit-Version gefunden, richte UEFI-Unterstützung ein."
                Case 705 : Return "Produkt: Windows Vista"
                Case 706 : Return "Produkt: Windows 7"
                Case 707 : Return "UEFI-Unterstützung eingerichtet."

                Case 708 : Return "Einrichtung UEFI-Unterstützung"
                Case 709 : Return "UEFI"

                Case 710 : Return "Der Vorgang wurde beendet. Sie können den USB-Stick nun verwenden."
                Case 711 : Return "Der USB-Stick wurde erstellt."

                Case 712 : Return "Bitte wählen Sie Dateien zum Herunterladen aus."
                Case 713 : Return "Keine Datei zum Herunterladen ausgewählt."
                ' Same labels as 119, 121 and 120 plus a trailing space, for a value appended
                ' directly.
                Case 714 : Return "Anzahl ausgewählter Dateien: "
                Case 715 : Return "Noch nicht im Zielordner vorhandene Dateien: "
                Case 716 : Return "Ziel: "
                Case 717 : Return "Füge Einträge hinzu, bitte warten..."
                Case 718 : Return "Downloads Warteschleife hinzufügen"

                ' 719, 720, 844, 845 and 971 each start with a file extension including its dot,
                ' followed by "-Dateien". They are plain display text, and nothing here treats the
                ' dot specially.
                Case 719 : Return ".reg-Dateien"
                Case 720 : Return ".bat-Dateien"
                Case 721 : Return "Kurzanleitung"

                Case 722 : Return "Werde Fan auf Facebook"

                ' 723 to 727 are the short names of the items that 419 to 424 open, without the
                ' word "öffnen". The two sets are separate literals.
                Case 723 : Return "Updateverzeichnis"
                Case 724 : Return "Programmverzeichnis"
                Case 725 : Return "Backupverzeichnis"
                Case 726 : Return "Updatedatei"
                Case 727 : Return "Excludedatei"
                Case 728 : Return "Informationen"
                Case 729 : Return "Windows Update Agent Codes"

                Case 730 : Return "Eingabeaufforderung für Tools"
                Case 731 : Return "WSUS-Konsole"

                Case 732 : Return "Bitte wählen Sie einen Eintrag"
                Case 733 : Return "Erstelle Liste aller genehmigten Updates auf WSUS-Server "
                Case 734 : Return "Erstelle Liste aller genehmigten Updates von "
                ' The four names of 996 to 999 in the same order, semicolon-separated.
                Case 735 : Return "Titel;Klassifikation;Beschreibung;Updatekennung"

                Case 736 : Return "Deinstallation von Get WSUS Content .NET"
                Case 737 : Return "Willkommen zu Get WSUS Content .NET"
                Case 738 : Return "Dieses Programm wird folgende Komponenten von Get WSUS Content .NET " & vbCrLf & _
                                  "von ihrem Rechner entfernen:"
                ' 739 to 741 end in a space, so a path can follow on the same line: 739 &
                ' "C:\Programme" gives "Programmverzeichnis C:\Programme".
                Case 739 : Return "Programmverzeichnis "
                Case 740 : Return "Registrierungseinträge "
                Case 741 : Return "Updateverzeichnis "
                Case 742 : Return "Updates ebenfalls löschen"
                Case 743 : Return "Es wurde keine Installation von Get WSUS Content .NET gefunden. Der Vorgang wird beendet."
                Case 744 : Return "Entferne Get WSUS Content .NET"
                Case 745 : Return "Deinstallation"
                Case 746 : Return "Um die Deinstallation vollständig abzuschließen, muss der Computer neu gestartet werden." & Chr(13) & Chr(13) & _
                                  "Möchten Sie den Computer jetzt neu starten? Sie können dies auch später nachholen."

                Case 747 : Return "Download beendet. Datei: "
                Case 748 : Return "Sonstige Anwendungen"
                Case 749 : Return "Updates jetzt installieren"


                ' "Service Packs", "Feature Packs" and "Definition Updates" also appear as 512,
                ' 513 and 547. Each number is a separate entry.
                Case 750 : Return "Security Updates"
                Case 751 : Return "Critical Updates"
                Case 752 : Return "Service Packs"
                Case 753 : Return "Updates"
                Case 754 : Return "Feature Packs"
                Case 755 : Return "Definition Updates"
                Case 756 : Return "Update Rollups"

                ' 757 and 758, like 759 and 760 and 771 and 772, come in positive and negative
                ' pairs. Each side is its own number, so rewording one does not change its
                ' partner.
                Case 757 : Return "Pflichtupdate"
                Case 758 : Return "Kein Pflichtupdate"
                Case 759 : Return "Versteckt"
                Case 760 : Return "Sichtbar"

                ' Numbering jumps from 760 to 771. Numbers 761 to 770 have no case and return the
                ' fallback text.
                Case 771 : Return "Per-User-Update"
                Case 772 : Return "Kein Per-User-Update"
                Case 773 : Return "Treiber"

                Case 774 : Return "Klicken Sie hier, um die Verbindung zum WSUS-Server zu entfernen"
                Case 775 : Return "Inhalt"
                Case 776 : Return "Integriere Treiber, bitte warten..."
                Case 777 : Return "&Treiber integrieren"
                Case 778 : Return "Bitte geben den Ordner mit den zu integrierenden Treibern an."

                Case 779 : Return "Speichere Änderungen, bitte warten..."
                Case 780 : Return "Updateverzeichnis komprimieren und sichern"
                Case 781 : Return "Komprimiere und sichere, bitte warten..."
                ' 782 & file name & 783 gives "Die Backupdatei X wurde angelegt." Both join spaces
                ' sit in these strings.
                Case 782 : Return "Die Backupdatei "
                Case 783 : Return " wurde angelegt."

                Case 784 : Return "Um die Installation abzuschließen, wird der Computer jetzt neu gestartet."
                Case 785 : Return "Microsoft FixIt"
                Case 786 : Return "Netzwerk"
                Case 787 : Return "Freigabe für die Netzwerkinstallation mit Get WSUS Content .NET"
                Case 788 : Return "Freigabe konnte nicht eingerichtet werden."
                Case 789 : Return "Freigabe wurde erfolgreich eingerichtet."
                Case 790 : Return "Untersuche "
                Case 791 : Return "Starte Vorgang auf "
                Case 792 : Return "Ermittle Updates für "
                Case 793 : Return "Netzwerkinstallation"
                Case 794 : Return "Automatisierte Installation im Netzwerk"
                Case 795 : Return "Die nachfolgenden Angaben starten eine Installation im Netzwerk."
                Case 796 : Return "Kennwort:"
                Case 797 : Return "Temporäres Netzlaufwerk:"
                Case 798 : Return "Zielcomputer:"
                Case 799 : Return "Benutzer Freigabe: "
                Case 800 : Return "Bitte geben Sie einen Zielcomputer an."
                Case 801 : Return "Bitte geben Sie einen Benutzer an."
                Case 802 : Return "Bitte geben Sie das Kennwort des Benutzers an."
                Case 803 : Return "Bitte geben Sie den Buchstaben des Netzlaufwerks an."
                Case 804 : Return "Gast"
                Case 805 : Return "Die Installation der Updates erfolgt auf Netzwerkcomputern"
                Case 806 : Return "Benutzer Zielcomputer:"
                Case 807 : Return "Kennwort:"
                Case 808 : Return "Get WSUS Content .NET wird im Laufe der Installation den von Ihnen angegebenen Benutzer nach einem Neustart automatisch anmelden. Das Passwort wird dazu im Klartext hinterlegt." & Chr(13) & Chr(13) & _
                    "Sind Sie sicher, dass Sie den Vorgang fortsetzen möchten?"
                ' 809 & folder & 810 forms a single question, ending with the question mark in
                ' 810.
                Case 809 : Return "Das Verzeichnis "
                Case 810 : Return " wurde nicht gefunden. Möchten Sie es jetzt anlegen?"
                Case 811 : Return "Bitte prüfen Sie, ob auf die folgende Freigabe und deren Dateien zugegriffen werden kann: "
                Case 812 : Return "Folgende Informationen zum Zielcomputer wurden ermittelt."
                Case 813 : Return "Kürzel:"
                Case 814 : Return "Ermittle Hashwerte, bitte warten..."
                Case 815 : Return "Netzwerkinstallation starten"
                Case 816 : Return "Folgende Datei scheint beschädigt zu sein: "
                Case 817 : Return "Prüfe Dateien auf Gültigkeit, bitte warten..."
                Case 818 : Return "Gültigkeit prüfen"
                Case 819 : Return "Lokal"
                ' 820 and 821 end in a colon and space, while 1277 and 1278 hold the same labels
                ' without the space. They differ in whether a value joins in the same string.
                Case 820 : Return "Download: "
                Case 821 : Return "Lokale Datei: "
                Case 822 : Return "Bitte wählen Sie die Datei aus, die Sie überprüfen möchten"
                Case 823 : Return "Ausgewählte Datei: "
                Case 824 : Return "SHA1-Werte für ausgewählte Dateien bestimmen"

                Case 825 : Return "Anzahl Treiber im Image vor der Integration: "
                Case 826 : Return "Anzahl Treiber im Image nach der Integration: "
                Case 827 : Return "Sprache Oberfläche"
                Case 828 : Return "Sprache wählen"

                Case 829 : Return "Entpackt"
                Case 830 : Return "Bitte geben Sie das bisherige Updateverzeichnis an. Die Daten werden in das aktuelle Updateverzeichnis übertragen."
                Case 831 : Return "&Ich möchte NTFS nutzen (keine UEFI-Unterstützung möglich)"
                Case 832 : Return "Sie möchten das Dateisystem NTFS nutzen. Damit ist es nicht möglich, UEFI-basierte Computer zu starten." & Chr(13) & Chr(13) & _
                    "Sind Sie sicher, dass Sie fortfahren möchten?"

                Case 833 : Return "Produktschlüssel"

                ' Each break here is vbCr followed by vbCrLf, three characters (CR CR LF), unlike
                ' the plain vbCrLf used elsewhere.
                Case 834 : Return "Get WSUS Content .NET ist mit einer Datenbank ausgestattet, in der Updates für verschiedene deutsche Systeme bereits erfasst sind." & vbCr & vbCrLf & _
                    "Sie können diese Einträge für Ihre Sprache übernehmen oder manuell neu erfassen. " & vbCr & vbCrLf & _
                    "Möchten Sie die Einträge für Ihre Sprache jetzt übernehmen?"
                Case 835 : Return "Übernomme Einträge für: "
                Case 836 : Return "Übernahme Updatedatenbank"
                Case 837 : Return "Untersucht den Rechner auf Microsoft Updates und installiert diese. Darüber hinaus können auch Updates von Drittherstellern installiert werden."
                Case 838 : Return "Aktuelle Informationen, Anregungen und Wünsche finden Sie auf Facebook"
                Case 839 : Return "Informationen über Get WSUS Content .NET"
                Case 840 : Return "Get WSUS Content .NET entfernen"
                Case 841 : Return "Entfernt Get WSUS Content .NET von diesem Rechner"
                Case 842 : Return "Windows Update Agent Rückgabewerte"
                Case 843 : Return "Erklärungen zu den Rückgabewerten des Windows Update Agent"

                Case 844 : Return ".vbs-Dateien"
                Case 845 : Return ".ps1-Dateien"

                Case 846 : Return "Der Pfad darf keine Leerzeichen enthalten. Bitte wählen Sie einen anderen Speicherort."

                ' 847 ends in a space and needs more text after it to form a sentence. 848 to 850
                ' are complete option captions with keys F, U and N.
                Case 847 : Return "Die Installation erfolgt "
                Case 848 : Return "Installation von &Festplatte"
                Case 849 : Return "Installation vom &USB-Stick"
                Case 850 : Return "Installation über das &Netzwerk"
                ' Unlike 683, this has no leading space. Text placed before it must end in a
                ' space: "X " & 851 gives "X wurde erstellt."
                Case 851 : Return "wurde erstellt."
                Case 852 : Return "Medium: "

                Case 853 : Return "Bitte geben Sie einen Computernamen an."
                Case 854 : Return "Bitte geben Sie das Administratorkennwort ein."

                Case 855 : Return "Es wurde festgestellt, dass der Windows Update Agent nicht aktuell ist. Bitte laden Sie die zusätzlichen Komponenten herunter und wiederholen den Vorgang."

                Case 856 : Return "Windows Update Agent"
                Case 857 : Return "Updates herunterladen"
                Case 858 : Return "Lokal"
                Case 859 : Return "Netzwerk"
                Case 860 : Return "Dritte"

                Case 861 : Return "Updatearchiv"
                Case 862 : Return "Verwalten"
                Case 863 : Return "Bereinigen"
                Case 864 : Return "Updatepaket erstellen"
                Case 865 : Return "Alle Updates"
                Case 866 : Return "Fehlende Updates"
                Case 867 : Return "Lokal"
                Case 868 : Return "Netzwerk"
                Case 869 : Return "Updates integrieren"

                Case 870 : Return "Windows"
                Case 871 : Return "Office"

                Case 872 : Return "Infosystem"
                Case 873 : Return "Updateinformationen"
                Case 874 : Return "Bericht"

                ' 875 to 882 are key-free short names for tasks that appear elsewhere with an &.
                ' 880 matches 381 "&Computer", 881 matches 382 "Zw&ischenablage", and 882 matches
                ' 370 "Un&ter anderem Benutzer ausführen".
                Case 875 : Return "Windows Server Update Services"
                Case 876 : Return "Updates extrahieren"
                Case 877 : Return "KB-Nummer"
                Case 878 : Return "Updatekennung"
                Case 879 : Return "Alle heruntergeladenen Dateien"
                Case 880 : Return "Computer"
                Case 881 : Return "Zwischenablage"
                Case 882 : Return "Unter anderem Benutzer ausführen"

                Case 883 : Return "Einstellungen"
                Case 884 : Return "Allgemein"
                Case 885 : Return "Windows Update Agent"
                Case 886 : Return "Windows Server Update Services"
                Case 887 : Return "Sprachen"
                Case 888 : Return "Systeminformationen"
                Case 889 : Return "Stick"
                Case 890 : Return "Experte"

                ' 891 and 892 are the labels of 111 and 112 without the colon, for places where a
                ' colon is not wanted.
                Case 891 : Return "Gefundene Dateien"
                Case 892 : Return "Herunterzuladene Dateien"

                Case 893 : Return "Bitte wählen Sie eine der Aufgaben"
                Case 894 : Return "Sie können Updates für verschiedene Computer herunterladen. Dazu zählen der lokale PC, Netzwerkcomputer und fremde Computer."
                ' Three lines joined by vbCrLf. None ends in a full stop, so the text ends on
                ' "verbunden sind" with no punctuation.
                Case 895 : Return "Der lokale PC ist der Computer, auf dem Get WSUS Content .NET ausgeführt wird" & vbCrLf & _
                    "Netzwerkcomputer sind Computer, die mit diesem Computer verbunden sind" & vbCrLf & _
                    "Computer dritter sind PCs, die nicht mit diesem Computer verbunden sind"

                Case 896 : Return "Bitte geben Sie einen Computer an."
                Case 897 : Return "Bitte wählen Sie das Verzeichnis aus, dass die Produkt-DVD enthält."
                Case 898 : Return "Bitte geben Sie ein Verzeichnis an, welches die Produkt-DVD enthält."

                Case 899 : Return "Windows Image bearbeiten"
                Case 900 : Return "Wählen Sie das zu bearbeitende Windows-Image und führen eine der aufgeführten Aktionen aus."
                Case 901 : Return "Bitte geben Sie einen Suchbegriff ein."
                Case 902 : Return "Bitte geben Sie das Verzeichnis an, dass sich auf den Suchbegriff bezieht."
                Case 903 : Return "Suchbegriff"

                Case 904 : Return "Es wurde kein Medium ausgewählt."

                Case 905 : Return "Auffrischen"
                Case 906 : Return "Windows Update Einstellungen"
                Case 907 : Return "Vor Herunterladen und Installation benachrichtigen"
                Case 908 : Return "Automatisch herunterladen, aber vor Installation benachrichtigen"
                Case 909 : Return "Automatisch herunterladen und laut Zeitplan installieren"
                Case 910 : Return "Lokalen Administrator ermöglichen, Einstellung auszuwählen"

                ' 911 is the daily choice. 912 to 918 run Sunday to Saturday, so 912 + n gives day
                ' n counted from Sunday as 0. For example, 912 + 3 = 915, "Jeden Mittwoch".
                Case 911 : Return "Täglich"
                ' A day number outside 0 to 6 leaves this block. 912 + 7 = 919 is the first hour
                ' entry, "00:00", not a day, and 912 - 1 = 911 is "Täglich".
                Case 912 : Return "Jeden Sonntag"
                Case 913 : Return "Jeden Montag"
                Case 914 : Return "Jeden Dienstag"
                Case 915 : Return "Jeden Mittwoch"
                Case 916 : Return "Jeden Donnerstag"
                Case 917 : Return "Jeden Freitag"
                Case 918 : Return "Jeden Samstag"
                ' One entry per full hour, so 919 + h gives hour h: 919 + 14 = 933 is "14:00" and
                ' 942 is "23:00". Anything past 23 leaves this block: 919 + 24 = 943 is the
                ' maintenance option, not an hour.
                Case 919 : Return "00:00"
                Case 920 : Return "01:00"
                Case 921 : Return "02:00"
                Case 922 : Return "03:00"
                Case 923 : Return "04:00"
                Case 924 : Return "05:00"
                Case 925 : Return "06:00"
                Case 926 : Return "07:00"
                Case 927 : Return "08:00"
                Case 928 : Return "09:00"
                Case 929 : Return "10:00"
                Case 930 : Return "11:00"
                Case 931 : Return "12:00"
                Case 932 : Return "13:00"
                Case 933 : Return "14:00"
                Case 934 : Return "15:00"
                Case 935 : Return "16:00"
                Case 936 : Return "17:00"
                Case 937 : Return "18:00"
                Case 938 : Return "19:00"
                Case 939 : Return "20:00"
                Case 940 : Return "21:00"
                Case 941 : Return "22:00"
                Case 942 : Return "23:00"

                Case 943 : Return "Während automatischer Wartung installieren"

                Case 944 : Return "Die Einstellungen wurden gesetzt."
                Case 945 : Return "Bitte geben Sie einen Computernamen an."
                Case 946 : Return "Die ausgewählten Einträge wurden ausgeschlossen und werden nicht mehr verwendet."
                Case 947 : Return "Bitte geben Sie die Volumebezeichnung des ausgewählten Images ein, z. B. GRMCULXFREO_DE_DVD"
                Case 948 : Return "Die Produkt-DVD ist bereits auf die Festplatte kopiert worden"
                Case 949 : Return "Ich möchte das Image öffnen"
                Case 950 : Return "Ich möchte die bereits integrierten Pakete anzeigen"
                Case 951 : Return "Ich möchte Updates integrieren"
                Case 952 : Return "Ich möchte Treiber integrieren"
                Case 953 : Return "Ich möchte weitere Dateien integrieren"
                Case 954 : Return "Ich möchte die Änderungen speichern und das Image schließen"
                Case 955 : Return "Ich möchte die Änderungen verwerfen und das Image schließen"
                Case 956 : Return "Ich habe ein Problem und möchte alle Änderungen verwerfen"
                Case 957 : Return "Ich möchte einen USB-Stick erstellen"
                Case 958 : Return "Ich möchte eine DVD erstellen"
                Case 959 : Return "Bitte wählen Sie das WAIK bzw. das WADK aus."

                Case 960 : Return "Bitte geben Sie einen Suchbegriff an."
                Case 961 : Return "Ich möchte einen Suchbegriff verwenden"
                Case 962 : Return "Ich möchte eine .esd-Datei konvertieren"
                Case 963 : Return "Bitte wählen Sie ein .esd-Image aus."
                Case 964 : Return "Es wurde keine Install.esd gefunden."

                Case 965 : Return "Vorgaben für den USB-Stick"
                Case 966 : Return "Zusätzliche Angaben"
                Case 967 : Return "&Den Willkommensbildschirm nicht mehr anzeigen"

                Case 968 : Return "Zusätzliche Dateien erfassen"
                Case 969 : Return "Auflistung"
                Case 970 : Return "Aus Ihrem Updatearchiv wird ein Installationspaket erstellt, welches nur die ausgewählten Produkte enthält"

                Case 971 : Return ".seq-Dateien"
                Case 972 : Return "Installationsequenz erstellen"
                Case 973 : Return "Sequenz"
                ' 974 and 978 carry "Schritt 1 von 2" and "Schritt 2 von 2" inside longer
                ' captions. The total is typed in both, so adding a step means editing both.
                Case 974 : Return "Benutzerdefinierte Installationssequenz erstellen - Schritt 1 von 2"
                Case 975 : Return "Wählen Sie Updates oder Dateien aus, die in einer ganz bestimmten Reihenfolge installiert oder ausgeführt werden sollen."
                Case 976 : Return "Angaben"
                Case 977 : Return "Wählen Sie das System aus, für welches Sie in einer ganz bestimmten Reihenfolge Updates installieren oder Dateien ausführen möchten"
                Case 978 : Return "Benutzerdefinierte Installationssequenz erstellen - Schritt 2 von 2"
                Case 979 : Return "Übernehmen Sie die gewünschten Updates von der linken Seite und legen Sie somit die Reihenfolge auf der rechten Seite fest"
                Case 980 : Return "Dateien gemäß Selektion"
                Case 981 : Return "Reihenfolge"
                Case 982 : Return "Bitte geben Sie einen Dateinamen für die Sequenz an."
                Case 983 : Return "Bitte geben Sie eine Beschreibung für die Sequenz an."

                Case 984 : Return "Office 2007"
                Case 985 : Return "Office 2010 und höher"

                ' 234, 986 and 1215 return "Fehlende Updates auswählen". 987 and 989 share the
                ' same long sentence, and 1216 repeats it without the final full stop.
                Case 986 : Return "Fehlende Updates auswählen"
                Case 987 : Return "Es werden lediglich die Updates zur Installation angeboten, die auf diesem Computer nicht installiert sind."
                Case 988 : Return "Bitte geben Sie einen Netzwerkcomputer an."

                ' 992 is returned exactly as written. Nothing in this function puts a real value
                ' into the text.
                Case 989 : Return "Es werden lediglich die Updates zur Installation angeboten, die auf diesem Computer nicht installiert sind."
                Case 990 : Return "Lokaler Computer"
                Case 991 : Return "Ich möchte fehlende Updates dieses Computer auswählen"
                Case 992 : Return "Offlineinformationen vom xx.yy.zzzz verwenden"
                Case 993 : Return "Netzwerkcomputer"
                Case 994 : Return "Ich möchte fehlende Updates eines Netzwerkcomputers auswählen"
                ' Same text as 994 under its own number.
                Case 995 : Return "Ich möchte fehlende Updates eines Netzwerkcomputers auswählen"


                Case 996 : Return "Titel"
                Case 997 : Return "Klassifikation"
                Case 998 : Return "Beschreibung"
                Case 999 : Return "Updatekennung"
                Case 1000 : Return "Der untenstehende Bericht stellt die wichtigsten Daten dar"

                Case 1001 : Return "Temporäre Verbindung mit einem WSUS-Server herstellen"
                ' 1002 and 1003 put their keys on V and e, so the two options that both start "Ich
                ' möchte" use different letters. 1004 and 1005 repeat the short forms of 649 and
                ' 652.
                Case 1002 : Return "Ich möchte eine &Verbindung zu einem WSUS-Server herstellen"
                Case 1003 : Return "Ich möchte die V&erbindung zu einem WSUS-Server entfernen"

                Case 1004 : Return "Verbindung herstellen"
                Case 1005 : Return "Verbindung entfernen"

                Case 1006 : Return "Legen Sie die Einstellungen für die nachfolgenden Kategorien fest. Sie gelten für das gesamte Programm."
                Case 1007 : Return "Kind noch Namen geben"
                ' 1008 to 1014 are short task names. 1014 returns "Informationen", as do 142, 228,
                ' 331 and 728.
                Case 1008 : Return "Update zu einer Datei bestimmen"
                Case 1009 : Return "Updatedienst neu starten"
                Case 1010 : Return "Temporäre WSUS-Verbindung"
                Case 1011 : Return "Liste aller Dateien"
                Case 1012 : Return "Weitere Werkzeuge"
                Case 1013 : Return "Funktionsübergreifende Werkzeuge"
                Case 1014 : Return "Informationen"

                Case 1015 : Return "Produkte auswählen"
                ' This full request ends in a space after its last word. Anything that compares or
                ' measures it sees that character.
                Case 1016 : Return "Bitte wählen Sie Produkte aus der untehenden Liste aus, die Sie verwenden möchten "

                ' 1017 and 1018 end in a colon with no space, while 1019 carries one. Together
                ' with 1020, 1019 & "12 " & 1020 gives "Dauer: 12 Minuten".
                Case 1017 : Return "Beginn der Untersuchung:"
                Case 1018 : Return "Ende der Untersuchung:"
                Case 1019 : Return "Dauer: "
                ' No leading space, so a number placed before it needs one: "12 " & 1020 gives "12
                ' Minuten".
                Case 1020 : Return "Minuten"

                Case 1021 : Return "Installationssequenz laden"
                Case 1022 : Return "Updates ausschließen"
                Case 1023 : Return "Updateverzeichnis aufbereiten"
                Case 1024 : Return "Benutzerdefinierte Installationssequenz erstellen"
                ' 1025 and 1029 are completion messages ending in a full stop, and 1026 and 1030
                ' are the matching short titles.
                Case 1025 : Return "Die Updates wurden ausgeblendet."
                Case 1026 : Return "Updates ausblenden"
                Case 1027 : Return "Markieren Sie die Upates, die Sie ausblenden möchten. Eine Mehrfachauswahl ist möglich. Sie können dies auch rückgängig machen."
                Case 1028 : Return "Updates"
                Case 1029 : Return "Die Updates wurden eingeblendet."
                Case 1030 : Return "Updates einblenden"
                Case 1031 : Return "Markieren Sie die Updates, die Sie einblenden möchten"

                Case 1032 : Return "KB-Nummer"
                Case 1033 : Return "Titel"
                Case 1034 : Return "Beschreibung"
                Case 1035 : Return "Dateiname"

                Case 1036 : Return "Datum und Zeit"
                Case 1037 : Return "Meldung"
                Case 1038 : Return "Ereignisprotokoll"

                Case 1039 : Return "Updatesuche"
                Case 1040 : Return "Downloadvolumen in MB:"

                Case 1041 : Return "Die Datei wurde erfasst."
                Case 1042 : Return "Verwendeter Suchbegriff:"
                Case 1043 : Return "Suchen in Verzeichnis:"
                Case 1044 : Return ".esd-Datei konvertieren"
                Case 1045 : Return "Image öffnen"
                Case 1046 : Return "Updates integrieren"
                Case 1047 : Return "Treiber integrieren"
                Case 1048 : Return "Weitere Dateien integrieren"

                ' 1049 ends in a colon and a space for a value joined directly. 1042 and 1249 hold
                ' similar labels ending in just the colon.
                Case 1049 : Return "Suchbegriff: "
                Case 1050 : Return "Änderungen speichern"
                Case 1051 : Return "Änderungen verwerfen"
                Case 1052 : Return "Änderung aufgrund eines Problems verwerfen"

                Case 1053 : Return "DVD erstellen"
                Case 1054 : Return "Produkt-DVD kopieren"

                Case 1055 : Return "Erstelle Bericht für "
                Case 1056 : Return "Updateinformationen ermitteln"
                Case 1057 : Return "Ereignisprotokoll lesen"
                Case 1058 : Return "Komponenten für Windows XP und früher herunterladen"
                Case 1059 : Return "Updateverzeichnis neu erstellen"

                Case 1060 : Return "Windows Update Einstellungen setzen und Dienste konfigurieren"
                Case 1061 : Return "Updateverzeichnis übernehmen"
                Case 1062 : Return "Verbindungsdaten:"

                Case 1063 : Return "Ich möchte eine .esd-Datei erstellen"
                Case 1064 : Return "Erzeuge .esd-Datei"

                Case 1065 : Return "Suchen Sie ggf. mit Windows Updates nach neuen Updates, um die Verbindung zum WSUS-Server herzustellen."
                Case 1066 : Return "Entferne WSUS-Verbindung zu "

                Case 1067 : Return "Geben Sie den Pfad an, in dem die Dateien für die Altsysteme liegen."

                Case 1068 : Return "Expressmodus"
                Case 1069 : Return "Scanne nach Updates"
                Case 1070 : Return "Lade Updates herunter"
                Case 1071 : Return "Kopiere Dateien "

                Case 1072 : Return "Bitte geben Sie eine Datei an."
                Case 1073 : Return "Bitte geben Sie eine Beschreibung an."

                Case 1074 : Return "Die Daten wurden gesichert."

                ' 1022, 1075, 1136 and 1190 all return "Updates ausschließen". 1026, 1077 and 1138
                ' share "Updates ausblenden", and 1030, 1078 and 1140 share "Updates einblenden".
                Case 1075 : Return "Updates ausschließen"
                Case 1076 : Return "Updates suchen"
                Case 1077 : Return "Updates ausblenden"
                Case 1078 : Return "Updates einblenden"

                Case 1079 : Return "Sie haben kein Produkt ausgewählt."
                Case 1080 : Return "Sie haben keine Installationsphase ausgewählt."
                Case 1081 : Return "Sie haben keine Sprache ausgewählt."
                Case 1082 : Return "Office-Dateien entpacken"
                Case 1083 : Return "Neue Dateien bearbeiten"
                Case 1084 : Return "Updates auflisten"

                Case 1085 : Return "Bitte geben Sie den Pfad zu den Treibern an, z. B. C:\Treiber"
                Case 1086 : Return "Bitte geben Sie den Ordner an, in dem die Updates liegen."
                Case 1087 : Return "Bitte geben Sie den Ordner an, in dem Sie mit dem Suchbegriff suchen möchten."

                Case 1088 : Return "Die Produkt-DVD wurde nicht auf der Festplatte gefunden."
                Case 1089 : Return "Das Image ist noch geöffnet. Bitte schließen Sie dieses vorher."

                Case 1090 : Return "Bitte wählen Sie die Kategorie des Office-Produktes."
                Case 1091 : Return "Bitte geben Sie das Verzeichnis an, indem die Produkt-DVD liegt."
                Case 1092 : Return "Bitte geben Sie eine Bezeichnung an."

                Case 1093 : Return "Office-DVD kopieren"
                Case 1094 : Return "Office-DVD aus Verzeichnis kopieren"
                Case 1095 : Return "Updateinformationen einlesen"
                Case 1096 : Return "Treiber herunterladen"
                Case 1097 : Return "Der Download ist abgeschlossen. Die Treiber werden jetzt entpackt."
                Case 1098 : Return "Treiber entpacken"

                Case 1099 : Return "Ereignisprotokoll ansehen"
                ' 1100 writes the suite name as one word, while 417 and 674 use a hyphen. Each is
                ' its own entry.
                Case 1100 : Return "Sysinternalssuite aktualisieren"

                Case 1101 : Return "Der Updatedienst wurde neu gestartet."

                Case 1102 : Return "Bitte geben Sie den Zielordner an, in dem die Dateien abgelegt werden sollen."

                Case 1103 : Return "Windows Produkt-DVD kopieren"

                Case 1104 : Return "Bitte prüfen Sie den ausgewählten USB-Stick, ob dieser eingesteckt ist."

                Case 1105 : Return "Ausgewählte Dateien kopieren"
                Case 1106 : Return "Es werden alle Dateien aufgelistet, die im Updateverzeichnis vorhanden sind. Diese können anschließend einzeln ausgewählt und kopiert werden."
                Case 1107 : Return "Updatedienst neu starten"
                Case 1108 : Return "Der Windows Updatedienst wird angehalten und der betreffende Ordner im Windowsverzeichnis gelöscht und nach einem Neustart wieder angelegt"
                Case 1109 : Return "Beschreibungen"
                Case 1110 : Return "Angaben zu den Updates wie KB-Nummer, Titel, Beschreibung und Dateiname werden übersichtlich dargestellt."
                Case 1111 : Return "Ereignisprotokoll"
                Case 1112 : Return "Das Ereignisprotokoll listet alle Aktivitäten auf, die durch Get WSUS Content .NET veranlasst wurden"

                Case 1113 : Return "Updateverzeichnis neu erstellen"
                Case 1114 : Return "Ist das Updateverzeichnis nicht vorhanden, kann es mit dieser Funktion erneut angelegt und die Updates erneut heruntergeladen werden"
                Case 1115 : Return "Sysinternals Suite"
                Case 1116 : Return "Die Sysinternals Suite wird herunterladen und anschließend das Archiv in das Programmverzeichnis entpackt"
                Case 1117 : Return "Systemwiederherstellung"
                Case 1118 : Return "Die Systemwiederherstellung wird aufgerufen und es können Änderungen am System rückgängig gemacht werden"

                Case 1119 : Return "Lokale Treiber herunterladen"
                Case 1120 : Return "Dieser Computer wird gescannt und gefundene Treiber werden heruntergeladen"
                Case 1121 : Return "Heruntergeladene Updates"
                Case 1122 : Return "Alle Dateien, die vom WSUS-Server heruntergeladen wurden, können einzeln ausgewählt werden"
                Case 1123 : Return "Updateinformationen"
                Case 1124 : Return "Informationen zu den Updates werden anzeigt, wie z. B. Titel, Klassifikation, Beschreibung usw."
                Case 1125 : Return "Liste aller Dateien"
                Case 1126 : Return "Es werden alle Dateien und deren pyhsischer Pfad auf dem WSUS-Server aufgelistet"
                Case 1127 : Return "Datenbankeintrag"

                Case 1128 : Return "Bitte treffen Sie eine Auswahl."
                ' 1129 to 1131 end in a colon but no space. A name joined straight on would touch
                ' the colon, so the caller must add the space.
                Case 1129 : Return "Frage Daten ab für:"
                Case 1130 : Return "Suche nach Updates auf:"
                Case 1131 : Return "Suche nach fehlenden Updates auf:"

                Case 1132 : Return "Treiber herunterladen für:"
                Case 1133 : Return "Bitte geben Sie den Netzwerkcomputer an."
                ' 1134 has neither a colon nor a trailing space: 1134 & "PC01" gives "Kennwort
                ' fürPC01". A caller joining a name must supply the space itself.
                Case 1134 : Return "Kennwort für"
                Case 1135 : Return "Bitte geben Sie das Passwort für das Konto 'Administrator' an."

                Case 1136 : Return "Updates ausschließen"
                Case 1137 : Return "Dieser Computer wird untersucht und die gefundenen Updates können für die weitere Verwendung ausgeschlossen werden"

                Case 1138 : Return "Updates ausblenden"
                Case 1139 : Return "Dieser Computer wird untersucht und die gefundenen Updates können grundsätzlich für die Suche ausgeblendet werden"

                Case 1140 : Return "Updates einblenden"
                Case 1141 : Return "Zuvor ausgeblendete Updates können wieder grundsätzlich für die Suche eingeblendet werden"

                ' The colon ends the sentence with no space after it. A file name joined directly
                ' would follow the colon with no gap.
                Case 1142 : Return "Die folgende Datei wurde nicht integriert, da die zugehörige KB-Nummer ausgeschlossen wurde:"
                Case 1143 : Return "Das Updateverzeichnis existiert bereits. Bitte geben Sie einen anderen Ordner an."

                Case 1144 : Return "Zwischenablage"
                Case 1145 : Return "Kopieren Sie das betreffende Update in die Zwischenablage und klicken Sie dann auf 'Weiter'"

                Case 1146 : Return "Mountverzeichnis:"
                Case 1147 : Return "Nicht alle erforderlichen Dateien konnten gefunden werden."

                Case 1148 : Return "Bereinigung"
                Case 1149 : Return "Alle nicht mehr benötigten Dateien werden gelöscht."
                Case 1150 : Return "Updatearchiv bereinigen"


                Case 1151 : Return "Die laufende Aufgabe ist noch nicht abgeschlossen worden."

                ' Four numbers with the same sentence, as is 1427. Each can be reworded on its own
                ' without affecting the others.
                Case 1152 : Return "Es wurden keine Einträge ausgewählt."
                Case 1153 : Return "Es wurden keine Einträge ausgewählt."
                Case 1154 : Return "Es wurden keine Einträge ausgewählt."
                Case 1155 : Return "Es wurden keine Einträge ausgewählt."

                Case 1156 : Return "Bitte geben Sie einen Computer an."
                Case 1157 : Return "Bitte geben Sie das Passwort ein."

                Case 1158 : Return "Bitte wählen Sie Dateien aus, die in der angegebenen Reihenfolge verarbeitet werden sollen."
                Case 1159 : Return "Bitte wählen Sie das Programmverzeichnis aus."
                Case 1160 : Return "Bitte wählen Sie das Updateverzeichnis aus."
                Case 1161 : Return "Der angegebene Ordner existiert nicht."

                ' 1162 is a one-line form of the opening sentence in 26, without the vbCrLf breaks
                ' and the last sentence.
                Case 1162 : Return "Setup wird Get WSUS Content .NET einrichten und die grundlegenden Einstellungen vornehmen"
                Case 1163 : Return "Sprache"
                Case 1164 : Return "Sprache:"
                Case 1165 : Return "Ausführung"
                Case 1166 : Return "Ich möchte das Programm &portable nutzen"
                Case 1167 : Return "Ich möchte das Programm &installieren"


                Case 1168 : Return "Programmverzeichnis"
                Case 1169 : Return "Speicherort Updates"
                Case 1170 : Return "Durchsuchen"
                Case 1171 : Return "Verknüpfungen"
                ' 1172 moves the key from G, as in 46, to the W of "WSUS", and 1170 drops the &
                ' that 45 has. Choosing between these numbers chooses the key letter.
                Case 1172 : Return "Get &WSUS Content .NET mit STRG+G starten"
                Case 1173 : Return "Ich möchte eine &Verknüpfung auf dem Desktop anlegen"
                Case 1174 : Return "Ich möchte eine Ve&rknüpfung in der Systemsteuerung (erfordert Neustart)"
                Case 1175 : Return "Ich möchte den &Computer später neu starten"

                ' The arrows are part of the returned text, unlike 38 and 7 or 30. Choosing
                ' between these numbers decides whether the button shows them.
                Case 1176 : Return "< &Zurück"
                Case 1177 : Return "&Weiter >"
                Case 1178 : Return "&Ende"

                Case 1179 : Return "Zusätzliche Komponenten"
                ' The key is the u of "nutze". This is the first-person form of the system list in
                ' 57, with "Windows" before "Server 2003".
                Case 1180 : Return "Ich n&utze Windows 2000, Server 2000, Windows XP oder Windows Server 2003"
                Case 1181 : Return "Ich habe die &erforderlichen Komponenten bereits vorliegen"
                Case 1182 : Return "Proxyserver"
                Case 1183 : Return "Ich verwenden einen &Proxyserver"
                Case 1184 : Return "Adresse:"
                Case 1185 : Return "Port:"

                ' 1186 and 1187 repeat 1280 and 1281. 1187 ends in a full stop and 1281 does not.
                Case 1186 : Return "Updatedatei bereinigen"
                Case 1187 : Return "Die Updatedatei wird von nicht benötigten oder nicht mehr vorhandenen Einträgen bereinigt."
                Case 1188 : Return "Unterstützte Produkte"

                Case 1189 : Return "Meine Auswahl"

                Case 1190 : Return "Updates ausschließen"
                Case 1191 : Return "Geben Sie die Updates an, die Sie nicht weiter verwenden wollen"
                Case 1192 : Return "Übersicht"
                Case 1193 : Return "Auf diesem System gefundene Updates"
                Case 1194 : Return "Ausgeschlossen"
                Case 1195 : Return "Beschreibung:"

                Case 1196 : Return "Bitte wählen Sie eine der Optionen"
                ' 1197 and 894 differ only at the end, "Computer dritter." against "fremde
                ' Computer.". 895 explains the three kinds of computer on separate lines.
                Case 1197 : Return "Sie können Updates für verschiedene Computer herunterladen. Dazu zählen der lokale PC, Netzwerkcomputer und Computer dritter."

                ' 1198, 1199 and 1201 use the first letters L, N and F, so each of the three
                ' computer choices has its own key.
                Case 1198 : Return "&Lokaler Computer"
                Case 1199 : Return "&Netzwerkcomputer"
                Case 1200 : Return "Verwenden Sie den Namen oder die IP-Adresse"
                Case 1201 : Return "&Fremde Computer"

                Case 1202 : Return "Wählen Sie die Datei mit den gespeicherten Informationen"

                Case 1203 : Return "Erfassung zusätzlicher Dateien"
                Case 1204 : Return "Erfassen Sie Dateien, die nicht per Microsoft Update ausgeliefert werden"
                Case 1205 : Return "Zu speichender Datensatz"
                Case 1206 : Return "Datei:"
                Case 1207 : Return "Ich möchte verhindern, dass diese Datei gelöscht wird"
                Case 1208 : Return "Beschreibung:"
                Case 1209 : Return "Parameter:"
                Case 1210 : Return "Produkt:"
                Case 1211 : Return "Installationsphase:"
                Case 1212 : Return "Sprache:"

                Case 1213 : Return "Veraltete Dateien entfernen"
                Case 1214 : Return "Es werden die Updates aufgelistet, die vom Windows Update Agent als nicht mehr notwendig angesehen werden"

                Case 1215 : Return "Fehlende Updates auswählen"
                Case 1216 : Return "Es werden lediglich die Updates zur Installation angeboten, die auf diesem Computer nicht installiert sind"
                Case 1217 : Return "Netzwerkcomputer"
                Case 1218 : Return "Ich möch&te fehlende Updates eines Netzwerkcomputers auswählen"
                Case 1219 : Return "Verwenden Sie den Namen oder die IP-Adresse"

                Case 1220 : Return "Zu speichernder Datensatz"
                Case 1221 : Return "Datei:"
                Case 1222 : Return "Sprache:"
                Case 1223 : Return "Installationsphase:"
                Case 1224 : Return "Beschreibung:"

                Case 1225 : Return "Produkt-DVD kopieren"
                Case 1226 : Return "Bei der Produkt-DVD handelt es sich um das Installationsmedium, von dem die Software installiert wird"
                Case 1227 : Return "Physisches Medium vorhanden"
                Case 1228 : Return "Ich möchte die &Produkt-DVD auf die Festplatte kopieren"
                Case 1229 : Return "Die Produkt-DVD ist bereits auf die &Festplatte kopiert worden"
                Case 1230 : Return "Kein physisches Medium vorhanden"
                Case 1231 : Return "Ich möchte die Produkt-DVD aus einem &Verzeichnis verwenden"
                Case 1232 : Return "Wählen Sie das Verzeichnis mit der Produkt-DVD aus"
                Case 1233 : Return "Bezeichnung der Produkt-DVD, z. B. GRMCULXFREO_DE_DVD"

                Case 1234 : Return "Windows Image bearbeiten"
                Case 1235 : Return "Wählen Sie das zu bearbeitende Windows-Image und führen eine der aufgeführten Aufgaben aus"
                Case 1236 : Return "Werkzeug"
                Case 1237 : Return "&Ich möchte das WAIK nicht nutzen"
                Case 1238 : Return "I&ch möchte das WAIK nutzen"
                Case 1239 : Return "WAIK:"
                Case 1240 : Return "Pfad:"
                Case 1241 : Return "Wo kann ich das WAIK herunterladen?"

                Case 1242 : Return "Aufgaben und Quellen"
                Case 1243 : Return "Aufgabe:"
                Case 1244 : Return "Image:"
                Case 1245 : Return "Index:"
                Case 1246 : Return "Updates:"
                Case 1247 : Return "Treiber:"
                Case 1248 : Return "Pfad:"
                Case 1249 : Return "Suchbegriff:"
                Case 1250 : Return "Welchen Index muss ich angeben?"

                Case 1251 : Return "Office Produkt-DVD kopieren"
                Case 1252 : Return "Bei der Produkt-DVD handelt es sich um das Installationsmedium, von dem die Software installiert wird. "
                Case 1253 : Return "Physisches Medium vorhanden"
                Case 1254 : Return "Ich &möchte die Produkt-DVD auf die Festplatte kopieren"
                Case 1255 : Return "Die &Produkt-DVD ist bereits auf die Festplatte kopiert worden"
                Case 1256 : Return "Kein physisches Medium vorhanden"
                Case 1257 : Return "Ic&h möchte die Produkt-DVD aus einem Verzeichnis verwenden"
                Case 1258 : Return "Wählen Sie das Verzeichnis mit der Produkt-DVD aus"
                Case 1259 : Return "Bezeichnung der Produkt-DVD, z. B. Office12"
                Case 1260 : Return "Kategorie des Office Produktes"
                Case 1261 : Return "Bitversion"
                ' The & may precede a digit. Here the keys are 3 and 6 rather than letters.
                Case 1262 : Return "Ich nutze die &32bit-Version"
                Case 1263 : Return "Ich nutze die &64bit-Version"

                Case 1264 : Return "Updateinformationen anzeigen"
                ' 1265 is 324 as one line. 324 breaks after the first sentence with vbCrLf, and
                ' this entry does not.
                Case 1265 : Return "Bitte wählen Sie eine KB-Nummer aus. Die Informationen werden entsprechend angezeigt."

                Case 1266 : Return "Bericht erstellen"
                Case 1267 : Return "Sie können einen Bericht für diesen Computer oder für einen Computer im Netzwerk erstellen"
                Case 1268 : Return "Auswahl"
                Case 1269 : Return "Ich möchte einen &Bericht für diesen Computer erstellen"
                Case 1270 : Return "Ich möchte einen B&ericht für einen Netzwerkcomputer erstellen"
                Case 1271 : Return "Verwenden Sie den Namen oder die IP-Adresse"
                Case 1272 : Return "Der untenstehende Bericht stellt die wichtigsten Daten dar"

                Case 1273 : Return "SHA1-Werte bestimmen"
                Case 1274 : Return "Wählen Sie eine Datei aus und ermitteln Sie, ob die Datei beschädigt ist"
                Case 1275 : Return "Daten"
                Case 1276 : Return "Datei:"
                Case 1277 : Return "Download:"
                Case 1278 : Return "Lokale Datei:"
                Case 1279 : Return "Identisch:"

                Case 1280 : Return "Updatedatei bereinigen"
                Case 1281 : Return "Die Updatedatei wird von nicht benötigten oder nicht mehr vorhandenen Einträgen bereinigt"
                Case 1282 : Return "Unterstützte Produkte"
                Case 1283 : Return "Meine Auswahl"

                Case 1284 : Return "Zu kopierende Dateien"
                Case 1285 : Return "Erfassen Sie Dateien, die von ihrem WSUS-Server extrahiert wurden"
                Case 1286 : Return "Geben Sie eine Datei aus dem WSUS-Verzeichnis an"
                Case 1287 : Return "Daten"

                Case 1288 : Return "Treiber Netzwerk herunterladen"
                Case 1289 : Return "Der unten angegebene Computer wird gescannt und dessen Treiber werden heruntergeladen"
                Case 1290 : Return "Netzwerkcomputer"
                Case 1291 : Return "Netzwerkcomputer:"

                Case 1292 : Return "Füllen Sie die Felder aus, um eine Installation über das Netzwerk zu starten"
                Case 1293 : Return "Angaben"
                Case 1294 : Return "Computerinformationen ermitteln"
                Case 1295 : Return "Für den angegebenen Computer werden die unten aufgeführten Informationen angezeigt"

                Case 1296 : Return "Eingaben"
                Case 1297 : Return "Computer:"
                Case 1298 : Return "Administratorpasswort:"

                Case 1299 : Return "Betriebssystem:"
                ' 1300 is the only label in this group without a colon, unlike 296 and 1299. A
                ' value placed after it needs its own separator.
                Case 1300 : Return "Version"
                Case 1301 : Return "Service Pack:"
                Case 1302 : Return "Architektur:"
                Case 1303 : Return "Prozessor:"
                Case 1304 : Return "Computer\Administrator"

                Case 1305 : Return "Einstellungen für Microsoft Update"
                Case 1306 : Return "Legen Sie fest, ob der Computer automatisch Updates für Microsoft-Produkte über Windows Update erhalten soll"
                Case 1307 : Return "Ziel"
                Case 1308 : Return "&Dieser PC"
                ' 1309 carries both an access key on N and a closing colon. The colon is part of
                ' the caption and is shown.
                Case 1309 : Return "&Netzwerkrechner:"
                Case 1310 : Return "Kennwort computer\administrator"
                Case 1311 : Return "Einstellungen"
                Case 1312 : Return "&Microsoft Update nicht nutzen"
                Case 1313 : Return "M&icrosoft Update nutzen"
                Case 1314 : Return "Optionen:"

                Case 1315 : Return "Geplanter Tag:"
                Case 1316 : Return "Geplante Zeit:"
                Case 1317 : Return "Updates &aufschieben (nur ab Windows 10)"
                Case 1318 : Return "Einstellungen z&urücknehmen"

                Case 1319 : Return "Windows 10 Upgrade"
                Case 1320 : Return "Au&tomatisches Update auf Windows 10 deaktivieren (bis einschließlich Windows 8.1)"

                Case 1321 : Return "Allgemeine Einstellungen"
                Case 1322 : Return "Ermittelte Produkte"
                Case 1323 : Return "Umgebungsinformationen"
                Case 1324 : Return "Get WSUS Content .NET hat nachfolgende Informationen gesammelt"

                Case 1325 : Return "Sprachen auswählen"
                Case 1326 : Return "Für sprachabhängige Produkte, wie z. B. Windows XP, wählen Sie die zutreffende Sprache aus"

                Case 1327 : Return "Es liegen keine Daten vor"
                Case 1328 : Return "Updates"
                Case 1329 : Return "Die Bereinigung wurde durchgeführt."

                Case 1330 : Return "Bootbares Medium erstellen"
                Case 1331 : Return "Geben Sie die unten aufgeführten Informationen an, um ein bootbares Medium zu erstellen"
                Case 1332 : Return "Angaben für die externe Festplatte"
                Case 1333 : Return "Externe Festplatte:"
                Case 1334 : Return "Auffrischen"
                Case 1335 : Return "Primärpartition in %:"
                ' 1335 repeats 221. 1336 labels a data partition, while 222 labels the primary
                ' partition in the same unit.
                Case 1336 : Return "Datenpartition in MB:"
                Case 1337 : Return "Ich möchte &NTFS nutzen (keine UEFI-Unterstützung möglich)"

                Case 1338 : Return "Zusätzliche Angaben"
                ' 1339 is 833 with a colon added, for use as a field label.
                Case 1339 : Return "Produktschlüssel:"

                Case 1340 : Return "Externe Festplatte auswählen"
                Case 1341 : Return "&Ich möchte die &Festplatte vorbereiten und die Dateien kopieren"
                Case 1342 : Return "Ich möchte nur die &Dateien kopieren"
                Case 1343 : Return "Möchten Sie fortfahren?"
                Case 1344 : Return "Ich möchte die Standardeinstellungen verwenden"
                Case 1345 : Return "Ich möchte andere Einstellungen verwenden"

                Case 1346 : Return "Benutzer der Portable-Version klicken für die Aktualisierung bitte hier"
                Case 1347 : Return "Sequenz erstellen"
                Case 1348 : Return "Bitte wählen Sie ein Produkt aus."

                Case 1349 : Return "Komponenten für Windows XP und früher"
                Case 1350 : Return "Es werden fehlende Bestandteile heruntergeladen, die für die Verwendung unter Windows XP und früher notwending sind"

                Case 1351 : Return "Benutzer:"
                Case 1352 : Return "Kennwort:"
                ' 1353 and 1354 ask for proxy credentials. Their field labels 1351 and 1352 end in
                ' a colon with no space.
                Case 1353 : Return "Bitte geben Sie einen Benutzernamen für den Proxyserver an."
                Case 1354 : Return "Bitte geben Sie ein Kennwort für den Proxyserver an."

                Case 1355 : Return "Es sind Probleme mit der Taskbardarstellung aufgetreten."
                Case 1356 : Return "Wenn Sie einen WSUS-Server in Ihrem Netzwerk betreiben, führt diese Option dazu, dass Windows Updates ausschließlich online gesucht werden. Der WSUS-Server wird dafür umgegangen." & Chr(13) & Chr(13) & _
                    "Möchten Sie fortfahren?"
                Case 1357 : Return "Alternativer Downloadserver:"
                Case 1358 : Return "Bitte geben Sie einen alternativen Downloadserver an."
                Case 1359 : Return "Die Installationssequenz wurde gespeichert."
                Case 1360 : Return "Installationszeitpunkt von Updates wird temporär verschoben."
                Case 1361 : Return "Installationszeitpunkt von Updates auf den ursprünglichen Wert zurückgesetzt."

                ' Unlike 526 and the others using Chr(13) & Chr(13), this blank line is made with
                ' two vbCrLf pairs. Each pair is a full CR LF, so the text holds four control
                ' characters between the sentences.
                Case 1362 : Return "Leider hat Microsoft einen Fehler in Windows 10 eingebaut und dadurch ist die Scan-Funktion eingeschränkt." & vbCrLf & vbCrLf & _
                   "Für Netzwerkfunktionen ist sie leider nicht vorhanden."

                Case 1363 : Return "Der Offlinekatalog wird von den Microsoft-Servern heruntergeladen."
                Case 1364 : Return "Der Offlinekatalog wurde heruntergeladen."

                Case 1365 : Return "Offline-Suche nutzen"

                Case 1366 : Return "Hilfe"
                Case 1367 : Return "Kurzanleitung"
                Case 1368 : Return "Handbuch"
                Case 1369 : Return "Das ausführliche Handbuch liegt derzeit nur in deutscher Sprache vor."

                Case 1370 : Return "Favoriten verwalten"
                Case 1371 : Return "Wählen Sie aus der Liste aller Aufgaben die Aufgaben für einen schnellen Zugriff aus"
                Case 1372 : Return "Verfügbare Aufgaben"
                Case 1373 : Return "Ausgewählte Aufgaben"
                Case 1374 : Return "Favoriten"
                Case 1375 : Return "Die Favoriten wurden entfernt."
                Case 1376 : Return "Die Favoriten wurden angelegt."

                Case 1377 : Return "Das WAIK konnte nicht gefunden werden."
                Case 1378 : Return "Geben Sie den Pfad an, aus dem die DVD erstellt werden soll."
                Case 1379 : Return "Bootbare Windows-DVD erstellen"
                Case 1380 : Return "Mit den unten angegebenen Daten wird eine bootbare Windows-DVD erstellt"
                Case 1381 : Return "DVD erstellen"
                Case 1382 : Return "Bitte geben Sie das Quellverzeichnis an, aus dem die DVD erstellt werden soll."

                Case 1383 : Return "Windows-DVD erstellen"
                Case 1384 : Return "Produkt-DVD"


                ' No leading space, so a value placed before 1385 or 1386 needs a space of its
                ' own: "abc " & 1385 gives "abc ist kein numerischer Wert."
                Case 1385 : Return "ist kein numerischer Wert."
                Case 1386 : Return "ist ein numerischer Wert."

                Case 1387 : Return "Ermittelte Produkte aktualisieren"

                Case 1388 : Return "Der Download folgender KB-Nummer ist fehlerhaft:"

                ' Caption suffixes that start with a dash and no leading space. 1389, 1414 and
                ' 1415 pair with the scan modes Offline, Hybrid and Online in 1411, 1412 and 1410.
                Case 1389 : Return "- Offlinesuche"

                Case 1390 : Return "Produktfamilie auswählen"
                Case 1391 : Return "Wählen Sie eine der Produktfamilien aus und alle verfügbaren Dateien werden vom WSUS-Server kopiert."
                Case 1392 : Return "Vorhandene Produktfamilien"
                Case 1393 : Return "Gewählte Produktfamilie"
                Case 1394 : Return "Produktfamilien ermitteln"

                Case 1395 : Return "Produkt auswählen"
                Case 1396 : Return "Wählen Sie eines der Produkte aus und alle verfügbaren Dateien werden vom WSUS-Server kopiert."
                Case 1397 : Return "Vorhandene Produkte"
                Case 1398 : Return "Gewähltes Produkt"
                Case 1399 : Return "Produkte ermitteln"

                Case 1400 : Return "Daten werden abgefragt für: "
                Case 1401 : Return "Produkt"
                Case 1402 : Return "Produktfamilie"
                ' 1403 and 1404 both report that tree nodes cannot be chosen: 1403 for a single
                ' entry and 1404 for a selection.
                Case 1403 : Return "Der Eintrag kann nicht ausgewählt werden, da es sich um einen Knoten handelt."
                Case 1404 : Return "Die Auswahl enthielt Knoten und wurden übergangen."

                Case 1405 : Return "Dateien nach Produkt extrahieren"
                Case 1406 : Return "Dateien nach Produktfamilie extrahieren"
                Case 1407 : Return "Extrahieren Sie alle Updates eines gewählten Produktes."
                Case 1408 : Return "Extrahieren Sie alle Updates einer gewählten Produktfamilie."

                Case 1409 : Return "Anpassung Fenster"
                Case 1410 : Return "Online"
                Case 1411 : Return "Offline"
                Case 1412 : Return "Hybrid"
                ' 1413 is the heading over the three mode names 1410 to 1412.
                Case 1413 : Return "Scanmodus"
                Case 1414 : Return "- Hybridsuche"
                Case 1415 : Return "- Onlinesuche"
                Case 1416 : Return "Ich möchte die extrahierten Dateien erfassen"
                Case 1417 : Return "Fenstergröße"
                Case 1418 : Return "Bitte wählen Sie Datei aus"
                Case 1419 : Return "Verwendeter Pfad:"
                Case 1420 : Return "Dieser Modus wird für Netzwerke nicht von Microsoft unterstützt."
                Case 1421 : Return "Administratorkennwort"
                Case 1422 : Return "Es wurden nicht alle Parameter für Suche spezifiziert."
                Case 1423 : Return "Alle aufgelisteten Einträge wurden übernommen."
                Case 1424 : Return "Alle markierten Einträge wurden übernommen."
                Case 1425 : Return "Die aufgelisteten Updates wurden abgelehnt."
                Case 1426 : Return "Es wurden keine Elemente zum Ablehnen gefunden."
                Case 1427 : Return "Es wurden keine Einträge ausgewählt."

                Case 1428 : Return "Updates ablehnen"
                Case 1429 : Return "Folgende Suchmuster sind vorhanden. Nach diesen Einträgen wird in den nicht genehmigten Updates gesucht und zur Ablehnung vorgeschlagen."
                Case 1430 : Return "Folgende Updates wurden entsprechend den Suchkriterien gefunden und können abgelehnt werden"
                Case 1431 : Return "Ergebnisse"
                Case 1432 : Return "Kriterien für die Ablehnung"
                ' 1433 to 1437 repeat two words with the & on different letters, so each variant
                ' answers to a different access key. Choosing a number for a control chooses its
                ' key.
                Case 1433 : Return "&Alle"
                Case 1434 : Return "&Markierte"

                Case 1435 : Return "A&lle"
                Case 1436 : Return "Ma&rkierte"
                Case 1437 : Return "Mark&ierte"

                Case 1438 : Return "Gespeicherte Suchkriterien"
                Case 1439 : Return "Einzubeziehende Produkte"
                Case 1440 : Return "Ausnahmen"
                Case 1441 : Return "Von der automatischen WSUS-Ablehnung ist ausgenommen: "
                Case 1442 : Return "Automatische Ablehnung"
                Case 1443 : Return "Suchtext:"
                Case 1444 : Return "Produkt"
                Case 1445 : Return "Ist genehmigt"
                Case 1446 : Return "Ist abgelehnt"
                ' 1447 and 1448 put their keys on R and x. 1450 marks the t of "Entfernen", while
                ' 206 returns the same word with the key on E.
                Case 1447 : Return "&Rohdaten"
                Case 1448 : Return "E&xport"

                Case 1449 : Return "Lehnen Sie massenhaft Updates nach einem bestimmten Suchmuster ab"
                Case 1450 : Return "En&tfernen"

                ' 1451 and 1080 cover the same missing choice, one as a request and one as a
                ' notice. Both end in a full stop.
                Case 1451 : Return "Bitte wählen Sie die Installationsphase aus."
                Case 1452 : Return "Es wurde kein Laufwerk für die Datenpartition angegeben."
                ' New texts are added as further Case lines with fresh numbers. Select Case
                ' matches any integer listed, so no other part of this function needs to change
                ' when an entry is added.
                Case 1453 : Return "Laufwerk Datenpartition:"

            End Select

        Catch ex As Exception
            ' Any exception inside the lookup is returned as its message text instead of being
            ' raised. A caller therefore always gets a string back, never an exception. That text
            ' comes from the runtime, not from this table, so it need not be German.
            Return ex.Message.ToString
        End Try


        ' Reached for every number that has no case: negatives, anything above 1453, and 761 to
        ' 770. It is the same text as case 0, so a caller cannot tell an unknown number from an
        ' explicit 0.
        Return "Keine Angabe"


    End Function
#End Region

End Class
