''' <summary>
''' Adds no members to EventArgs, so raising it signals only that the event happened.
''' </summary>
Public Class LayoutChangedEventArgs
    Inherits EventArgs
End Class
