Namespace WindowsApplication1
Partial Class frmWillkommen2
    Inherits System.Windows.Forms.Form

End Class
End Namespace
