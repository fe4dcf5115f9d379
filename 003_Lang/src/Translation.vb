' Maps a three-letter Windows language name, matched case-insensitively via ToUpper, to localized
' strings and a translator credit.
Option Explicit On

Partial Public Class Translation

   Public Function Übersetzer(ThreeLetterWindowsLanguageName As String) As String

       Select Case ThreeLetterWindowsLanguageName.ToUpper
           Case "ENU"
               Übersetzer = "Translation: Jan Novak and Peter Miller"
           ' No credit for DEU or any other name.
           Case Else
               Übersetzer = ""
       End Select
   End Function
   Public Function GetText(ThreeLetterWindowsLanguageName As String, Index As Integer) As String
       Dim Cases As String = ThreeLetterWindowsLanguageName.ToUpper
       ' Implicit conversion: Index 5 becomes "5", which DEU or ENU receive.
       Dim number As String = Index

       Select Case Cases
           Case "DEU"
               GetText = DEU(number)
           Case "ENU"
               GetText = ENU(number)
           ' Unknown names return "Fehler" instead of throwing.
           Case Else
               GetText = "Fehler"
       End Select
   End Function
End Class
