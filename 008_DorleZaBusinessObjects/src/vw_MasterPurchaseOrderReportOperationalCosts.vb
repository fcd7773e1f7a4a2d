' Reads purchase-order operational cost rows from a database view into a DataTable and adds a
' computed GST amount for each row. A caller fills a FilterArguments object, whose properties
' record a value and operator per column in the base filter class. ListAsDataTable turns that
' filter into a WHERE clause, runs the fixed SELECT on the system arguments and transaction stored
' by the constructor, and then sets GST row by row from the configured GST mode and a date-based
' rate. FieldNames supplies the column names used by the filters, the SQL and
' GetPropertysFieldName, and ListAsDataTableColumnIndex gives their ordinal positions in the
' result.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.Linq.Mapping
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_MasterPurchaseOrderReportOperationalCosts
	Public Const TABLE_NAME As String = "vw_MasterPurchaseOrderReportOperationalCosts"

	''' <summary>
	''' System arguments from the constructor; ListAsDataTable passes them to command creation,
	''' execution, the GST mode lookup and every per-row GST rate lookup.
	''' </summary>
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Transaction from the constructor, handed to both CreateCommand and ExecuteDataTable, so the
	''' query runs inside whatever transaction the caller supplied.
	''' </summary>
	Private mdbTransaction As DbTransaction

	''' <summary>
	''' Maps a member's name to its view column so filter expressions can be turned into SQL. Any
	''' member outside these fourteen throws, so an expression that uses the computed Gst column
	''' fails here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Dim propertysFieldName As String = ""
		Select Case m.Name
			Case "MasterPurchaseOrderId"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.MasterPurchaseOrderId
			Case "MasterPurchaseOrderNumber"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.MasterPurchaseOrderNumber
			Case "InvoiceNumber"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.InvoiceNumber
			Case "DateOrdered"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.DateOrdered
			Case "SupplierCode"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.SupplierCode
			Case "SupplierDescription"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.SupplierDescription
			Case "FacilityCode"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.FacilityCode
			Case "FacilityDescription"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.FacilityDescription
			Case "SundryCostTypeCode"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.SundryCostTypeCode
			Case "SundryCostTypeDescription"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.SundryCostTypeDescription
			Case "Quantity"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.Quantity
			Case "Rate"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.Rate
			Case "TotalCost"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.TotalCost
			Case "GstApplicable"
				propertysFieldName = vw_MasterPurchaseOrderReportOperationalCosts.FieldNames.GstApplicable
			' Unknown names raise NotSupportedException rather than returning the empty default,
			' so an unmapped property is reported instead of producing a blank column name.
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & _
					"' in filter expressions is not supported.")
		End Select
		Return propertysFieldName
	End Function

	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' Exposes the shared TABLE_NAME constant through an instance, for callers that hold an object
	''' rather than the type.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Builds and runs the query, then appends a Gst column and fills it per row. The returned
	''' table has the fourteen view columns followed by Gst.
	''' </summary>
	Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
		' Both lists are passed to CreateCommand empty; this method never fills them.
		Dim selectList As String = String.Empty
		Dim groupByList As String = String.Empty
		Dim tmpDataTable As DataTable

		' The column order here must stay in step with ListAsDataTableColumnIndex, which numbers
		' these fourteen columns 0 to 13.
		Const selectSqlTemplate As String = "SELECT  " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.MasterPurchaseOrderId, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.MasterPurchaseOrderNumber, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.InvoiceNumber, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.DateOrdered, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.SupplierCode, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.SupplierDescription, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.FacilityCode, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.FacilityDescription, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.SundryCostTypeCode, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.SundryCostTypeDescription, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.Quantity, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.Rate, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.TotalCost, " & _
			"dbo.vw_MasterPurchaseOrderReportOperationalCosts.GSTApplicable " & _
			"FROM dbo.vw_MasterPurchaseOrderReportOperationalCosts"

		' The WHERE clause is built before the Try, so an error raised while building it reaches
		' the caller unwrapped.
		Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Try

			' The Using block disposes the command once ExecuteDataTable has returned the filled
			' table, so the rows stay available after the block ends.
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSqlTemplate, whereSql, selectList, groupByList)
				tmpDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			'Get the gst rate for the order date of each row
			'and work out the gst for this row
			tmpDataTable.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})
			' The GST mode is read once per call and applies to every row. In None mode the loop
			' is skipped, and every Gst cell keeps its DBNull default.
			Dim gstMode As GSTModeHelper.GSTMode = GSTModeHelper.GetGstMode(mSysArgs, Nothing)
			If gstMode <> GSTModeHelper.GSTMode.None Then
				For Each row As DataRow In tmpDataTable.Rows
					' Inclusive mode computes GST for every row, whatever its flag. Any other mode
					' computes it only where GSTApplicable is true. OrElse means the flag is not
					' read at all in Inclusive mode.
					If gstMode = GSTModeHelper.GSTMode.Inclusive OrElse CBool(row("GSTApplicable")) Then
						' The rate is looked up separately for each row's order date, so rows
						' ordered on different dates can get different rates.
						Dim gstRate As Decimal = DorleZa.BusinessObjects.GSTRate.GetGSTRate(row.NzDate("DateOrdered").Value, mSysArgs)
						' A rate of zero or below leaves Gst as DBNull rather than writing 0.
						If gstRate > 0 Then
							' The rate is a percentage. For TotalCost 200 and rate 15: 200 * (15 /
							' 100) = 30. The same formula is used in Inclusive mode. The Decimal
							' result is stored in the Double-typed Gst column.
							Dim gst As Decimal = row.NzDec("TotalCost") * (gstRate / 100)
							row("Gst") = gst
						End If
					End If
				Next
			End If

			Return tmpDataTable
		Catch ex As Exception
			' Callers receive a plain Exception carrying only the original message, so the
			' original exception type and stack trace are not passed on.
			Throw New Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Each property stores or reads one filter entry in the base class, keyed by TABLE_NAME and
	''' the column name. Setters also pass the DbType used for the parameter and an operator that
	''' defaults to "=".
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments


		<RadPropertyKey(TABLE_NAME, FieldNames.MasterPurchaseOrderId)> _
		<DisplayName("False")> _
		Public Property MasterPurchaseOrderId(Optional arithOperator As String = "=") As Int32
			Get
				' This getter passes 0 as an explicit default, unlike the other getters, which
				' rely on the base class default.
				Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.MasterPurchaseOrderId, 0)
			End Get
			Set(value As Int32)
				SetFilter(TABLE_NAME, FieldNames.MasterPurchaseOrderId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A write-only list form of MasterPurchaseOrderId that targets the same column, so a set
		''' of ids can be filtered with one entry.
		''' </summary>
		Public WriteOnly Property MasterPurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(TABLE_NAME, FieldNames.MasterPurchaseOrderId, DbType.Int32, value, arithOperator, "MasterPurchaseOrderIds", "MasterPurchaseOrderIds")
			End Set
		End Property
		Public Property MasterPurchaseOrderNumber(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.MasterPurchaseOrderNumber)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.MasterPurchaseOrderNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property InvoiceNumber(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.InvoiceNumber)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DateOrdered(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DateOrdered)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DateOrdered, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Filters DateOrdered between two dates through the base range helper, instead of a single
		''' value and operator.
		''' </summary>
		Public Sub DateOrderedRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DateOrdered, fromDate, toDate)
		End Sub
		Public Property SupplierCode(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.SupplierCode)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SupplierDescription(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.SupplierDescription)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property FacilityCode(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.FacilityCode)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property FacilityDescription(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.FacilityDescription)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SundryCostTypeCode(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.SundryCostTypeCode)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.SundryCostTypeCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SundryCostTypeDescription(Optional arithOperator As String = "=") As [String]
			Get
				Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.SundryCostTypeDescription)
			End Get
			Set(value As [String])
				SetFilter(TABLE_NAME, FieldNames.SundryCostTypeDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property Quantity(Optional arithOperator As String = "=") As [Decimal]
			Get
				Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.Quantity)
			End Get
			Set(value As [Decimal])
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property Rate(Optional arithOperator As String = "=") As [Decimal]
			Get
				Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.Rate)
			End Get
			Set(value As [Decimal])
				SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property TotalCost(Optional arithOperator As String = "=") As [Decimal]
			Get
				Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.TotalCost)
			End Get
			Set(value As [Decimal])
				SetFilter(TABLE_NAME, FieldNames.TotalCost, DbType.Decimal, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The filter key is FieldNames.GstApplicable, whose value is spelled "GSTApplicable" to
		''' match the view column.
		''' </summary>
		Public Property GstApplicable(Optional arithOperator As String = "=") As [Boolean]
			Get
				Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.GstApplicable)
			End Get
			Set(value As [Boolean])
				SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
			End Set
		End Property
	End Class

	''' <summary>
	''' Column-name constants shared by the filters, GetPropertysFieldName and ListAsDataTable, so a
	''' renamed view column needs changing only here.
	''' </summary>
	Public Class FieldNames
		Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
		Public Const MasterPurchaseOrderNumber As String = "MasterPurchaseOrderNumber"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		Public Const DateOrdered As String = "DateOrdered"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const FacilityCode As String = "FacilityCode"
		Public Const FacilityDescription As String = "FacilityDescription"
		Public Const SundryCostTypeCode As String = "SundryCostTypeCode"
		Public Const SundryCostTypeDescription As String = "SundryCostTypeDescription"
		Public Const Quantity As String = "Quantity"
		Public Const Rate As String = "Rate"
		Public Const TotalCost As String = "TotalCost"
		''' <summary>
		''' The value's capitalisation differs from the constant's name; it matches the SQL column
		''' and the row("GSTApplicable") read in ListAsDataTable.
		''' </summary>
		Public Const GstApplicable As String = "GSTApplicable"
		''' <summary>
		''' The same fourteen columns, in the same order as the ListAsDataTable template, but
		''' without the table prefix on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  " &
			"MasterPurchaseOrderId, " &
			"MasterPurchaseOrderNumber, " &
			"InvoiceNumber, " &
			"DateOrdered, " &
			"SupplierCode, " &
			"SupplierDescription, " &
			"FacilityCode, " &
			"FacilityDescription, " &
			"SundryCostTypeCode, " &
			"SundryCostTypeDescription, " &
			"Quantity, " &
			"Rate, " &
			"TotalCost, " &
			"GSTApplicable " &
			"FROM dbo.vw_MasterPurchaseOrderReportOperationalCosts"

		''' <summary>
		''' Returns the names in the same order as ListAsDataTableColumnIndex, so an enum value can
		''' index this array.
		''' </summary>
		Public Shared Function ToArray() As [String]()
			Return {MasterPurchaseOrderId, MasterPurchaseOrderNumber, InvoiceNumber, DateOrdered, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, SundryCostTypeCode, SundryCostTypeDescription, Quantity, Rate, TotalCost, GstApplicable}
		End Function
	End Class

	''' <summary>
	''' Positions of the view columns in the DataTable returned by ListAsDataTable. The Gst column
	''' is appended after them, at index 14, and has no entry here.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		MasterPurchaseOrderId = 0
		MasterPurchaseOrderNumber = 1
		InvoiceNumber = 2
		DateOrdered = 3
		SupplierCode = 4
		SupplierDescription = 5
		FacilityCode = 6
		FacilityDescription = 7
		SundryCostTypeCode = 8
		SundryCostTypeDescription = 9
		Quantity = 10
		Rate = 11
		TotalCost = 12
		GstApplicable = 13
	End Enum

	''' <summary>
	''' The only constructor. Every query and GST lookup made by this instance uses the arguments
	''' and transaction stored here.
	''' </summary>
	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub
End Class
