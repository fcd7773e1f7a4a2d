' Gives the table's column names as constants for the rest of the class. OpenRecordSelect and
' ToArray list the same eleven columns in the order mDataTableInit creates them. ToArray feeds
' InitDataRow and GetFieldNames, and OpenRecordSelect feeds the list loaders.
Partial Public Class PackrunInvoiceThroughputLine

#Region " FieldNames "

    Public Class FieldNames

        ''' <summary>
        ''' Id and PackrunInvoiceThroughputLineId hold the same key column name under two names.
        ''' </summary>
        Public Const Id As String = "PackrunInvoiceThroughputLineId"
        Public Const PackrunInvoiceThroughputLineId As String = "PackrunInvoiceThroughputLineId"
        Public Const PackrunInvoicePeriodId As String = "PackrunInvoicePeriodId"
        Public Const PackrunId As String = "PackrunId"
        Public Const ProductId As String = "ProductId"
        Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        ''' <summary>
        ''' The column order matches mDataTableInit, so loaded rows line up with the in-memory
        ''' table.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunInvoiceThroughputLineId, PackrunInvoicePeriodId, PackrunId, ProductId, UnitOfMeasureId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunChargeTypeId FROM [dbo].[PackrunInvoiceThroughputLine]"

#Region " Shared Methods "

        Public Shared Function ToArray() As String()
            ' The array has eleven entries, in mDataTableInit's order.
            Return New String() {"PackrunInvoiceThroughputLineId", "PackrunInvoicePeriodId", PackrunId, ProductId, UnitOfMeasureId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunChargeTypeId}
        End Function

#End Region
    End Class

#End Region

End Class
