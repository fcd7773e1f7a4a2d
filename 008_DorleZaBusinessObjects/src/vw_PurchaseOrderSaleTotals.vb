' Reads rows from the dbo.vw_PurchaseOrderSaleTotals view into a DataTable and can collapse them
' into one row per purchase order and received product. The constructor stores the system
' arguments and the transaction, and every query reuses them. FilterArguments records typed column
' conditions, which ListAsDataTable turns into a WHERE clause through CreateWhereFromArrayList.
' GetConsolidatedDataSource calls ListAsDataTable, groups the rows by the two ids and sums the
' money and quantity columns. FieldNames and GetPropertysFieldName map class property names to the
' view's column names, several of which contain spaces.
Imports Torvovia.Core
<System.Runtime.Serialization.DataContract()> _
Public Class vw_PurchaseOrderSaleTotals

#Region " Class Level Variables "

	''' <summary>
	''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable
	''' on every query.
	''' </summary>
	Dim mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Passed to both command creation and execution, so queries run inside whatever transaction
	''' the caller supplied to the constructor.
	''' </summary>
	Dim mdbTransaction As System.Data.Common.DbTransaction

#End Region

#Region " Constants "

	''' <summary>
	''' Used as the table key in the RadPropertyKey attribute and in every SetFilter and
	''' GetFilterValue call, and returned by TableName.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PurchaseOrderSaleTotals"

#End Region

#Region " Field Names "

	''' <summary>
	''' Holds the column names exactly as the view exposes them, so a name like "Total Sale" needs
	''' square brackets when written into SQL, as ListAsDataTable does.
	''' </summary>
	Public Class FieldNames

		Public Const PurchaseOrderId As String = "PurchaseOrderId"
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		Public Const ReceivedProductId As String = "ReceivedProductId"
		Public Const TotalSale As String = "Total Sale"
		Public Const ReceiptNumber As String = "Receipt Number"
		Public Const OrderId As String = "OrderID"
		Public Const DespatchId As String = "DespatchID"
		Public Const DespatchRef As String = "Despatch Ref"
		Public Const ProductId As String = "ProductId"
		Public Const ProductCode As String = "Product Code"
		Public Const TotalCredit As String = "Total Credit"
		Public Const Profit As String = "Profit"
		Public Const Quantity As String = "Quantity"


		Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderId, InwardsReceiptId, ReceivedProductId, Total Sale, Receipt Number, OrderID, DespatchID, Despatch Ref, ProductId, Product Code, Total Credit, Profit, Quantity FROM dbo.vw_PurchaseOrderSaleTotals"

		''' <summary>
		'''  Provides a string array which includes all fields on the table.
		''' </summary>
		''' <returns></returns>
		''' <remarks>
		''' This is used when we wish to retrieve from a view and limit the fields
		''' retrieved to those of a particular table.
		''' </remarks>
		Public Shared Function ToArray() As String()


			' Lists the columns in the same order as ListAsDataTableColumnIndex, so position 3 is
			' "Total Sale" and position 12 is "Quantity".
			Return New String() {PurchaseOrderId, InwardsReceiptId, ReceivedProductId, TotalSale, ReceiptNumber, OrderId, DespatchId, DespatchRef, ProductId, ProductCode, TotalCredit, Profit, Quantity}
		End Function

	End Class

	''' <summary>
	''' Gets the fieldName related to the given property of the class
	''' </summary>
	''' <param name="m"></param>
	''' <returns></returns>
	''' <remarks>
	''' This does not handle aggregate Property.
	''' An aggregate Property is one that uses another table and applies an aggregation 
	''' function such as a SUM() or COUNT() to get its values.
	''' </remarks>
	Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		' Matches on the member's name, so a property named TotalSale maps to the column "Total
		' Sale" and ReceiptNumber maps to "Receipt Number".
		Select Case m.Name
			Case "PurchaseOrderId" : Return FieldNames.PurchaseOrderId
			Case "InwardsReceiptId" : Return FieldNames.InwardsReceiptId
			Case "ReceivedProductId" : Return FieldNames.ReceivedProductId
			Case "TotalSale" : Return FieldNames.TotalSale
			Case "ReceiptNumber" : Return FieldNames.ReceiptNumber
			Case "OrderId" : Return FieldNames.OrderId
			Case "DespatchId" : Return FieldNames.DespatchId
			Case "DespatchRef" : Return FieldNames.DespatchRef
			Case "ProductId" : Return FieldNames.ProductId
			Case "ProductCode" : Return FieldNames.ProductCode
			Case "TotalCredit" : Return FieldNames.TotalCredit
			Case "Profit" : Return FieldNames.Profit
			Case "Quantity" : Return FieldNames.Quantity
			' Any other member, such as TableName, ends in a NotSupportedException that quotes the
			' property name.
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region " To String "

	Public Overrides Function ToString() As String
		' Returns the class name "vw_PurchaseOrderSaleTotals" rather than any row data.
		Return Me.GetType.Name
	End Function

