' Reads information about updates from a WSUS server and writes the results to text files, either
' through the Microsoft.UpdateServices administration API or by querying its database directly.
' The database methods read the content directory and SQL server settings from the registry. They
' then choose a connection from GWC.WSUSVersionIntern: versions beginning with 6 or 10 use the
' local internal database named pipe through SqlClient, and any other version uses OLE DB to the
' server and database named in the registry. Each file digest from tbfile becomes an uppercase hex
' string that locates the payload under ContentDir\WsusContent. KB_zu_UpdateID and
' Updates_pro_Computer find update IDs through the API and hand each one to DateienErmitteln. None
' of the public methods returns True; their results exist only in the files.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.UpdateServices.Administration
Imports Microsoft.Win32

Namespace WindowsApplication1
''' <summary>
''' The class holds no fields. Each method opens and closes its own connection, registry key and
''' writers, so calls share state only through the files they write in the temp folder and the
''' current directory.
''' </summary>
Public Class WSUSDatenbankAbfrage

    ''' <summary>
    ''' Writes one semicolon-separated row per update and target group summary to
    ''' Updateinformationen.csv, then opens that file. A tray balloon is shown before the work, and
    ''' NotifyBalloon is called again afterwards with empty texts and a 1 ms timeout. The method
    ''' returns False on both the success path and the error path, because Nothing converts to False
    ''' for a Boolean.
    ''' </summary>
    Public Function UpdateInformationenAnzeigen() As Boolean

        Dim buServer As IUpdateServer
        Dim buWsusAdmin As AdminProxy
        Dim objUpdatesSammlung As UpdateCollection
        Dim objSummary As New UpdateSummaryCollection
        Dim objSWriter As System.IO.StreamWriter
        Dim TraymessageBox As NotifyIcon
        Dim MsgBoxTimeOut As Integer = 1000
        Balloon.NotifyBalloon(TraymessageBox, "Information", SpracheGUI.GetText(SpracheDiesesSystem, 733) & My.Computer.Name, Balloon.BalloonMessageType.Info, MsgBoxTimeOut)

        ' Any exception is shown in a message box, and the file is then not opened.
        Try
            ' The CSV is created or overwritten on each call, in whatever directory is current
            ' when the method runs. Process.Start at the end opens the same path, below the header
            ' line from SpracheGUI.GetText.
            objSWriter = New System.IO.StreamWriter(Environment.CurrentDirectory & "\" & "Updateinformationen.csv")
            objSWriter.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 735))
            buWsusAdmin = New AdminProxy
            buServer = AdminProxy.GetUpdateServer

            ' The combined flags select updates that are not approved together with updates whose
            ' latest revision is approved. Date.MinValue to Date.MaxValue leaves the arrival date
            ' range open, and the two Nothing arguments apply no category or classification
            ' filter.
            objUpdatesSammlung = buServer.GetUpdates(ApprovedStates.NotApproved Or ApprovedStates.LatestRevisionApproved, Date.MinValue, Date.MaxValue, Nothing, Nothing)

            For Each buUpdate As IUpdate In objUpdatesSammlung
                ' There is one summary per computer target group, and the inner loop writes the
                ' same row for each summary. An update with summaries for three groups therefore
                ' produces three identical lines.
                objSummary = buUpdate.GetSummaryPerComputerTargetGroup()

                For Each buZusammenfassung As IUpdateSummary In objSummary
                    ' Fields are joined with plain semicolons in this order: title, classification
                    ' title, description, update ID.
                    objSWriter.WriteLine(buUpdate.Title & ";" & buUpdate.UpdateClassificationTitle.ToString() & ";" & buUpdate.Description.ToString() & ";" & buUpdate.Id.UpdateId.ToString())
                Next
            Next
        Catch ex As Exception
            ' On failure the message is shown and the method leaves before the second balloon and
            ' Process.Start. The Finally still closes the writer, so the rows written so far are
            ' flushed to the file.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Return Nothing
        Finally
            If objSWriter IsNot Nothing Then objSWriter.Close()
        End Try
        objUpdatesSammlung = Nothing
        objSummary = Nothing

        Balloon.NotifyBalloon(TraymessageBox, "", "", Balloon.BalloonMessageType.Info, 1)
        ' Process.Start with a .csv path opens the file in the program registered for that
        ' extension.
        System.Diagnostics.Process.Start(Environment.CurrentDirectory & "\" & "Updateinformationen.csv")
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the payload files on disk for one update ID. It collects the revision IDs of updates
    ''' whose UpdateID contains the argument and keeps the numerically greatest. It then reads the
    ''' revisions listed under that revision in tbBundleDependency, and for each of those reads file
    ''' names and digests from tbfile. For every file whose content path exists, it writes
    ''' "UpdateID;file name" to Infos.txt and "path;file name" to Auflistung_WSUS.txt. The method
    ''' returns False in every case; errors appear in a message box.
    ''' </summary>
    Public Function DateienErmitteln(ByVal UpdateID As String) As Boolean
        Dim objWBReader As OleDbConnection
        Dim objsqlConnector As SqlConnection = New SqlConnection
        Dim SQLBefehl As String
        ' These arrays hold slots 0 to 999, and a row beyond index 999 raises an exception that
        ' the Catch below shows. Dateien, Filedigest and Zusammengebasterl share one index i,
        ' which keeps counting across all bundled revisions.
        Dim Updates(999) As String
        Dim update As String
        Dim BundleRevisionen(999) As String
        Dim Dateien(999) As String
        Dim Filedigest(999) As Object
        Dim Zusammengebasterl(999) As String
        Dim Dateiinfos As String
        Dim i, z, d, anzahldateien, Anzahl As Integer
        Dim rkKey As RegistryKey

        Dim ContentDir As String
        Dim Servername As String
        Dim Datenbankname As String

        ' Infos.txt is overwritten on each call, but Auflistung_WSUS.txt is opened for appending.
        ' Repeated calls from KB_zu_UpdateID or Updates_pro_Computer therefore leave only the last
        ' update's lines in the first file and all of them in the second. These writers and the
        ' registry read run before the Try, so an exception here reaches the caller instead of the
        ' message box.
        Dim objSWriter As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\" & "Infos.txt", False, System.Text.Encoding.UTF8)
        Dim objsw As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\" & "Auflistung_WSUS.txt", True, System.Text.Encoding.UTF8)

        ' The key is opened read-only, and its three values are converted to String by the
        ' assignments below.
        rkKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")

        ContentDir = rkKey.GetValue("ContentDir")
        Servername = rkKey.GetValue("SqlServerName")
        Datenbankname = rkKey.GetValue("SqlDatabaseName")
        rkKey.Close()

        ' The connection string is set only for versions whose first character is 6 or whose first
        ' two characters are 10. Those use the local internal database pipe with Windows
        ' authentication. A version such as 10.0 has "1" as its first character, so it reaches the
        ' ElseIf rather than the first branch. For every other version this SqlConnection stays
        ' unused and the OLE DB connection created in the Try is used instead.
        If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
            objsqlConnector.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
            objsqlConnector.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        End If
        Try

            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                objsqlConnector.Open()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                objsqlConnector.Open()
            Else
                ' Server and database come from the registry values SqlServerName and
                ' SqlDatabaseName, with SSPI integrated security through the SQLOLEDB provider.
                objWBReader = New OleDbConnection("Server=" & Servername & ";database=" & Datenbankname & ";Integrated Security=SSPI;Provider=SQLOLEDB")
                objWBReader.Open()
            End If

            ' LIKE with % on both sides matches every UpdateID that contains the argument, so a
            ' partial ID can select revisions of several updates. Doubling single quotes keeps an
            ' apostrophe in the argument inside the string literal. The joins keep only revisions
            ' that have a localized property with language ID 1033.
            SQLBefehl = "SELECT [SUSDB].[dbo].[tbRevision].[revisionid] from [SUSDB].[dbo].[tbRevision], [SUSDB].[dbo].[tbUpdate], [SUSDB].[dbo]. [tbupdatetype], [SUSDB].[dbo].[tblocalizedPropertyforRevision], [SUSDB].[dbo].[tblocalizedProperty] WHERE ([SUSDB].[dbo].[tbUpdate].[UpdateID] Like '%" & Replace(UpdateID, "'", "''") & "%') and [SUSDB].[dbo].[tbupdate].[localupdateid] = [SUSDB].[dbo].[tbrevision].[localupdateid] and [SUSDB].[dbo].[tbupdate].[updatetypeid] = [SUSDB].[dbo].[tbupdatetype].[updatetypeid] and [SUSDB].[dbo].[tblocalizedPropertyforRevision].[revisionid] = [SUSDB].[dbo].[tbrevision].[revisionid] and [SUSDB].[dbo].[tblocalizedPropertyforRevision].[localizedpropertyid] = [SUSDB].[dbo].[tblocalizedProperty].[localizedpropertyid] and [SUSDB].[dbo].[tblocalizedPropertyforRevision].[languageid] = 1033"
            ' The branches for versions starting with 6 and with 10 run identical SqlClient code,
            ' and the Else branch repeats the same steps through OleDb. A change to the queries or
            ' the output must be made in all three.
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                Dim objsqlcommand As SqlCommand = New SqlCommand(SQLBefehl, objsqlConnector)
                Dim objsqlreader As SqlDataReader = objsqlcommand.ExecuteReader()

                'Updates auslesen

                i = 0
                Anzahl = 0
                Do Until objsqlreader.Read = False

                    ' The revisionid value is converted to its decimal string here, which is the
                    ' form RevisionVergleichen compares.
                    Updates(i) = objsqlreader.GetValue(0)

                    Anzahl = Anzahl + 1
                    i = i + 1
                Loop
                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                'Updates sortieren
                Array.Sort(Updates, New Comparison(Of String)(AddressOf RevisionVergleichen))
                ' The array is sorted by numeric revisionid. Its unused Nothing slots sort first, so
                ' the last element is the greatest revisionid, provided any row was
                ' read.
                update = (Updates(Updates.Length - 1))

                ' The greatest revision ID is inserted into the query as a quoted literal. The
                ' BundledRevisionID values returned are the revisions whose files the loop below
                ' looks up.
                SQLBefehl = "SELECT [SUSDB].[dbo].[tbBundleDependency].[BundledRevisionID] from [SUSDB].[dbo].[tbBundleDependency] where [SUSDB].[dbo].[tbBundleDependency].[revisionid]='" & update & "'"
                objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                objsqlreader = objsqlcommand.ExecuteReader()

                i = 0
                Anzahl = 0
                Do Until objsqlreader.Read = False

                    BundleRevisionen(i) = objsqlreader.GetValue(0)

                    Anzahl = Anzahl + 1
                    i = i + 1
                Loop
                ' With no bundled rows, Anzahl is 0 and ReDim Preserve to -1 leaves an empty
                ' array. The file loop then runs zero times, Dateien is trimmed to empty as well,
                ' and nothing is written.
                ReDim Preserve BundleRevisionen(Anzahl - 1)

                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                z = 0
                d = BundleRevisionen.Length - 1
                ' Dateinamen auslesen
                i = 0
                anzahldateien = 0
                Anzahl = 0
                For z = 0 To d Step 1

                    ' One query runs per bundled revision. Because i is not reset between them,
                    ' the files of all bundled revisions accumulate in the same arrays.
                    SQLBefehl = "SELECT [SUSDB].[dbo].[tbfile].[filename], [SUSDB].[dbo].[tbfile].[filedigest] from [SUSDB].[dbo].[tbfile], [SUSDB].[dbo].[tbfileforrevision] where [SUSDB].[dbo].[tbfileforrevision].[filedigest] = [SUSDB].[dbo].[tbfile].[filedigest] and [SUSDB].[dbo].[tbfileforrevision].[revisionid] = '" & BundleRevisionen(z) & "'"
                    objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                    objsqlreader = objsqlcommand.ExecuteReader()

                    Do While objsqlreader.Read()
                        Dateien(i) = objsqlreader.GetValue(0)
                        Filedigest(i) = objsqlreader.GetValue(1)
                        ' The digest is iterated as bytes, and each byte becomes two uppercase hex
                        ' digits. Hex(1) is "1", which is padded to "01", so bytes 1 and 171 give
                        ' "01AB". Zusammengebasterl(i) starts as Nothing, which concatenates as an
                        ' empty string.
                        For Each i2 As Byte In Filedigest(i)

                            Zusammengebasterl(i) = Zusammengebasterl(i) & Hex(i2).PadLeft(2, "0")
                        Next

                        Anzahl = Anzahl + 1
                        i = i + 1
                    Loop

                    ' anzahldateien counts the bundled revisions queried, while Anzahl counts the
                    ' file rows across all of them.
                    anzahldateien = anzahldateien + 1
                    objsqlreader.Close()
                    objsqlreader = Nothing
                Next
                ' This trims Dateien to the rows actually read, so the check loop stops at the
                ' last file. Zusammengebasterl keeps its 1000 slots but is read only up to the
                ' same index.
                ReDim Preserve Dateien(Anzahl - 1)


                Dim vorhanden As Integer = 0
                Dim anzahlSummenDateien As Integer = frmWillkommen2.lbVerstecktKopierenWSUS.Items.Count
                For i = 0 To Dateien.GetUpperBound(0)
                    ' The content path is ContentDir\WsusContent\<last two hex digits>\<hex
                    ' digest><extension of the file name>. For example, digest 0AFF3C
                    ' with file a.cab gives ContentDir\WsusContent\3C\0AFF3C.cab.
                    Dim pfad As String = ContentDir & "\WsusContent\" & Right(Zusammengebasterl(i), 2) & "\" & Zusammengebasterl(i) & System.IO.Path.GetExtension(Dateien(i))
                    ' Only payloads present in the content folder are written; a missing file adds
                    ' nothing to either output.
                    If System.IO.File.Exists(pfad) Then


                        objSWriter.WriteLine(UpdateID.ToString & ";" & Dateien(i))
                        objsw.WriteLine(pfad & ";" & Dateien(i))

                        vorhanden = vorhanden + 1

                    End If

                Next
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then

                ' These are the same steps as the branch above, for versions whose first two
                ' characters are 10.
                Dim objsqlcommand As SqlCommand = New SqlCommand(SQLBefehl, objsqlConnector)
                Dim objsqlreader As SqlDataReader = objsqlcommand.ExecuteReader()

                'Updates auslesen

                i = 0
                Anzahl = 0
                Do Until objsqlreader.Read = False

                    Updates(i) = objsqlreader.GetValue(0)

                    Anzahl = Anzahl + 1
                    i = i + 1
                Loop
                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                'Updates sortieren
                Array.Sort(Updates, New Comparison(Of String)(AddressOf RevisionVergleichen))
                update = (Updates(Updates.Length - 1))

                SQLBefehl = "SELECT [SUSDB].[dbo].[tbBundleDependency].[BundledRevisionID] from [SUSDB].[dbo].[tbBundleDependency] where [SUSDB].[dbo].[tbBundleDependency].[revisionid]='" & update & "'"
                objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                objsqlreader = objsqlcommand.ExecuteReader()

                i = 0
                Anzahl = 0
                Do Until objsqlreader.Read = False

                    BundleRevisionen(i) = objsqlreader.GetValue(0)

                    Anzahl = Anzahl + 1
                    i = i + 1
                Loop
                ReDim Preserve BundleRevisionen(Anzahl - 1)

                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                z = 0
                d = BundleRevisionen.Length - 1
                ' Dateinamen auslesen
                i = 0
                anzahldateien = 0
                Anzahl = 0
                For z = 0 To d Step 1

                    SQLBefehl = "SELECT [SUSDB].[dbo].[tbfile].[filename], [SUSDB].[dbo].[tbfile].[filedigest] from [SUSDB].[dbo].[tbfile], [SUSDB].[dbo].[tbfileforrevision] where [SUSDB].[dbo].[tbfileforrevision].[filedigest] = [SUSDB].[dbo].[tbfile].[filedigest] and [SUSDB].[dbo].[tbfileforrevision].[revisionid] = '" & BundleRevisionen(z) & "'"
                    objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                    objsqlreader = objsqlcommand.ExecuteReader()

                    Do While objsqlreader.Read()
                        Dateien(i) = objsqlreader.GetValue(0)
                        Filedigest(i) = objsqlreader.GetValue(1)
                        For Each i2 As Byte In Filedigest(i)

                            Zusammengebasterl(i) = Zusammengebasterl(i) & Hex(i2).PadLeft(2, "0")
                        Next

                        Anzahl = Anzahl + 1
                        i = i + 1
                    Loop

                    anzahldateien = anzahldateien + 1
                    objsqlreader.Close()
                    objsqlreader = Nothing
                Next
                ReDim Preserve Dateien(Anzahl - 1)


                Dim vorhanden As Integer = 0
                Dim anzahlSummenDateien As Integer = frmWillkommen2.lbVerstecktKopierenWSUS.Items.Count
                For i = 0 To Dateien.GetUpperBound(0)
                    Dim pfad As String = ContentDir & "\WsusContent\" & Right(Zusammengebasterl(i), 2) & "\" & Zusammengebasterl(i) & System.IO.Path.GetExtension(Dateien(i))
                    If System.IO.File.Exists(pfad) Then
                        objSWriter.WriteLine(UpdateID.ToString & ";" & Dateien(i))
                        objsw.WriteLine(pfad & ";" & Dateien(i))
                        vorhanden = vorhanden + 1

                    End If
                Next

            Else


                ' This is the OLE DB branch for every other version. It uses the objWBReader
                ' connection opened above, issues the same three queries and writes the same two
                ' files.
                Dim objOleCommand As OleDbCommand = New OleDbCommand(SQLBefehl, objWBReader)
                Dim objreader As OleDbDataReader = objOleCommand.ExecuteReader()

                'Updates auslesen

                i = 0
                Anzahl = 0
                Do Until objreader.Read = False

                    Updates(i) = objreader.GetValue(0)

                    Anzahl = Anzahl + 1
                    i = i + 1
                Loop
                objreader.Close()
                objOleCommand = Nothing
                objreader = Nothing

                'Updates sortieren
                Array.Sort(Updates, New Comparison(Of String)(AddressOf RevisionVergleichen))
                update = (Updates(Updates.Length - 1))

                SQLBefehl = "SELECT [SUSDB].[dbo].[tbBundleDependency].[BundledRevisionID] from [SUSDB].[dbo].[tbBundleDependency] where [SUSDB].[dbo].[tbBundleDependency].[revisionid]='" & update & "'"
                objOleCommand = New OleDbCommand(SQLBefehl, objWBReader)
                objreader = objOleCommand.ExecuteReader()

                i = 0
                Anzahl = 0
                Do Until objreader.Read = False

                    BundleRevisionen(i) = objreader.GetValue(0)

                    Anzahl = Anzahl + 1
                    i = i + 1
                Loop
                ReDim Preserve BundleRevisionen(Anzahl - 1)

                objreader.Close()
                objOleCommand = Nothing
                objreader = Nothing

                z = 0
                d = BundleRevisionen.Length - 1
                ' Dateinamen auslesen
                i = 0
                anzahldateien = 0
                Anzahl = 0
                For z = 0 To d Step 1

                    SQLBefehl = "SELECT [SUSDB].[dbo].[tbfile].[filename], [SUSDB].[dbo].[tbfile].[filedigest] from [SUSDB].[dbo].[tbfile], [SUSDB].[dbo].[tbfileforrevision] where [SUSDB].[dbo].[tbfileforrevision].[filedigest] = [SUSDB].[dbo].[tbfile].[filedigest] and [SUSDB].[dbo].[tbfileforrevision].[revisionid] = '" & BundleRevisionen(z) & "'"
                    objOleCommand = New OleDbCommand(SQLBefehl, objWBReader)
                    objreader = objOleCommand.ExecuteReader()

                    Do While objreader.Read()
                        Dateien(i) = objreader.GetValue(0)
                        Filedigest(i) = objreader.GetValue(1)
                        For Each i2 As Byte In Filedigest(i)

                            Zusammengebasterl(i) = Zusammengebasterl(i) & Hex(i2).PadLeft(2, "0")
                        Next

                        Anzahl = Anzahl + 1
                        i = i + 1
                    Loop

                    anzahldateien = anzahldateien + 1
                    objreader.Close()
                    objreader = Nothing
                Next
                ReDim Preserve Dateien(Anzahl - 1)


                Dim vorhanden As Integer = 0
                Dim anzahlSummenDateien As Integer = frmWillkommen2.lbVerstecktKopierenWSUS.Items.Count
                For i = 0 To Dateien.GetUpperBound(0)
                    Dim pfad As String = ContentDir & "\WsusContent\" & Right(Zusammengebasterl(i), 2) & "\" & Zusammengebasterl(i) & System.IO.Path.GetExtension(Dateien(i))
                    If System.IO.File.Exists(pfad) Then
                        objSWriter.WriteLine(UpdateID.ToString & ";" & Dateien(i))
                        objsw.WriteLine(pfad & ";" & Dateien(i))
                        vorhanden = vorhanden + 1

                    End If
                Next
            End If

        Catch ex As Exception
            ' A database, file or index error in any branch shows only its message. Lines already
            ' written stay in the files, because the writers are closed in Finally.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        Finally


            ' Only the connection that the same version test opened (if it was made) is disposed.
            ' Both writers are released even after an error.
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                objsqlConnector.Dispose()
                objsqlConnector.Close()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                objsqlConnector.Dispose()
                objsqlConnector.Close()
            Else
                ' The null-conditional call skips disposal when the OLE DB connection was never
                ' created, for example when its constructor threw.
                objWBReader?.Dispose()
                objWBReader?.Close()
            End If

            ' Disposing each writer flushes its buffered lines to the temp files before the method
            ' returns.
            objSWriter.Dispose()
            objSWriter.Close()
            objsw.Dispose()
            objsw.Close()
            Dateien = Nothing
            Filedigest = Nothing
            Zusammengebasterl = Nothing
        End Try

        ' Returns False whether or not any files were found.
        Return Nothing
    End Function

    ' Orders revision ids by numeric value. Empty slots come first.
    Private Shared Function RevisionVergleichen(ByVal a As String, ByVal b As String) As Integer
        ' CompareOrdinal ranks Nothing below any string and treats two Nothing values as equal,
        ' which is how the unused array slots end up first.
        If a Is Nothing OrElse b Is Nothing Then Return String.CompareOrdinal(a, b)
        ' For non-negative decimal strings without leading zeros, a shorter string is a smaller
        ' number. "99" therefore sorts before "100" by length, and for equal lengths such as "105"
        ' and "120", ordinal comparison matches numeric order.
        If a.Length <> b.Length Then Return a.Length.CompareTo(b.Length)
        Return String.CompareOrdinal(a, b)
    End Function

    ''' <summary>
    ''' Lists the files recorded in tbfile and linked through tbfileforrevision whose payload exists
    ''' in the content folder, appending "path;file name" lines to Auflistung_WSUS.txt. The file
    ''' query runs once and that reader is closed unread; the query then runs again and every row is
    ''' read, with the arrays growing by one slot per row. The method returns False in every case.
    ''' </summary>
    Public Function VollzugriffWSUS() As Boolean
        Dim objWBReader As OleDbConnection
        Dim objsqlConnector As SqlConnection = New SqlConnection
        Dim SQLBefehl As String
        ' The arrays start with slots 0 and 1 and grow through ReDim Preserve. After n rows their
        ' upper bound is n and the last slot stays empty; with no rows, both slots stay empty.
        Dim Dateien(1) As String
        Dim Filedigest(1) As Object
        Dim Zusammengebasterl(1) As String
        Dim Dateiinfos As String
        Dim z As Long
        Dim anzahlvorhandenedateien As Integer
        Dim rkKey As RegistryKey

        Dim ContentDir As String
        Dim Servername As String
        Dim Datenbankname As String


        ' This appends to the same Auflistung_WSUS.txt that DateienErmitteln writes, so calling
        ' both puts their lines in one file. The writer and the registry read run before the Try.
        Dim objsw As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\" & "Auflistung_WSUS.txt", True, System.Text.Encoding.UTF8)
        rkKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")

        ContentDir = rkKey.GetValue("ContentDir")
        Servername = rkKey.GetValue("SqlServerName")
        Datenbankname = rkKey.GetValue("SqlDatabaseName")

        ' The version test is the same as in DateienErmitteln: 6 or 10 use the named pipe through
        ' SqlClient, and everything else uses OLE DB.
        If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
            objsqlConnector.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
            objsqlConnector.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"

        End If


        Try
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                objsqlConnector.Open()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                objsqlConnector.Open()
            Else
                objWBReader = New OleDbConnection("Server=" & Servername & ";database=" & Datenbankname & ";Integrated Security=SSPI;Provider=SQLOLEDB")
                objWBReader.Open()
            End If


            z = 0

            ' The query has no revision filter, and the join returns one row per tbfileforrevision
            ' entry. A file linked to several revisions is therefore read, checked and listed once
            ' for each link.
            SQLBefehl = "SELECT [SUSDB].[dbo].[tbfile].[filename], [SUSDB].[dbo].[tbfile].[filedigest] from [SUSDB].[dbo].[tbfile], [SUSDB].[dbo].[tbfileforrevision] where [SUSDB].[dbo].[tbfileforrevision].[filedigest] = [SUSDB].[dbo].[tbfile].[filedigest]"
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                Dim objsqlcommand As SqlCommand = New SqlCommand(SQLBefehl, objsqlConnector)
                Dim objsqlreader As SqlDataReader = objsqlcommand.ExecuteReader()
                ' This first reader is closed without reading a row; only the second execution
                ' below supplies the data.
                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                objsqlreader = objsqlcommand.ExecuteReader()

                Do While objsqlreader.Read()
                    Dateien(z) = objsqlreader.GetValue(0)
                    Filedigest(z) = objsqlreader.GetValue(1)
                    For Each i As Byte In Filedigest(z)
                        ' This is the same digest-to-hex conversion as in DateienErmitteln; the
                        ' result names the payload file under WsusContent.
                        Zusammengebasterl(z) = Zusammengebasterl(z) & Hex(i).PadLeft(2, "0")
                    Next


                    z = z + 1
                    ' Each row grows all three arrays by one slot, so the next row always has room
                    ' and no fixed row limit applies. Each ReDim Preserve copies the array.
                    ReDim Preserve Dateien(z)
                    ReDim Preserve Filedigest(z)
                    ReDim Preserve Zusammengebasterl(z)

                Loop
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                ' These are the same steps as the branch above, for versions whose first two
                ' characters are 10.
                Dim objsqlcommand As SqlCommand = New SqlCommand(SQLBefehl, objsqlConnector)
                Dim objsqlreader As SqlDataReader = objsqlcommand.ExecuteReader()
                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                objsqlreader = objsqlcommand.ExecuteReader()

                Do While objsqlreader.Read()
                    Dateien(z) = objsqlreader.GetValue(0)
                    Filedigest(z) = objsqlreader.GetValue(1)
                    For Each i As Byte In Filedigest(z)
                        Zusammengebasterl(z) = Zusammengebasterl(z) & Hex(i).PadLeft(2, "0")
                    Next


                    z = z + 1
                    ReDim Preserve Dateien(z)
                    ReDim Preserve Filedigest(z)
                    ReDim Preserve Zusammengebasterl(z)

                Loop

            Else
                ' This is the OLE DB branch for all other versions, with the same discarded first
                ' reader and the same growing arrays.
                Dim objOleCommand As OleDbCommand = New OleDbCommand(SQLBefehl, objWBReader)
                Dim objreader As OleDbDataReader = objOleCommand.ExecuteReader()
                objreader.Close()
                objOleCommand = Nothing
                objreader = Nothing

                objOleCommand = New OleDbCommand(SQLBefehl, objWBReader)
                objreader = objOleCommand.ExecuteReader()

                Do While objreader.Read()
                    Dateien(z) = objreader.GetValue(0)
                    Filedigest(z) = objreader.GetValue(1)
                    For Each i As Byte In Filedigest(z)
                        Zusammengebasterl(z) = Zusammengebasterl(z) & Hex(i).PadLeft(2, "0")
                    Next


                    z = z + 1
                    ReDim Preserve Dateien(z)
                    ReDim Preserve Filedigest(z)
                    ReDim Preserve Zusammengebasterl(z)

                Loop
            End If

            'Ausgabe von geprüften FILEDIGEST Inhalte in Textdatei
            For z = 0 To Dateien.GetUpperBound(0) Step 1


                ' For an empty slot, Right and GetExtension give "", so the path ends in
                ' "\WsusContent\\" and File.Exists is False.
                Dateiinfos = ContentDir & "\WsusContent\" & Right(Zusammengebasterl(z), 2) & "\" & Zusammengebasterl(z) & System.IO.Path.GetExtension(Dateien(z))

                ' Only payloads that exist on disk are appended to the listing.
                If System.IO.File.Exists(Dateiinfos) Then
                    objsw.WriteLine(Dateiinfos & ";" & Dateien(z))
                    anzahlvorhandenedateien = anzahlvorhandenedateien + 1

                End If

            Next
        Catch ex As Exception

            ' An error stops the listing at the current row; lines appended before it remain in
            ' the file once the writer is disposed below.
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly)

        Finally

            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                objsqlConnector.Close()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                objsqlConnector.Close()
            Else
                ' The null-conditional call skips Close when the OLE DB connection was never
                ' created.
                objWBReader?.Close()
            End If
            Dateien = Nothing
            Filedigest = Nothing
            Zusammengebasterl = Nothing

            objsw.Dispose()
            objsw.Close()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes every file name from the same tbfile and tbfileforrevision join, together with its
    ''' computed content path, to WSUS_Dateien.txt in the temp folder, whether or not the file
    ''' exists. Unlike VollzugriffWSUS, each line reads "file name;path" and the file is overwritten
    ''' on each call. The method returns False in every case.
    ''' </summary>
    Public Function DateienWSUS() As Boolean
        Dim objWBReader As OleDbConnection
        Dim objsqlConnector As SqlConnection = New SqlConnection
        Dim SQLBefehl As String
        Dim Dateien(1) As String
        Dim Filedigest(1) As Object
        Dim Zusammengebasterl(1) As String
        Dim Dateiinfos As String
        Dim z, i3 As Integer
        Dim rkKey As RegistryKey

        Dim ContentDir As String
        Dim Servername As String
        Dim Datenbankname As String

        ' StreamWriter(path, False) overwrites the file and uses the writer's default UTF-8
        ' encoding without a byte order mark. The other writers here pass Encoding.UTF8, which
        ' writes one.
        Dim objsw As New System.IO.StreamWriter(Environment.GetEnvironmentVariable("temp").ToString & "\" & "WSUS_Dateien.txt", False)
        rkKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Update Services\Server\Setup\")

        ContentDir = rkKey.GetValue("ContentDir")
        Servername = rkKey.GetValue("SqlServerName")
        Datenbankname = rkKey.GetValue("SqlDatabaseName")

        If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
            objsqlConnector.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
            objsqlConnector.ConnectionString = "Server=\\.\pipe\Microsoft##WID\tsql\query;Integrated Security=true"
        End If

        Try
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                objsqlConnector.Open()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                objsqlConnector.Open()
            Else
                objWBReader = New OleDbConnection("Server=" & Servername & ";database=" & Datenbankname & ";Integrated Security=SSPI;Provider=SQLOLEDB")
                objWBReader.Open()
            End If


            z = 0

            SQLBefehl = "SELECT [SUSDB].[dbo].[tbfile].[filename], [SUSDB].[dbo].[tbfile].[filedigest] from [SUSDB].[dbo].[tbfile], [SUSDB].[dbo].[tbfileforrevision] where [SUSDB].[dbo].[tbfileforrevision].[filedigest] = [SUSDB].[dbo].[tbfile].[filedigest]"
            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                Dim objsqlcommand As SqlCommand = New SqlCommand(SQLBefehl, objsqlConnector)
                Dim objsqlreader As SqlDataReader = objsqlcommand.ExecuteReader()
                ' As in VollzugriffWSUS, this reader is closed unread and the query is executed
                ' again below.
                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                objsqlreader = objsqlcommand.ExecuteReader()

                Do While objsqlreader.Read()
                    Dateien(z) = objsqlreader.GetValue(0)
                    Filedigest(z) = objsqlreader.GetValue(1)
                    For Each i As Byte In Filedigest(z)

                        Zusammengebasterl(z) = Zusammengebasterl(z) & Hex(i).PadLeft(2, "0")
                    Next


                    ' Incrementing z and then growing the arrays leaves one empty trailing slot
                    ' after the last row.
                    z += 1
                    ReDim Preserve Dateien(z)
                    ReDim Preserve Filedigest(z)
                    ReDim Preserve Zusammengebasterl(z)

                Loop
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                Dim objsqlcommand As SqlCommand = New SqlCommand(SQLBefehl, objsqlConnector)
                Dim objsqlreader As SqlDataReader = objsqlcommand.ExecuteReader()
                objsqlreader.Close()
                objsqlcommand = Nothing
                objsqlreader = Nothing

                objsqlcommand = New SqlCommand(SQLBefehl, objsqlConnector)
                objsqlreader = objsqlcommand.ExecuteReader()

                Do While objsqlreader.Read()
                    Dateien(z) = objsqlreader.GetValue(0)
                    Filedigest(z) = objsqlreader.GetValue(1)
                    For Each i As Byte In Filedigest(z)

                        Zusammengebasterl(z) = Zusammengebasterl(z) & Hex(i).PadLeft(2, "0")
                    Next


                    z += 1
                    ReDim Preserve Dateien(z)
                    ReDim Preserve Filedigest(z)
                    ReDim Preserve Zusammengebasterl(z)

                Loop

            Else
                Dim objOleCommand As OleDbCommand = New OleDbCommand(SQLBefehl, objWBReader)
                Dim objreader As OleDbDataReader = objOleCommand.ExecuteReader()
                objreader.Close()
                objOleCommand = Nothing
                objreader = Nothing

                objOleCommand = New OleDbCommand(SQLBefehl, objWBReader)
                objreader = objOleCommand.ExecuteReader()

                Do While objreader.Read()
                    Dateien(z) = objreader.GetValue(0)
                    Filedigest(z) = objreader.GetValue(1)
                    For Each i As Byte In Filedigest(z)

                        Zusammengebasterl(z) = Zusammengebasterl(z) & Hex(i).PadLeft(2, "0")
                    Next


                    z += 1
                    ReDim Preserve Dateien(z)
                    ReDim Preserve Filedigest(z)
                    ReDim Preserve Zusammengebasterl(z)

                Loop
            End If


            ' The loop also visits the empty trailing slot, which the inner Try handles.
            For z = 0 To Dateien.GetUpperBound(0) Step 1


                Dateiinfos = ContentDir & "\WsusContent\" & Right(Zusammengebasterl(z), 2) & "\" & Zusammengebasterl(z) & System.IO.Path.GetExtension(Dateien(z))
                Try
                    ' For the trailing slot, Dateien(z) is Nothing, so ToString throws and the
                    ' empty Catch skips that slot. A row with an empty file name is skipped by the
                    ' test itself, and the loop continues either way.
                    If Not Dateien(z).ToString = "" Then

                        objsw.WriteLine(Dateien(z) & ";" & Dateiinfos)


                    End If
                Catch ex As Exception

                End Try

                i3 += 1

            Next
        Catch ex As Exception


            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly)

        Finally

            If Left(GWC.WSUSVersionIntern, 1) = "6" And Not Left(GWC.WSUSVersionIntern, 1) = "3" Then
                objsqlConnector.Close()
            ElseIf Left(GWC.WSUSVersionIntern, 2) = "10" Then
                objsqlConnector.Close()
            Else
                objWBReader?.Close()
            End If

            ' Disposing the writer flushes WSUS_Dateien.txt even after an error, so the file holds
            ' the rows written up to that point.
            objsw.Dispose()
            objsw.Close()
            Dateien = Nothing
            Filedigest = Nothing
            Zusammengebasterl = Nothing

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Searches the WSUS server for GesuchteID and passes the ID of each matching update that has a
    ''' target group summary to DateienErmitteln. Infos.txt is overwritten on each of those calls,
    ''' so after several matches it holds only the last one's lines, while Auflistung_WSUS.txt
    ''' collects all of them. GesuchteID has no declared type, so it arrives as Object. With no
    ''' Return statement, the result is False.
    ''' </summary>
    Public Function KB_zu_UpdateID(ByVal GesuchteID) As Boolean
        Dim buServer As IUpdateServer
        Dim buWsusAdmin As AdminProxy
        Dim objUpdatesSammlung As UpdateCollection
        Dim objSummary As New UpdateSummaryCollection

        Try
            buWsusAdmin = New AdminProxy
            buServer = AdminProxy.GetUpdateServer

            ' SearchUpdates performs a text search, so one search text can return several updates,
            ' and each one is handled in the loop below.
            objUpdatesSammlung = buServer.SearchUpdates(GesuchteID)

            For Each buUpdate As IUpdate In objUpdatesSammlung
                objSummary = buUpdate.GetSummaryPerComputerTargetGroup()

                ' DateienErmitteln runs once for each update that has at least one target group
                ' summary.
                For Each buZusammenfassung As IUpdateSummary In objSummary
                    DateienErmitteln(buUpdate.Id.UpdateId.ToString())
                    Exit For
                Next
            Next
        Catch ex As Exception
            ' The error is written through Tool.EventLog, and End then terminates the whole
            ' application, so control never returns to the caller from this path.
            Tool.EventLog("An error occured:" & vbCrLf & "Error text: " &
            ex.Message & vbCrLf & "Stack trace: " &
            ex.StackTrace & vbCrLf)
            End
        Finally

        End Try

        objUpdatesSammlung = Nothing
        objSummary = Nothing

    End Function
    ''' <summary>
    ''' Finds the computer target whose FullDomainName equals Computer. For each update on it whose
    ''' installation state is anything other than NotApplicable, it runs DateienErmitteln; this
    ''' covers installed, not installed and failed updates. Nothing here catches exceptions, so an
    ''' API error propagates to the caller. The method always returns False.
    ''' </summary>
    Public Function Updates_pro_Computer(ByVal Computer As String) As Boolean

        Dim ComputerFQD As String = Computer
        Dim objWSUSAdminProxy As AdminProxy = New AdminProxy()
        Dim objWSUSServer As IUpdateServer = AdminProxy.GetUpdateServer()

        ' Every target is loaded and compared with = against FullDomainName. A short host name
        ' that differs from the full domain name matches no target, and nothing is written.
        Dim objListAllTargets As ComputerTargetCollection = objWSUSServer.GetComputerTargets()

        For Each objTarget As IComputerTarget In objListAllTargets
            If objTarget.FullDomainName = ComputerFQD Then
                Dim objUpdateScopeScan As UpdateInstallationInfoCollection = objTarget.GetUpdateInstallationInfoPerUpdate

                For Each objUpdateInfo As IUpdateInstallationInfo In objUpdateScopeScan

                    ' The state is compared by its enum name, so NotApplicable is the only state
                    ' skipped.
                    If (Not objUpdateInfo.UpdateInstallationState.ToString() = "NotApplicable") Then
                        ' Each call overwrites Infos.txt and appends to Auflistung_WSUS.txt, and a
                        ' message box can appear for each update whose lookup fails.
                        DateienErmitteln(objUpdateInfo.GetUpdate.Id.UpdateId.ToString)

                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
End Class
End Namespace
