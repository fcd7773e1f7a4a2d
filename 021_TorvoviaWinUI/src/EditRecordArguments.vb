''' <summary>
''' Holds a record's key values and a Handled flag for editing.
''' </summary>
Public Class EditRecordArguments
    Public KeyValues As Object
    Public Handled As Boolean
End Class
