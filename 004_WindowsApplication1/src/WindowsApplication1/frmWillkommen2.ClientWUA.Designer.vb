Namespace WindowsApplication1
Partial Class frmWillkommen2
    Inherits System.Windows.Forms.Form

    Private WithEvents ClientWUA As System.Net.WebClient
End Class
End Namespace
