' Reads packaging material rows for a packrun from the vw_PackagingMaterialDetailsForPackrun view,
' joined to Facility, into a DataTable. The rows are filtered by values set on the nested
' FilterArguments class. The caller constructs the class with system arguments and a transaction,
' sets the filters, and calls ListAsDataTable, which builds a WHERE clause from them and runs the
' query through Torvovia.Core.Data on the stored arguments and transaction. FieldNames, the index
' enum and GetPropertysFieldName share seven view columns, while the query also returns three more
' columns that none of them names.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports Torvovia.Core

<DataContract()> Public Class vw_PackagingMaterialDetailsForPackrun

	Private mSysArgs As ISystemArguments
	Private mdbTransaction As System.Data.Common.DbTransaction

	''' <summary>
	''' Maps a filterable property name to its column. PackagingFacilityId, BatchNumber and
	''' PackagingFacility are returned by ListAsDataTable but have no case here, so filter
	''' expressions on them raise NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "PackagingMaterialCode" : Return FieldNames.PackagingMaterialCode
			Case "PackagingMaterialDescription" : Return FieldNames.PackagingMaterialDescription
			Case "AvailableStock" : Return FieldNames.AvailableStock
			Case "InUse" : Return FieldNames.InUse
			Case "RequiredQuantity" : Return FieldNames.RequiredQuantity
			Case "FacilityId" : Return FieldNames.FacilityId
			Case "PackrunId" : Return FieldNames.PackrunId
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the runtime type name rather than the view name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return [GetType]().Name
	End Function

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Const TABLE_NAME As String = "vw_PackagingMaterialDetailsForPackrun"

	''' <summary>
	''' Field names for vw_PackagingMaterialDetailsForPackrun
	''' </summary>
	''' <remarks>Add OpenRecordSelect constant. Added to aid lookup scripts.</remarks>
	Public Class FieldNames
		Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
		Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
		Public Const AvailableStock As String = "AvailableStock"
		Public Const InUse As String = "InUse"
		Public Const RequiredQuantity As String = "RequiredQuantity"
		Public Const FacilityId As String = "FacilityId"
		Public Const PackrunId As String = "PackrunId"

		''' <summary>
		''' Lists only the seven view columns, without the Facility join or the three extra columns
		''' that ListAsDataTable returns.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialCode, PackagingMaterialDescription, AvailableStock, InUse, RequiredQuantity, FacilityId, PackrunId FROM dbo.vw_PackagingMaterialDetailsForPackrun"
		Public Shared Function ToArray() As String()
			Return New String() {PackagingMaterialCode, PackagingMaterialDescription, AvailableStock, InUse, RequiredQuantity, FacilityId, PackrunId}
		End Function
	End Class

	''' <summary>
	''' Columns for vw_PackagingMaterialDetailsForPackrun
	''' </summary>
	''' <remarks>Added to help code readability rather than use a true numeric value for the column. </remarks>
	Public Enum ListAsDataTableColumnIndex
			''' <summary>
			''' Values 0 to 6 match the first seven columns of ListAsDataTable's select.
			''' PackagingFacilityId, BatchNumber and PackagingFacility follow at positions 7, 8 and
			''' 9 and have no enum member.
			''' </summary>
			PackagingMaterialCode = 0
			PackagingMaterialDescription = 1
			AvailableStock = 2
			InUse = 3
			RequiredQuantity = 4
			FacilityId = 5
			PackrunId = 6
	End Enum

	''' <summary>
	''' Returns ten columns: the seven view columns, then PackagingFacilityId, BatchNumber and the
	''' Facility description aliased as PackagingFacility. The inner join on FacilityId drops view
	''' rows that have no matching Facility row, and the description comes from that FacilityId
	''' join, not from PackagingFacilityId. Order and grouping stay empty.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		Dim strWhere As String
		Dim strOrderBy As String = String.Empty
		Dim strGroupBy As String = String.Empty
		Dim resultDataTable As System.Data.DataTable
		Dim strSelect As String = "SELECT vw_PackagingMaterialDetailsForPackrun.PackagingMaterialCode, vw_PackagingMaterialDetailsForPackrun.PackagingMaterialDescription, vw_PackagingMaterialDetailsForPackrun.AvailableStock, vw_PackagingMaterialDetailsForPackrun.InUse, vw_PackagingMaterialDetailsForPackrun.RequiredQuantity, vw_PackagingMaterialDetailsForPackrun.FacilityId, vw_PackagingMaterialDetailsForPackrun.PackrunId, vw_PackagingMaterialDetailsForPackrun.PackagingFacilityId, vw_PackagingMaterialDetailsForPackrun.BatchNumber, Facility.FacilityDescription AS PackagingFacility FROM vw_PackagingMaterialDetailsForPackrun INNER JOIN Facility ON vw_PackagingMaterialDetailsForPackrun.FacilityId = Facility.FacilityId"

		' Built before the Try, so errors while building the WHERE text are not rewrapped.
		strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The command is disposed once ExecuteDataTable returns, before the table is handed
			' back.
			Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)

				resultDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			Return resultDataTable
		Catch ex As Exception
			' Callers get a plain Exception with only the original message; the original type,
			' inner exception and stack trace are dropped.
			Throw New Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Every ListAsDataTable call on this instance reuses these system arguments and this
	''' transaction.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub


	''' <summary>
	''' Filters are keyed by the view name and a column name. Text columns use AnsiString,
	''' quantities use Decimal and ids use Int32, and arithOperator defaults to "=".
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		<DisplayName("False")>
		<Torvovia.Interfaces.RadPropertyKey("vw_PackagingMaterialDetailsForPackrun", "PackagingMaterialCode")>
		Public Property [PackagingMaterialCode](Optional [arithOperator] As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackagingMaterialCode", "")
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackagingMaterialCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property [PackagingMaterialDescription](Optional [arithOperator] As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackagingMaterialDescription", "")
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackagingMaterialDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The stock quantity columns are Decimal, and their getters pass 0D as the default.
		''' </summary>
		Public Property [AvailableStock](Optional [arithOperator] As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "AvailableStock", 0D)
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "AvailableStock", Global.System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property [InUse](Optional [arithOperator] As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "InUse", 0D)
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "InUse", Global.System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property [RequiredQuantity](Optional [arithOperator] As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "RequiredQuantity", 0D)
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "RequiredQuantity", Global.System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property [FacilityId](Optional [arithOperator] As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "FacilityId", 0)
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "FacilityId", Global.System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The list form sends the whole list, plus two FacilityIds names, to SetFilter under the
		''' FacilityId column; it has no getter.
		''' </summary>
		Public WriteOnly Property [FacilityIds](Optional [arithOperator] As String = "=") As List(Of Integer)
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "FacilityId", Global.System.Data.DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
			End Set
		End Property

		Public Property [PackrunId](Optional [arithOperator] As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackrunId", 0)
			End Get
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackrunId", Global.System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Write-only list form for PackrunId, following the same pattern as FacilityIds.
		''' </summary>
		Public WriteOnly Property [PackrunIds](Optional [arithOperator] As String = "=") As List(Of Integer)
			Set
				SetFilter(vw_PackagingMaterialDetailsForPackrun.TABLE_NAME, "PackrunId", Global.System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
			End Set
		End Property

	End Class


End Class
