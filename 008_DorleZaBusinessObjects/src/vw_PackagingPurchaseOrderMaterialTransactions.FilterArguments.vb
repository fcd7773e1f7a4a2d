' Builds filter criteria for the transaction view: each setter hands the view name, a column name
' from FieldNames, a database type, the value and a comparison operator to the inherited
' SetFilter, and each getter reads the stored value back through GetFilterValue. Single-value
' properties take an optional operator argument defaulting to "=", so a caller can write Rate(">")
' = 2.5D to filter on Rate greater than 2.5. List properties filter one column against many
' values, and a separate method sets a date range. TABLE_NAME comes from the containing class.
Partial Public Class vw_PackagingPurchaseOrderMaterialTransactions

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Properties"
        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "PackagingPurchaseOrderId")> _
        <System.ComponentModel.DisplayName("False")> _
               Public Property PackagingPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' arithOperator is not used on read, and the Nothing argument converts to 0 for an
                ' Integer property.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Records the value under the column "PackagingPurchaseOrderId" as Int32 with the
                ' given operator, so PackagingPurchaseOrderId("<>") = 7 passes 7 and "<>".
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, so a list filter can be set through this class but not read back.
        ''' </summary>
        Public WriteOnly Property PackagingPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Uses the same column as the single-value property, plus the list and two extra
                ' arguments that both equal the property's own name; the other list properties
                ' follow the same pattern.
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, System.Data.DbType.Int32, value, arithOperator, "PackagingPurchaseOrderIds", "PackagingPurchaseOrderIds")
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "PackagingMaterialId")> _
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, System.Data.DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "PackagingMaterialInventoryId")> _
        Public Property PackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackagingMaterialInventoryIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, System.Data.DbType.Int32, value, arithOperator, "PackagingMaterialInventoryIds", "PackagingMaterialInventoryIds")
            End Set
        End Property


        ''' <summary>
        ''' The value goes to the view column "Transaction Date", which has a space, unlike the
        ''' property name.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "TransactionDate")> _
         Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing converts to Date.MinValue for a Date property.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TransactionDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.TransactionDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets both bounds of the Transaction Date filter in one call through the inherited
        ''' SetDateRange, passing fromDate before toDate.
        ''' </summary>
        Public Sub TransactionDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.TransactionDate, fromDate, toDate)
        End Sub


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "PackagingMaterialDescription")> _
        Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String properties pass an empty string as the third argument instead of Nothing.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialDescription, "")
            End Get
            Set(ByVal value As String)
                ' Text columns here are typed AnsiString, except AppUser.
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "PackagingReceiptNumber")> _
        Public Property PackagingReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingReceiptNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "AppUser")> _
        Public Property AppUser(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AppUser, "")
            End Get
            Set(ByVal value As String)
                ' Unlike the other text filters, this one is sent as DbType.String rather than
                ' AnsiString.
                SetFilter(TABLE_NAME, FieldNames.AppUser, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "Facility")> _
        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Facility, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Facility, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "AdjustedAvailableStock")> _
        Public Property AdjustedAvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The decimal filters AdjustedAvailableStock, Rate and Total use DbType.Decimal,
                ' and Nothing converts to 0D on read.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.AdjustedAvailableStock, Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.AdjustedAvailableStock, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "Rate")> _
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property


        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingPurchaseOrderMaterialTransactions", "Total")> _
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Total, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property


#End Region 'Properties

    End Class

End Class
