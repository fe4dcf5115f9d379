Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The tests share the program's global state (Module1, the default forms, the registry of the run).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the program's Friend state the way its own code does (Module1's globals, the default
''' form instances of My.Forms, controls and handlers by name) and points the run's folders.
''' </summary>
Public Module Programm
    Public ReadOnly App As Assembly = GetType(WindowsApplication1.GWC_Instanz).Assembly
    Private Const Alle As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Public Const Schlüssel As String = "Software\Solvaren\GWC.NET"
    ''' <summary>GWC.exe's folder, beside the tests, with what the build puts there (xunit.runner.json: no shadow copy).</summary>
    Public ReadOnly Programmordner As String = Path.GetDirectoryName(App.Location)
    ''' <summary>The stand-ins for the Windows programs (windir), each of which logs its call in %temp%\calls.log.</summary>
    Public ReadOnly WindowsProgramme As String = Path.GetFullPath(Path.Combine(Programmordner, "../../../../../stubs/windir"))

    ''' <summary>
    ''' Names the registry of the run before the process first opens the registry (Mono keeps the
    ''' store it finds then, while the stand-ins, e.g. regedit.exe, use this variable); every test
    ''' reaches this module first.
    ''' </summary>
    Sub New()
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            Dim Ordner = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "AppTests", "registry")).FullName
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Ordner)
        End If
    End Sub

    ''' <summary>
    ''' A fresh folder of the run that "temp" (and "programfiles", which the preset setup option
    ''' reads when the main window is made) names, with the program's event log.
    ''' </summary>
    Public Function Laufordner() As String
        Dim Basis = Path.Combine(Path.GetTempPath(), "AppTests")
        Dim Ordner = Path.Combine(Basis, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("temp", Ordner)
        Environment.SetEnvironmentVariable("programfiles", Ordner)
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(Ordner, "eventlog"))
        Return Ordner
    End Function

    Public Function Modul(Name As String) As Object
        Return App.GetType("WindowsApplication1.Module1").GetField(Name, Alle).GetValue(Nothing)
    End Function

    Public Sub ModulSetzen(Name As String, Wert As Object)
        App.GetType("WindowsApplication1.Module1").GetField(Name, Alle).SetValue(Nothing, Wert)
    End Sub

    Public Function GWC() As WindowsApplication1.GWC_Instanz
        Return CType(Modul("GWC"), WindowsApplication1.GWC_Instanz)
    End Function

    ''' <summary>A row of Infos.txt: 1 the KB, 3 the title, 4 the description, 5 the file, 8 the size in MB, 12/13 the categories.</summary>
    Public Function Infozeile(KB As String, Titel As String, Datei As String, Größe As String, Optional Kategorie As String = "Updates", Optional Vorher As String = "", Optional Beschreibung As String = "") As String
        Return String.Join(";", {"", KB, "", Titel, Beschreibung, Datei, "", "", Größe, "", "", "", Vorher, Kategorie})
    End Function

    Public Function Austausch() As WindowsApplication1.BGW_Austausch
        Return CType(Modul("Austausch_Modulübergreifend"), WindowsApplication1.BGW_Austausch)
    End Function

    Public Function SpracheGUI() As Lang.Translation
        Return CType(Modul("SpracheGUI"), Lang.Translation)
    End Function

    Public Function Tool() As WindowsApplication1.Tools
        Return CType(Modul("Tool"), WindowsApplication1.Tools)
    End Function

    ''' <summary>The default instance (My.Forms.Name) that the program's code means by the bare form name.</summary>
    Public Function Standardform(Name As String) As Form
        Dim Forms = App.GetType("My.MyProject").GetProperty("Forms", Alle).GetValue(Nothing)
        Return CType(Forms.GetType().GetProperty(Name, Alle).GetValue(Forms), Form)
    End Function

    Public Function Element(Of T)(Form As Object, Name As String) As T
        Return CType(Form.GetType().GetProperty(Name, Alle).GetValue(Form), T)
    End Function

    Public Sub Aufrufen(Ziel As Object, Methode As String, ParamArray Argumente() As Object)
        Ziel.GetType().GetMethod(Methode, Alle).Invoke(Ziel, Argumente)
    End Sub

    Public Function Einträge(Liste As ListBox) As String()
        Return Liste.Items.Cast(Of Object).Select(Function(x) x.ToString).ToArray
    End Function

    ''' <summary>Clicks a button as the user does, on its page (a hidden page's button takes no click).</summary>
    Public Sub Klick(Form As Form, Knopf As String)
        Dim Taste = Element(Of Button)(Form, Knopf)
        Dim Seite As Control = Taste
        Do Until TypeOf Seite Is TabPage
            Seite = Seite.Parent
        Loop
        Element(Of TabControl)(Form, "TabControl1").SelectedTab = CType(Seite, TabPage)
        Application.DoEvents()
        Taste.PerformClick()
    End Sub

    ''' <summary>Waits until the condition holds (20 s at the most); message boxes on the way are answered with OK.</summary>
    Public Sub Warten(Bedingung As Func(Of Boolean))
        Dim Beginn = DateTime.Now
        Using Meldungsuhr()
            Do Until Bedingung() OrElse (DateTime.Now - Beginn).TotalSeconds > 20
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
    End Sub

    ''' <summary>Answers each message box (a modal form) that opens while it runs with OK, every 100 ms.</summary>
    Public Function Meldungsuhr() As Timer
        Dim Uhr As New Timer With {.Interval = 100}
        AddHandler Uhr.Tick, Sub()
                                 For Each Meldung In Application.OpenForms.OfType(Of Form).Where(Function(m) m.Modal).ToList()
                                     Meldung.DialogResult = DialogResult.OK
                                 Next
                             End Sub
        Uhr.Start()
        Return Uhr
    End Function

    ''' <summary>Files in the folder of the given size, each "name:MB".</summary>
    Public Sub Dateien(Ordner As String, ParamArray NameUndMB() As String)
        For Each Eintrag In NameUndMB
            Using Strom = File.Create(Path.Combine(Ordner, Eintrag.Split(":"c)(0)))
                Strom.SetLength(CLng(Eintrag.Split(":"c)(1)) * 1024 * 1024)
            End Using
        Next
    End Sub

    ''' <summary>A file of the folder with this text; its path.</summary>
    Public Function Datei(Ordner As String, Name As String, Optional Inhalt As String = "x") As String
        Dim Pfad = Path.Combine(Ordner, Name)
        File.WriteAllText(Pfad, Inhalt)
        Return Pfad
    End Function

    ''' <summary>The calls that the stand-ins of the Windows programs logged in %temp%\calls.log.</summary>
    Public Function Aufrufe(Ordner As String) As String()
        Dim Protokoll = Path.Combine(Ordner, "calls.log")
        Return If(File.Exists(Protokoll), File.ReadAllLines(Protokoll), {})
    End Function

    ''' <summary>
    ''' The main window as the program starts it; the steps' workers end on this thread, whose default
    ''' form instance the test holds. Given the run's folder Ordner, a later start (setup done) whose
    ''' update folder is &lt;Ordner&gt;\Updates (Updates.csv with the given rows); Ordner stands for the
    ''' program folder (ExcludeKill.txt) and holds the WMI, Windows Update and WSUS facts.
    ''' </summary>
    Public Function Hauptfenster(Optional Ordner As String = Nothing, Optional Verfahren As String = "WUA", Optional Zeilen As String() = Nothing) As Form
        If Ordner IsNot Nothing Then
            For Each Name In {"WMI_DATA", "WUA_DATA", "WSUS_DATA"}
                Environment.SetEnvironmentVariable(Name, Ordner)
            Next
            Dim Updates = Directory.CreateDirectory(Path.Combine(Ordner, "Updates")).FullName
            File.WriteAllLines(Path.Combine(Updates, "Updates.csv"), If(Zeilen, New String() {}))
            For Each Name In {"Exclude_KB.txt", "Exclude.txt"}
                File.AppendAllText(Path.Combine(Updates, Name), "")
            Next
            File.WriteAllLines(Path.Combine(Ordner, "ExcludeKill.txt"), {"Updates.csv"})
            Tool.RegSchreiben(Schlüssel, "Setup", "0")
            Tool.RegSchreiben(Schlüssel, "Ziel", Updates & "\")
            Tool.RegSchreiben(Schlüssel, "Installationspfad", Ordner & "\")
            Tool.RegSchreiben(Schlüssel, "Verfahren", Verfahren)
            Tool.RegSchreiben(Schlüssel, "OfflineScan", "0")
        End If
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim Fenster = Standardform("frmWillkommen2")
        Fenster.Show()
        Application.DoEvents()
        Return Fenster
    End Function

    ''' <summary>Chooses the task with this Tag in the tree, as a click on its node does.</summary>
    Public Sub Aufgabe(Fenster As Form, Tag As String)
        Dim Baum = Element(Of TreeView)(Fenster, "TreeView1")
        Dim Offen As New Queue(Of TreeNode)(Baum.Nodes.Cast(Of TreeNode))
        Dim Knoten = Offen.Dequeue()
        Do Until CStr(Knoten.Tag) = Tag
            For Each Kind As TreeNode In Knoten.Nodes
                Offen.Enqueue(Kind)
            Next
            Knoten = Offen.Dequeue()
        Loop
        Aufrufen(Fenster, "TreeView1_NodeMouseClick", Baum, New TreeNodeMouseClickEventArgs(Knoten, MouseButtons.Left, 1, 0, 0))
    End Sub

    ''' <summary>The main window's page (tab).</summary>
    Public Function Seite(Fenster As Form) As Integer
        Return Element(Of TabControl)(Fenster, "TabControl1").SelectedIndex
    End Function

    ''' <summary>
    ''' Next, as the user clicks it, then waiting until the step has ended (by default until its worker
    ''' has released the running-task flag); its message boxes are answered.
    ''' </summary>
    Public Sub Weiter(Fenster As Form, Optional Ende As Func(Of Boolean) = Nothing)
        Using Meldungsuhr()
            Element(Of Button)(Fenster, "btnWeiter").PerformClick()
        End Using
        Warten(If(Ende, Function() Not GWC.IsRunnningTask))
    End Sub
End Module

''' <summary>
''' For the test classes whose tests write the program's settings, windir or files beside GWC.exe:
''' after each test they are as before it.
''' </summary>
Public MustInherit Class Aufräumen
    Implements IDisposable

    Private ReadOnly Windir As String = Environment.GetEnvironmentVariable("windir")
    Private ReadOnly Vorher As String() = Directory.GetFiles(Programmordner)
    ' The setup rewrites the control panel's task list beside GWC.exe from this template.
    Private ReadOnly Aufgaben As Byte() = File.ReadAllBytes(Path.Combine(Programmordner, "GWC.CplAppletTasks.xml"))

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("windir", Windir)
        For Each Teil In {Schlüssel, "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"}
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Teil, False)
        Next
        For Each Neu In Directory.GetFiles(Programmordner).Except(Vorher)
            File.Delete(Neu)
        Next
        File.WriteAllBytes(Path.Combine(Programmordner, "GWC.CplAppletTasks.xml"), Aufgaben)
    End Sub
End Class
