' Prepares the update folder in a background worker. DownloadVerwalten checks that the folder
' exists, wires a new BackgroundWorker to the three bgw_VerzeichnisAufbereiten handlers and starts
' it. The worker runs up to three phases, each named in Austausch.Sonstiges. Under the WUA
' procedure it first checks each INFOS.txt row's SHA1 against the file on disk. It then unpacks
' .cab files that hold .msi or .msp packages into the folder. Last, it collects into
' Austausch.Einlesen the files that neither A.ErfassteDateien nor A.NichtAnzuzeigendeDateien
' accepts. The progress handler reads the shared Austausch object on the UI thread, and the
' completion handler either starts copying or returns the wizard to a page.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32


Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen
    ''' <summary>
    ''' State shared between the worker thread and the UI-thread handlers: the phase name in
    ''' Sonstiges, the counters Anzahl and GesamtAnzahl, the current file name and the list of
    ''' unknown files in Einlesen.
    ''' </summary>
    Private Austausch As New BGW_Austausch

#Region "Verzeichnis inventarisieren"
    ' ####################################################################################################################################################################################################
    Private TempVerzProzedurübergreifend As String

    Private Flag As String
    Private KBNr As String
    Private PhysischeDatei As String

#End Region
#Region "WUA"
    ' ####################################################################################################################################################################################################
    Private WithEvents ClientWUA_Automatisch As New WebClient
    Private WithEvents ClientWUA As New WebClient
    ''' <summary>
    ''' A VB array bound of 10000 gives indices 0 through 10000, which is 10001 slots.
    ''' </summary>
    Private Downloadeinträge(10000) As String
    ' Positions of the WUA pages in frmWillkommen2.TabControl1 (the same pages the task start selects by number).
    Private Enum IndexPositionWUA
        WUA_Start = 2
        Verzeichnis_aufbereiten = 4
        Kopiervorgang = 5
    End Enum
