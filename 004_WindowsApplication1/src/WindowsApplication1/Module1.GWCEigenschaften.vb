' The rest of Module1: names of the older global API that the forms and
' Startmenue_Instanz.AufgabeInitialisieren use bare (or as Module1.X); they read and write the
' same state in GWC, the program's GWC_Instanz.
Namespace WindowsApplication1
Partial Module Module1

    Public Property Aktion As String
        Get
            Return GWC.Aktion
        End Get
        Set(value As String)
            GWC.Aktion = value
        End Set
    End Property

    Public Property AktionVorher As String
        Get
            Return GWC.AktionVorher
        End Get
        Set(value As String)
            GWC.AktionVorher = value
        End Set
    End Property

    Public Property AktionEinstiegsbild As String
        Get
            Return GWC.AktionEinstiegsbild
        End Get
        Set(value As String)
            GWC.AktionEinstiegsbild = value
        End Set
    End Property

    Public Property Modus As String
        Get
            Return GWC.Modus
        End Get
        Set(value As String)
            GWC.Modus = value
        End Set
    End Property

    Public Property InfosTXT As String
        Get
            Return GWC.InfosTXT
        End Get
        Set(value As String)
            GWC.InfosTXT = value
        End Set
    End Property

    Public Property Backupverzeichnis As String
        Get
            Return GWC.Backupverzeichnis
        End Get
        Set(value As String)
            GWC.Backupverzeichnis = value
        End Set
    End Property

    Public Property Updateverzeichnis As String
        Get
            Return GWC.UpdateverzeichnisMitBackShlash
        End Get
        Set(value As String)
            GWC.UpdateverzeichnisMitBackShlash = value
        End Set
    End Property

End Module
End Namespace
