''' <summary>
''' Reads rows from the database view dbo.vw_PaymentPricingSales and returns them as DataTables,
''' either one row per view row or with measures summed per grouping key. An instance keeps the
''' system arguments and transaction given to its constructor and uses them in ListAsDataTable,
''' while the shared GetSalesForPricing takes both as parameters and needs no instance. Callers
''' choose rows by filling the nested FilterArguments, whose setters record table, column, DbType,
''' value and operator; each query turns those arguments into a where clause and a command through
''' Torvovia.Core.Data and runs it. FieldNames holds the column-name strings shared by the SQL, the
''' filters and GetPropertysFieldName. ListAsDataTableColumnIndex gives column positions for the
''' order that ListAsDataTable selects.
''' </summary>
<System.Runtime.Serialization.DataContract()> Public Class vw_PaymentPricingSales


#Region "Member Variables"

	''' <summary>
	''' Assigned only by the constructor and handed to each Torvovia.Core.Data call in
	''' ListAsDataTable; the shared GetSalesForPricing never reads it and uses its own sysArgs
	''' parameter instead.
	''' </summary>
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Passed unchanged, together with mSysArgs, to CreateCommand and ExecuteDataTable, so
	''' ListAsDataTable reads inside whatever transaction the caller supplied. No code here commits,
	''' rolls back or disposes it, so the caller keeps ownership of the transaction.
	''' </summary>
	Private mdbTransaction As Common.DbTransaction
#End Region

#Region "Table Name"
	''' <summary>
	''' Matches the view name written into both FROM clauses and is passed as the table argument of
	''' every filter getter and setter, so filters are recorded under the same name as the queried
	''' view. Changing this constant alone would not change the hard-coded SQL text, which names the
	''' view directly.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PaymentPricingSales"
