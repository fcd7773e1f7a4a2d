' Column names of the sort type table as constants, so callers can avoid repeating literal
' strings. Id and CustomFileFormatMappingSortTypeId hold the same value. OpenRecordSelect repeats
' the SELECT that GetOpenRecordSelect returns. ToArray returns the five distinct columns in the
' same order as mDataTableInit, and InitDataRow and GetFieldNames pass that array on.
Partial Class CustomFileFormatMappingSortType
    Public Class FieldNames
        Public Const Id As String = "CustomFileFormatMappingSortTypeId"
        Public Const CustomFileFormatMappingSortTypeId As String = "CustomFileFormatMappingSortTypeId"
        Public Const CustomFileFormatMappingSortTypeDescription As String = "CustomFileFormatMappingSortTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = _
    "SELECT  CustomFileFormatMappingSortTypeId, CustomFileFormatMappingSortTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
    " FROM [dbo].[CustomFileFormatMappingSortType]"

        Public Shared Function ToArray() As String()
            Return New String() { _
            CustomFileFormatMappingSortType.FieldNames.CustomFileFormatMappingSortTypeId, _
            CustomFileFormatMappingSortType.FieldNames.CustomFileFormatMappingSortTypeDescription, _
            CustomFileFormatMappingSortType.FieldNames.DeletedDate, _
            CustomFileFormatMappingSortType.FieldNames.CreatedDateTime, _
            CustomFileFormatMappingSortType.FieldNames.ConcurTimeStamp}
        End Function
    End Class
End Class
