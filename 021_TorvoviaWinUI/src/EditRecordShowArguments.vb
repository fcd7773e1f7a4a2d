''' <summary>
''' Holds key values and a Handled flag for showing an edit.
''' </summary>
Public Class EditRecordShowArguments
    Public KeyValues As Object
    Public Handled As Boolean
End Class
