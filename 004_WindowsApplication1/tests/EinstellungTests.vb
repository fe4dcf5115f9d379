Imports System.Globalization
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' frmEinstellung: the language lists (Add/Remove) and the "More tools" dispatch of Button5.
''' </summary>
Public Class EinstellungTests
    Inherits Aufräumen

    ''' <summary>
    ''' Expected entries are built as display names, like the form's list items, so they follow the
    ''' current UI culture instead of fixed text.
    ''' </summary>
    Private Shared Function Name(Kultur As String) As String
        Return New CultureInfo(Kultur).DisplayName
    End Function

    <Fact>
    Public Sub Sprachen_KommenUndGehenMitIhrenVerwandten()
        Dim Form As New frmEinstellung
        Dim Verfügbar = Element(Of ListBox)(Form, "lbSprachen"), Ausgewählt = Element(Of ListBox)(Form, "lbSprachenAusgewählt")
        Verfügbar.Items.AddRange({Name("de-DE"), Name("de-AT"), Name("en-GB")})
        ' Expected result: every culture whose Windows three-letter language name is DEU, each
        ' once, in GetCultures order.
        Dim Deutsch = CultureInfo.GetCultures(CultureTypes.AllCultures).Where(Function(k) k.ThreeLetterWindowsLanguageName = "DEU").Select(Function(k) k.DisplayName).ToArray

        Verfügbar.SetSelected(0, True)
        Aufrufen(Form, "Button7_Click", Form, EventArgs.Empty)
        Aufrufen(Form, "Button7_Click", Form, EventArgs.Empty)
        Assert.Equal(Deutsch, Einträge(Ausgewählt))
        Assert.Contains(Name("de"), Einträge(Ausgewählt))

        Verfügbar.ClearSelected()
        Verfügbar.SetSelected(2, True)
        Aufrufen(Form, "Button7_Click", Form, EventArgs.Empty)
        Ausgewählt.SelectedItem = Name("de")
        Aufrufen(Form, "Button8_Click", Form, EventArgs.Empty)
        ' After en-GB is added and "de" is removed, only en-GB is left, so removing one entry took
        ' all of its DEU relatives with it.
        Assert.Equal({Name("en-GB")}, Einträge(Ausgewählt))
        Form.Dispose()
    End Sub

    ''' <summary>
    ''' Fills cmbExperte with the single English text of the given number, selects it and runs the
    ''' Button5 dispatch. The choice is made by the text shown. The form is returned so a case can
    ''' check whether the dispatch closed it.
    ''' </summary>
    Private Shared Function Werkzeug(Text As Integer) As frmEinstellung
        Dim Form As New frmEinstellung
        Dim Experte = Element(Of ComboBox)(Form, "cmbExperte")
        Experte.Items.Add(New Lang.Translation().GetText("ENU", Text))
        Experte.SelectedIndex = 0
        Aufrufen(Form, "Button5_Click", Form, EventArgs.Empty)
        Return Form
    End Function

    <Fact>
    Public Sub Werkzeuge_ÖffnenDieFormulareDieZurückführenOderDieAufgabeImHauptfenster()
        Laufordner()
        ' Werkzeug puts ENU texts into the combo, and the module's system language is set to the
        ' same ENU.
        ModulSetzen("SpracheDiesesSystem", "ENU")

        Werkzeug(815)
        Assert.Equal("einstellungen", Austausch.Sonstiges)
        Assert.True(Standardform("frmNetzwerkinstallation").Visible)
        ' Each opened default form is closed so the next case checks its own window's visibility.
        Standardform("frmNetzwerkinstallation").Close()

        Werkzeug(408)
        Assert.Equal("treiber", Austausch.Sonstiges)
        Assert.True(Standardform("frmNetzwerkcomputer").Visible)
        Standardform("frmNetzwerkcomputer").Close()

        ' This tool sets Zweck and the German-updates flag and also leaves frmNetzwerkcomputer
        ' open, which is closed below.
        Werkzeug(836)
        Assert.Equal("einstellung", Austausch.Zweck)
        Assert.True(Austausch.ÜbernahmeDeutscheUpdates)
        Standardform("frmNetzwerkcomputer").Close()

        Werkzeug(414)
        Assert.True(Standardform("frmRemoteInfos").Visible)
        Standardform("frmRemoteInfos").Close()

        ' SHA1 needs the file chosen on the main window's page 38, so that page stays open.
        Dim Form = Werkzeug(824)
        ' Unlike the other tools, SHA1 disposes the settings form itself.
        Assert.True(Form.IsDisposed)
        Dim Hauptfenster = Standardform("frmWillkommen2")
        Assert.True(Hauptfenster.Visible)
        Assert.Equal("SHA1_Werte", GWC.Aktion)
        Assert.Equal(38, Seite(Hauptfenster))
        Hauptfenster.Dispose()
    End Sub

End Class
