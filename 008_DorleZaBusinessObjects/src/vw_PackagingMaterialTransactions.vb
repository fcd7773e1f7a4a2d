' Reads rows from the database view vw_PackagingMaterialTransactions into a DataTable, filtered by
' caller-supplied criteria and sorted by transaction date, newest first. An instance holds the
' system arguments and an optional transaction from its constructor, and ListAsDataTable uses both
' for every query. The nested FilterArguments class records criteria keyed by this view's name and
' a FieldNames column constant. FieldNames, GetPropertysFieldName, the SELECT lists and
' ListAsDataTableColumnIndex each repeat the same seventeen columns in the same order. A column
' added or renamed in the view must be changed in all of them.
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

<Runtime.Serialization.DataContract()> _
Public Class vw_PackagingMaterialTransactions

#Region "    Properties Members"

	''' <summary>
	''' Passed unchanged to CreateCommand and ExecuteDataTable on every query this instance runs.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Set only by the constructor and passed to both query calls, so the read runs inside whatever
	''' transaction the caller supplied.
	''' </summary>
	Private mdbTransaction As System.Data.Common.DbTransaction

	Public Const TABLE_NAME As String = "vw_PackagingMaterialTransactions"

#End Region

#Region "    Support Methods"

	''' <summary>
	''' Maps a FilterArguments property name to its column name in the view. For example,
	''' "TransactionDate" becomes "Transaction Date" and "CostPrice" stays "CostPrice". The mapping
	''' repeats the FieldNames constants by hand, so the two must be kept in step.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

		Select Case m.Name

			Case "PackagingMaterialId"
				Return "PackagingMaterialId"
			Case "PackagingMaterialInventoryId"
				Return "PackagingMaterialInventoryId"
			Case "TransactionDate"
				Return "Transaction Date"
			Case "AppUser"
				Return "App User"
			Case "Facility"
				Return "Facility"
			Case "AdjustedAvailableStock"
				Return "Adjusted Available Stock"
			Case "CurrentAvailableStock"
				Return "Current Available Stock"
			Case "AdjustedInUse"
				Return "Adjusted In Use"
			Case "CurrentInUse"
				Return "Current In Use"
			Case "OrderType"
				Return "Order Type"
			Case "Reference"
				Return "Reference"
			Case "CostPrice"
				Return "CostPrice"
			Case "InvoiceChargeRate"
				Return "InvoiceChargeRate"
			Case "AdjustmentReasonCode"
				Return "AdjustmentReasonCode"
			Case "BatchNumber"
				Return "Batch Number"
			Case "PackagingLocation"
				Return "Packaging Location"
			Case "ReturnLocation"
				Return "Return Location"

			' Any name not listed throws, including the list-valued properties such as
			' PackagingMaterialIds and TransactionDateRangeSet. Such members cannot be resolved
			' here.
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the class name rather than any row data.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' List the <see cref="vw_PackagingMaterialTransactions">vw_PackagingMaterialTransactions Records</see> as a <see cref="DataTable">DataTable</see> object. 
	''' </summary>
	''' <param name="filterArgs">The filter arguments that apply to this method.</param>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' options stays empty, so CreateCommand receives only the column list, the where criteria
		' and the sort.
		Dim whereCriteria As String
		Dim sort As String = String.Empty
		Dim options As String = String.Empty

		' Column names containing spaces are wrapped in square brackets, for example [Transaction
		' Date]; single-word names are left bare. Keep this quoting when adding a column. The
		' column order here is what ListAsDataTableColumnIndex counts on.
		Dim select_fields As String = "SELECT " &
				" dbo." & TABLE_NAME & "." & FieldNames.PackagingMaterialId & "," &
				" dbo." & TABLE_NAME & "." & FieldNames.PackagingMaterialInventoryId & "," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.TransactionDate & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.AppUser & "]," &
				" dbo." & TABLE_NAME & "." & FieldNames.Facility & "," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.AdjustedAvailableStock & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.CurrentAvailableStock & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.AdjustedInUse & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.CurrentInUse & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.OrderType & "]," &
				" dbo." & TABLE_NAME & "." & FieldNames.Reference & "," &
				" dbo." & TABLE_NAME & "." & FieldNames.CostPrice & "," &
				" dbo." & TABLE_NAME & "." & FieldNames.InvoiceChargeRate & "," &
				" dbo." & TABLE_NAME & "." & FieldNames.AdjustmentReasonCode & "," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.BatchNumber & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.PackagingLocation & "]," &
				" dbo." & TABLE_NAME & ".[" & FieldNames.ReturnLocation & "]" &
				" FROM dbo." & TABLE_NAME

		' The where clause comes entirely from filterArgs; this method adds no criteria of its
		' own.
		whereCriteria = CreateWhereFromArrayList(filterArgs)
		' The sort repeats FieldNames.TransactionDate as a literal, so renaming that column means
		' changing this string as well.
		sort = "ORDER BY [Transaction Date] DESC"

		Try
			' The command is disposed once the table has been filled, while the transaction stays
			' open for the caller to commit or roll back.
			Using cmd = CreateCommand(mSysArgs, Me.mdbTransaction, filterArgs, select_fields, whereCriteria, sort, options)
				Return ExecuteDataTable(mSysArgs, Me.mdbTransaction, cmd)
			End Using
		Catch ex As Exception
			' Callers receive a plain System.Exception carrying only the original message, not the
			' original exception type, so they cannot catch specific database exception types.
			Throw New System.Exception(ex.Message)
		End Try

	End Function

