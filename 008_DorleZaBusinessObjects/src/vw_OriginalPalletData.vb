' Reads rows of the vw_OriginalPalletData view into a DataTable, filtered by values that a caller
' sets on the nested FilterArguments class. A caller constructs the outer class with system
' arguments and a transaction, fills a FilterArguments instance through its typed properties, and
' passes it to ListAsDataTable. That method turns the filters into a WHERE clause and runs the
' query through Torvovia.Core.Data, using the stored arguments and transaction. FieldNames, the
' column index enum and GetPropertysFieldName list the same eight columns in the same order, so a
' column added to the view has to be added to each of them.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports Torvovia.Core

<DataContract()> Public Class vw_OriginalPalletData

	Private mSysArgs As ISystemArguments
	Private mdbTransaction As System.Data.Common.DbTransaction

	''' <summary>
	''' Maps a property name to its view column for filter expressions. The match is on the exact
	''' member name, but the returned column text can differ in case: ProductId yields ProductID.
	''' Any other member, including ToString or TableName, raises NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "PalletId" : Return FieldNames.PalletId
			Case "PalletNumber" : Return FieldNames.PalletNumber
			Case "OriginalPallet" : Return FieldNames.OriginalPallet
			Case "ProductId" : Return FieldNames.ProductId
			Case "PlantingId" : Return FieldNames.PlantingId
			Case "HarvestDate" : Return FieldNames.HarvestDate
			Case "PackedOnDate" : Return FieldNames.PackedOnDate
			Case "Quantity" : Return FieldNames.Quantity
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the runtime type name, so a subclass would report its own name rather than the view
	''' name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return [GetType]().Name
	End Function

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Const TABLE_NAME As String = "vw_OriginalPalletData"

	''' <summary>
	''' Field names for vw_OriginalPalletData
	''' </summary>
	''' <remarks>Add OpenRecordSelect constant. Added to aid lookup scripts.</remarks>
	Public Class FieldNames
		Public Const PalletId As String = "PalletId"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const OriginalPallet As String = "OriginalPallet"
		''' <summary>
		''' The column text spells ID in upper case, unlike the constant's name, and the ProductId
		''' filter property passes the same literal spelling.
		''' </summary>
		Public Const ProductId As String = "ProductID"
		Public Const PlantingId As String = "PlantingID"
		Public Const HarvestDate As String = "HarvestDate"
		Public Const PackedOnDate As String = "PackedOnDate"
		Public Const Quantity As String = "Quantity"

		''' <summary>
		''' An unqualified column list in the same order as ToArray and the index enum;
		''' ListAsDataTable builds its own schema-qualified select and does not use this constant.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, OriginalPallet, ProductID, PlantingID, HarvestDate, PackedOnDate, Quantity FROM dbo.vw_OriginalPalletData"
		''' <summary>
		''' Builds a new array on every call, in view column order, so a caller can change it
		''' without affecting later calls.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {PalletId, PalletNumber, OriginalPallet, ProductId, PlantingId, HarvestDate, PackedOnDate, Quantity}
		End Function
	End Class

	''' <summary>
	''' Columns for vw_OriginalPalletData
	''' </summary>
	''' <remarks>Added to help code readability rather than use a true numeric value for the column. </remarks>
	Public Enum ListAsDataTableColumnIndex
			''' <summary>
			''' Each value matches the column's position in the select built by ListAsDataTable, so
			''' row(ListAsDataTableColumnIndex.HarvestDate) reads the sixth column, index 5.
			''' </summary>
			PalletId = 0
			PalletNumber = 1
			OriginalPallet = 2
			ProductId = 3
			PlantingId = 4
			HarvestDate = 5
			PackedOnDate = 6
			Quantity = 7
	End Enum

	''' <summary>
	''' Builds the WHERE text from the filter arguments, then creates and runs a command on the
	''' stored system arguments and transaction and returns all matching rows. Order and grouping
	''' stay empty, so rows come back in whatever order the database returns.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		Dim strWhere As String
		Dim strOrderBy As String = String.Empty
		Dim strGroupBy As String = String.Empty
		Dim resultDataTable As System.Data.DataTable
		Dim strSelect As String = "SELECT  dbo.vw_OriginalPalletData.PalletId, dbo.vw_OriginalPalletData.PalletNumber, dbo.vw_OriginalPalletData.OriginalPallet, dbo.vw_OriginalPalletData.ProductID, dbo.vw_OriginalPalletData.PlantingID, dbo.vw_OriginalPalletData.HarvestDate, dbo.vw_OriginalPalletData.PackedOnDate, dbo.vw_OriginalPalletData.Quantity FROM dbo.vw_OriginalPalletData"

		' This runs outside the Try, so a failure while building the WHERE text reaches the caller
		' unwrapped.
		strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The Using block disposes the command as soon as ExecuteDataTable returns, before the
			' table is handed back.
			Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)

				resultDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			Return resultDataTable
		Catch ex As Exception
			' Callers receive a plain Exception that holds only the original message; the original
			' exception type, inner exception and stack trace are not carried along.
			Throw New Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Both values are kept for every later query, so each ListAsDataTable call on this instance
	''' runs on the same system arguments and transaction.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub


	''' <summary>
	''' Each property reads or stores one filter keyed by the view name and a column name. The
	''' optional arithOperator, "=" by default, goes to SetFilter with the value, and each getter
	''' passes a type default such as 0, an empty string or Date.MinValue as its last argument.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		<DisplayName("False")>
		<Torvovia.Interfaces.RadPropertyKey("vw_OriginalPalletData", "PalletId")>
		Public Property [PalletId](Optional [arithOperator] As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_OriginalPalletData.TABLE_NAME, "PalletId", 0)
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "PalletId", Global.System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The list form passes the whole list, plus two PalletIds names, to SetFilter under the
		''' same PalletId column; being write-only, it cannot be read back.
		''' </summary>
		Public WriteOnly Property [PalletIds](Optional [arithOperator] As String = "=") As List(Of Integer)
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "PalletId", Global.System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property

		Public Property [PalletNumber](Optional [arithOperator] As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OriginalPalletData.TABLE_NAME, "PalletNumber", "")
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "PalletNumber", Global.System.Data.DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property [OriginalPallet](Optional [arithOperator] As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OriginalPalletData.TABLE_NAME, "OriginalPallet", "")
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "OriginalPallet", Global.System.Data.DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property [ProductId](Optional [arithOperator] As String = "=") As Integer
			Get
				' Uses the upper-case ProductID column text, the same as FieldNames.ProductId.
				Return GetFilterValue(Of Integer)(vw_OriginalPalletData.TABLE_NAME, "ProductID", 0)
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "ProductID", Global.System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property [ProductIds](Optional [arithOperator] As String = "=") As List(Of Integer)
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "ProductID", Global.System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		Public Property [PlantingId](Optional [arithOperator] As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_OriginalPalletData.TABLE_NAME, "PlantingID", 0)
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "PlantingID", Global.System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property [PlantingIds](Optional [arithOperator] As String = "=") As List(Of Integer)
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "PlantingID", Global.System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
			End Set
		End Property

		Public Property [HarvestDate](Optional [arithOperator] As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(vw_OriginalPalletData.TABLE_NAME, "HarvestDate", Date.MinValue)
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "HarvestDate", Global.System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from-to range on HarvestDate through SetDateRange, instead of a single value with
		''' an operator.
		''' </summary>
		Public Sub [HarvestDateRangeSet](fromDate As Date, toDate As Date)
			SetDateRange(vw_OriginalPalletData.TABLE_NAME, "HarvestDate", fromDate, toDate)
		End Sub

		Public Property [PackedOnDate](Optional [arithOperator] As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(vw_OriginalPalletData.TABLE_NAME, "PackedOnDate", Date.MinValue)
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "PackedOnDate", Global.System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub [PackedOnDateRangeSet](fromDate As Date, toDate As Date)
			SetDateRange(vw_OriginalPalletData.TABLE_NAME, "PackedOnDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' Quantity is filtered as Int32 to match the Integer property, and the getter passes 0 as
		''' its default.
		''' </summary>
		Public Property [Quantity](Optional [arithOperator] As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_OriginalPalletData.TABLE_NAME, "Quantity", 0)
			End Get
			Set
				SetFilter(vw_OriginalPalletData.TABLE_NAME, "Quantity", Global.System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

	End Class


End Class