#End Region

    ''' <summary>
    ''' Provides the event log, the SHA1 hash and the start-menu unlock used by the handlers below.
    ''' </summary>
    Private Tool As New Tools
    Private GefundeneElementeSuchmuster As New List(Of String)

#Region "Teile aller Module"
    ' ####################################################################################################################################################################################################
    ' ####################################################################################################################################################################################################
    Sub DownloadVerwalten()

        frmWillkommen2.Text = "Get WSUS Content .NET"

        ' Marks the wizard as busy. The missing-folder branch below clears this flag again, and so
        ' do some paths of the completion handler.
        GWC.IsRunnningTask = True

        ' In der Annahme, INFOS.txt wurde durch Virenscanner entfernt.
        If File.Exists(GWC.InfosTXT) = False Then
            ' INFOS.txt anlegen.
            Dim SW As New IO.StreamWriter(GWC.InfosTXT, False)
            ' A one-line file is enough for the validation phase to open and count rows. This row
            ' has no hash field, so it only produces a logged error there.
            SW.WriteLine("Dummy")
            SW.Close()
        End If

        Dim UpdateverzeichnisMitBackShlash As New DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash)

        ' Without the update folder nothing is started: the user is told, the busy flag is cleared
        ' and the form is shown again.
        If UpdateverzeichnisMitBackShlash.Exists = False Then
            ' Meldung ausgeben, in folgendem Verzeichnis wurde nichts gefunden
            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 534) & Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & SpracheGUI.GetText(SpracheDiesesSystem, 535), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 533) & Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & SpracheGUI.GetText(SpracheDiesesSystem, 535))
            GWC.IsRunnningTask = False
            frmWillkommen2.Show()
        Else
            ' A fresh worker is created on each call, and bgw_VerzeichnisAufbereiten_Ende detaches
            ' all three handlers from it once it finishes.
            Dim bgwVerzeichnisaufbereiten As New BackgroundWorker
            AddHandler bgwVerzeichnisaufbereiten.DoWork, AddressOf bgw_VerzeichnisAufbereiten
            AddHandler bgwVerzeichnisaufbereiten.ProgressChanged, AddressOf bgw_VerzeichnisAufbereiten_Fortschritt
            AddHandler bgwVerzeichnisaufbereiten.RunWorkerCompleted, AddressOf bgw_VerzeichnisAufbereiten_Ende
            ' ReportProgress throws InvalidOperationException unless this is True, and every phase
            ' of the worker calls it.
            bgwVerzeichnisaufbereiten.WorkerReportsProgress = True
            bgwVerzeichnisaufbereiten.WorkerSupportsCancellation = True

            ' Only the minimum is fixed here. The progress handler sets Maximum and Value on each
            ' report.
            frmWillkommen2.pgrVerzeichnisAufbereiten.Style = ProgressBarStyle.Continuous
            frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
            frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 817)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 818)

            ' Shows the "prepare folder" page (index 4) while the worker runs.
            frmWillkommen2.TabControl1.SelectTab(IndexPositionWUA.Verzeichnis_aufbereiten)

            ' DoWork runs on a pool thread. ProgressChanged and RunWorkerCompleted are raised
            ' through the SynchronizationContext that is current at this call.
            bgwVerzeichnisaufbereiten.RunWorkerAsync()
        End If

    End Sub

    ' 1
    Private Sub bgw_VerzeichnisAufbereiten(sender_verzeichnisaufbereiten As Object, e As DoWorkEventArgs)

        Dim Verzeichnis As String
        Dim A As New WUA

        ' Pfad bestimmen
        Verzeichnis = GWC.UpdateverzeichnisMitBackShlash
        ' Dateiliste erstellen
        Dim Gefunden As Boolean
        Dim Dateiendung As String
        ' A deferred LINQ query: the folder is only read when the For Each below enumerates it, so
        ' it reflects the files present at that moment.
        Dim Dateiliste As Object = From file In New DirectoryInfo(Verzeichnis.ToString).EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select file
        ' Counted by a separate enumeration, so it sets the bar total for the unpack phase.
        Dim GesamtAnzahl = (From files In New DirectoryInfo(Verzeichnis.ToString).EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select files).Count
        Dim Anzahl As Integer
        Dim i As Integer
        Dim Verw As New Verwaltung
        Dim bgw As BackgroundWorker = CType(sender_verzeichnisaufbereiten, BackgroundWorker)

        ' Set early so the first progress report has a total. The WUA branch overwrites it, and it
        ' is restored before the unpack phase.
        Austausch.GesamtAnzahl = GesamtAnzahl

        ' # WUA
        ' ##########################################################################################################################
        ' ##########################################################################################################################
        If Verfahren = "WUA" Then

            Dim Datei As String
            Dim Dateiname As String
            Dim Gesamtzahl As Integer
            Dim currentRow() As String

            ' Durchlauf
            Austausch.Sonstiges = "gültigkeit"

            ' Gesamtzahl
            Gesamtzahl = 0
            ' The first pass only counts rows so the validation phase has a bar total. The
            ' placeholder row counts as one.
            Using parser As New TextFieldParser(GWC.InfosTXT)
                parser.TextFieldType = FieldType.Delimited
                parser.SetDelimiters(";")
                While parser.EndOfData = False
                    currentRow = parser.ReadFields()
                    Gesamtzahl += 1
                End While
            End Using

            Austausch.GesamtAnzahl = 0
            Austausch.Anzahl = 0
            ' The counters are reset before validation so the progress mapping starts at 0 of
            ' Gesamtzahl.
            Austausch.GesamtAnzahl = Gesamtzahl

            ' A row with fewer than 22 fields, such as the one-field placeholder row, throws at
            ' currentRow(21); the error is logged and the next row is checked.
            Try
                Using parser As New TextFieldParser(GWC.InfosTXT)
                    parser.TextFieldType = FieldType.Delimited
                    parser.SetDelimiters(";")
                    While parser.EndOfData = False
                        currentRow = parser.ReadFields()
                        Try
                        ' sort 0=update_ID;  1=nummer;  2='Beschreibung_US';  3=Beschreibung_DE;  4=Sprache;  5=Datei_Name;  6=Dateigröße;  7=Datum_Veröffentlichung;  8=Links_More_Info;  9=Links_Bestellmöglichkeit;  10=Links;  11=Bezugsquellenname;  12=Bezugsquellenverweis;  13=Freigabe:;  14=Virenscan;  15=Sprache_DE;  16=Freigabe_DE;  17=Update_Klasse;  18=Kategorien;  19=Produkte;  20=Superseded_Name;  21=SHA1;  22=SHA256;  23=Update_ID_Package;  24=Download_Link
                        Datei = currentRow(21)
                        ' Hashes the file named by the file-name part of field 5 and lowercases
                        ' it. The comparison below is case-sensitive against field 21 as stored.
                        Dateiname = Tool.SHA1(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileName(currentRow(5)))).ToLower
                        ' On a mismatch the file, the expected hash and the computed hash are
                        ' logged. The row is not removed and nothing is deleted.
                        If Dateiname <> Datei Then
                            Try
                                ' Because the inner Path.Combine already returns a rooted path,
                                ' the outer Combine returns it unchanged.
                                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileName(currentRow(5))))) = True Then
                                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 816) & Path.GetFileName(currentRow(5)))
                                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 820) & Datei)
                                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 821) & Dateiname)
                                End If
                                ' Also reports the .msi or .msp with the same base name, which are
                                ' the files the unpack phase below writes out of a .cab.
                                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(currentRow(5)))) & ".msi") = True Then
                                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 816) & Path.GetFileNameWithoutExtension(currentRow(5)) & ".msi")
                                End If
                                If File.Exists(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(currentRow(5)))) & ".msp") = True Then
                                    Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 816) & Path.GetFileNameWithoutExtension(currentRow(5)) & ".msp")
                                End If
                            Catch ex As Exception
                                Tool.EventLog(ex.Message.ToString)
                            End Try
                        End If
                        Catch ex As Exception
                            Tool.EventLog(ex.Message.ToString)
                        End Try
                        ' Adds 25 ms per row; for example, 400 rows add 10 seconds to this phase.
                        Thread.Sleep(25)
                        Austausch.Anzahl += 1
                        ' The percentage passed here is ignored; the progress handler reads
                        ' Austausch.Anzahl instead.
                        bgw.ReportProgress(1)
                    End While
                End Using
            Catch ex As Exception
                Tool.EventLog(ex.Message.ToString)
            End Try


        End If
        ' ##########################################################################################################################
        ' ##########################################################################################################################


        ' Aufgelöste - nur Office
        Austausch.GesamtAnzahl = GesamtAnzahl
        ' Restores the folder file count as the total, since the WUA branch replaced it with the
        ' INFOS.txt row count.
        Austausch.Anzahl = 0

        For Each file As FileInfo In Dateiliste
            Anzahl += 1
            Austausch.Anzahl = Anzahl
            ' ReportProgress posts asynchronously, so the handler may already see a later Anzahl
            ' than the one reported here.
            bgw.ReportProgress(Anzahl)

            Austausch.Sonstiges = "nur_office"

            Austausch.Datei = file.Name.ToString
            Gefunden = False
            ' A file known to A.DefUpdate is always handled, even if Verwaltung would hide it
            ' (next lines).
            Gefunden = A.DefUpdate(file.Name)

            Dim NichtAnzeigen As Boolean
            NichtAnzeigen = Verw.NichtAnzuzeigendeDateien(file.Name)
            If Gefunden = True Then NichtAnzeigen = False

            Dim zuEntpacken = True
            Dim cpOs As New OS_Erkennung
            ' Extraction happens only when NichtzuentpackendeSystemDateien returns False for this
            ' file name (see the check below).
            zuEntpacken = cpOs.NichtzuentpackendeSystemDateien(file.Name)

            If NichtAnzeigen = False Then
                If LCase(Path.GetExtension(file.Name)) = ".cab" Then

                    If zuEntpacken = False Then
                        ' ExcludeTXT is opened in append mode for each cab that qualifies, so
                        ' earlier entries stay.
                        Using swe = New StreamWriter(GWC.ExcludeTXT, True)

                            Dim ExtraPack As DirectoryInfo = Nothing
                            Try

                                Dim OutFile As StringBuilder = New StringBuilder("", 0, 0, 0)
                                Dim infilepfadUndDatei As StringBuilder = New StringBuilder("", 0, 0, 0)

                                ' A random folder under %TEMP% keeps the contents of each cab
                                ' apart from the update folder until they are sorted.
                                ExtraPack = New DirectoryInfo(Environment.GetEnvironmentVariable("temp").ToString & "\" & Path.GetRandomFileName())
                                ExtraPack.Create()
                                Dateiendung = ""

                                Dim infile As New FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, file.Name))
                                ' The cab copy sits in the temp folder and is listed by GetFiles
                                ' below. Its extension matches neither test, so it is removed with
                                ' the folder. Unpacking reads the original cab.
                                My.Computer.FileSystem.CopyFile(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, file.Name), ExtraPack.ToString & "\" & Path.GetFileName(file.ToString), True)
                                infilepfadUndDatei.Append(Path.GetFileName(file.Name))
                                Dim ci = New CabInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, file.Name))
                                ci.Unpack(ExtraPack.ToString)
                                ' Every unpacked file gets the cab's three timestamps before any
                                ' move.
                                Dim Dateien() As FileInfo = (ExtraPack.GetFiles)

                                For i = 0 To Dateien.GetUpperBound(0)
                                    Dim InfileExtraPack As New FileInfo(Path.Combine(ExtraPack.ToString, Dateien(i).ToString))
                                    InfileExtraPack.LastWriteTime = infile.LastWriteTime
                                    InfileExtraPack.CreationTime = infile.CreationTime
                                    InfileExtraPack.LastAccessTime = infile.LastAccessTime

                                    ' The extension test is case-sensitive. For example, KB123.cab
                                    ' holding x.msp becomes KB123.msp in the update folder,
                                    ' replacing any existing one. Several .msp files would all
                                    ' target that same name, and the last one moved remains.
                                    If Path.GetExtension(Dateien(i).ToString) = ".msp" Then
                                        My.Computer.FileSystem.MoveFile(ExtraPack.ToString & "\" & Dateien(i).Name, Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(file.Name) & ".msp"), True)
                                        Dateiendung = "msp"
                                    End If
                                    If Path.GetExtension(Dateien(i).ToString) = ".msi" Then
                                        My.Computer.FileSystem.MoveFile(ExtraPack.ToString & "\" & Dateien(i).Name, Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(file.Name) & ".msi"), True)
                                        Dateiendung = "msi"
                                    End If

                                    InfileExtraPack = Nothing
                                Next

                                ' Deleting recursively removes the cab copy and any unpacked files
                                ' that were neither .msp nor .msi.
                                ExtraPack.Delete(True)
                                ExtraPack = Nothing
                                Dateien = Nothing
                                ci = Nothing
                                infile = Nothing

                                ' The cab is read again after its first FileInfo was released, to
                                ' copy its creation time to the extracted package.
                                Dim Infile2 As New FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, file.Name))

                                ' Dateiendung holds the extension of the last package moved, so
                                ' only that file's creation time is set here. A move across
                                ' volumes copies the file and can give it a new creation time.
                                If Dateiendung = "msp" Then
                                    Dim InfileMSP As New FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(file.Name) & ".msp"))
                                    InfileMSP.CreationTime = Infile2.CreationTime
                                    InfileMSP = Nothing
                                End If
                                If Dateiendung = "msi" Then
                                    Dim InfileMSI As New FileInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Path.GetFileNameWithoutExtension(file.Name) & ".msi"))
                                    InfileMSI.CreationTime = Infile2.CreationTime
                                    InfileMSI = Nothing
                                End If

                                ' The cab is listed in ExcludeTXT only after a complete unpack.
                                ' The Catch path writes nothing.
                                swe.WriteLine(file.Name)
                                Infile2 = Nothing
                                swe.Dispose()
                                swe.Close()
                            Catch ex As Exception
                                ' On any failure the temp folder is removed, and errors from that
                                ' delete are swallowed. The exception itself is not logged, and
                                ' the loop goes on with the next file.
                                If ExtraPack IsNot Nothing Then
                                    Try
                                        ExtraPack.Delete(True)
                                    Catch
                                    End Try
                                End If
                                swe.Dispose()
                                swe.Close()
                            End Try
                        End Using
                    End If
                End If
            End If
        Next

        ' # resltliche Dateien (nicht KB-Updates)
        ' ####################################################################################################################################################################################################
        Dateiliste = Nothing

        ' Starts the last phase. Its progress is shown with text 536 and title 1083.
        Austausch.Sonstiges = "rest"
        ' Anfang, Dateien wurden eingelesen und komplett überprüft
        Dateiliste = From file In New DirectoryInfo(Verzeichnis.ToString).EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select file
        GesamtAnzahl = (From files In New DirectoryInfo(Verzeichnis.ToString).EnumerateFiles("*.*", IO.SearchOption.TopDirectoryOnly) Select files).Count

        Austausch.GesamtAnzahl = GesamtAnzahl
        Austausch.Anzahl = 0
        ' Einlesen collects, separated by vbCr, the files that neither WUA list recognises.
        ' RunWorkerCompleted does not read it.
        Austausch.Einlesen = ""

        i = 0
        For Each datei As FileInfo In Dateiliste

            i += 1
            Austausch.Anzahl = i

            bgw.ReportProgress(i)
            Austausch.Datei = datei.Name.ToString
            ' A file is collected only when both A.ErfassteDateien and A.NichtAnzuzeigendeDateien
            ' return False.
            Gefunden = A.ErfassteDateien(datei.Name.ToString)

            If Gefunden = False Then
                Gefunden = A.NichtAnzuzeigendeDateien(datei.Name.ToString)
                If Gefunden = False Then
                    ' The append test must come before the empty test. For example, a.msu sets
                    ' "a.msu" at the second If, and then b.cab gives "a.msu" & vbCr & "b.cab".
                    ' With the order swapped, the first name would be appended to itself.
                    If Austausch.Einlesen <> "" Then
                        Austausch.Einlesen = Austausch.Einlesen & vbCr & datei.Name.ToString

                    End If
                    If Austausch.Einlesen = "" Then
                        Austausch.Einlesen = datei.Name.ToString
                    End If
                End If
            End If
        Next


    End Sub

    ' ## Statusanzeige
    Private Sub bgw_VerzeichnisAufbereiten_Fortschritt(sender_verzeichnisaufbereiten As Object, e As ProgressChangedEventArgs)

        ' Each phase uses the same bar mapping. With rest = GesamtAnzahl - Anzahl, the bar gets
        ' Minimum rest, Maximum GesamtAnzahl + rest and Value GesamtAnzahl, so it shows
        ' Anzahl/GesamtAnzahl. For example, 3 of 10 gives 7, 17 and 10, which is 30 %.
        If Austausch.Sonstiges = "gültigkeit" Then
            frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 817)
            ' When Anzahl is past the total, Maximum and Value both become 2·GesamtAnzahl -
            ' Anzahl, showing a full bar; for example, 12 of 10 gives 8 and 8.
            If Austausch.GesamtAnzahl - Austausch.Anzahl < 0 Then
                frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
                frmWillkommen2.pgrVerzeichnisAufbereiten.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrVerzeichnisAufbereiten.Value = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            End If
            ' When the counts are equal, neither branch runs and the bar stays as the previous
            ' report left it.
            If Austausch.GesamtAnzahl - Austausch.Anzahl > 0 Then
                frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
                frmWillkommen2.pgrVerzeichnisAufbereiten.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrVerzeichnisAufbereiten.Value = Austausch.GesamtAnzahl
            End If
        End If

        ' The unpack phase also replaces the window title while it runs.
        If Austausch.Sonstiges = "nur_office" Then
            frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 538)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1082)

            If Austausch.GesamtAnzahl - Austausch.Anzahl < 0 Then
                frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
                frmWillkommen2.pgrVerzeichnisAufbereiten.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrVerzeichnisAufbereiten.Value = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            End If
            If Austausch.GesamtAnzahl - Austausch.Anzahl > 0 Then
                frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
                frmWillkommen2.pgrVerzeichnisAufbereiten.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrVerzeichnisAufbereiten.Value = Austausch.GesamtAnzahl
            End If
        End If


        ' The remaining-files phase uses its own label and title with the same bar mapping.
        If Austausch.Sonstiges = "rest" Then
            frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 536)
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1083)

            If Austausch.GesamtAnzahl - Austausch.Anzahl < 0 Then
                frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0
                frmWillkommen2.pgrVerzeichnisAufbereiten.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrVerzeichnisAufbereiten.Value = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
            End If
            If Austausch.GesamtAnzahl - Austausch.Anzahl > 0 Then
                frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = Austausch.GesamtAnzahl - Austausch.Anzahl
                frmWillkommen2.pgrVerzeichnisAufbereiten.Maximum = Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl)
                frmWillkommen2.pgrVerzeichnisAufbereiten.Value = Austausch.GesamtAnzahl
            End If
        End If

        ' Mirrors the same counts in the taskbar entry on every report, whatever the phase.
        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

    End Sub

    ' ## Am Ende erfolgt
    Private Sub bgw_VerzeichnisAufbereiten_Ende(sender_verzeichnisaufbereiten As Object, e As RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = CType(sender_verzeichnisaufbereiten, BackgroundWorker)

        ' Detaching the handlers lets the worker created in DownloadVerwalten be dropped with no
        ' references left to this instance.
        RemoveHandler bgw.DoWork, AddressOf bgw_VerzeichnisAufbereiten
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_VerzeichnisAufbereiten_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_VerzeichnisAufbereiten_Ende

        ' If DoWork threw, the error is logged, the title and taskbar are reset and the start menu
        ' is unlocked. Everything after this is skipped, including the busy flag and the page
        ' change.
        If e.Error IsNot Nothing Then
            Tool.EventLog(e.Error.Message.ToString)
            frmWillkommen2.Text = "Get WSUS Content .NET"
            TaskbarAnzeige("wua", "ende", 0, 0)
            Tool.SperreStartmenüAufheben()
            Exit Sub
        End If

        ' Express mode keeps its title and taskbar state because copying follows directly.
        If GWC.AktionVorher <> "express_modus" Then
            frmWillkommen2.Text = "Get WSUS Content .NET"
            TaskbarAnzeige("wua", "ende", 0, 0)
        End If

        If GWC.AktionVorher = "express_modus" Then
            Dim BGW_Funktionen As New BGW_Funktionen
            ' A new instance starts the copy, passing the file count of the remaining-files phase,
            ' which includes the packages unpacked above.
            BGW_Funktionen.Dateien_Kopieren(Austausch.GesamtAnzahl)
        Else
            ' After managing an existing folder, the wizard moves to the copy page (index 5) and
            ' becomes usable again.
            If GWC.Aktion = "verwaltung" Then
                frmWillkommen2.TabControl1.SelectTab(IndexPositionWUA.Kopiervorgang)
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
            Else
                ' Neue Suche beginnen
                frmWillkommen2.txtNetzwerk.Text = ""
                frmWillkommen2.txtFremde.Text = ""
                ' Any other action returns to the WUA start page (index 2) with every result and
                ' detail field cleared for a new scan.
                frmWillkommen2.TabControl1.SelectTab(IndexPositionWUA.WUA_Start)
                GWC.Aktion = "wua_scan"

                frmWillkommen2.lbGefunden.Items.Clear()
                frmWillkommen2.lbKopieren.Items.Clear()
                frmWillkommen2.lnkInformation.Text = ""
                frmWillkommen2.rtbBeschreibungDownload.Text = ""
                frmWillkommen2.lblGröße.Text = ""
                frmWillkommen2.lblVeröffentlicht.Text = ""
                ' The Integer 0 is converted to the text "0".
                frmWillkommen2.lblVol.Text = 0
                frmWillkommen2.lblComputer.Text = ""
                frmWillkommen2.lblZiel.Text = ""

                ' The start menu is unlocked only on this new-scan path.
                Tool.SperreStartmenüAufheben()
                TaskbarAnzeige("wua", "ende", 0, 0)
            End If

            ' This test runs after either branch above. A network scan keeps its action and its
            ' option button, and the wizard's buttons are enabled again.
            If GWC.AktionVorher = "wua_scan_netzwerk" Then
                GWC.Aktion = GWC.AktionVorher
                ' Neue Suche beginnen
                frmWillkommen2.optNetzwerkcomputer.Checked = True
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
            End If
        End If

    End Sub

#End Region

End Class
End Namespace
