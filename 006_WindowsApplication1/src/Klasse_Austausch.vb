''' <summary>
''' Values shared between the wizard's steps and its background jobs (Module1.Austausch_Modulübergreifend).
''' </summary>
Public Class Klasse_Austausch
    ''' <summary>Progress: the current step and the number of steps of a job.</summary>
    Public Property Anzahl As Integer
    Public Property Gesamtanzahl As Integer
    ''' <summary>Update folder, with a trailing "\".</summary>
    Public Property Ziel As String
    Public Property Programmordner As String
    ''' <summary>"Windows Server Update Services" or "Windows Update Agent".</summary>
    Public Property Quelle As String
    Public Property Verfahren As String
    ''' <summary>The selected product codes, separated by ";".</summary>
    Public Property Sonstiges As String
    Public Property TempVerzeichnis As String
    ''' <summary>"portable" or "installation".</summary>
    Public Property Verwendungsart As String
    ''' <summary>"1" when a proxy server is used, with its address and port.</summary>
    Public Property VerwendungProxy As String
    Public Property Proxy As String
    Public Property Port As String
    Public Property KulturNachher As String
End Class
