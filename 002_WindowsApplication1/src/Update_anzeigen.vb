''' <summary>
''' Declares the class body; no members are defined here.
''' </summary>
Public Class Update_anzeigen

End Class