#End Region

#Region " Table Name "

	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

#End Region

#Region " Filter "

	''' <summary>
	''' Each getter returns the value already recorded for its column, or a default of 0, 0.0 or ""
	''' when nothing has been set. Each setter records the value together with its DbType and an
	''' operator that defaults to "=".
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Only PurchaseOrderId carries this attribute tying it to the view and column.
		''' </summary>
		<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.PurchaseOrderId)> _
		<System.ComponentModel.DisplayName("False")> _
		Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PurchaseOrderId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Write-only list form for the same column, with no getter. It passes two extra names to
		''' SetFilter that the single-value setter does not pass.
		''' </summary>
		Public WriteOnly Property PurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, System.Data.DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
			End Set
		End Property

		Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
			End Set
		End Property

		Public Property ReceivedProductId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReceivedProductId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ReceivedProductId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property ReceivedProductIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ReceivedProductId, System.Data.DbType.Int32, value, arithOperator, "ReceivedProductIds", "ReceivedProductIds")
			End Set
		End Property

		''' <summary>
		''' Recorded as DbType.Decimal, the same as Profit and Quantity.
		''' </summary>
		Public Property TotalSale(Optional arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalSale, 0)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.TotalSale, System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property ReceiptNumber(Optional arithOperator As String = "=") As String
			Get
				' String filters read back as "" when no value is set, rather than Nothing.
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReceiptNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.ReceiptNumber, System.Data.DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property OrderId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property

		Public Property DespatchId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property

		Public Property DespatchRef(Optional arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.DespatchRef, System.Data.DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		Public Property ProductCode(Optional arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.ProductCode, System.Data.DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Typed as Double and sent as DbType.Double, while the other money columns use Decimal.
		''' </summary>
		Public Property TotalCredit(Optional arithOperator As String = "=") As Double
			Get
				Return Me.GetFilterValue(Of Double)(TABLE_NAME, FieldNames.TotalCredit, 0.0)
			End Get
			Set(value As Double)
				SetFilter(TABLE_NAME, FieldNames.TotalCredit, System.Data.DbType.Double, value, arithOperator)
			End Set
		End Property

		Public Property Profit(Optional arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Profit, 0)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Profit, System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property Quantity(Optional arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

	End Class

#End Region

#Region " List As Data Table "

	''' <summary>
	'''   Lists this instance.
	''' </summary>
	''' <returns>DataTable.</returns>
	''' <exception cref="System.Exception"></exception>
	''' <remarks>
	'''  Provides a list of records on the vw_PurchaseOrderSaleTotals view. 
	''' </remarks>
	Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		' Both orderBy and limit stay empty, so CreateCommand receives no ordering or row limit.
		Dim orderBy As String = String.Empty
		Dim limit As String = String.Empty

		Dim dt As System.Data.DataTable = Nothing
		' Qualifies every column with the view name and brackets names that contain spaces. It
		' also adds a constant 0.00 column named [Total Debit], which does not exist in
		' FieldNames, so the result has 14 columns with Total Debit placed between Total Credit
		' and Profit.
		Dim sql As String = "SELECT  dbo.vw_PurchaseOrderSaleTotals.PurchaseOrderId, dbo.vw_PurchaseOrderSaleTotals.InwardsReceiptId, dbo.vw_PurchaseOrderSaleTotals.ReceivedProductId, dbo.vw_PurchaseOrderSaleTotals.[Total Sale], dbo.vw_PurchaseOrderSaleTotals.[Receipt Number], dbo.vw_PurchaseOrderSaleTotals.OrderID, dbo.vw_PurchaseOrderSaleTotals.DespatchID, dbo.vw_PurchaseOrderSaleTotals.[Despatch Ref], dbo.vw_PurchaseOrderSaleTotals.ProductId, dbo.vw_PurchaseOrderSaleTotals.[Product Code], dbo.vw_PurchaseOrderSaleTotals.[Total Credit], 0.00 AS [Total Debit], dbo.vw_PurchaseOrderSaleTotals.Profit, dbo.vw_PurchaseOrderSaleTotals.Quantity FROM dbo.vw_PurchaseOrderSaleTotals"

		' The WHERE text is built from whatever conditions filterArgs has recorded, before the
		' command is created.
		Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		sql = "SELECT  dbo.vw_PurchaseOrderSaleTotals.PurchaseOrderId, dbo.vw_PurchaseOrderSaleTotals.InwardsReceiptId, dbo.vw_PurchaseOrderSaleTotals.ReceivedProductId, dbo.vw_PurchaseOrderSaleTotals.[Total Sale], dbo.vw_PurchaseOrderSaleTotals.[Receipt Number], dbo.vw_PurchaseOrderSaleTotals.OrderID, dbo.vw_PurchaseOrderSaleTotals.DespatchID, dbo.vw_PurchaseOrderSaleTotals.[Despatch Ref], dbo.vw_PurchaseOrderSaleTotals.ProductId, dbo.vw_PurchaseOrderSaleTotals.[Product Code], dbo.vw_PurchaseOrderSaleTotals.[Total Credit], 0.00 AS [Total Debit], dbo.vw_PurchaseOrderSaleTotals.Profit, dbo.vw_PurchaseOrderSaleTotals.Quantity FROM dbo.vw_PurchaseOrderSaleTotals"

		Try
			' CreateCommand receives the base SELECT, the WHERE, order and limit strings and
			' filterArgs together. The Using block disposes the command once the table has been
			' filled.
			Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, strWhere, orderBy, limit)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			Return dt
		Catch ex As Exception
			' Every failure is rethrown as a plain Exception that carries only the message, so the
			' original exception type and stack trace do not reach the caller.
			Throw New System.Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	'''   Initializes a new instance of the <see cref="vw_PurchaseOrderSaleTotals"/> class.
	''' </summary>
	''' <param name="sysArgs">The system arguments.</param>
	''' <param name="transaction">The transaction.</param>
	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
		' Only stores the arguments. No query runs until ListAsDataTable is called.
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	''' <summary>
	''' The values follow the FieldNames order, 0 through 12.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		PurchaseOrderId = 0
		InwardsReceiptId = 1
		ReceivedProductId = 2
		TotalSale = 3
		ReceiptNumber = 4
		OrderId = 5
		DespatchId = 6
		DespatchRef = 7
		ProductId = 8
		ProductCode = 9
		TotalCredit = 10
		Profit = 11
		Quantity = 12
	End Enum

#End Region

#Region " ReadOnly Data Table "

	''' <summary>
	''' The consolidated table has the same columns as ListAsDataTable's result, because it is
	''' cloned from it, but it holds one row per PurchaseOrderId and ReceivedProductId pair.
	''' </summary>
	Public Function GetConsolidatedDataSource(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		'Get data table
		Dim currentData As DataTable = ListAsDataTable(filterArgs)

		' Create a new DataTable that is a clone of the original
		Dim consolidatedData As DataTable = currentData.Clone()

		' The anonymous type uses Key fields, so groups compare by value. For example, three
		' source rows for purchase order 5 and received product 12 form one group.
		Dim GroupedRows = currentData.AsEnumerable().GroupBy(Function(line) New With {
								Key .poId = line.NzInt("PurchaseOrderId"),
								Key .prodId = line.NzInt("ReceivedProductId")})

		' Now loop through each line in the line group.
		For Each group In GroupedRows
			' Add a new row to the new data table.
			Dim newRow = consolidatedData.NewRow

			' Populate new row with data from original - clone it.
			newRow.ItemArray = DirectCast(group(0).ItemArray.Clone, Object())

			' Update summing columns with the grand total.
			newRow("Total Sale") = group.Sum(Function(r) r.NzDec("Total Sale"))
			' Together with the lines around it, this replaces each summed column with the group
			' total. For example, Total Credit values of 10, 15 and 5 in one group become 30 in
			' the new row.
			newRow("Total Credit") = group.Sum(Function(r) r.NzDec("Total Credit"))
			newRow("Profit") = group.Sum(Function(r) r.NzDec("Profit"))
			' Columns that are not summed, such as InwardsReceiptId, OrderID, DespatchID and
			' Receipt Number, keep the values of the first row in the group.
			newRow("Quantity") = group.Sum(Function(r) r.NzDec("Quantity"))

			' Add the row to the consolidated table
			consolidatedData.Rows.Add(newRow)
		Next

		' The key is set after all rows are added. Each group produces exactly one row, so callers
		' can use Rows.Find with a purchase order id and a received product id.
		consolidatedData.PrimaryKey = New DataColumn() {consolidatedData.Columns("PurchaseOrderId"), consolidatedData.Columns("ReceivedProductId")}

		' If the filter matches no rows, the result is an empty table with the same columns and
		' primary key.
		Return consolidatedData

	End Function

#End Region

End Class
