' The progress window of the background jobs: a caption (Label1) and a progress bar (ProgressBar1).
' Written once here; 001, 004 and 005 compile this same file.
Public Class frmStatusWUA

End Class
