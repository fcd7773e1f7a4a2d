' Lists the seven column names, in the order mDataTableInit declares them, for InitDataRow and
' GetFieldNames.
Partial Public Class ReportCriteriaGroup
    Partial Public Class FieldNames
        Public Shared Function ToArray() As String()
            Return New String() {"ReportCriteriaGroupID", "ReportCriteriaGroupName", ReportCriteriaGroupSortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified}
        End Function
    End Class
End Class
