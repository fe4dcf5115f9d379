''' <summary>
''' Entry point of SetupTests.exe as a child process, for the steps that end the whole program with End:
''' "start" (Module1.Main), "abschluss ziel programmordner neustart|start", "abbrechen formular knopf".
''' It writes what it sees to standard output ("abschluss": the texts of its message boxes); "nicht beendet" means the
''' program did not end.
''' </summary>
Module Kindprozess
    Sub Main(args() As String)
        Dim Formulare = WindowsApplication1.My.MyProject.Forms
        Dim Meldungen As New List(Of String)
        Dim Uhr = Meldungsuhr(Meldungen)
        Select Case args(0)
            Case "start"
                AddHandler Uhr.Tick, Sub()
                                         Dim Haupt = ProgramInitializationBase.AppContext?.MainForm
                                         If Haupt IsNot Nothing AndAlso Haupt.Visible AndAlso Not TypeOf Haupt Is frmBegrüßung Then
                                             Console.WriteLine(Haupt.Name & ";" & (Haupt Is Formulare.frmWillkommen) & ";" & Haupt.Text)
                                             End
                                         End If
                                     End Sub
                Module1.Main()
            Case "abschluss"
                AddHandler Uhr.Tick, Sub()
                                         Meldungen.ForEach(AddressOf Console.WriteLine)
                                         Meldungen.Clear()
                                     End Sub
                Neustart = (args(3) = "neustart")
                SpracheOSFürUpdatesEinlesen = "DEU"
                SpracheDiesesSystem = "DEU"
                Call New Tools().RegSchreiben("Software\Solvaren\GWC.NET", "AlteZielsysteme", "0")
                Dim Schritt8 = Formulare.frmSchritt8
                Schritt8.lblZiel.Text = args(1) & "\"
                Schritt8.lblProgrammOrdner.Text = args(2)
                Schritt8.lblQuelle.Text = "Windows Update Agent"
                AddHandler Schritt8.Shown, Sub() Schritt8.Button2.PerformClick()
                Application.Run(Schritt8)
            Case "abbrechen"
                Dim Formular = CType(CallByName(Formulare, args(1), CallType.Get), Form)
                AddHandler Formular.Shown, Sub() CType(Formular.Controls.Find(args(2), True)(0), Button).PerformClick()
                Application.Run(Formular)
        End Select
        Console.WriteLine("nicht beendet")
    End Sub
End Module
