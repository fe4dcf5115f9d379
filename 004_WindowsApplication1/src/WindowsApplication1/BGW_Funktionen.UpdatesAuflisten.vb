' Finds and lists WSUS update files on background workers so that database and CSV scans do not
' block the wizard form. One worker maps a file name back to its WSUS database file name by
' comparing hex-encoded file digests. Another reads the updates CSV once per chosen product and
' gathers matching files in a shared vbCr-separated string; its completion handler then fills the
' form's list boxes and switches the wizard tab. A third searches the WSUS server through its
' administration API. Starters attach handlers before RunWorkerAsync, and the shared Austausch
' counters carry progress from worker to UI thread.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Microsoft.UpdateServices.Administration
Imports System.IO

Namespace WindowsApplication1
Partial Class BGW_Funktionen

#Region "BGW_WSUS_UpdateFinden"

    ''' <summary>
    ''' DoWork handler that scans every file row joined to a revision in SUSDB and stops at the
    ''' first row whose digest, as hex, equals the argument's file name. The found database file
    ''' name is left in Austausch.Sonstiges for bgw_WSUS_Update_finden_Ende.
    ''' </summary>
    Private Sub bgw_WSUS_Update_finden(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        Dim sqlVerbindung_Access As OleDbConnection
        Dim sqlVerbindung_Sql As New SqlConnection

        Dim sqlAbfrage As String
        Dim DbErgebnis_Array(1) As String
        Dim FileDigest_Array(1) As Object
        Dim FileDigestString_Array(1) As String
        Dim Anzahl As Integer
        Dim WSUSRegistryKey As Microsoft.Win32.RegistryKey
        Dim ContentDir, SqlServerName, SqlDatabaseName As String

        Dim SearchUpdateID As String
        ' The file name without extension is the digest to look for, so "C:\x\0AFF.cab" is
        ' searched as "0AFF".
        SearchUpdateID = Path.GetFileNameWithoutExtension(e.Argument.ToString)

        ' The key must exist, because OpenSubKey returns Nothing when it is absent and the
        ' GetValue calls would then throw outside the Try block.
        WSUSRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")
        ContentDir = WSUSRegistryKey.GetValue("ContentDir")
        SqlServerName = WSUSRegistryKey.GetValue("SqlServerName") 'Etwaiger SQL namen des Servers auslesen
        SqlDatabaseName = WSUSRegistryKey.GetValue("SqlDatabaseName")

        ' A version string starting with "6" or "10" uses the Windows Internal Database named
        ' pipe; any other version falls through to the OleDb path, which uses the server and
        ' database names read from the registry.
        If Left(GWC.WSUSVersionIntern, 1) = "6" And Left(GWC.WSUSVersionIntern, 1) <> "3" Then
            sqlVerbindung_Sql.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
            sqlVerbindung_Sql.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        End If

        Try
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Left(GWC.WSUSVersionIntern, 1) <> "3" Then
                sqlVerbindung_Sql.Open()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                sqlVerbindung_Sql.Open()
            Else
                ' SQLOLEDB over OleDb with Windows authentication; this connection object exists
                ' only on this branch, which is why the Finally block closes it with a null check.
                sqlVerbindung_Access = New OleDbConnection("Server=" & SqlServerName & ";database=" & SqlDatabaseName & ";" & _
                "Integrated Security=SSPI;" & _
                "Provider=SQLOLEDB")
                sqlVerbindung_Access.Open()
            End If

            Anzahl = 0
            ' The inner join keeps only files that are referenced by a revision, and each row
            ' yields the file name in column 0 and the binary digest in column 1.
            sqlAbfrage = "SELECT [SUSDB].[dbo].[tbfile].[filename], [SUSDB].[dbo].[tbfile].[filedigest] from [SUSDB].[dbo].[tbfile], [SUSDB].[dbo].[tbfileforrevision] " & _
                         "where [SUSDB].[dbo].[tbfileforrevision].[filedigest] = [SUSDB].[dbo].[tbfile].[filedigest]"

            If Left(GWC.WSUSVersionIntern, 1) = "6" And Left(GWC.WSUSVersionIntern, 1) <> "3" Then
                Dim sqlBefehl As SqlCommand = New SqlCommand(sqlAbfrage, sqlVerbindung_Sql)
                Dim sqlLesen As SqlDataReader = sqlBefehl.ExecuteReader()
                sqlLesen.Close()
                sqlBefehl = Nothing
                sqlLesen = Nothing

                sqlBefehl = New SqlCommand(sqlAbfrage, sqlVerbindung_Sql)
                sqlLesen = sqlBefehl.ExecuteReader()

                ' Each row is stored at index Anzahl, and the three arrays are grown by one
                ' afterwards so that the next row has a free slot.
                While sqlLesen.Read
                    DbErgebnis_Array(Anzahl) = sqlLesen.GetValue(0)
                    FileDigest_Array(Anzahl) = sqlLesen.GetValue(1)
                    ' Hex gives uppercase digits without leading zeros, so PadLeft turns byte 10
                    ' into "0A"; digest bytes {10, 255} build "0AFF", which is compared as text
                    ' against SearchUpdateID.
                    For Each Zeichen As Byte In FileDigest_Array(Anzahl)
                        FileDigestString_Array(Anzahl) = FileDigestString_Array(Anzahl) & Hex(Zeichen).PadLeft(2, "0"c)
                    Next

                    ' Only the first matching row is used; when no row matches,
                    ' Austausch.Sonstiges is left as it was before this search.
                    If FileDigestString_Array(Anzahl) = SearchUpdateID Then
                        Austausch.Sonstiges = DbErgebnis_Array(Anzahl).ToString
                        Exit While
                    End If
                    Anzahl = Anzahl + 1

                    ' Resizing happens after every row, so the arrays end up one longer than the
                    ' number of rows read.
                    Array.Resize(DbErgebnis_Array, 1 + Anzahl)
                    Array.Resize(FileDigest_Array, 1 + Anzahl)
                    Array.Resize(FileDigestString_Array, 1 + Anzahl)
                End While
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                Dim sqlBefehl As SqlCommand = New SqlCommand(sqlAbfrage, sqlVerbindung_Sql)
                Dim sqlLesen As SqlDataReader = sqlBefehl.ExecuteReader()
                sqlLesen.Close()
                sqlBefehl = Nothing
                sqlLesen = Nothing

                sqlBefehl = New SqlCommand(sqlAbfrage, sqlVerbindung_Sql)
                sqlLesen = sqlBefehl.ExecuteReader()

                While sqlLesen.Read
                    DbErgebnis_Array(Anzahl) = sqlLesen.GetValue(0)
                    FileDigest_Array(Anzahl) = sqlLesen.GetValue(1)
                    For Each Zeichen As Byte In FileDigest_Array(Anzahl)
                        FileDigestString_Array(Anzahl) = FileDigestString_Array(Anzahl) & Hex(Zeichen).PadLeft(2, "0"c)
                    Next

                    If FileDigestString_Array(Anzahl) = SearchUpdateID Then
                        Austausch.Sonstiges = DbErgebnis_Array(Anzahl).ToString
                        Exit While
                    End If
                    Anzahl = Anzahl + 1

                    Array.Resize(DbErgebnis_Array, 1 + Anzahl)
                    Array.Resize(FileDigest_Array, 1 + Anzahl)
                    Array.Resize(FileDigestString_Array, 1 + Anzahl)
                End While
            Else
                Dim sqlBefehl As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlAbfrage, sqlVerbindung_Access)
                Dim sqlLesen As OleDb.OleDbDataReader = sqlBefehl.ExecuteReader()
                sqlLesen.Close()
                sqlBefehl = Nothing
                sqlLesen = Nothing

                sqlBefehl = New OleDb.OleDbCommand(sqlAbfrage, sqlVerbindung_Access)
                sqlLesen = sqlBefehl.ExecuteReader()

                While sqlLesen.Read
                    DbErgebnis_Array(Anzahl) = sqlLesen.GetValue(0)
                    FileDigest_Array(Anzahl) = sqlLesen.GetValue(1)
                    For Each Zeichen As Byte In FileDigest_Array(Anzahl)
                        FileDigestString_Array(Anzahl) = FileDigestString_Array(Anzahl) & Hex(Zeichen).PadLeft(2, "0"c)
                    Next

                    If FileDigestString_Array(Anzahl) = SearchUpdateID Then
                        Austausch.Sonstiges = DbErgebnis_Array(Anzahl).ToString
                        Exit While
                    End If
                    Anzahl = Anzahl + 1

                    Array.Resize(DbErgebnis_Array, 1 + Anzahl)
                    Array.Resize(FileDigest_Array, 1 + Anzahl)
                    Array.Resize(FileDigestString_Array, 1 + Anzahl)
                End While
            End If
        Catch ex As Exception
            ' Connection and query errors end the search without a result but do not fault the
            ' worker, so the completion handler still runs.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Finally
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Left(GWC.WSUSVersionIntern, 1) <> "3" Then
                sqlVerbindung_Sql.Close()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                sqlVerbindung_Sql.Close()
            Else
                ' The null-conditional call covers the case where creating or opening the OleDb
                ' connection threw before the variable was assigned.
                sqlVerbindung_Access?.Close()
            End If
            DbErgebnis_Array = Nothing
            FileDigest_Array = Nothing
            FileDigestString_Array = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Completion handler: it runs on the UI thread and publishes the search result in the form
    ''' labels.
    ''' </summary>
    Private Sub bgw_WSUS_Update_finden_Ende(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim sender_Update_finden = DirectCast(sender, BackgroundWorker)

        ' Detaching both handlers releases the worker's references to this object once the work is
        ' finished.
        RemoveHandler sender_Update_finden.DoWork, AddressOf bgw_WSUS_Update_finden
        RemoveHandler sender_Update_finden.RunWorkerCompleted, AddressOf bgw_WSUS_Update_finden_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)

        frmWillkommen2.lblPhysischeDatei.Text = PhysischeDatei
        ' Shows whatever Austausch.Sonstiges holds; with no match, that is the value from before
        ' the search.
        frmWillkommen2.lblDatenbankeintrag.Text = Austausch.Sonstiges

    End Sub

#End Region

#Region "Auflisten"

    ''' <summary>
    ''' Entry point for listing updates: it counts the CSV records to size the progress bar and then
    ''' starts bgw_Auflisten with the semicolon-separated product selection.
    ''' </summary>
    Public Sub UpdatesAuflisten(ByVal Auswahl As String)
        Austausch.Anzahl = 0
        Austausch.GesamtAnzahl = 0

        If GWC.Aktion = "Installationsequenz_Schritt_1" Then
            ' In sequence step 1, an empty sequence list aborts the run, and the navigation
            ' buttons are enabled again because no completion handler will do it.
            If frmWillkommen2.lbAuswahlSequenz.Items.Count = 0 Then
                MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 1348), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                GWC.IsRunnningTask = False
                frmWillkommen2.btnZurück.Enabled = True
                frmWillkommen2.btnWeiter.Enabled = True
                Exit Sub
            End If
        End If

        ' This first pass only counts records, so GesamtAnzahl equals the number of CSV lines for
        ' a single product pass; the worker scales it later.
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)

            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(";")

            While Not parser.EndOfData
                ' Read the fields from the Current Line

                Dim CurrentLine As String() = parser.ReadFields()
                Austausch.GesamtAnzahl += 1
            End While
        End Using

        Dim ActionIn As String = Auswahl
        Dim bgw As New BackgroundWorker

        AddHandler bgw.DoWork, AddressOf bgw_Auflisten
        AddHandler bgw.ProgressChanged, AddressOf bgw_Auflisten_ProzessFortschritt
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_Auflisten_Ende

        bgw.WorkerReportsProgress = True
        bgw.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1084)
        TaskbarAnzeige("wua", "fortschritt", 0, Austausch.GesamtAnzahl)
        ' The selection string is handed over here, so clearing Auswahl afterwards has no effect
        ' on the worker.
        bgw.RunWorkerAsync(Auswahl.ToString)

        Auswahl = Nothing

    End Sub

    ''' <summary>
    ''' DoWork handler: for each selected product it rereads the whole CSV and appends, with vbCr
    ''' after each, the names of existing update files that match this PC's languages, plus every
    ''' "seq" row.
    ''' </summary>
    Private Sub bgw_Auflisten(ByVal sender_auflisten As Object, ByVal e As DoWorkEventArgs)
        Dim worker = DirectCast(sender_auflisten, BackgroundWorker)

        Dim MbClass As New OS_Erkennung

        Dim Pos As Integer = 0
        ' Room for at most 100 products; a longer selection would overrun the index in the mapping
        ' loop before the array is trimmed to the real count.
        Dim SucheProdukt(99) As String
        Dim SucheArray() As String
        Dim PruefeArray() As String
        Dim Verzeichnis As String, SuchSprache As Integer
        Dim SucheProduktZweites As String

        Austausch.Anzahl = 0

        SucheArray = Split(e.Argument, ";")

        For Pos = 0 To SucheArray.GetUpperBound(0)
            SucheProdukt(Pos) = MbClass.ProduktZuKürzel(SucheArray(Pos).ToString)
        Next
        Array.Resize(SucheProdukt, SucheArray.GetUpperBound(0) + 1)
        ' The installed languages come from a semicolon-separated registry value; each is compared
        ' with column 3 of the CSV.
        PruefeArray = Split(Tool.RegLesen("Software\Solvaren\GWC.NET\", "Sprachen"), ";") 'Sucht die Sprachen dieses Pcs heraus


        Verzeichnis = GWC.UpdateverzeichnisMitBackShlash & "\"

        Austausch_Modulübergreifend.Sonstiges = ""

        Dim dInfo As New DirectoryInfo(Verzeichnis)
        If dInfo.Exists = False Then Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 534) & Path.GetDirectoryName(Verzeichnis) & SpracheGUI.GetText(SpracheDiesesSystem, 535))

        ' With no update directory, Sonstiges stays empty, so the completion handler adds nothing
        ' to the lists.
        If Not dInfo.Exists Then Exit Sub

        ' The CSV is read once per product, so the total is scaled to match, for example 300 lines
        ' and 2 products give 600 progress steps.
        Austausch.GesamtAnzahl = (Austausch.GesamtAnzahl * (SucheProdukt.GetUpperBound(0) + 1))

        For Pos = 0 To SucheProdukt.GetUpperBound(0)

            SucheProduktZweites = SucheProdukt(Pos)
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 579) & SucheArray(Pos))

            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.UpdatesCSV)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")

                While Not parser.EndOfData
                    ' Any failure on one record, such as a malformed line or fewer than four
                    ' fields, is swallowed and the loop moves on; the record was already counted,
                    ' so progress still reaches the total.
                    Try
                        ' Read the fields from the Current Line
                        Dim CurrentLine As String() = parser.ReadFields()
                        Austausch.Anzahl += 1
                        ' Every record reports progress, and the short pause keeps the
                        ' ProgressChanged calls from flooding the UI thread.
                        System.Threading.Thread.Sleep(10)
                        worker.ReportProgress(1)

                        ' Column 2 holds the product abbreviation and column 0 the file name,
                        ' which must exist in the update directory to be listed.
                        If CurrentLine(2).ToString = SucheProduktZweites Then
                            If System.IO.File.Exists(Verzeichnis & CurrentLine(0).ToString) Then
                                ' A file is appended once for each installed language that equals
                                ' its column 3, so a language listed twice in the registry would
                                ' add it twice.
                                For SuchSprache = 0 To PruefeArray.GetUpperBound(0)
                                    If CurrentLine(3).ToString = PruefeArray(SuchSprache) Then

                                        Austausch_Modulübergreifend.Sonstiges = Austausch_Modulübergreifend.Sonstiges & CurrentLine(0).ToString & vbCr

                                    End If
                                Next
                            End If
                        End If

                        ' "seq" rows are added without any file or language check, and once per
                        ' product pass, so two selected products list each of them twice.
                        If CurrentLine(2).ToString = "seq" Then
                            Austausch_Modulübergreifend.Sonstiges = Austausch_Modulübergreifend.Sonstiges & CurrentLine(0).ToString & vbCr
                        End If

                    Catch ex As Exception

                    End Try
                End While

            End Using
        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each reported step; the progress bar range is shifted so that the
    ''' fixed Value shows the fraction done.
    ''' </summary>
    Private Sub bgw_Auflisten_ProzessFortschritt(ByVal sender_auflisten As Object, ByVal e As ProgressChangedEventArgs)

        If Not Austausch.Anzahl = Austausch.GesamtAnzahl Then
            ' With G = GesamtAnzahl and A = Anzahl, the range is G-A to 2G-A with Value G, so the
            ' bar shows A/G; for G = 300 and A = 100 that is range 200 to 500 with value 300, one
            ' third full.
            frmWillkommen2.pgrHauptContinous.Maximum = (Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl))
            frmWillkommen2.pgrHauptContinous.Minimum = (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
        End If
        ' At the final record the bar is set to full.
        If Austausch.Anzahl = Austausch.GesamtAnzahl Then
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl
            System.Threading.Thread.Sleep(10)
        End If

        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

    End Sub

    ''' <summary>
    ''' Completion handler: it turns the collected string into list box entries, applies localized
    ''' texts and moves the wizard on to the page for the current step.
    ''' </summary>
    Private Sub bgw_Auflisten_Ende(ByVal sender_auflisten As Object, ByVal e As RunWorkerCompletedEventArgs)

        Dim worker = DirectCast(sender_auflisten, BackgroundWorker)

        Dim i As Integer
        Dim Dateien() As String
        Dim VorhandenOderNicht As Boolean

        RemoveHandler worker.DoWork, AddressOf bgw_Auflisten
        RemoveHandler worker.ProgressChanged, AddressOf bgw_Auflisten_ProzessFortschritt
        RemoveHandler worker.RunWorkerCompleted, AddressOf bgw_Auflisten_Ende

        ' Each entry ends with vbCr, so Split leaves one empty last element, and an empty string
        ' yields just that one element.
        Dateien = Split(Austausch_Modulübergreifend.Sonstiges.ToString, vbCr)

        frmWillkommen2.lbAuswahl.Items.Clear()

        For i = 0 To Dateien.GetUpperBound(0)

            ' Skipping the last index drops that trailing empty element, so no blank line is
            ' added.
            If i = Dateien.GetUpperBound(0) Then Continue For

            ' Files that Tool.KBAusgeschlossen rejects, checked by their lowercased name, are left
            ' out; outside sequence step 1 the rest go to lbGefundenNeu, in step 1 to lbSelektion.
            If Not GWC.Aktion = "Installationsequenz_Schritt_1" Then
                VorhandenOderNicht = Tool.KBAusgeschlossen(Dateien(i).ToString.ToLower)
                If VorhandenOderNicht = False Then
                    frmWillkommen2.lbGefundenNeu.Items.Add(Dateien(i).ToString)
                End If
            End If

            If GWC.Aktion = "Installationsequenz_Schritt_1" Then
                VorhandenOderNicht = Tool.KBAusgeschlossen(Dateien(i).ToString.ToLower)
                If VorhandenOderNicht = False Then
                    frmWillkommen2.lbSelektion.Items.Add(Dateien(i).ToString)
                End If
            End If

        Next

        Austausch.Anzahl = 0
        Dateien = Nothing

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)

        ' Exactly one of the two blocks runs: the first sets Aktion to "dateien_kopieren", which
        ' is not the step-1 value the second block tests.
        If Not GWC.Aktion = "Installationsequenz_Schritt_1" Then
            frmWillkommen2.Text = SpracheGuiArray(231)
            frmWillkommen2.Label59.Text = SpracheGuiArray(232)
            frmWillkommen2.Label57.Text = SpracheGuiArray(233)
            frmWillkommen2.GroupBox4.Text = SpracheGuiArray(234)
            frmWillkommen2.GroupBox5.Text = SpracheGuiArray(235)
            frmWillkommen2.Label70.Text = SpracheGuiArray(236)
            frmWillkommen2.Label69.Text = SpracheGuiArray(237)
            frmWillkommen2.Label68.Text = SpracheGuiArray(238)
            frmWillkommen2.Label65.Text = SpracheGuiArray(239)
            frmWillkommen2.Label64.Text = SpracheGuiArray(240)
            frmWillkommen2.Label63.Text = SpracheGuiArray(241)
            frmWillkommen2.Label60.Text = SpracheGuiArray(46)
            frmWillkommen2.lnkAuffrischenUSBStick.Text = SpracheGuiArray(453)
            ' Only the "ENU" UI language gets the wider combo box.
            If GWC.SpracheDiesesSystem = "ENU" Then
                frmWillkommen2.cmbAuswahlUSBStick.Width = 129
            Else
                frmWillkommen2.cmbAuswahlUSBStick.Width = 57
            End If
            frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245)
            frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245)
            ' The subtitle suffix depends on Installationsart 0, 1 or 2; any other value leaves
            ' the subtitle unchanged.
            If GWC.Installationsart = 0 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 439)
            If GWC.Installationsart = 1 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 440)
            If GWC.Installationsart = 2 Then frmWillkommen2.lblUntertitel.Text = GWC.UntertitelNachher & SpracheGuiArray(242) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 793)
            frmWillkommen2.txtSuchGefunden.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
            frmWillkommen2.txtSuchKopieren.Text = SpracheGUI.GetText(SpracheDiesesSystem, 384)
            GWC.Aktion = "dateien_kopieren"

            ' Tab index 13 is the copy page for the normal flow, while sequence step 1 moves to
            ' tab 15 and step 2 below.
            frmWillkommen2.TabControl1.SelectTab(13)
        End If
        If GWC.Aktion = "Installationsequenz_Schritt_1" Then
            frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1347)
            frmWillkommen2.Label71.Text = SpracheGuiArray(515)
            frmWillkommen2.Label72.Text = SpracheGuiArray(516)
            frmWillkommen2.Label74.Text = SpracheGuiArray(517)
            frmWillkommen2.Label73.Text = SpracheGuiArray(518)
            frmWillkommen2.GroupBox3.Text = SpracheGuiArray(693)
            frmWillkommen2.Label75.Text = SpracheGuiArray(694)
            frmWillkommen2.Label76.Text = SpracheGuiArray(695)
            frmWillkommen2.Label77.Text = SpracheGuiArray(696)
            frmWillkommen2.Label78.Text = SpracheGuiArray(697)
            frmWillkommen2.txtSuchSelektion.Text = SpracheGuiArray(245)
            frmWillkommen2.txtSuchReihenfolge.Text = SpracheGuiArray(245)

            GWC.Aktion = "Installationsequenz_Schritt_2"
            frmWillkommen2.TabControl1.SelectTab(15)
        End If
    End Sub

