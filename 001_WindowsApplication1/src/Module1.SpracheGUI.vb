Public Class Sprache_GUI
    ''' <summary>
    ''' SpracheDiesesSystem must be set first. This fills slots 0 to 8 of the shared table with the
    ''' uninstaller's texts for frmWillkommen.
    ''' </summary>
    Public Sub SpracheGUIinArrayEinlesen()

        ' Slots 0 to 6 take texts 736 to 742 in order: title, Label1, Label2, lblProgrammVerz, lblReg,
        ' lblUpdateverzeichnis, chkUpdate.
        SpracheGuiArray(0) = SpracheGUI.GetText(SpracheDiesesSystem, 736)
        SpracheGuiArray(1) = SpracheGUI.GetText(SpracheDiesesSystem, 737)
        SpracheGuiArray(2) = SpracheGUI.GetText(SpracheDiesesSystem, 738)
        SpracheGuiArray(3) = SpracheGUI.GetText(SpracheDiesesSystem, 739)
        SpracheGuiArray(4) = SpracheGUI.GetText(SpracheDiesesSystem, 740)
        SpracheGuiArray(5) = SpracheGUI.GetText(SpracheDiesesSystem, 741)
        SpracheGuiArray(6) = SpracheGUI.GetText(SpracheDiesesSystem, 742)

        SpracheGuiArray(7) = SpracheGUI.GetText(SpracheDiesesSystem, 7)
        SpracheGuiArray(8) = SpracheGUI.GetText(SpracheDiesesSystem, 8)

        System.Array.Resize(SpracheGuiArray, 9)
    End Sub

End Class
