''' <summary>
''' Holds the key values identifying a record for a delete display.
''' </summary>
Public Class DeleteRecordShowArguments
    Public KeyValues As Object
End Class
