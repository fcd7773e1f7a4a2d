' Column names of the PaymentPoolSundryCostType table, kept as string constants that the rest of
' the class uses when it builds SQL, filters and its in-memory DataTable, plus the fixed SELECT
' used to open records.
Partial Public Class PaymentPoolSundryCostType

#Region "Class Level Declarations "

    Public Class FieldNames

        Public Const Id As String = FieldNames.PaymentPoolSundryCostTypeId 'An alias -always set the constant with the value of the primary field name.
        Public Const PaymentPoolSundryCostTypeId As String = "PaymentPoolSundryCostTypeId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ShowOnInvoice As String = "ShowOnInvoice"
        ''' <summary>
        ''' The column text uses upper-case GST, and mDataTableInit repeats this exact spelling as a
        ''' literal.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const SortOrder As String = "SortOrder"

        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolSundryCostTypeId, PaymentPoolId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShowOnInvoice, GSTApplicable, SortOrder FROM [dbo].[PaymentPoolSundryCostType]"

        ''' <summary>
        ''' Holds the same nine columns, in the same order, as OpenRecordSelect; GetFieldNames and
        ''' InitDataRow both take their field list from here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            'Description: Returns all the field names of the table.
            Return {PaymentPoolSundryCostTypeId, PaymentPoolId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShowOnInvoice, GstApplicable, SortOrder}

        End Function

    End Class

#End Region
End Class
