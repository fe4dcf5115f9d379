Imports Lang
Imports Xunit

Public Class TranslationTests

    Private ReadOnly Texte As New Translation

    <Fact>
    Public Sub GetText_AntwortetJeSpracheMitDerenTabelle()
        ' The language code is matched regardless of case: "deu" and "enu" give the same table as
        ' "DEU" and "ENU".
        Assert.Equal("&Weiter", Texte.GetText("DEU", 7))
        Assert.Equal("&Ende", Texte.GetText("deu", 8))
        Assert.Equal("&Continue", Texte.GetText("ENU", 7))
        Assert.Equal("&Finish", Texte.GetText("enu", 8))
    End Sub

    <Fact>
    Public Sub GetText_UnbekannteSpracheGibtFehler()
        ' An unknown language does not throw; it returns the text "Fehler".
        Assert.Equal("Fehler", Texte.GetText("FRA", 7))
    End Sub

    <Fact>
    Public Sub GetText_UnbekannteNummerGibtDenLeereintrag()
        ' Number 765 has no entry, and each language answers with its entry 0.
        Assert.Equal(Texte.GetText("DEU", 0), Texte.GetText("DEU", 765))
        Assert.Equal(Texte.GetText("ENU", 0), Texte.GetText("ENU", 765))
    End Sub

    <Fact>
    Public Sub Übersetzer_NurFürEnglisch()
        ' Only English carries a translator credit; German gives the empty string.
        Assert.Equal("Translation: Jan Novak and Peter Miller", Texte.Übersetzer("enu"))
        Assert.Equal("", Texte.Übersetzer("DEU"))
    End Sub

End Class
