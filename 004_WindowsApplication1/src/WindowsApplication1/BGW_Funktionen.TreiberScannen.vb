' Searches for driver updates through the Windows Update Agent COM API and stores each found
' driver's files, plus a text description, in one folder per update under the update directory.
' Settings are read from shared exchange values first; then the offline scan package may be
' refreshed, and the search runs either online or offline. With the cache-copy option on, the
' agent downloads all drivers first and the files are then copied out of its cache; otherwise each
' file is fetched through Tool.DownloadFormatieren. A summary log is written alongside, and the
' shared count and Art are left for later code.
Imports WindowsApplication1.WindowsAPICodePack
Imports System.IO
Imports System.Security.AccessControl
Imports System.Text
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Namespace WindowsApplication1
Partial Class BGW_Funktionen

    ''' <summary>
    ''' The signature matches a BackgroundWorker DoWork handler; sender_treiber and e are never
    ''' read, so no result is passed back through e.
    ''' </summary>
    Private Sub bgw_Treiber_Scannen(ByVal sender_treiber As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Verzeichnis As String

        ' Settings are copied into locals once, so the whole scan works from that snapshot.
        Dim UpdateServer As String = Austausch.Updateserver
        Dim Computer As String = Austausch.Computer
        Dim CFC_verwenden As Boolean = Austausch.CFC_verwenden
        Dim OfflineScan As Boolean = Austausch.OfflineScan
        Dim sCAB As String = My.Application.Info.DirectoryPath + "\wsusscn2.cab"

        ' The GWC setting overrides the exchanged value, so Austausch.OfflineScan never decides
        ' the mode.
        If GWC.OfflineScanVerwenden = True Then
            OfflineScan = True
        Else
            OfflineScan = False
        End If

        ' DirectoryInfo.Create also creates missing parent folders, so the writers below can open
        ' files in Verzeichnis.
        Verzeichnis = Path.Combine(GWC.UpdateverzeichnisMitBackShlash, Treiber)
        'Wenn Verzeichnis auf dem Netzlaufwerk nicht gefunden wurde
        Dim DirInfoNetzwerk As New System.IO.DirectoryInfo(Verzeichnis)
        If DirInfoNetzwerk.Exists = False Then
            DirInfoNetzwerk.Create()
        End If
        'Offline verwenden
        If OfflineScan = True Then
            ' The old package is deleted first, so a failed download leaves no file at sCAB rather
            ' than an older one.
            If File.Exists(My.Application.Info.DirectoryPath + "\wsusscn2.cab") Then
                File.Delete(My.Application.Info.DirectoryPath + "\wsusscn2.cab")
            End If
            ' Runs download.exe from the program folder with the program folder as output; the
            ' added quotes keep paths with spaces intact.
            Tool.ProgrammAusführen("""" & My.Application.Info.DirectoryPath + "\download.exe""", "http://go.microsoft.com/fwlink/?LinkID=74689 /output:""" & My.Application.Info.DirectoryPath + """")
        End If

        ' The summary log is overwritten on each run. It is opened before the Try so both the
        ' normal end and the Catch can close it.
        Dim swlog As System.IO.StreamWriter = New System.IO.StreamWriter(Verzeichnis + "\" + SpracheGUI.GetText(SpracheDiesesSystem, 775) + ".txt", False, Encoding.UTF8)
        If File.Exists(System.Environment.GetEnvironmentVariable("temp").ToString + "\Download.txt") = True Then
            File.Delete(System.Environment.GetEnvironmentVariable("temp").ToString + "\Download.txt")
        End If

        ' Reset so the count covers only this scan; it grows once per download file not yet on
        ' disk.
        Austausch_Modulübergreifend.AnzahlTreiber = 0

        Try
            Dim SysInfo As Object
            Dim InstallSearcher As Object
            Dim sm As Object
            Dim credentials As Object

            SysInfo = CreateObject("Microsoft.Update.Session", Computer)


            InstallSearcher = SysInfo.CreateUpdateSearcher()
            ' In offline mode, sCAB is registered as a scan service and the searcher is pointed at
            ' it with ssOthers and Online False.
            If OfflineScan = True Then
                sm = CreateObject("Microsoft.Update.ServiceManager", "")
                With sm
                    credentials = .AddScanPackageService("Offline Sync Service", sCAB)
                End With
                InstallSearcher.ServiceID = credentials.ServiceID
                InstallSearcher.ServerSelection = WUApiLib.ServerSelection.ssOthers
                InstallSearcher.Online = False
            End If
            ' The online modes apply only when offline is off; any other UpdateServer value leaves
            ' the searcher's default selection untouched.
            If UpdateServer = "WindowsUpdate" Then
                If OfflineScan = False Then
                    InstallSearcher.ServerSelection = WUApiLib.ServerSelection.ssWindowsUpdate
                    InstallSearcher.Online = True
                End If
            End If

            If UpdateServer = "Default" Then
                If OfflineScan = False Then
                    InstallSearcher.ServerSelection = WUApiLib.ServerSelection.ssDefault
                    InstallSearcher.Online = True
                End If
            End If

            ' The criteria limit results to drivers; the update count is also stored in
            ' AnzEinträge.
            Dim installresult As Object = InstallSearcher.Search("Type='Driver'")
            Dim downloadresults As WUApiLib.UpdateCollection
            downloadresults = New WUApiLib.UpdateCollection
            downloadresults = installresult.updates
            Dim a As Integer = 0
            Dim b As Integer = 0
            AnzEinträge = installresult.Updates.Count
            ' Every update is EULA-accepted and gathered into one collection, so a single Download
            ' call fetches them all.
            If CFC_verwenden = True Then
                Dim _
                    Downloader As WUApiLib.UpdateDownloader,
                    TempColl As Object
                Dim update As WUApiLib.IUpdate
                Downloader = SysInfo.CreateUpdateDownloader
                TempColl = CreateObject("Microsoft.Update.UpdateColl")


                For a = 0 To installresult.Updates.Count - 1
                    update = installresult.Updates.Item(a)
                    ' This value is replaced after the loop, so the file loop below indexes
                    ' installresult.updates.
                    downloadresults = update.BundledUpdates
                    update.AcceptEula()
                    TempColl.add(update)
                Next
                ' The downloader is not called when the search found nothing.
                If TempColl.Count > 0 Then
                    Downloader.Updates = TempColl
                    Downloader.Download()
                End If


                downloadresults = installresult.updates
            End If

            ' Index a walks the updates and b walks each update's files; all files of one update
            ' share a folder named by its UpdateID.
            For a = 0 To installresult.Updates.Count - 1
                For b = 0 To downloadresults(a).DownloadContents.Count - 1
                    Dim content As WUApiLib.IUpdateDownloadContent = downloadresults(a).DownloadContents.Item(b)
                    Dim verzdwn As New System.IO.DirectoryInfo(Verzeichnis + "\" + installresult.Updates.Item(a).Identity.UpdateID.ToString)
                    If verzdwn.Exists = False Then
                        verzdwn.Create()
                    End If
                    ' If a file was missing before the copy, it is still counted and described,
                    ' even though CopyFromCache then places it.
                    Dim DateiVorhanden As Boolean = System.IO.File.Exists(Verzeichnis + "\" + installresult.Updates.Item(a).Identity.UpdateID.ToString + "\" + Path.GetFileName(content.DownloadUrl.ToString))
                    If CFC_verwenden = True Then
                        Try
                            ' Copy errors are ignored. Whether the file counts as present was
                            ' checked above, before the copy. False leaves CAB files
                            ' unextracted.
                            downloadresults(a).CopyFromCache(verzdwn.ToString, False)
                        Catch ex As Exception
                        End Try
                    End If


                    verzdwn = Nothing

                    ' Only files not already present are downloaded, counted and logged, so a
                    ' rerun over the same folders adds nothing.
                    If DateiVorhanden = False Then
                        If CFC_verwenden = False Then
                            ' Without cache copy, each file is fetched on its own into the update
                            ' folder, and "Keine Angabe" fills the two fields that have no value.
                            Tool.DownloadFormatieren(content.DownloadUrl.ToString, Verzeichnis + "\" + installresult.Updates.Item(a).Identity.UpdateID.ToString, "Keine Angabe", installresult.Updates.Item(a).title.ToString, CStr(installresult.Updates.Item(a).description), CStr(installresult.Updates.Item(a).LastDeploymentChangeTime.ToShortDateString), installresult.Updates.Item(a).Identity.UpdateID.ToString, "Keine Angabe")
                        End If
                        Austausch_Modulübergreifend.AnzahlTreiber += 1
                        ' The description file is rewritten for each new file of the same update,
                        ' so it ends up naming the last such file.
                        Dim sw As StreamWriter = New StreamWriter(Verzeichnis + "\" + installresult.Updates.Item(a).Identity.UpdateID.ToString + "\" + SpracheGUI.GetText(SpracheDiesesSystem, 775) + ".txt", False, Encoding.UTF8)
                        sw.WriteLine("Get WSUS Content .NET " + My.Application.Info.Version.ToString)
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 630) + My.Computer.Name.ToLower)
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 631) + My.User.Name.ToLower)
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 632) + DateTime.Now.ToShortDateString)
                        sw.WriteLine("")
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 660) + installresult.Updates.Item(a).title.ToString)
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 661) & installresult.Updates.Item(a).description)
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 662) + Path.GetFileName(content.DownloadUrl.ToString))
                        sw.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 663) + installresult.Updates.Item(a).Identity.UpdateID.ToString)


                        ' For each new file, the summary log gets the title and target folder,
                        ' followed by two blank lines.
                        swlog.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 664) + installresult.Updates.Item(a).title.ToString)

                        swlog.WriteLine(SpracheGUI.GetText(SpracheDiesesSystem, 665) + Verzeichnis + "\" + installresult.Updates.Item(a).Identity.UpdateID.ToString)
                        swlog.WriteLine()
                        swlog.WriteLine()

                        sw.Flush()
                        sw.Dispose()
                        sw.Close()
                        sw = Nothing
                    End If
                Next
            Next

            swlog.Flush()
            swlog.Dispose()
            swlog.Close()
            swlog = Nothing

        Catch ex As Exception
            ' Any failure, such as a failed search, is only shown in a message box; folders, files
            ' and the count gathered so far remain.
            MsgBox(ex.Message.ToString, vbInformation, "Information")
            swlog.Flush()
            swlog.Dispose()
            swlog.Close()
            swlog = Nothing
        End Try

        ' Art is set on both the success and the error path, after the log has been closed.
        Austausch_Modulübergreifend.Art = "treiber"
    End Sub

End Class
End Namespace
