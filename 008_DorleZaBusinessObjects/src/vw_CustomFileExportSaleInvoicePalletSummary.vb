' Queries the database view vw_CustomFileExportSaleInvoicePalletSummary and returns its rows as a
' DataTable. FilterArguments collects per-column conditions, and ListAsDataTable turns them into a
' WHERE clause and runs a seven-column SELECT inside the transaction given to the constructor.
' FieldNames, ListAsDataTableColumnIndex, GetPropertysFieldName and both SELECT strings list the
' same seven columns in the same order, so renaming or adding a column means changing all of them.
' Column names keep the view's spelling, such as "SalesInvioceID" and "PalletGSTApplicable", which
' differ in case from the property names.
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

<DataContract()> Public Class vw_CustomFileExportSaleInvoicePalletSummary
	Inherits DorleZa.BusinessObjects.BaseViewObject

	''' <summary>
	''' Maps a property name to the view's column name for filter expressions. Only two names
	''' change, and only in case: SalesInvioceId becomes SalesInvioceID and PalletGstApplicable
	''' becomes PalletGSTApplicable. Any other name throws NotSupportedException, so a property used
	''' in a filter needs a case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "SalesInvioceId"
				Return "SalesInvioceID"
			Case "PalletTypeCode"
				Return "PalletTypeCode"
			Case "PalletQuantity"
				Return "PalletQuantity"
			Case "PalletQuantityCharged"
				Return "PalletQuantityCharged"
			Case "PalletChargeRate"
				Return "PalletChargeRate"
			Case "PalletTotal"
				Return "PalletTotal"
			Case "PalletGstApplicable"
				Return "PalletGSTApplicable"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	''' <summary>
	''' Keeps its own copies of the arguments and the transaction because ListAsDataTable passes
	''' these fields, not the base class's, to the data helpers.
	''' </summary>
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	Public Const TABLE_NAME As String = "vw_CustomFileExportSaleInvoicePalletSummary"

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Returns the names in ToArray order, which matches the ListAsDataTableColumnIndex positions.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	Private mdbTransaction As System.Data.Common.DbTransaction


	''' <summary>
	''' Each setter records a condition on one view column, with its DbType and a comparison
	''' operator that defaults to "=". Each getter reads the stored value back by table and column.
	''' For example, setting PalletQuantity("&gt;") = 5 stores the value 5 with the operator "&gt;"
	''' for the column PalletQuantity.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments
		<DisplayName("False")>
		<RadPropertyKey("vw_CustomFileExportSaleInvoicePalletSummary", "SalesInvioceID")>
		Public Property SalesInvioceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SalesInvioceID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "SalesInvioceID", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Supplies a list of IDs for the same SalesInvioceID column. It has no getter, so the list
		''' cannot be read back through this class.
		''' </summary>
		Public WriteOnly Property SalesInvioceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "SalesInvioceID", DbType.Int32, value, arithOperator, "SalesInvioceIds", "SalesInvioceIds")
			End Set
		End Property
		Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As Global.System.String
			Get
				Return Me.GetFilterValue(Of Global.System.String)(TABLE_NAME, "PalletTypeCode")
			End Get
			Set(ByVal value As Global.System.String)
				' Bound as AnsiString, so the value is sent as a non-Unicode string parameter.
				SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property PalletQuantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletQuantity")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "PalletQuantity", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PalletQuantityCharged(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletQuantityCharged")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "PalletQuantityCharged", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PalletChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletChargeRate")
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "PalletChargeRate", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property PalletTotal(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletTotal")
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "PalletTotal", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property PalletGstApplicable(Optional ByVal arithOperator As String = "=") As Global.System.Boolean
			Get
				Return Me.GetFilterValue(Of Global.System.Boolean)(TABLE_NAME, "PalletGSTApplicable")
			End Get
			Set(ByVal value As Global.System.Boolean)
				SetFilter(TABLE_NAME, "PalletGSTApplicable", DbType.Boolean, value, arithOperator)
			End Set
		End Property

	End Class


	Public Class FieldNames
		Public Const SalesInvioceId As String = "SalesInvioceID"
		Public Const PalletTypeCode As String = "PalletTypeCode"
		Public Const PalletQuantity As String = "PalletQuantity"
		Public Const PalletQuantityCharged As String = "PalletQuantityCharged"
		Public Const PalletChargeRate As String = "PalletChargeRate"
		Public Const PalletTotal As String = "PalletTotal"
		Public Const PalletGstApplicable As String = "PalletGSTApplicable"
		''' <summary>
		''' Lists the same columns as ToArray, in the same order, but without the view-name prefix
		''' used in ListAsDataTable.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  SalesInvioceID, PalletTypeCode, PalletQuantity, PalletQuantityCharged, PalletChargeRate, PalletTotal, PalletGSTApplicable FROM dbo.vw_CustomFileExportSaleInvoicePalletSummary"

		Public Shared Function ToArray() As String()
			' In VB an upper bound of 6 gives seven slots, numbered 0 to 6, one for each column.
			Dim result(6) As String
			result(0) = SalesInvioceId
			result(1) = PalletTypeCode
			result(2) = PalletQuantity
			result(3) = PalletQuantityCharged
			result(4) = PalletChargeRate
			result(5) = PalletTotal
			result(6) = PalletGstApplicable
			Return result
		End Function
	End Class

	''' <summary>
	''' Positions of the columns in the DataTable from ListAsDataTable. These hold only because
	''' selectStmt lists the columns in this order; for example,
	''' row(ListAsDataTableColumnIndex.PalletTotal) reads column 5.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		SalesInvioceId = 0
		PalletTypeCode = 1
		PalletQuantity = 2
		PalletQuantityCharged = 3
		PalletChargeRate = 4
		PalletTotal = 5
		PalletGstApplicable = 6
	End Enum

#Region " ListAsDataTable() "

	Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		Dim selectStmt As String = "SELECT  dbo.vw_CustomFileExportSaleInvoicePalletSummary.SalesInvioceID, dbo.vw_CustomFileExportSaleInvoicePalletSummary.PalletTypeCode, dbo.vw_CustomFileExportSaleInvoicePalletSummary.PalletQuantity, dbo.vw_CustomFileExportSaleInvoicePalletSummary.PalletQuantityCharged, dbo.vw_CustomFileExportSaleInvoicePalletSummary.PalletChargeRate, dbo.vw_CustomFileExportSaleInvoicePalletSummary.PalletTotal, dbo.vw_CustomFileExportSaleInvoicePalletSummary.PalletGSTApplicable FROM dbo.vw_CustomFileExportSaleInvoicePalletSummary"
		' filterArgs is passed both here and to CreateCommand, so the WHERE text and the command
		' are built from the same conditions.
		Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		' No grouping or ordering is requested, so rows come back in whatever order the database
		' returns them.
		Dim groupByClause As String = String.Empty
		Dim orderByClause As String = String.Empty
		Try
			' The Using block disposes the command even though the Return happens inside it.
			Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStmt, whereClause, groupByClause, orderByClause)
				Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
			End Using
		Catch ex As Exception
			' Only the message is carried over, so callers lose the original exception type and
			' stack trace and can catch only Exception.
			Throw New Exception(ex.Message)
		End Try
	End Function

#End Region

End Class
