''' <summary>
''' Carries the closing-window text that DurationComboBox sends with HourChangedEvent.
''' </summary>
Public Class HourChangedEventArgs : Inherits EventArgs
    Public strClosingDuration As String
End Class
