' Holds, in the nested FieldNames class, the column names of the report criteria group table as
' string constants, with the name column taken from DISPLAY_FIELDNAME so that both always carry
' the same text.
Partial Public Class ReportCriteriaGroup
    Partial Public Class FieldNames
#Region "Constants/Enums..."
        Public Const ReportCriteriaGroupID As String = "ReportCriteriaGroupID"
        Public Const ReportCriteriaGroupName As String = DISPLAY_FIELDNAME
        Public Const ReportCriteriaGroupSortOrder As String = "ReportCriteriaGroupSortOrder"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DateLastModified As String = "DateLastModified"
#End Region
    End Class
End Class
