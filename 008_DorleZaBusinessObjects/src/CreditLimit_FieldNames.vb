' Holds the CreditLimit column names as constants that the main class uses for row access, SQL
' text, parameters and filters, plus the full-column select used to open records. Id and
' CreditLimitId name the same key column.
Partial Class CreditLimit

  Public Class FieldNames

    Public Const Id As String = "CreditLimitId"
    Public Const CreditLimitId As String = "CreditLimitId"
    Public Const CustomerId As String = "CustomerID"
    Public Const CurrencyId As String = "CurrencyId"
    Public Const CreditLimitAmount As String = "CreditLimitAmount"
    Public Const CurrentCreditAmount As String = "CurrentCreditAmount"
    Public Const WarningLevelPercentage As String = "WarningLevelPercentage"
    Public Const FromDate As String = "FromDate"
    Public Const ToDate As String = "ToDate"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Const OpenRecordSelect As String = "SELECT  CreditLimitId, CustomerID, CurrencyId, CreditLimitAmount, CurrentCreditAmount, WarningLevelPercentage, FromDate, ToDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CreditLimit]"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The order here matches the column order built in mDataTableInit, and InitDataRow and
    ''' GetFieldNames both rely on this list to walk every column.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {
        Id,
        CustomerId,
        CurrencyId,
        CreditLimitAmount,
        CurrentCreditAmount,
        WarningLevelPercentage,
        FromDate,
        ToDate,
        DeletedDate,
        CreatedDateTime,
        ConcurTimeStamp
        }
    End Function

  End Class

End Class
