''' <summary>
''' The splash screen must implement this, or SetProgress throws an ApplicationException.
''' </summary>
Public Interface IProgressCallback 'Interface für Fortschrittsanzeige beim Start, nicht verändern
    Sub ProgressCallback(ByVal progress As Integer)
End Interface 
