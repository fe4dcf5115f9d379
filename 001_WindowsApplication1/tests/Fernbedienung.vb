''' <summary>
''' Works the uninstaller as a user would: an installation in the registry and folders of the run, message
''' boxes answered, buttons clicked. Sub Main starts Deinstaller.exe in a process of its own for the jobs that
''' end the program with End ("ende", "neustart"); the test starts it with the job and the folder of the run.
''' </summary>
Module Fernbedienung

    Sub Main(Argumente As String())
        Installieren(Argumente(1), "DEU;1031")
        Dim Takt As New Timer With {.Interval = 200}
        AddHandler Takt.Tick, Sub()
                                  Dim Form = Application.OpenForms.OfType(Of WindowsApplication1.frmWillkommen).FirstOrDefault
                                  If Form Is Nothing OrElse Not Form.Visible Then Return
                                  Takt.Stop()
                                  If Argumente(0) = "neustart" Then
                                      Dim Ja As New Antwort(DialogResult.Yes)
                                      Klicken(Form, "Button1")
                                  Else
                                      Klicken(Form, "Button2")
                                  End If
                              End Sub
        Takt.Start()
        ' The uninstaller's own start (the entry point of Deinstaller.exe).
        GetType(WindowsApplication1.frmWillkommen).Assembly.EntryPoint.Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>An installation as the setup leaves it (Installationspfad and Ziel end with a separator).</summary>
    Sub Installieren(Ordner As String, Sprache As String)
        For Each d In {"inst/GWC", "upd/Updates", "start/Get WSUS Content .NET", "desktop", "temp"}
            Directory.CreateDirectory(Path.Combine(Ordner, d))
        Next
        For Each d In {"inst/GWC/GWC.exe", "upd/Updates/a.cab", "desktop/GWC.lnk", "temp/Infos.txt"}
            File.WriteAllText(Path.Combine(Ordner, d), "")
        Next
        Using k = Registry.LocalMachine.CreateSubKey("Software\Solvaren\GWC.NET\")
            k.SetValue("GUI", Sprache)
            k.SetValue("Installationspfad", Ordner & "/inst/GWC/")
            k.SetValue("Ziel", Ordner & "/upd/Updates/")
        End Using
        Using k = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\")
            k.SetValue("Common Programs", Ordner & "/start")
            k.SetValue("Common Desktop", Ordner & "/desktop")
        End Using
    End Sub

    Sub Klicken(Form As Form, Name As String)
        CType(Form.Controls(Name), Button).PerformClick()
    End Sub

End Module

''' <summary>Answers every message box shown while it lives with one button, and counts them.</summary>
Friend Class Antwort
    Implements IDisposable

    Private ReadOnly Takt As New Timer With {.Interval = 100}
    Friend Anzahl As Integer

    Friend Sub New(Ergebnis As DialogResult)
        AddHandler Takt.Tick, Sub()
                                  For Each Meldung In Application.OpenForms.OfType(Of Form).Where(Function(m) m.Modal AndAlso m.DialogResult = DialogResult.None).ToList()
                                      Anzahl += 1
                                      Meldung.DialogResult = Ergebnis
                                  Next
                              End Sub
        Takt.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Takt.Dispose()
    End Sub
End Class
