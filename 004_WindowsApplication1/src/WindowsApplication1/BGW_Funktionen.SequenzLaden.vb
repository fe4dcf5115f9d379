' Runs several setup-wizard steps on background workers and reports their state on the shared
' frmWillkommen2 form: the end of a component download, directory preparation, loading an install
' sequence from a semicolon-separated file, exporting an Install.wim image to Install.esd with
' DISM, and reading OS and processor data from a remote computer over WMI. Each public starter
' creates a fresh BackgroundWorker, attaches its DoWork, ProgressChanged and RunWorkerCompleted
' handlers, sets up the progress bar and taskbar display, then calls RunWorkerAsync. Worker
' threads and UI handlers exchange data through shared fields on Austausch and
' Austausch_Modulübergreifend rather than through the event arguments. Each completion handler
' detaches its handlers first, then updates the form and resets the progress display.
Imports WindowsApplication1.Module1
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports Microsoft.UpdateServices.Administration
Imports System.Management
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab
Imports System.Runtime.CompilerServices

Namespace WindowsApplication1
Partial Class BGW_Funktionen
#Region "Dim"

#End Region


    ''' <summary>
    ''' Ignores the reported percentage and reads the shared counter Anzahl instead, so the bar's
    ''' Maximum must already be at least the largest count the download sets.
    ''' </summary>
    Private Sub bgw_Komponenten_Herunterladen_Fortschritt(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        'Gibt den aktuellen Fortschritt an
        frmWillkommen2.pgrHauptContinous.Value = Austausch_Modulübergreifend.Anzahl
        TaskbarAnzeige("wua", "fortschritt", Austausch_Modulübergreifend.Anzahl, Austausch_Modulübergreifend.GesamtAnzahl)

    End Sub
    ''' <summary>
    ''' Completion handler for the component download. On success it records the WUA procedure in
    ''' the registry, switches the wizard to the cleanup step and picks a tree node depending on
    ''' whether an update server answers.
    ''' </summary>
    Private Sub bgw_Komponenten_Herunterladen_Ende(ByVal sender_fehlendekomponenten As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = sender_fehlendekomponenten

        'Eventhandler freischalten
        RemoveHandler bgw.DoWork, AddressOf bgw_Komponenten_Herunterladen
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_Komponenten_Herunterladen_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_Komponenten_Herunterladen_Ende

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        TaskbarAnzeige("wua", "ende", 0, 0)

        ' A failed copy of the components cancels the worker: the setup stays on its step.
        If e.Cancelled Then
            frmWillkommen2.btnWeiter.Enabled = True
            frmWillkommen2.btnZurück.Enabled = True
            frmWillkommen2.btnEnde.Enabled = True
            Exit Sub
        End If

        ' These registry values are written before VariablenEinlesen runs, so that call sees Setup
        ' as 0 and Verfahren as WUA.
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Setup", "0")
        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Verfahren", "WUA")

        Tool.VariablenEinlesen()

        GWC.IsSetupPhase = True
        GWC.Aktion = "bereinigung"

        ' Action and setup phase must be set before InstallationsAuswahl is called, since they are
        ' shared state that call may read.
        Tool.InstallationsAuswahl()

        frmWillkommen2.Label191.Text = SpracheGuiArray(554)
        frmWillkommen2.Label188.Text = SpracheGuiArray(555)
        frmWillkommen2.Label190.Text = SpracheGuiArray(662)
        frmWillkommen2.Label189.Text = SpracheGuiArray(755)

        ' On the cleanup tab only Next stays enabled, so the user cannot go back into the finished
        ' download step or quit here.
        frmWillkommen2.TabControl1.SelectTab(34)
        frmWillkommen2.btnWeiter.Enabled = True
        frmWillkommen2.btnEnde.Enabled = False
        frmWillkommen2.btnZurück.Enabled = False

        Dim WSUS_Vorhanden As Boolean
        Dim WSUS_Falsch As Exception

        ' Probes the update server. If creating the proxy, getting the server or reading its Name
        ' throws, WSUS_Vorhanden keeps its default False.
        Try

            Dim wcf As New AdminProxy
            Dim WSUSserver As IUpdateServer = AdminProxy.GetUpdateServer()
            Dim WSUSSeverName As String = WSUSserver.Name
            WSUS_Vorhanden = True

        Catch ex As Exception

            WSUS_Falsch = ex
        End Try

        ' A reachable server selects the first child of the third top node; otherwise the second
        ' top node is selected, and its first child is expanded.
        If WSUS_Vorhanden = True Then

            frmWillkommen2.TreeView1.SelectedNode = frmWillkommen2.TreeView1.Nodes(2).Nodes(0)
            frmWillkommen2.TreeView1.Nodes(2).Expand()
            frmWillkommen2.TreeView1.Nodes(2).Nodes(0).Expand()
        Else
            frmWillkommen2.TreeView1.SelectedNode = frmWillkommen2.TreeView1.Nodes(1)

            frmWillkommen2.TreeView1.Nodes(1).Expand()
            frmWillkommen2.TreeView1.Nodes(1).Nodes(0).Expand()
        End If

    End Sub

    ''' <summary>
    ''' Starts the directory preparation worker. Only the minimum of the bar is set here, and both
    ''' texts come from language entries 817 and 818.
    ''' </summary>
    Public Sub VerzeichnisAufbereiten()

        Dim bgw As New BackgroundWorker

        AddHandler bgw.DoWork, AddressOf bgw_VerzeichnisAufbereiten
        AddHandler bgw.ProgressChanged, AddressOf bgw_VerzeichnisAufbereiten_Fortschritt
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_VerzeichnisAufbereiten_Ende

        bgw.WorkerReportsProgress = True
        bgw.WorkerSupportsCancellation = True

        frmWillkommen2.pgrVerzeichnisAufbereiten.Style = ProgressBarStyle.Continuous
        frmWillkommen2.pgrVerzeichnisAufbereiten.Minimum = 0

        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 817)
        frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 818)

        ' In express mode the wizard stays on its current tab; in every other mode it jumps to tab
        ' 4 before the worker starts.
        If GWC.AktionVorher <> "express_modus" Then

            frmWillkommen2.TabControl1.SelectTab(4)

        End If

        bgw.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' First pass over the file only counts records, one per parsed line, into GesamtAnzahl so the
    ''' progress bar and taskbar get their total before the worker starts.
    ''' </summary>
    Public Sub Installationssequenz_laden(ByVal Datei As String)

        'Array füllen
        Dim Dateipfad As String = Datei
        Dim Zeile() As String

        Austausch.GesamtAnzahl = 0

        ' Using disposes the parser, closing the file before the completion handler opens its own
        ' path for the second pass.
        Using Variable = New Microsoft.VisualBasic.FileIO.TextFieldParser(Dateipfad)
            Variable.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            Variable.SetDelimiters(";")

            While Variable.EndOfData <> True
                Zeile = Variable.ReadFields()
                Austausch.GesamtAnzahl += 1
            End While

        End Using

        Dim bgw As New BackgroundWorker

        AddHandler bgw.DoWork, AddressOf bgw_sequenz_laden
        AddHandler bgw.ProgressChanged, AddressOf bgw_Sequenz_laden_ProzessFortschritt
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_Sequenz_laden_Ende

        bgw.WorkerReportsProgress = True
        bgw.WorkerSupportsCancellation = True

        Tool.ProgressbarAuswählen("continuous", True, Austausch.GesamtAnzahl, 0)
        TaskbarAnzeige("wua", "fortschritt", 0, Austausch.GesamtAnzahl)

        bgw.RunWorkerAsync()

    End Sub

    Private Sub bgw_sequenz_laden(ByVal sender_sequenz_laden As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim worker As BackgroundWorker = CType(sender_sequenz_laden, BackgroundWorker)

        Austausch.Anzahl = 0

        ' Reads no data and only advances the shared counter with a 100 ms pause per record. A
        ' 50-record file takes about 5 seconds, and an empty file finishes at once without any
        ' progress event.
        For i = 0 To Austausch.GesamtAnzahl - 1

            Austausch.Anzahl += 1
            ' The value 1 is not used by the handler, which reads Austausch.Anzahl. The counter is
            ' written on the worker thread and read on the UI thread.
            worker.ReportProgress(1)
            System.Threading.Thread.Sleep(100)
        Next 'Gesamt 1
    End Sub

    Private Sub bgw_Sequenz_laden_ProzessFortschritt(ByVal sender_sequenz_laden As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        ' While counting, the bar is shifted rather than refilled: its span stays GesamtAnzahl and
        ' Value minus Minimum equals Anzahl. With 10 records at Anzahl 3, Maximum is 17, Minimum 7
        ' and Value 10, so the bar shows 3 of 10.
        If Austausch.Anzahl <> Austausch.GesamtAnzahl Then

            ' Maximum is set before Minimum. As Anzahl grows both bounds fall by one, and this
            ' order keeps Minimum below Maximum and Value inside the range at each step.
            frmWillkommen2.pgrHauptContinous.Maximum = (Austausch.GesamtAnzahl + (Austausch.GesamtAnzahl - Austausch.Anzahl))
            frmWillkommen2.pgrHauptContinous.Minimum = (Austausch.GesamtAnzahl - Austausch.Anzahl)
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        ElseIf Austausch.Anzahl = Austausch.GesamtAnzahl Then

            frmWillkommen2.pgrHauptContinous.Minimum = 0
            frmWillkommen2.pgrHauptContinous.Maximum = Austausch.GesamtAnzahl
            frmWillkommen2.pgrHauptContinous.Value = Austausch.GesamtAnzahl

        End If

        TaskbarAnzeige("wua", "fortschritt", Austausch.Anzahl, Austausch.GesamtAnzahl)

    End Sub

    ''' <summary>
    ''' Completion handler. It parses the file a second time and fills lbReihenfolge with the first
    ''' field of each record, keeping file order.
    ''' </summary>
    Private Sub bgw_Sequenz_laden_Ende(ByVal sender_Sequenz_laden As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = sender_Sequenz_laden

        RemoveHandler bgw.DoWork, AddressOf bgw_sequenz_laden
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_Sequenz_laden_ProzessFortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_Sequenz_laden_Ende

        Dim Zeile() As String 'Zeile in der CSV Datei

        'Sequenz lesen 
        Using Variable = New Microsoft.VisualBasic.FileIO.TextFieldParser(Austausch_Modulübergreifend.Datei)

            Variable.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            Variable.SetDelimiters(";")

            While Variable.EndOfData <> True

                Zeile = Variable.ReadFields()
                frmWillkommen2.lbReihenfolge.Items.Add(Zeile(0))
            End While

        End Using

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)

    End Sub

    ''' <summary>
    ''' The attribute keeps the JIT from inlining or optimizing this method.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Sub Anderer_Benutzer()

        Try

            ' Registry write failures are swallowed here so the restart is still tried.
            Try

                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "1")
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "RemoteVerbindung", "1")

            Catch ex As Exception


            End Try

            Dim Parameter As New StringBuilder("", 0, 0, 0)
            Dim Bat As New StringBuilder("", 0, 0, 0)
            Dim GuiValue As String

            ' The file is opened with append False, so it always holds just this one language
            ' value.
            Dim GuiSchreiber As New StreamWriter(My.Application.Info.DirectoryPath + "\LangUpdate.txt", False, System.Text.Encoding.UTF8)

            GuiValue = Tool.RegLesen("Software\Solvaren\GWC.NET\", "GUI")

            GuiSchreiber.WriteLine(GuiValue)
            GuiSchreiber.Flush()
            GuiSchreiber.Dispose()
            GuiSchreiber.Close()

            Bat.Append(My.Application.Info.DirectoryPath)
            Bat.Append("\")
            Bat.Append("ShellRunas.exe")

            ' Builds the argument: /netonly followed by the quoted full path to this assembly's
            ' exe, so paths with spaces stay one argument.
            Parameter.Append("/netonly ")
            Parameter.Append("""")
            Parameter.Append(My.Application.Info.DirectoryPath)
            Parameter.Append("\")
            Parameter.Append(My.Application.Info.AssemblyName.ToString)
            Parameter.Append(".exe")
            Parameter.Append("""")

            Process.Start(Bat.ToString, Parameter.ToString)

            Parameter = Nothing
            Bat = Nothing

            End

        Catch ex As Exception
            ' On any error the user sees the message, the start menu lock is lifted, and
            ' LangUpdate.txt is reopened without append and closed unwritten, which leaves it
            ' empty.
            MsgBox(ex.Message.ToString, MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information")
            Tool.SperreStartmenüAufheben()

            Dim Schreiber As New StreamWriter(My.Application.Info.DirectoryPath + "\LangUpdate.txt", False, System.Text.Encoding.UTF8)
            Schreiber.Flush()
            Schreiber.Dispose()
            Schreiber.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Starts the ESD export. The worker reports no progress, so a marquee bar and marquee taskbar
    ''' state stand in for it until the completion handler resets them.
    ''' </summary>
    Public Sub esdDatei_erstellen()

        Dim bgw As New BackgroundWorker

        AddHandler bgw.DoWork, AddressOf bgw_esdDatei_erstellen
        AddHandler bgw.RunWorkerCompleted, AddressOf bgw_esdDatei_erstellen_Ende

        Tool.ProgressbarAuswählen("marquee", True, 0, 0)
        frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 776)
        frmWillkommen2.Text = SpracheGuiArray(595)
        TaskbarAnzeige("wua", "marquee", 0, 0)
        bgw.RunWorkerAsync()

    End Sub

    Private Sub bgw_esdDatei_erstellen(ByVal sender_esddateierstellen As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' The DISM command goes into a batch file in the TEMP folder that is then run. The file is
        ' opened without append and rewritten on each export.
        Dim WIMScript As New StreamWriter(Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat", False, System.Text.Encoding.UTF8)

        Dim DISM_Pfad, DISM_Parameter, Image_Index As String
        Dim Parameter As New StringBuilder("", 0, 0, 0)
        Dim WIM_Parameter As String

        Image_Index = CStr(Austausch_Modulübergreifend.Imageindex)

        ' Source and target live under the DVD folder of the registry value Ziel. With Ziel
        ' D:\WSUS, WindowsDVDLokal becomes D:\WSUS\DVD\ and the source is
        ' D:\WSUS\DVD\sources\Install.wim.
        GWC.WindowsDVDLokal = Path.Combine(Tool.RegLesen("Software\Solvaren\GWC.NET\", "Ziel"), "DVD\")

        WIM_Parameter = Path.Combine(GWC.WindowsDVDLokal, "sources\Install.wim")
        ' Both image paths are wrapped in quotes so folders with spaces stay single DISM
        ' arguments.
        WIM_Parameter = """" & WIM_Parameter & """"

        Dim ESD_Parameter As String = Path.Combine(GWC.WindowsDVDLokal, "sources\Install.esd")
        ESD_Parameter = """" & ESD_Parameter & """"

        ' The dism.exe in the Windows system32 folder is used when WAIKVersion matches language
        ' entry 819. Each of the four named kit versions uses the x86 DISM under PfadWaik instead.
        ' The export arguments are the same in every branch.
        If Austausch_Modulübergreifend.WAIKVersion = SpracheGUI.GetText(SpracheDiesesSystem, 819) Then

            DISM_Pfad = Path.Combine(Environment.GetEnvironmentVariable("windir").ToString, "system32\dism.exe")
            DISM_Parameter = "/Export-Image /SourceImageFile:" & WIM_Parameter & " /SourceIndex:" & Image_Index & " /DestinationImageFile:" & ESD_Parameter & " /Compress:recovery"

        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 11 / Server 2022" Then

            DISM_Pfad = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DISM_Parameter = "/Export-Image /SourceImageFile:" & WIM_Parameter & " /SourceIndex:" & Image_Index & " /DestinationImageFile:" & ESD_Parameter & " /Compress:recovery"

        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 10 / Server 2016" Then

            DISM_Pfad = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DISM_Parameter = "/Export-Image /SourceImageFile:" & WIM_Parameter & " /SourceIndex:" & Image_Index & " /DestinationImageFile:" & ESD_Parameter & " /Compress:recovery"

        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8.1 / Server 2012 R2" Then

            DISM_Pfad = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DISM_Parameter = "/Export-Image /SourceImageFile:" & WIM_Parameter & " /SourceIndex:" & Image_Index & " /DestinationImageFile:" & ESD_Parameter & " /Compress:recovery"

        End If

        If Austausch_Modulübergreifend.WAIKVersion = "Windows 8 / Server 2012" Then

            DISM_Pfad = Austausch_Modulübergreifend.PfadWaik + "\Assessment and Deployment Kit\Deployment Tools\x86\DISM\Dism.exe"
            DISM_Parameter = "/Export-Image /SourceImageFile:" & WIM_Parameter & " /SourceIndex:" & Image_Index & " /DestinationImageFile:" & ESD_Parameter & " /Compress:recovery"

        End If

        ' With Imageindex 3 the batch body is @echo off, cls, then one line: the quoted DISM path,
        ' /Export-Image, both quoted images, /SourceIndex:3 and /Compress:recovery.
        WIMScript.WriteLine("@echo off")
        WIMScript.WriteLine("cls")
        Parameter.Append("""" & DISM_Pfad & """")
        Parameter.Append(" " & DISM_Parameter)
        WIMScript.WriteLine(Parameter.ToString)

        ' The writer must be closed before the batch file runs so the command line is on disk.
        WIMScript.Flush()
        WIMScript.Dispose()
        WIMScript.Close()

        Try
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString + "\WIM.bat", "")
        Catch ex As Exception
            Tool.ProgrammAusführen(Environment.GetEnvironmentVariable("temp").ToString + "\WIM_Problem.bat", "")

        End Try

    End Sub

    ''' <summary>
    ''' Completion handler for the export. It detaches its handlers, removes the source image when
    ''' allowed, and restores the title, start menu and progress display.
    ''' </summary>
    Private Sub bgw_esdDatei_erstellen_Ende(ByVal sender_esddateierstellen As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = sender_esddateierstellen

        RemoveHandler bgw.DoWork, AddressOf bgw_esdDatei_erstellen
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_esdDatei_erstellen_Ende

        ' After the export only Install.esd should remain, so the source Install.wim is removed.
        ' This happens only when the worker finished without error and Install.esd exists.
        If e.Error Is Nothing AndAlso File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.esd")) AndAlso File.Exists(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim")) = True Then
            System.IO.File.Delete(System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, "DVD\sources\Install.wim"))
        End If

        Tool.ProgressbarAuswählen("continuous", False, 0, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()

        TaskbarAnzeige("wua", "ende", 0, 0)

    End Sub

    ''' <summary>
    ''' Checks the form input before a remote WMI query. An empty computer name or an empty password
    ''' shows language message 853 or 854 and starts nothing.
    ''' </summary>
    Public Sub Computerinformationen_Netzwerkrechner()

        Dim Antwort As String
        Dim Austausch As New BGW_Austausch

        If frmWillkommen2.txtComputerWMI.Text = "" Then

            Antwort = CStr(MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 853), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information"))
        Else

            If frmWillkommen2.txtPasswort.Text = "" Then

                Antwort = CStr(MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 854), MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Information"))
            Else

                ' The password is copied to shared state and then cleared from the text box, so
                ' the box does not keep it while the query runs.
                Austausch_Modulübergreifend.PasswortFürRemoteWMI = frmWillkommen2.txtPasswort.Text
                Austausch_Modulübergreifend.RemoteComputer = frmWillkommen2.txtComputerWMI.Text

                frmWillkommen2.txtPasswort.Text = ""

                Dim bgw As New BackgroundWorker

                AddHandler bgw.DoWork, AddressOf bgw_WMI
                AddHandler bgw.ProgressChanged, AddressOf bgw_WMI_Fortschritt
                AddHandler bgw.RunWorkerCompleted, AddressOf bgw_WMI_Ende

                bgw.WorkerSupportsCancellation = True

                ' The bar is first reset to a hidden continuous state, then switched to a visible
                ' marquee, since the query reports no progress.
                Tool.ProgressbarAuswählen("continuous", False, 0, 0)
                Tool.ProgressbarAuswählen("marquee", True, 0, 0)

                frmWillkommen2.Label1.Text = SpracheGUI.GetText(SpracheDiesesSystem, 596)
                frmWillkommen2.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1129) & " " & frmWillkommen2.txtComputerWMI.Text.ToUpper
                TaskbarAnzeige("wua", "marquee", 0, 0)

                ' The computer name goes in as the worker argument, and the worker upper-cases it
                ' for each query.
                bgw.RunWorkerAsync(Austausch_Modulübergreifend.RemoteComputer)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs five separate remote queries, four on Win32_OperatingSystem and one on win32_processor,
    ''' each returning one property. Results are stored in shared fields that the completion handler
    ''' shows.
    ''' </summary>
    Private Sub bgw_WMI(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Dim WMIAbfragen As New WMIQuery

        Austausch_Modulübergreifend.OS = WMIAbfragen.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "caption")
        Austausch_Modulübergreifend.OSVersion = WMIAbfragen.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "version")
        Austausch_Modulübergreifend.SP = WMIAbfragen.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "CSDVersion")
        Austausch_Modulübergreifend.OSArchitektur = WMIAbfragen.RemoteWMIAbfrage("SELECT * FROM Win32_OperatingSystem", e.Argument.ToString.ToUpper, "OSArchitecture")
        Austausch_Modulübergreifend.Prozessor = WMIAbfragen.RemoteWMIAbfrage("select * from win32_processor", e.Argument.ToString.ToUpper, "name")

    End Sub

    ''' <summary>
    ''' Never raised, since WorkerReportsProgress stays False on this worker.
    ''' </summary>
    Private Sub bgw_WMI_Fortschritt(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub

    ''' <summary>
    ''' Shows the remote data on the form and then resets the progress bar, title, start menu lock
    ''' and taskbar state.
    ''' </summary>
    Private Sub bgw_WMI_Ende(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim bgw As BackgroundWorker = sender

        RemoveHandler bgw.DoWork, AddressOf bgw_WMI
        RemoveHandler bgw.ProgressChanged, AddressOf bgw_WMI_Fortschritt
        RemoveHandler bgw.RunWorkerCompleted, AddressOf bgw_WMI_Ende

        'Fenster füllen
        frmWillkommen2.lblArchitekturWMI.Text = Austausch_Modulübergreifend.OSArchitektur
        frmWillkommen2.lblOSWMI.Text = Austausch_Modulübergreifend.OS
        ' A single pass that replaces each pair of spaces with one. Runs longer than two are only
        ' partly shortened: four spaces become two.
        frmWillkommen2.lblProzessorWMI.Text = Replace(Austausch_Modulübergreifend.Prozessor, "  ", " ", 1, -1, CompareMethod.Text)
        frmWillkommen2.lblSPWMI.Text = Austausch_Modulübergreifend.SP
        frmWillkommen2.lblVersionWMI.Text = Austausch_Modulübergreifend.OSVersion

        Tool.ProgressbarAuswählen("continuous", False, Austausch.GesamtAnzahl, 0)
        frmWillkommen2.Text = "Get WSUS Content .NET"
        Tool.SperreStartmenüAufheben()
        TaskbarAnzeige("wua", "ende", 0, 0)

    End Sub

    ''' <summary>
    ''' Starts a driver scan of the given computer on a new BGW_Funktionen instance, but only when
    ''' Sonstiges is "treiber"; for any other value it does nothing.
    ''' </summary>
    Public Sub TreiberNetzwerk(ByVal Computer As String)

        Dim Remote As String = Computer

        If Austausch_Modulübergreifend.Sonstiges = "treiber" Then

            Dim Skript As New BGW_Funktionen
            Skript.ScanTreiber(Remote, False, False)

        End If

    End Sub

End Class
End Namespace