#End Region


#Region "Datenbankabfrage"

    ''' <summary>
    ''' Starts a worker that searches the WSUS server for the given text, and shows a marquee
    ''' progress bar because the number of matches is not known in advance.
    ''' </summary>
    Public Sub WSUS_DBAbfrage(ByVal KB As String)

        Dim UpdateID As String = KB
        Dim bgw As New BackgroundWorker

        AddHandler bgw.DoWork, AddressOf bgw_DBAbfrage
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_DBAbfrage_Ende

        bgw.WorkerReportsProgress = True
        bgw.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
        TaskbarAnzeige("wua", "marquee", 0, 0)

        ' Any Auflistung_WSUS.txt from an earlier run is deleted in the temp folder before the new
        ' search starts.
        If System.IO.File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt") Then System.IO.File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString & "\Auflistung_WSUS.txt")

        bgw.RunWorkerAsync(UpdateID)

    End Sub

    ''' <summary>
    ''' DoWork handler: for each update found, it passes the update ID to
    ''' WSUSDatenbankAbfrage.DateienErmitteln.
    ''' </summary>
    Private Sub bgw_DBAbfrage(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        Dim wsus1 As IUpdateServer
        Dim s As UpdateCollection

        Dim updates As New UpdateSummaryCollection
        Dim DBAbfrage As New WSUSDatenbankAbfrage

        Dim Zaehler As Integer = 1

        Try
            ' AdminProxy.GetUpdateServer without arguments connects to the WSUS server on this
            ' machine.
            wsus1 = AdminProxy.GetUpdateServer
            ' SearchUpdates does a text search over the updates, so the argument may match several
            ' updates, and each is handled in turn.
            s = wsus1.SearchUpdates(e.Argument)
            For Each t As IUpdate In s
                updates = t.GetSummaryPerComputerTargetGroup
                For Each summary As IUpdateSummary In updates
                    ' Called once for each update that has at least one target group summary.
                    DBAbfrage.DateienErmitteln(t.Id.UpdateId.ToString)
                    Zaehler += 1
                    Exit For
                Next
            Next
        Catch ex As System.Exception
            ' The error is shown to the user and the completion handler still runs afterwards.
            System.Console.WriteLine("An error occured:" & vbCrLf & "Error text: " & ex.Message & vbCrLf & "Stack trace: " & ex.StackTrace & vbCrLf)
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
        Finally
        End Try
        ' Releases the search result; the work ends here whether or not an error was shown.
        s = Nothing
    End Sub

#End Region

End Class
End Namespace