#End Region

#Region "    Constructors and Destructors"

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region

#Region "    Column List Definition FilterArguments Class"

	''' <summary>
	''' Collects query criteria for ListAsDataTable. Each setter stores a value for one view column
	''' together with a comparison operator, which defaults to "=". Each getter reads that value
	''' back, or a type default when none is set: 0, Date.MinValue, "" or False.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		<System.ComponentModel.DisplayName("False")>
		<RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialId)>
		Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' The arithOperator argument has no effect on reading; only the value is returned,
				' and 0 means the filter has not been set.
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
			End Get
			Set(value As Integer)
				Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Write-only: sets a criterion on the same PackagingMaterialId column from a whole list,
		''' for example {3, 7}, rather than a single value.
		''' </summary>
		Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
			End Set
		End Property

		Public Property PackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, 0)
			End Get
			Set(value As Integer)
				Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same list form as PackagingMaterialIds, applied to the PackagingMaterialInventoryId
		''' column.
		''' </summary>
		Public WriteOnly Property PackagingMaterialInventoryIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, DbType.Int32, value, arithOperator, "PackagingMaterialInventoryIds", "PackagingMaterialInventoryIds")
			End Set
		End Property

		Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Date.MinValue is returned when no date filter is set, so callers should test for
				' it rather than for Nothing.
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TransactionDate, Date.MinValue)
			End Get
			Set(value As Date)
				Me.SetFilter(TABLE_NAME, FieldNames.TransactionDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets both ends of a Transaction Date range in one call through SetDateRange, instead of
		''' two separate operator settings.
		''' </summary>
		Sub TransactionDateRangeSet(fromDate As Date, toDate As Date)
			Me.SetDateRange(TABLE_NAME, FieldNames.TransactionDate, fromDate, toDate)
		End Sub

		Public Property AppUser(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.AppUser, "")
			End Get
			Set(value As String)
				' Uses DbType.String (Unicode), while the other text columns use AnsiString. The
				' parameter type sent for this column therefore differs from the rest.
				Me.SetFilter(TABLE_NAME, FieldNames.AppUser, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property Facility(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Facility, "")
			End Get
			Set(value As String)
				' AnsiString sends the value as non-Unicode text. Changing it alters how the
				' parameter is typed against the view column.
				Me.SetFilter(TABLE_NAME, FieldNames.Facility, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property AdjustedAvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.AdjustedAvailableStock, 0)
			End Get
			Set(value As Decimal)
				' The four stock columns, along with CostPrice and InvoiceChargeRate, are all
				' filtered as DbType.Decimal. A getter result of 0 cannot be told apart from an
				' explicit filter on zero.
				Me.SetFilter(TABLE_NAME, FieldNames.AdjustedAvailableStock, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property CurrentAvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.CurrentAvailableStock, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.CurrentAvailableStock, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property AdjustedInUse(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.AdjustedInUse, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.AdjustedInUse, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property CurrentInUse(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.CurrentInUse, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.CurrentInUse, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property OrderType(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderType, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.OrderType, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property Reference(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.Reference, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property CostPrice(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.CostPrice, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.CostPrice, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property InvoiceChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.InvoiceChargeRate, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.InvoiceChargeRate, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property AdjustmentReasonCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.AdjustmentReasonCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.AdjustmentReasonCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property BatchNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchNumber, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.BatchNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackagingLocation(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingLocation, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.PackagingLocation, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ReturnLocation(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				' ReturnLocation is the only Boolean filter. False is returned both when the
				' filter is unset and when it is set to False.
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ReturnLocation, False)
			End Get
			Set(value As Boolean)
				Me.SetFilter(TABLE_NAME, FieldNames.ReturnLocation, DbType.Boolean, value, arithOperator)
			End Set
		End Property

	End Class
#End Region

#Region "   Field Constants"
	''' <summary>
	''' These constants are the exact view column names, spaces included. They are used both inside
	''' SQL text and as keys for stored filter values.
	''' </summary>
	Public Class FieldNames
		Public Const PackagingMaterialId As String = "PackagingMaterialId"
		Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
		Public Const TransactionDate As String = "Transaction Date"
		Public Const AppUser As String = "App User"
		Public Const Facility As String = "Facility"
		Public Const AdjustedAvailableStock As String = "Adjusted Available Stock"
		Public Const CurrentAvailableStock As String = "Current Available Stock"
		Public Const AdjustedInUse As String = "Adjusted In Use"
		Public Const CurrentInUse As String = "Current In Use"
		Public Const OrderType As String = "Order Type"
		Public Const Reference As String = "Reference"
		Public Const CostPrice As String = "CostPrice"
		Public Const InvoiceChargeRate As String = "InvoiceChargeRate"
		Public Const AdjustmentReasonCode As String = "AdjustmentReasonCode"
		Public Const BatchNumber As String = "Batch Number"
		Public Const PackagingLocation As String = "Packaging Location"
		Public Const ReturnLocation As String = "Return Location"
		''' <summary>
		''' A compile-time SELECT over the same columns in the same order as ListAsDataTable, but
		''' without the dbo.view prefix on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " &
				" " & PackagingMaterialId & "," &
				" " & PackagingMaterialInventoryId & "," &
				" [" & TransactionDate & "]," &
				" [" & AppUser & "]," &
				" " & Facility & "," &
				" [" & AdjustedAvailableStock & "]," &
				" [" & CurrentAvailableStock & "]," &
				" [" & AdjustedInUse & "]," &
				" [" & CurrentInUse & "]," &
				" [" & OrderType & "]," &
				" " & Reference & "," &
				" " & CostPrice & "," &
				" " & InvoiceChargeRate & "," &
				" " & AdjustmentReasonCode & "," &
				" [" & BatchNumber & "]," &
				" [" & PackagingLocation & "]," &
				" [" & ReturnLocation & "]" &
				" FROM dbo." & TABLE_NAME
		''' <summary>
		''' Returns the column names in select order, so the index of each entry matches
		''' ListAsDataTableColumnIndex.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {
				PackagingMaterialId,
				PackagingMaterialInventoryId,
				TransactionDate,
				AppUser,
				Facility,
				AdjustedAvailableStock,
				CurrentAvailableStock,
				AdjustedInUse,
				CurrentInUse,
				OrderType,
				Reference,
				CostPrice,
				InvoiceChargeRate,
				AdjustmentReasonCode,
				BatchNumber,
				PackagingLocation,
				ReturnLocation
			}
		End Function
	End Class
#End Region

#Region "   Enumerations"
	''' <summary>
	''' Gives the zero-based position of each column in the table returned by ListAsDataTable. For
	''' example, row(ListAsDataTableColumnIndex.CostPrice) reads column 11, the twelfth name in the
	''' select list. The values must follow any reordering of that list.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		PackagingMaterialId = 0
		PackagingMaterialInventoryId = 1
		TransactionDate = 2
		AppUser = 3
		Facility = 4
		AdjustedAvailableStock = 5
		CurrentAvailableStock = 6
		AdjustedInUse = 7
		CurrentInUse = 8
		OrderType = 9
		Reference = 10
		CostPrice = 11
		InvoiceChargeRate = 12
		AdjustmentReasonCode = 13
		BatchNumber = 14
		PackagingLocation = 15
		ReturnLocation = 16
	End Enum
#End Region

End Class
