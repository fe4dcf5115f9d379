Imports Lang
imports System.Windows.FOrms

Public Class Sprache_GUI
    Public Sub SpracheGUIinArrayEinlesen()

        SpracheGuiArray(0) = SpracheGUI.GetText(SpracheDiesesSystem, 22)

        SpracheGuiArray(1) = SpracheGUI.GetText(SpracheDiesesSystem, 23)

        SpracheGuiArray(2) = SpracheGUI.GetText(SpracheDiesesSystem, 9)

        SpracheGuiArray(3) = SpracheGUI.GetText(SpracheDiesesSystem, 1)
        SpracheGuiArray(4) = SpracheGUI.GetText(SpracheDiesesSystem, 2)
        SpracheGuiArray(5) = SpracheGUI.GetText(SpracheDiesesSystem, 3)
        SpracheGuiArray(6) = SpracheGUI.GetText(SpracheDiesesSystem, 4)
        SpracheGuiArray(7) = SpracheGUI.GetText(SpracheDiesesSystem, 5)
        SpracheGuiArray(8) = SpracheGUI.GetText(SpracheDiesesSystem, 6)
        SpracheGuiArray(9) = SpracheGUI.GetText(SpracheDiesesSystem, 7)
        SpracheGuiArray(10) = SpracheGUI.GetText(SpracheDiesesSystem, 8)

        SpracheGuiArray(11) = SpracheGUI.GetText(SpracheDiesesSystem, 1346)

        ' Cuts the array from its initial 1000 slots down to the 12 just filled. After this, any
        ' index of 12 or more throws. A repeated call still works because it writes only to
        ' indexes 0–11.
        System.Array.Resize(SpracheGuiArray, 12)
    End Sub

End Class
