''' <summary>
''' Settings of this computer and of the update scan, shared by the wizard and Klasse_BGW
''' (Module1.Austausch_Modulübergreifend_Setup).
''' </summary>
Public Class BGW_Austausch_Setup
    Public Property IsDeutschesOS As Boolean
    Public Property VistaUndHöher As Boolean
    Public Property WindowsUpdateAgentInstallieren As Boolean
    Public Property CFC_verwenden As Boolean
    Public Property OfflineScan As Boolean
    ''' <summary>Language of the operating system (three-letter code), for systems up to XP and from Vista on.</summary>
    Public Property SpracheBisXP As String
    Public Property SpracheAbVista As String
    Public Property Kürzel As String
    Public Property Computer As String
    ''' <summary>"Default" or "WindowsUpdate".</summary>
    Public Property Updateserver As String
End Class