#End Region

       ''' <summary>
       ''' Translates a reflected member's name into the view column that a filter expression on
       ''' that member should use. Each case returns the FieldNames constant of the same name, so
       ''' the result equals m.Name; for example, a member called SoldTce gives the string SoldTce.
       ''' Only the 31 view columns are recognised, and any other name, including the list setters
       ''' such as PaymentAccountIds, the date range methods or TableName, falls to Case Else and
       ''' throws. A column added to the view needs a case here as well as a constant in FieldNames.
       ''' </summary>
       Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

           ' Matching is on the exact member name, so under the default Option Compare Binary a
           ' name that differs only in letter case finds no case and throws.
           Select Case m.Name
               Case "GrossSales"
                   Return FieldNames.GrossSales
               Case "SalesActual"
                   Return FieldNames.SalesActual
               Case "SalesTotal"
                   Return FieldNames.SalesTotal
               Case "SoldTce"
                   Return FieldNames.SoldTce
               Case "Quantity"
                   Return FieldNames.Quantity
               Case "InwardsProductQuantity"
                   Return FieldNames.InwardsProductQuantity
               Case "PaymentAccountId"
                   Return FieldNames.PaymentAccountId
               Case "TotalDespatchCosts"
                   Return FieldNames.TotalDespatchCosts
               Case "TotalPaymentAccountCosts"
                   Return FieldNames.TotalPaymentAccountCosts
               Case "PaidTotalPaymentAccountCosts"
                   Return FieldNames.PaidTotalPaymentAccountCosts
               Case "PaidTotalDespatchCosts"
                   Return FieldNames.PaidTotalDespatchCosts
               Case "TotalCreditCosts"
                   Return FieldNames.TotalCreditCosts
               Case "PaidTotalCreditCosts"
                   Return FieldNames.PaidTotalCreditCosts
               Case "TotalDebitCosts"
                   Return FieldNames.TotalDebitCosts
               Case "PaidTotalDebitCosts"
                   Return FieldNames.PaidTotalDebitCosts
               Case "PlantingId"
                   Return FieldNames.PlantingId
               Case "PlantingSeasonId"
                   Return FieldNames.PlantingSeasonId
               Case "SupplierId"
                   Return FieldNames.SupplierId
               Case "SubVarietyId"
                   Return FieldNames.SubVarietyId
               Case "ProduceId"
                   Return FieldNames.ProduceId
               Case "VarietyId"
                   Return FieldNames.VarietyId
               Case "PaymentGroupId"
                   Return FieldNames.PaymentGroupId
               Case "FreightChargeTypeId"
                   Return FieldNames.FreightChargeTypeId
               Case "InwardsReceiptId"
                   Return FieldNames.InwardsReceiptId
               Case "ProductId"
                   Return FieldNames.ProductId
               Case "ReceiptedDate"
                   Return FieldNames.ReceiptedDate
               Case "SoldWeight"
                   Return FieldNames.SoldWeight
               Case "PickTypeId"
                   Return FieldNames.PickTypeId
               Case "DespatchId"
                   Return FieldNames.DespatchId
               Case "HarvestDate"
                   Return FieldNames.HarvestDate
               Case "PackedOnDate"
                   Return FieldNames.PackedOnDate


               ' Reached for every name without a case; the NotSupportedException message includes
               ' the member's name, so the caller can see which property in its expression has no
               ' column mapping.
               Case Else
                   Throw New NotSupportedException("Using the property '" & m.Name() & "' in filter expressions is not supported.")
           End Select
       End Function

       ''' <summary>
       ''' Returns the class name, vw_PaymentPricingSales, whatever arguments or transaction the
       ''' instance holds, so two different instances print the same text.
       ''' </summary>
       Public Overrides Function ToString() As String
           Return Me.GetType.Name
       End Function

       ''' <summary>
       ''' Table Name
       ''' </summary>
       ''' <value>The name of the table</value>
	Public ReadOnly Property TableName() As String
		Get
			' Returns the shared constant, so every instance reports the same view name.
			Return TABLE_NAME
		End Get
	End Property


	''' <summary>
	''' Selects all 31 view columns, restricted by the filters in filterArgs, and returns the rows
	''' unsorted and unlimited as a DataTable. Columns come back in the order of
	''' ListAsDataTableColumnIndex, so callers may read rows by that enum. The method relies on the
	''' sysArgs and transaction stored by the constructor. An error while the command is created or
	''' run reaches the caller as a new Exception that carries only the original message.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		' Left empty, so the command is given no sort order and rows arrive in whatever order the
		' database returns them.
		Dim orderBy As String = String.Empty
           ' Left empty, so no row limit is passed and every row that passes the filters is read.
           Dim top As String = String.Empty
           Dim dr As DataTable

           ' The column list must stay in the same order as ListAsDataTableColumnIndex,
           ' FieldNames.ToArray and OpenRecordSelect, because callers may read these columns by
           ' position. Inserting a column here without renumbering the enum would shift every
           ' later index by one, so, for example, index 26 would no longer hold SoldWeight.
           Dim sql = "SELECT " &
            " dbo.vw_PaymentPricingSales.GrossSales, " &
            "dbo.vw_PaymentPricingSales.SalesActual, " &
            "dbo.vw_PaymentPricingSales.SalesTotal, " &
            "dbo.vw_PaymentPricingSales.SoldTce, " &
            "dbo.vw_PaymentPricingSales.Quantity, " &
            "dbo.vw_PaymentPricingSales.InwardsProductQuantity, " &
            "dbo.vw_PaymentPricingSales.PaymentAccountId, " &
            "dbo.vw_PaymentPricingSales.TotalDespatchCosts, " &
            "dbo.vw_PaymentPricingSales.TotalPaymentAccountCosts, " &
            "dbo.vw_PaymentPricingSales.PaidTotalPaymentAccountCosts, " &
            "dbo.vw_PaymentPricingSales.PaidTotalDespatchCosts, " &
            "dbo.vw_PaymentPricingSales.TotalCreditCosts, " &
            "dbo.vw_PaymentPricingSales.PaidTotalCreditCosts, " &
            "dbo.vw_PaymentPricingSales.TotalDebitCosts, " &
            "dbo.vw_PaymentPricingSales.PaidTotalDebitCosts, " &
            "dbo.vw_PaymentPricingSales.PlantingId, " &
            "dbo.vw_PaymentPricingSales.PlantingSeasonId, " &
            "dbo.vw_PaymentPricingSales.SupplierId, " &
            "dbo.vw_PaymentPricingSales.SubVarietyId, " &
            "dbo.vw_PaymentPricingSales.ProduceId, " &
            "dbo.vw_PaymentPricingSales.VarietyId, " &
            "dbo.vw_PaymentPricingSales.PaymentGroupId, " &
            "dbo.vw_PaymentPricingSales.FreightChargeTypeId, " &
            "dbo.vw_PaymentPricingSales.InwardsReceiptId, " &
            "dbo.vw_PaymentPricingSales.ProductId, " &
            "dbo.vw_PaymentPricingSales.ReceiptedDate, " &
            "dbo.vw_PaymentPricingSales.SoldWeight, " &
            "dbo.vw_PaymentPricingSales.PickTypeId, " &
            "dbo.vw_PaymentPricingSales.DespatchId, " &
            "dbo.vw_PaymentPricingSales.HarvestDate, " &
            "dbo.vw_PaymentPricingSales.PackedOnDate " &
            "FROM dbo.vw_PaymentPricingSales"

           ' Built outside the Try, so an error raised by CreateWhereFromArrayList reaches the
           ' caller with its original exception type and is not rewrapped like errors from the
           ' command. filterArgs itself is also passed to CreateCommand together with this text.
           Dim whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

           Try
               ' The Using block disposes the command as soon as ExecuteDataTable has returned.
               ' The DataTable is an in-memory object, so the table returned below remains usable
               ' after the command is gone.
               Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, top)
                   ' Uses the same system arguments and transaction that the command was built
                   ' with, so the read happens inside the caller's transaction.
                   dr = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
               End Using
               Return dr
           Catch ex As Exception
               ' Any failure from creating or running the command reaches the caller as a plain
               ' Exception with the same message and no inner exception. Callers therefore have to
               ' catch Exception rather than a provider-specific type.
               Throw New Exception(ex.Message)
           End Try
       End Function


       ''' <summary>
       ''' Constructor</summary>
       ''' <param name="sysArgs">The system arguments.</param>
       ''' <param name="transaction">The transaction</param>
       Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
           ' Both references are stored exactly as given, with no check for Nothing. Neither field
           ' is assigned anywhere else, so an instance stays bound to one set of system arguments
           ' and one transaction for its whole lifetime.
           mSysArgs = sysArgs
           mdbTransaction = transaction
       End Sub
      
       ''' <summary>
       ''' Sums fifteen measure columns for each combination of fifteen key columns and returns one
       ''' row per combination. For example, two view rows that agree on every key but carry
       ''' GrossSales 100 and 50 come back as one row with GrossSales 150, and their other measures
       ''' are added in the same way. Because the method is Shared, it takes the system arguments
       ''' and transaction directly, so it can run inside a caller's transaction without
       ''' constructing the class.
       ''' </summary>
       Public Shared Function GetSalesForPricing(sysArgs As Torvovia.Interfaces.ISystemArguments, tx As Common.DbTransaction, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
           ' Only a placeholder: it is replaced by ExecuteDataTable's result, and on failure the
           ' method throws instead of returning it.
           Dim dr As New DataTable
           ' The column order here differs from ListAsDataTableColumnIndex, and ReceiptedDate is
           ' not selected, so results must be read by column name. For example, position 9 is
           ' PaidTotalDespatchCosts here but PaidTotalPaymentAccountCosts in the enum. Each summed
           ' column keeps its source name through AS, so FieldNames constants still work as column
           ' names on this table. Under standard SQL, SUM skips NULLs and gives NULL when every
           ' value in a group is NULL, so a summed column can come back as DBNull.
           Dim sql = "SELECT
SUM(dbo.vw_PaymentPricingSales.GrossSales) AS GrossSales,
SUM(dbo.vw_PaymentPricingSales.SalesActual) AS SalesActual,
SUM(dbo.vw_PaymentPricingSales.SalesTotal) AS SalesTotal,
SUM(dbo.vw_PaymentPricingSales.SoldTce) AS SoldTce,
SUM(dbo.vw_PaymentPricingSales.Quantity) AS Quantity,
SUM(dbo.vw_PaymentPricingSales.InwardsProductQuantity) AS InwardsProductQuantity,
dbo.vw_PaymentPricingSales.PaymentAccountId,
SUM(dbo.vw_PaymentPricingSales.TotalDespatchCosts) AS TotalDespatchCosts,
SUM(dbo.vw_PaymentPricingSales.TotalPaymentAccountCosts) AS TotalPaymentAccountCosts,
SUM(dbo.vw_PaymentPricingSales.PaidTotalDespatchCosts) AS PaidTotalDespatchCosts,
SUM(dbo.vw_PaymentPricingSales.PaidTotalPaymentAccountCosts) AS PaidTotalPaymentAccountCosts,
SUM(dbo.vw_PaymentPricingSales.SoldWeight) AS SoldWeight,
dbo.vw_PaymentPricingSales.PlantingId,
dbo.vw_PaymentPricingSales.PlantingSeasonId,
dbo.vw_PaymentPricingSales.SupplierId,
dbo.vw_PaymentPricingSales.SubVarietyId,
dbo.vw_PaymentPricingSales.ProduceId,
dbo.vw_PaymentPricingSales.VarietyId,
dbo.vw_PaymentPricingSales.PaymentGroupId,
dbo.vw_PaymentPricingSales.FreightChargeTypeId,
dbo.vw_PaymentPricingSales.ProductId,
dbo.vw_PaymentPricingSales.InwardsReceiptId,
dbo.vw_PaymentPricingSales.PickTypeId,
dbo.vw_PaymentPricingSales.DespatchId,
dbo.vw_PaymentPricingSales.PackedOnDate,
dbo.vw_PaymentPricingSales.HarvestDate,
SUM(dbo.vw_PaymentPricingSales.TotalCreditCosts) AS TotalCreditCosts,
SUM(dbo.vw_PaymentPricingSales.PaidTotalCreditCosts) AS PaidTotalCreditCosts,
SUM(dbo.vw_PaymentPricingSales.TotalDebitCosts) AS TotalDebitCosts,
SUM(dbo.vw_PaymentPricingSales.PaidTotalDebitCosts) AS PaidTotalDebitCosts
FROM dbo.vw_PaymentPricingSales
"
           ' Must list exactly the non-summed columns of the SELECT above, because SQL rejects a
           ' selected column that is neither aggregated nor grouped. A key column added to one
           ' string must therefore be added to the other. Since ReceiptedDate is in neither list,
           ' rows that differ only in ReceiptedDate fall into one group and their measures are
           ' added together.
           Dim groupBy As String = " GROUP BY
dbo.vw_PaymentPricingSales.PaymentAccountId,
dbo.vw_PaymentPricingSales.PlantingId,
dbo.vw_PaymentPricingSales.PlantingSeasonId,
dbo.vw_PaymentPricingSales.SupplierId,
dbo.vw_PaymentPricingSales.SubVarietyId,
dbo.vw_PaymentPricingSales.ProduceId,
dbo.vw_PaymentPricingSales.VarietyId,
dbo.vw_PaymentPricingSales.PaymentGroupId,
dbo.vw_PaymentPricingSales.FreightChargeTypeId,
dbo.vw_PaymentPricingSales.ProductId,
dbo.vw_PaymentPricingSales.InwardsReceiptId,
dbo.vw_PaymentPricingSales.PickTypeId,
dbo.vw_PaymentPricingSales.DespatchId,
dbo.vw_PaymentPricingSales.PackedOnDate,
dbo.vw_PaymentPricingSales.HarvestDate
"

           Try

               ' The where text is built inline from the same filterArgs and, as a where clause,
               ' limits which view rows are summed rather than testing the summed totals.
               ' String.Empty and groupBy take the argument positions that ListAsDataTable fills
               ' with orderBy and top, so the grouping clause reaches CreateCommand through that
               ' last argument.
               Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, tx, filterArgs, sql, Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs), String.Empty, groupBy)
                   ' Gives the grouped query 300 seconds, or five minutes, before it times out.
                   ' ListAsDataTable sets no timeout, so its command keeps the provider's default.
                   dbCmd.CommandTimeout = 300
                   dr = Torvovia.Core.Data.ExecuteDataTable(sysArgs, tx, dbCmd)
               End Using
               ' If no view row passes the filters, GROUP BY produces no groups, so the caller
               ' gets an empty table rather than a single row of NULL sums.
               Return dr
           Catch ex As Exception
               ' Wraps failures the same way as ListAsDataTable does. Here
               ' CreateWhereFromArrayList is called inside the Try, so its errors are rewrapped
               ' too.
               Throw New Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
	''' Filter Arguments class.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary> GrossSales Property </summary>
		<Torvovia.Interfaces.RadPropertyKey(vw_PaymentPricingSales.TABLE_NAME, FieldNames.GrossSales)>
		<ComponentModel.DisplayName("False")>
           Public Property GrossSales(Optional arithOperator As String = "=") As Decimal
               Get
                   ' Reads the value stored in the base class under this view and column, with
                   ' Decimal.Zero passed as the fallback. The arithOperator argument is not part
                   ' of the lookup, so GrossSales(">") and GrossSales() read the same value.
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.GrossSales, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   ' Records a filter on the GrossSales column with the given operator, which
                   ' defaults to equals. For example, setting GrossSales(">=") to 1000 passes the
                   ' value 1000, DbType.Decimal and the operator >= to SetFilter. The DbType given
                   ' here is recorded with the value, so it must suit the column's type.
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.GrossSales, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> SalesActual Property </summary>
           Public Property SalesActual(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SalesActual, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SalesActual, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> SalesTotal Property </summary>
           Public Property SalesTotal(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SalesTotal, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SalesTotal, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> SoldTce Property </summary>
           Public Property SoldTce(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SoldTce, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SoldTce, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> Quantity Property </summary>
           Public Property Quantity(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.Quantity, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> InwardsProductQuantity Property </summary>
           Public Property InwardsProductQuantity(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.InwardsProductQuantity, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.InwardsProductQuantity, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PaymentAccountId Property </summary>
           Public Property PaymentAccountId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaymentAccountId, 0)
               End Get
               Set(ByVal Value As Int32)
                   ' Integer key setters follow the same pattern with DbType.Int32, and their
                   ' getters pass 0 as the fallback in place of Decimal.Zero.
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           ''' <summary>
           ''' Filters PaymentAccountId against a whole list of ids under the same column name as
           ''' the single-value property, and has no getter. It calls a SetFilter overload that
           ''' takes two extra arguments, both supplied here as the property's own name through
           ''' NameOf.
           ''' </summary>
           Public WriteOnly Property PaymentAccountIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, NameOf(PaymentAccountIds), NameOf(PaymentAccountIds))
               End Set
           End Property
           ''' <summary> TotalDespatchCosts Property </summary>
           Public Property TotalDespatchCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalDespatchCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalDespatchCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> TotalPaymentAccountCosts Property </summary>
           Public Property TotalPaymentAccountCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalPaymentAccountCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalPaymentAccountCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PaidTotalPaymentAccountCosts Property </summary>
           Public Property PaidTotalPaymentAccountCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalPaymentAccountCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalPaymentAccountCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PaidTotalDespatchCosts Property </summary>
           Public Property PaidTotalDespatchCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalDespatchCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalDespatchCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> TotalCreditCosts Property </summary>
           Public Property TotalCreditCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalCreditCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalCreditCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PaidTotalCreditCosts Property </summary>
           Public Property PaidTotalCreditCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalCreditCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalCreditCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> TotalDebitCosts Property </summary>
           Public Property TotalDebitCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalDebitCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.TotalDebitCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PaidTotalDebitCosts Property </summary>
           Public Property PaidTotalDebitCosts(Optional arithOperator As String = "=") As Decimal
               Get
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalDebitCosts, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaidTotalDebitCosts, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PlantingId Property </summary>
           Public Property PlantingId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PlantingId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PlantingId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           ''' <summary>
           ''' Follows the same list pattern for PlantingId: the values go in as Int32 under the
           ''' PlantingId column, and NameOf supplies PlantingIds for both extra arguments.
           ''' </summary>
           Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, NameOf(PlantingIds), NameOf(PlantingIds))
               End Set
           End Property
           ''' <summary> PlantingSeasonId Property </summary>
           Public Property PlantingSeasonId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PlantingSeasonId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PlantingSeasonId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property PlantingSeasonIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PlantingSeasonId, DbType.Int32, value, arithOperator, NameOf(PlantingSeasonIds), NameOf(PlantingSeasonIds))
               End Set
           End Property
           ''' <summary> SupplierId Property </summary>
           Public Property SupplierId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SupplierId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, NameOf(SupplierIds), NameOf(SupplierIds))
               End Set
           End Property
           ''' <summary> SubVarietyId Property </summary>
           Public Property SubVarietyId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SubVarietyId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, NameOf(SubVarietyIds), NameOf(SubVarietyIds))
               End Set
           End Property
           ''' <summary> ProduceId Property </summary>
           Public Property ProduceId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ProduceId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, NameOf(ProduceIds), NameOf(ProduceIds))
               End Set
           End Property
           ''' <summary> VarietyId Property </summary>
           Public Property VarietyId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.VarietyId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, NameOf(VarietyIds), NameOf(VarietyIds))
               End Set
           End Property
           ''' <summary> PaymentGroupId Property </summary>
           Public Property PaymentGroupId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaymentGroupId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaymentGroupId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property PaymentGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator, NameOf(PaymentGroupIds), NameOf(PaymentGroupIds))
               End Set
           End Property
           ''' <summary> FreightChargeTypeId Property </summary>
           Public Property FreightChargeTypeId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.FreightChargeTypeId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.FreightChargeTypeId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property FreightChargeTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.FreightChargeTypeId, DbType.Int32, value, arithOperator, NameOf(FreightChargeTypeIds), NameOf(FreightChargeTypeIds))
               End Set
           End Property
           ''' <summary> InwardsReceiptId Property </summary>
           Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.InwardsReceiptId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, NameOf(InwardsReceiptIds), NameOf(InwardsReceiptIds))
               End Set
           End Property
           ''' <summary> ProductId Property </summary>
           Public Property ProductId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ProductId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ProductId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, NameOf(ProductIds), NameOf(ProductIds))
               End Set
           End Property
           ''' <summary> ReceiptedDate Property </summary>
           Public Property ReceiptedDate(Optional arithOperator As String = "=") As DateTime
               Get
                   ' Date getters pass DateTime.MinValue as their fallback, matching the
                   ' DbType.DateTime that their setters record.
                   Return MyBase.GetFilterValue(Of DateTime)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ReceiptedDate, DateTime.MinValue)
               End Get
               Set(ByVal Value As DateTime)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, Value, arithOperator)
               End Set
           End Property
           ''' <summary>
           ''' Sets a from/to filter on ReceiptedDate through the base SetDateRange rather than
           ''' SetFilter, so no operator is passed. ReceiptedDate is not among GetSalesForPricing's
           ''' columns, but a filter on it can still narrow that query because filters go into the
           ''' where clause rather than the select list.
           ''' </summary>
           Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
               SetDateRange(vw_PaymentPricingSales.TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
           End Sub
           ''' <summary> SoldWeight Property </summary>
           Public Property SoldWeight(Optional arithOperator As String = "=") As Decimal
               Get
                   ' SoldWeight is summed in GetSalesForPricing, so a filter here tests each view
                   ' row's own weight before the addition, not the group's total weight.
                   Return MyBase.GetFilterValue(Of Decimal)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SoldWeight, Decimal.Zero)
               End Get
               Set(ByVal Value As Decimal)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.SoldWeight, DbType.Decimal, Value, arithOperator)
               End Set
           End Property
           ''' <summary> PickTypeId Property </summary>
           Public Property PickTypeId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PickTypeId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PickTypeId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property PickTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PickTypeId, DbType.Int32, value, arithOperator, NameOf(PickTypeIds), NameOf(PickTypeIds))
               End Set
           End Property
           ''' <summary> DespatchId Property </summary>
           Public Property DespatchId(Optional arithOperator As String = "=") As Int32
               Get
                   Return MyBase.GetFilterValue(Of Int32)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.DespatchId, 0)
               End Get
               Set(ByVal Value As Int32)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, Value, arithOperator)
               End Set
           End Property
           Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
               Set(value As List(Of Integer))
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, NameOf(DespatchIds), NameOf(DespatchIds))
               End Set
           End Property
           ''' <summary> HarvestDate Property </summary>
           Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
               Get
                   Return MyBase.GetFilterValue(Of DateTime)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.HarvestDate, DateTime.MinValue)
               End Get
               Set(ByVal Value As DateTime)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, Value, arithOperator)
               End Set
           End Property
           ''' <summary>
           ''' HarvestDate is one of GetSalesForPricing's grouping keys, so a range here narrows the
           ''' rows read while each distinct harvest date inside the range still produces its own
           ''' summed rows.
           ''' </summary>
           Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
               SetDateRange(vw_PaymentPricingSales.TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
           End Sub
           ''' <summary> PackedOnDate Property </summary>
           Public Property PackedOnDate(Optional arithOperator As String = "=") As DateTime
               Get
                   Return MyBase.GetFilterValue(Of DateTime)(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PackedOnDate, DateTime.MinValue)
               End Get
               Set(ByVal Value As DateTime)
                   SetFilter(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, Value, arithOperator)
               End Set
           End Property
           ''' <summary>
           ''' PackedOnDate is also a grouping key in GetSalesForPricing, so pack dates inside the
           ''' range stay separate result rows instead of being added together.
           ''' </summary>
           Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
               SetDateRange(vw_PaymentPricingSales.TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
           End Sub
       End Class

       ''' <summary>
       ''' Defines the FieldNames for the vw_PaymentPricingSales table.</summary> 
       Public Class FieldNames
           ''' <summary>
           '''  Property GrossSales</summary>
           Public Const GrossSales As String = "GrossSales"
           ''' <summary>
           '''  Property SalesActual</summary>
           Public Const SalesActual As String = "SalesActual"
           ''' <summary>
           '''  Property SalesTotal</summary>
           Public Const SalesTotal As String = "SalesTotal"
           ''' <summary>
           '''  Property SoldTce</summary>
           Public Const SoldTce As String = "SoldTce"
           ''' <summary>
           '''  Property Quantity</summary>
           Public Const Quantity As String = "Quantity"
           ''' <summary>
           '''  Property InwardsProductQuantity</summary>
           Public Const InwardsProductQuantity As String = "InwardsProductQuantity"
           ''' <summary>
           '''  Property PaymentAccountId</summary>
           Public Const PaymentAccountId As String = "PaymentAccountId"
           ''' <summary>
           '''  Property TotalDespatchCosts</summary>
           Public Const TotalDespatchCosts As String = "TotalDespatchCosts"
           ''' <summary>
           '''  Property TotalPaymentAccountCosts</summary>
           Public Const TotalPaymentAccountCosts As String = "TotalPaymentAccountCosts"
           ''' <summary>
           '''  Property PaidTotalPaymentAccountCosts</summary>
           Public Const PaidTotalPaymentAccountCosts As String = "PaidTotalPaymentAccountCosts"
           ''' <summary>
           '''  Property PaidTotalDespatchCosts</summary>
           Public Const PaidTotalDespatchCosts As String = "PaidTotalDespatchCosts"
           ''' <summary>
           '''  Property TotalCreditCosts</summary>
           Public Const TotalCreditCosts As String = "TotalCreditCosts"
           ''' <summary>
           '''  Property PaidTotalCreditCosts</summary>
           Public Const PaidTotalCreditCosts As String = "PaidTotalCreditCosts"
           ''' <summary>
           '''  Property TotalDebitCosts</summary>
           Public Const TotalDebitCosts As String = "TotalDebitCosts"
           ''' <summary>
           '''  Property PaidTotalDebitCosts</summary>
           Public Const PaidTotalDebitCosts As String = "PaidTotalDebitCosts"
           ''' <summary>
           '''  Property PlantingId</summary>
           Public Const PlantingId As String = "PlantingId"
           ''' <summary>
           '''  Property PlantingSeasonId</summary>
           Public Const PlantingSeasonId As String = "PlantingSeasonId"
           ''' <summary>
           '''  Property SupplierId</summary>
           Public Const SupplierId As String = "SupplierId"
           ''' <summary>
           '''  Property SubVarietyId</summary>
           Public Const SubVarietyId As String = "SubVarietyId"
           ''' <summary>
           '''  Property ProduceId</summary>
           Public Const ProduceId As String = "ProduceId"
           ''' <summary>
           '''  Property VarietyId</summary>
           Public Const VarietyId As String = "VarietyId"
           ''' <summary>
           '''  Property PaymentGroupId</summary>
           Public Const PaymentGroupId As String = "PaymentGroupId"
           ''' <summary>
           '''  Property FreightChargeTypeId</summary>
           Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
           ''' <summary>
           '''  Property InwardsReceiptId</summary>
           Public Const InwardsReceiptId As String = "InwardsReceiptId"
           ''' <summary>
           '''  Property ProductId</summary>
           Public Const ProductId As String = "ProductId"
           ''' <summary>
           '''  Property ReceiptedDate</summary>
           Public Const ReceiptedDate As String = "ReceiptedDate"
           ''' <summary>
           '''  Property SoldWeight</summary>
           Public Const SoldWeight As String = "SoldWeight"
           ''' <summary>
           '''  Property PickTypeId</summary>
           Public Const PickTypeId As String = "PickTypeId"
           ''' <summary>
           '''  Property DespatchId</summary>
           Public Const DespatchId As String = "DespatchId"
           ''' <summary>
           '''  Property HarvestDate</summary>
           Public Const HarvestDate As String = "HarvestDate"
           ''' <summary>
           '''  Property PackedOnDate</summary>
           Public Const PackedOnDate As String = "PackedOnDate"

           ''' <summary>
           '''  The select clause to select from table vw_PaymentPricingSales</summary>
           ''' <remarks>Use this field list to be assured of the order of the fields.</remarks>
           Public Const OpenRecordSelect As String = "SELECT  GrossSales, SalesActual, SalesTotal, SoldTce, Quantity, InwardsProductQuantity, PaymentAccountId, TotalDespatchCosts, TotalPaymentAccountCosts, PaidTotalPaymentAccountCosts, PaidTotalDespatchCosts, TotalCreditCosts, PaidTotalCreditCosts, TotalDebitCosts, PaidTotalDebitCosts, PlantingId, PlantingSeasonId, SupplierId, SubVarietyId, ProduceId, VarietyId, PaymentGroupId, FreightChargeTypeId, InwardsReceiptId, ProductId, ReceiptedDate, SoldWeight, PickTypeId, DespatchId, HarvestDate, PackedOnDate FROM dbo.vw_PaymentPricingSales"

		''' <summary>
		''' Returns an array of all the fieldnames</summary>
		Public Shared Function ToArray() As String()
			' Returns the 31 column names in the same order as ListAsDataTable's select list and
			' ListAsDataTableColumnIndex, so position i of the array names column i of that table.
			' The array literal builds a new array on each call, so a caller may change the result
			' without affecting the constants or later calls.
			Return { _
			GrossSales, _
			SalesActual, _
			SalesTotal, _
			SoldTce, _
			Quantity, _
			InwardsProductQuantity, _
			PaymentAccountId, _
			TotalDespatchCosts, _
			TotalPaymentAccountCosts, _
			PaidTotalPaymentAccountCosts, _
			PaidTotalDespatchCosts, _
			TotalCreditCosts, _
			PaidTotalCreditCosts, _
			TotalDebitCosts, _
			PaidTotalDebitCosts, _
			PlantingId, _
			PlantingSeasonId, _
			SupplierId, _
			SubVarietyId, _
			ProduceId, _
			VarietyId, _
			PaymentGroupId, _
			FreightChargeTypeId, _
			InwardsReceiptId, _
			ProductId, _
			ReceiptedDate, _
			SoldWeight, _
			PickTypeId, _
			DespatchId, _
			HarvestDate, _
			PackedOnDate _
			}
		End Function

	End Class
	''' <summary>
	''' ListAsDataTable ColumnIndex enumeration.
	'''	</summary>
	Public Enum ListAsDataTableColumnIndex
		''' <summary>
		''' Values are zero-based column positions in the table returned by ListAsDataTable. For
		''' example, row(ListAsDataTableColumnIndex.SoldWeight) reads position 26, which that select
		''' list fills with SoldWeight.
		''' </summary>
		GrossSales = 0
		SalesActual = 1
		SalesTotal = 2
		SoldTce = 3
		Quantity = 4
		InwardsProductQuantity = 5
		''' <summary>
		''' PaymentAccountId is at 6 here and also at 6 in GetSalesForPricing, but the two orders
		''' differ from position 9 onward, so these values hold only for ListAsDataTable's table.
		''' </summary>
		PaymentAccountId = 6
		TotalDespatchCosts = 7
		TotalPaymentAccountCosts = 8
		PaidTotalPaymentAccountCosts = 9
		PaidTotalDespatchCosts = 10
		TotalCreditCosts = 11
		PaidTotalCreditCosts = 12
		TotalDebitCosts = 13
		PaidTotalDebitCosts = 14
		PlantingId = 15
		PlantingSeasonId = 16
		SupplierId = 17
		SubVarietyId = 18
		ProduceId = 19
		VarietyId = 20
		PaymentGroupId = 21
		FreightChargeTypeId = 22
		InwardsReceiptId = 23
		ProductId = 24
		''' <summary>
		''' ReceiptedDate at 25 appears only in ListAsDataTable's output; GetSalesForPricing returns
		''' 30 columns, indexed 0 to 29, and none of them is ReceiptedDate.
		''' </summary>
		ReceiptedDate = 25
		SoldWeight = 26
		PickTypeId = 27
		DespatchId = 28
		HarvestDate = 29
		''' <summary>
		''' The last value, 30, makes 31 positions, matching the 31 columns that ListAsDataTable
		''' selects and that FieldNames.ToArray names.
		''' </summary>
		PackedOnDate = 30
	End Enum
End Class
