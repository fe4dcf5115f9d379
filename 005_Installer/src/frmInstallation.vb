''' <summary>
''' Progress of the installation: the file being installed (Label1), its description and release
''' date (Label2) and the position in the phase list (ProgressBar1).
''' </summary>
Public Class frmInstallation

End Class
