' Names each StorageType column as a constant, supplies the base SELECT over all six columns, and
' returns the same six names in the same order from ToArray.
Partial Public Class StorageType

  Public Class FieldNames


    ''' <summary>
    ''' Id and StorageTypeId both name the primary-key column, so either constant can be used.
    ''' </summary>
    Public Const Id As String = "StorageTypeId"
    Public Const StorageTypeId As String = "StorageTypeId"
    Public Const StorageTypeCode As String = "StorageTypeCode"
    Public Const StorageTypeDescription As String = DISPLAY_FIELDNAME
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Const OpenRecordSelect As String = "SELECT  StorageTypeId, StorageTypeCode, StorageTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[StorageType]"


    Public Shared Function ToArray() As String()
      ' Same column order as OpenRecordSelect; the first entry is written as a literal but has the
      ' same value as StorageTypeId.
      Return New String() {"StorageTypeId", _
                          StorageTypeCode, _
                          StorageTypeDescription, _
                          DeletedDate, _
                          CreatedDateTime, _
                          ConcurTimeStamp}
    End Function

  End Class

End Class
