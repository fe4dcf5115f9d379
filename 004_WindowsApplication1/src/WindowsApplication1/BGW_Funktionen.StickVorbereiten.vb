' Prepares a USB drive as a bootable installer from the DVD folder under the update directory, and
' separately turns a finished file search into entries of the found-files list. StickVorbereiten
' checks the drive's capacity and starts a BackgroundWorker whose DoWork may repartition the stick
' with a diskpart script. Its completion handler rebinds the same worker to the copy routine,
' which fills a boot partition and a data partition found by volume label. Austausch.Sonstiges
' carries state between stages: "ende" from the partition step stops the chain. Each completion
' handler detaches its own handlers before the worker is reused or dropped.
Imports System.ComponentModel
Imports System.IO
Imports System.Management

Namespace WindowsApplication1
Partial Friend Class BGW_Funktionen

#Region "Funktion kopierDaten / Hintergrundaufgabe kopiereDaten"

  ''' <summary>
  ''' Runs when the worker finishes. It turns the carriage-return-separated text in
  ''' Austausch.Sonstiges into list entries, relocalizes the welcome form, and switches to tab 13
  ''' with the action set to copying selected files.
  ''' </summary>
  Private Sub bgw_Rohdaten_Ende(
            sender_Rohdaten As Object,
            e As RunWorkerCompletedEventArgs
        )

    ' Detaching all three handlers keeps this worker from running these methods again if it is
    ' ever restarted.
    Dim bgwKopieren As BackgroundWorker = CType(sender_Rohdaten, BackgroundWorker)
    RemoveHandler bgwKopieren.DoWork, AddressOf Me.bgw_Rohdaten
    RemoveHandler bgwKopieren.ProgressChanged, AddressOf Me.bgw_Rohdaten_Fortschritt
    RemoveHandler bgwKopieren.RunWorkerCompleted, AddressOf Me.bgw_Rohdaten_Ende

    Dim m_zeile As String() = Split(Austausch.Sonstiges, Chr(13))
    For Each zeile As String In m_zeile
      ' The loop stops at the first empty piece, so a blank line or a trailing carriage return
      ' ends the list. An empty Sonstiges splits into one empty string, so nothing is added.
      If zeile.ToString = "" Then Exit For
      frmWillkommen2.lbGefundenNeu.Items.Add(zeile.ToString)
    Next

    Tool.ProgressbarAuswählen("continuous", False, 0, 0)
    frmWillkommen2.Text = "Get WSUS Content .NET"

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

    ' The combo box width depends only on the language code: exactly "ENU" gets 129, and any other
    ' value gets 57.
    If GWC.SpracheDiesesSystem = "ENU" Then
      frmWillkommen2.cmbAuswahlUSBStick.Width = 129
    Else
      frmWillkommen2.cmbAuswahlUSBStick.Width = 57
    End If
    frmWillkommen2.txtSuchGefundenNeu.Text = SpracheGuiArray(245)
    frmWillkommen2.txtSuchKopierenNeu.Text = SpracheGuiArray(245)

    TaskbarAnzeige("wua", "ende", 0, 0)
    Erase m_zeile
    ' Clearing the shared text keeps a later stage from reading this list text or mistaking it for
    ' a status such as "ende".
    Austausch.Sonstiges = ""
    GWC.Aktion = "ausgewählte_dateien_kopieren"
    frmWillkommen2.TabControl1.SelectTab(13)

  End Sub

  ''' <summary>
  ''' Laufwerk is a bare drive letter such as "E". This method appends ":\" for DriveInfo, and the
  ''' worker later appends ":".
  ''' </summary>
  Public Sub StickVorbereiten(Laufwerk As String)
    Try
      Dim filesUpdate As DirectoryInfo
      filesUpdate = New DirectoryInfo(GWC.UpdateverzeichnisMitBackShlash & "DVD")
      ' Files are summed recursively. A missing DVD folder throws here, and the Catch passes the
      ' exception on to the caller.
      Dim size_files As System.Collections.Generic.IEnumerable(Of FileInfo) = filesUpdate.EnumerateFiles("*.*", SearchOption.AllDirectories)
      Dim size_of_files As Long = size_files.Sum(Function(file As FileInfo) file.Length)

      Dim drive As New DriveInfo(Laufwerk + ":\")
      Dim size_driveTotal As Long = drive.TotalSize
      ' Compares the drive's total capacity, not its free space. For example, an 8 GiB stick and 5
      ' GiB of files continue. A 4 GiB stick against 5 GiB of files logs -1024 as the MB
      ' difference and returns with the navigation buttons enabled again.
      If size_driveTotal - size_of_files < 0 Then
        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 688) & UCase(drive.ToString) & SpracheGUI.GetText(SpracheDiesesSystem, 689))
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 690) & CInt((size_driveTotal - size_of_files) / 1024 / 1024) & SpracheGUI.GetText(SpracheDiesesSystem, 691))
        frmWillkommen2.btnZurück.Enabled = True
        frmWillkommen2.btnWeiter.Enabled = True
        Exit Sub
      End If

      'Erstellen des background workers.
      Dim bgwKopieren As New BackgroundWorker

      'Hinzufügen der Ereignishandler
      AddHandler bgwKopieren.DoWork, AddressOf Me.bgw_StickVorbreiten
      AddHandler bgwKopieren.ProgressChanged, AddressOf Me.bgw_StickVorbreiten_Fortschritt
      AddHandler bgwKopieren.RunWorkerCompleted, AddressOf Me.bgw_StickVorbreiten_Ende
      bgwKopieren.WorkerReportsProgress = True

      'Start des background workers: Kopieren der Datei mit sofortiger Rückkehr
      Tool.ProgressbarAuswählen("marquee", True, 0, 0)
      ' The letter is kept in Austausch.LaufwerkStick for the completion handler and the UEFI
      ' step, and it is also passed to DoWork as e.Argument.
      Austausch.LaufwerkStick = Laufwerk
      GWC.IsRunnningTask = True


      bgwKopieren.RunWorkerAsync(Austausch.LaufwerkStick)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub


  ''' <summary>
  ''' Runs on a pool thread. When partitioning is requested, it maps the chosen letter to a physical
  ''' disk number through WMI, writes a diskpart script, and runs it after the user confirms.
  ''' Setting Austausch.Sonstiges to "ende" is the only way this stage stops the copy that follows.
  ''' </summary>
  Private Sub bgw_StickVorbreiten(
              sender_stick As Object,
              e As DoWorkEventArgs
          )

    Dim test As New WMIQuery

    ' Stored before any check, so later stages know the boot letter even when partitioning is off.
    Austausch_Modulübergreifend.LaufwerkGWCBoot = e.Argument

    ' With partitioning off, the stick is used as it is, and the completion handler goes straight
    ' to copying.
    If Austausch_Modulübergreifend.USBStickPartitionieren = True Then

      Dim i As String
      Dim neueDisk As String = LCase(e.Argument)
      Dim disk As String
      Dim intUSBs As Byte
      Dim intZaehler As Integer

      i = "select * from Win32_LogicalDisktoPartition"
      Try
        'USBStick suchen
        Dim item2 As ManagementObject
        With New ManagementObjectSearcher(i)
          For Each item2 In .Get()
            ' Each association links a logical disk (dependent) to a partition (antecedent). The
            ' match is a case-insensitive substring search for the letter followed by a colon.
            If InStr(item2.Item("dependent").ToString, neueDisk & ":", CompareMethod.Text) > 0 Then
              disk = item2("antecedent")
              ' Example: antecedent Win32_DiskPartition.DeviceID="Disk #2, Partition #0" splits on
              ' "=", then ",", then "#", leaving "2", so intUSBs becomes 2. With no match it stays
              ' 0, and a number above 255 overflows Byte and lands in the Catch.
              Dim teil As String() = Split(disk, "=")
              teil = Split(teil(1), ",")
              teil = Split(teil(0), "#")

              intUSBs = teil(1)
            End If
          Next

        End With
        disk = Nothing
        neueDisk = Nothing
        i = Nothing

        'Scheiben löschen
        Dim usb As String = Replace(test.PrüfungDisknummerWMI(intUSBs), """", "")

        Dim diese_plattform As Boolean
        ' Continues only when WMI reports the same letter for that disk number, for example "E:"
        ' for "e". On a mismatch nothing is written or run, Sonstiges is unchanged, and copying
        ' still follows.
        If usb = UCase(e.Argument) & ":" Then diese_plattform = True

        If diese_plattform Then

          If File.Exists(My.Application.Info.DirectoryPath & "\Partition.txt") Then
            File.Delete(My.Application.Info.DirectoryPath & "\Partition.txt")
          End If

          ' Used as the diskpart size, which diskpart reads in megabytes.
          Dim GroesseDatenPartition As ULong = CULng(Austausch_Modulübergreifend.GrößeDatenpartition)

          Dim sw_text As New StreamWriter(My.Application.Info.DirectoryPath & "\Partition.txt", False, System.Text.Encoding.UTF8)
          ' "clean" wipes the whole disk picked by number, so intUSBs must be correct. The labels
          ' GWC-Boot and GWC-Data written here are what the copy stage later searches for. The
          ' data partition takes the first character of LaufwerkDatenpartition as its letter.
          sw_text.WriteLine("select disk " & intUSBs)
          sw_text.WriteLine("clean")
          sw_text.WriteLine("create partition primary size=200")
          sw_text.WriteLine("format fs=FAT32 label=""GWC-Boot"" quick")
          sw_text.WriteLine("active")
          sw_text.WriteLine(("assign letter=" & UCase(e.Argument)))
          sw_text.WriteLine("create partition primary size=" & GroesseDatenPartition)
          sw_text.WriteLine("format fs=NTFS label=""GWC-Data"" quick")
          sw_text.WriteLine("active")
          sw_text.WriteLine("assign letter=" + Left(Austausch_Modulübergreifend.LaufwerkDatenpartition.ToUpper, 1))
          sw_text.Flush()
          sw_text.Dispose()
          sw_text.Close()

          Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 692) & UCase(e.Argument) & SpracheGUI.GetText(SpracheDiesesSystem, 693) & intUSBs & SpracheGUI.GetText(SpracheDiesesSystem, 694) & intZaehler)
          ' The dialog is shown from the worker thread, so it is system modal to stay in front.
          Dim intAntwort As String = MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 695) & UCase(e.Argument) & SpracheGUI.GetText(SpracheDiesesSystem, 696) & intUSBs & "." & Chr(13) & Chr(13) & SpracheGUI.GetText(SpracheDiesesSystem, 697) & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1343), MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal, "Information")
          ' "No" sets "ende", so the completion handler stops the chain. "Yes" runs diskpart from
          ' the Windows system32 folder with the script as its /s argument.
          If intAntwort = vbNo Then
            Austausch.Sonstiges = "ende"
            Exit Sub
          ElseIf intAntwort = vbYes Then
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 699))
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("windir").ToString & "\system32\diskpart.exe", "/s """ & My.Application.Info.DirectoryPath & "\Partition.txt" & """")
            Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 700))
          End If

        End If 'ENDE USB Drive Prüfung

      Catch ex As Exception
        ' Failures in the WMI lookup, the parsing or the script writing are shown, logged, and
        ' stop the chain through "ende".
        MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal, "Information")
        Tool.EventLog(ex.Message.ToString)
        Austausch.Sonstiges = "ende"
      End Try

    End If
  End Sub

  ''' <summary>
  ''' The partition worker never calls ReportProgress, so this handler is never reached with data.
  ''' </summary>
  Private Sub bgw_StickVorbreiten_Fortschritt(
            sender_stick As Object,
            e As ProgressChangedEventArgs
        )

  End Sub

  Private Sub bgw_StickVorbreiten_Ende(
            sender_stick As Object,
            e As RunWorkerCompletedEventArgs
        )

    Dim bgwKopieren As BackgroundWorker = CType(sender_stick, BackgroundWorker)
    RemoveHandler bgwKopieren.DoWork, AddressOf Me.bgw_StickVorbreiten
    RemoveHandler bgwKopieren.ProgressChanged, AddressOf Me.bgw_StickVorbreiten_Fortschritt
    RemoveHandler bgwKopieren.RunWorkerCompleted, AddressOf Me.bgw_StickVorbreiten_Ende


    ' "ende" ends the whole process here: the progress bar is reset, the start menu lock is
    ' released, and the taskbar is set to done.
    If Austausch.Sonstiges = "ende" Then
      Tool.ProgressbarAuswählen("continuous", False, 0, 0)
      Tool.SperreStartmenüAufheben()
      TaskbarAnzeige("wua", "ende", 0, 0)
    Else
      ' The same worker is reused. The partition handlers were removed above, so only the copy
      ' routine runs. The worker is no longer busy once RunWorkerCompleted is raised, which is why
      ' it can be started again here.
      AddHandler bgwKopieren.DoWork, AddressOf Me.bgw_KopierenStick
      AddHandler bgwKopieren.ProgressChanged, AddressOf Me.bgw_KopierenStick_Fortschritt
      AddHandler bgwKopieren.RunWorkerCompleted, AddressOf Me.bgw_KopierenStick_Ende
      bgwKopieren.WorkerReportsProgress = True

      'Berechnung des Fortschrittes
      Dim AnzahlDatei As System.Collections.Generic.IEnumerable(Of FileInfo)
      Austausch.GesamtAnzahl = 0
      Dim intGesamtAnzahl As Integer
      ' GetDirectoryName drops the trailing backslash, so "C:\Updates\" becomes "C:\Updates", and
      ' the folder is "C:\Updates\DVD".
      Dim dirKopieren As New DirectoryInfo(Path.Combine(Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash), "DVD"))
      AnzahlDatei = From file In dirKopieren.EnumerateFiles("*.*", SearchOption.AllDirectories) Select file
      ' The maximum counts every file, but Anzahl counts only files actually copied. When some
      ' files already exist on the stick, the bar ends below this maximum.
      intGesamtAnzahl = AnzahlDatei.Count
      Austausch.GesamtAnzahl = intGesamtAnzahl
      intGesamtAnzahl = 0
      Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
      frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 701) & Austausch.LaufwerkStick & ":"
      frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1103)

      GWC.IsRunnningTask = True
      bgwKopieren.RunWorkerAsync()

      Call TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)
    End If
  End Sub

  ''' <summary>
  ''' Copies the DVD content to the two labelled partitions, optionally writes key files, and for
  ''' 64-bit Windows 6.0 and 6.1 adds UEFI boot files. Any failure is logged, and GWC.Aktion is set
  ''' to "stick_erstellen".
  ''' </summary>
  Private Sub bgw_KopierenStick(
              sender_stick As Object,
              e As DoWorkEventArgs
          )

    Dim bgwKopieren As BackgroundWorker = CType(sender_stick, BackgroundWorker)
    ' Both queries are deferred, so the folders are read only when the loops below iterate them.
    Dim AnzahlDatei = From file In New DirectoryInfo(Path.Combine(Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash), "DVD")).EnumerateFiles("*.*", SearchOption.AllDirectories) Select file
    Dim AnzahlDateiEFI_x64 = From file In New DirectoryInfo(Path.Combine(Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash), "DVD\efi\microsoft\boot")).EnumerateFiles("*.*", SearchOption.AllDirectories) Select file

    Austausch.Anzahl = 0
    Try
      Dim versionSetup As FileVersionInfo
      Dim header As String()
      Dim laufwerkUsteuerung, laufwerkDatenUsteuerungkopieren, OSVersion As String

      'Festellung des Prduktes mit 32oder64Bit

      Using parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(Path.Combine(Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash), "DVD\autorun.inf"))
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.SetDelimiters(";")
        While Not parser.EndOfData
          header = parser.ReadFields()
          ' The first section header found decides: [Autorun] means 32-bit and [AutoRun.Amd64]
          ' means 64-bit. If neither appears, Is64bitProdukt keeps its earlier value.
          If header(0) = "[Autorun]" Then
            Is64bitProdukt = False
            Exit While
          ElseIf header(0) = "[AutoRun.Amd64]" Then
            Is64bitProdukt = True
            Exit While
          End If
        End While
      End Using

      versionSetup = FileVersionInfo.GetVersionInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD", "setup.exe"))
      ' Takes the first three characters of the version, for example "6.1.7601.17514" gives "6.1"
      ' and "10.0.19041.1" gives "10.".
      OSVersion = Left(versionSetup.FileVersion, 3)
      versionSetup = Nothing

      Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 703))
      Austausch.Datei = ""

      Try

        For Each laufwerk As IO.DriveInfo In IO.DriveInfo.GetDrives()
          If laufwerk.DriveType = IO.DriveType.Fixed Then
            If laufwerk.IsReady = True Then
              ' FAT32 stores labels in upper case, so "GWC-Boot" reads back as "GWC-BOOT". NTFS
              ' keeps "GWC-Data" as written. Lookup errors are ignored, so an unfound partition
              ' leaves its variable Nothing, and then nothing is copied.
              If laufwerk.VolumeLabel = "GWC-BOOT" Then
                laufwerkUsteuerung = laufwerk.Name
                Austausch_Modulübergreifend.LaufwerkGWCBoot = Left(laufwerkUsteuerung, 1)
              End If
              If laufwerk.VolumeLabel = "GWC-Data" Then
                laufwerkDatenUsteuerungkopieren = laufwerk.Name
                Austausch_Modulübergreifend.LaufwerkDatenpartition = Left(laufwerkDatenUsteuerungkopieren, 1)
              End If
            End If
          End If
        Next
      Catch ex As Exception
      End Try
      If laufwerkUsteuerung Is Nothing OrElse laufwerkDatenUsteuerungkopieren Is Nothing Then Exit Sub

      'Start kopieren
      Try
        ' laufwerk.Name ends in a backslash, such as "G:\", so plain concatenation gives
        ' "G:\boot".
        Dim dir_boot As New DirectoryInfo(laufwerkUsteuerung & "boot")
        Dim dir_efi As New DirectoryInfo(laufwerkUsteuerung & "efi")
        Dim file_boot As New FileInfo(laufwerkUsteuerung & "bootmgr")
        Dim file_efi As New FileInfo(laufwerkUsteuerung & "bootmgr.efi")

        My.Computer.FileSystem.CopyDirectory(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD", "boot"), dir_boot.ToString, True)
        My.Computer.FileSystem.CopyDirectory(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD", "efi"), dir_efi.ToString, True)
        My.Computer.FileSystem.CopyFile(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD", "bootmgr.efi"), file_efi.ToString, True)
        My.Computer.FileSystem.CopyFile(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD", "bootmgr"), file_boot.ToString, True)
      Catch ex As Exception
        ' Rethrows to the outer Catch, which ends the routine before any data file is copied.
        Throw
      End Try

      For Each datei As FileInfo In AnzahlDatei
        ' Example: with update folder "C:\Updates\", the file "C:\Updates\DVD\sources\install.wim"
        ' maps to "F:\sources\install.wim". The whole DVD tree goes to the data partition,
        ' including the boot files already copied above.
        Dim strZielPath As String = Replace(datei.FullName.ToString, GWC.UpdateverzeichnisMitBackShlash & "DVD", (Left(laufwerkDatenUsteuerungkopieren.ToString, 1)) & ":")

        ' Files already on the target are skipped rather than overwritten, so a repeated run
        ' copies only the missing ones.
        If Not File.Exists(strZielPath) Then
          Austausch.Datei = datei.FullName.ToString
          With Austausch
            .Anzahl += 1
          End With

          bgwKopieren.ReportProgress(Austausch.Anzahl)
          My.Computer.FileSystem.CopyFile(datei.FullName.ToString, strZielPath, True)
          Dim f As New FileInfo(strZielPath)
          ' Xor is applied only when the flag is set, so it always clears read-only and never sets
          ' it.
          If (f.Attributes And FileAttributes.ReadOnly) =
                                FileAttributes.ReadOnly Then
            f.Attributes = f.Attributes _
                          Xor FileAttributes.ReadOnly
          End If
          f = Nothing

        End If

      Next

      If Austausch_Modulübergreifend.Produktschlüssel <> "" Then
        ' These files go to the data partition, and only when a key is set.
        Dim sw_txt_PID As New StreamWriter(Path.Combine(laufwerkDatenUsteuerungkopieren, "sources", "PID.txt"), False, System.Text.Encoding.ASCII)
        sw_txt_PID.WriteLine("[PID]")
        sw_txt_PID.WriteLine("Value=" + Austausch_Modulübergreifend.Produktschlüssel)
        sw_txt_PID.Flush()
        sw_txt_PID.Dispose()
        sw_txt_PID.Close()

        Dim sw_txt_ei As New StreamWriter(Path.Combine(laufwerkDatenUsteuerungkopieren, "sources", "ei.cfg"), False, System.Text.Encoding.ASCII)
        sw_txt_ei.WriteLine("[EditionID]")
        sw_txt_ei.WriteLine("")
        sw_txt_ei.WriteLine("[Channel]")
        sw_txt_ei.WriteLine("Retail")
        sw_txt_ei.WriteLine("[VL]")
        sw_txt_ei.WriteLine("0")
        sw_txt_ei.Flush()
        sw_txt_ei.Dispose()
        sw_txt_ei.Close()
      End If

      ' This is a string comparison. "6.0" and "6.1" pass, while "6.2" and "6.3" fail. "10." also
      ' passes because "1" sorts before "6", which is why the check below exits for version 10.
      If OSVersion <= "6.1" And Is64bitProdukt = True Then

        'Kopieren der fertigen Struktur auf den fertigen Stick
        If Left(OSVersion, 2) = "10" Then
          Exit Sub
        End If

        Austausch.Sonstiges = "uefi"
        bgwKopieren.ReportProgress(1)
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 704))
        If OSVersion = "6.0" Then
          Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 705))
        ElseIf OSVersion = "6.1" Then
          Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 706))
        End If

        ' Austausch.LaufwerkStick is the originally chosen letter, which the diskpart script
        ' assigned to the boot partition.
        Dim di_copy As New IO.DirectoryInfo(Austausch.LaufwerkStick & ":\efi\boot")
        If Not di_copy.Exists Then
          di_copy.Create()
        End If
        di_copy = Nothing

        ' Files are copied flat by name only. A name that appears in two subfolders ends up as
        ' whichever copy comes last.
        For Each datei As FileInfo In AnzahlDateiEFI_x64
          Dim test As String = Austausch.LaufwerkStick & ":\efi\boot\" & datei.Name.ToString
          My.Computer.FileSystem.CopyFile(datei.FullName.ToString, test, True)
          Dim f As New FileInfo(test)
          If (f.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            f.Attributes = f.Attributes Xor FileAttributes.ReadOnly
          End If
          f = Nothing
        Next

        ' Passes the stick root, the DVD's install.wim and image index 1.
        Tool.Win7x64UEFI_kopieren(Austausch.LaufwerkStick & ":\",
                             GWC.UpdateverzeichnisMitBackShlash & "DVD\sources\Install.wim", 1)
        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 707))

        ' Recursively deletes the Mount folder under the update directory if it exists.
        Dim dirDelete As New DirectoryInfo(Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "Mount"))
        If dirDelete.Exists Then
          dirDelete.Delete(True)
          dirDelete = Nothing
        End If

      End If

    Catch ex As Exception
      ' Exceptions from any step, including the rethrown boot-file copy, end here: the error is
      ' logged, the start menu lock is released, and the action is set back to creating the stick.
      Tool.EventLog(ex.Message.ToString)
      Tool.SperreStartmenüAufheben()

      GWC.Aktion = "stick_erstellen"
    End Try

  End Sub


#End Region

End Class
End Namespace
