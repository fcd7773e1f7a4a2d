' Keeps the CreditType column names as constants, so that SQL text, DataRow access and filters all
' use one spelling. Id and CreditTypeId both hold the key column name, and CreditTypeDescription
' reuses DISPLAY_FIELDNAME. ToArray returns the five columns in the same order as the
' OpenRecordSelect column list, and InitDataRow and GetFieldNames both pass this array on.
Partial Public Class CreditType
    Public Class FieldNames

#Region " Auto Generated Code plus manually entered field constants below here "


        Public Const Id As String = "CreditTypeID"
        Public Const CreditTypeId As String = "CreditTypeID"
        Public Const CreditTypeDescription As String = CreditType.DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  CreditTypeID, CreditTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CreditType]"

        Public Shared Function ToArray() As String()
            Return { _
                    CreditType.FieldNames.CreditTypeId, _
                    CreditType.FieldNames.CreditTypeDescription, _
                     CreditType.FieldNames.DeletedDate, _
                    CreditType.FieldNames.CreatedDateTime, _
                    CreditType.FieldNames.ConcurTimeStamp _
            }
        End Function
#End Region

    End Class
End Class
