' Loads rows of the vw_PalletsForReturn view into a DataTable, filtered through the nested
' FilterArguments type. A caller constructs the class with system arguments and a transaction,
' sets conditions on a FilterArguments instance, and passes it to ListAsDataTable. That method
' derives a WHERE clause from the conditions and executes a fixed ten-column SELECT through the
' shared data helpers. GetPropertysFieldName maps member names to those same ten columns for
' filter expressions. FieldNames, OpenRecordSelect, ToArray and ListAsDataTableColumnIndex each
' repeat the ten columns in one order, PackrunId first and PalletStatusId last, so adding or
' reordering a column means updating all of them together.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Interfaces

<DataContract>
Public Class vw_PalletsForReturn

	''' <summary>
	''' Set once by the constructor and passed to CreateCommand and ExecuteDataTable, tying each
	''' query to the caller's system arguments and transaction.
	''' </summary>
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As Common.DbTransaction


	''' <summary>
	''' Used both as the view name reported by TableName and as the table key in every
	''' FilterArguments call, so filters are stored against this view.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PalletsForReturn"

#Region "Shared Methods"

	''' <summary>
	''' Only the ten view columns are accepted, and each returns its own name unchanged, e.g.
	''' "Packs" gives "Packs". Any other member, including a list property such as PalletIds, throws
	''' NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "PackrunId"
				Return "PackrunId"
			Case "PalletId"
				Return "PalletId"
			Case "PalletNumber"
				Return "PalletNumber"
			Case "PalletTypeCode"
				Return "PalletTypeCode"
			Case "HandlingUnitCode"
				Return "HandlingUnitCode"
			Case "Packs"
				Return "Packs"
			Case "ProductCode"
				Return "ProductCode"
			Case "ProductDescription"
				Return "ProductDescription"
			Case "ProductSizeCode"
				Return "ProductSizeCode"
			Case "PalletStatusId"
				Return "PalletStatusId"

			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region "Methods"

	''' <summary>
	''' 	Returns the name of this type as a string.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	''' <summary>
	''' 	The name of the database table handled by this class..
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

		' Both stay empty, so no ORDER BY or GROUP BY text is supplied from here.
		Dim sqlOrderBy As String = String.Empty
		Dim sqlGroupBy As String = String.Empty

		' The ten columns are selected in the order ListAsDataTableColumnIndex numbers them, so
		' inserting a column shifts every later index.
		Dim sqlStatement As String = "SELECT " &
			" dbo.vw_PalletsForReturn.PackrunId, " &
			"dbo.vw_PalletsForReturn.PalletId, " &
			"dbo.vw_PalletsForReturn.PalletNumber, " &
			"dbo.vw_PalletsForReturn.PalletTypeCode, " &
			"dbo.vw_PalletsForReturn.HandlingUnitCode, " &
			"dbo.vw_PalletsForReturn.Packs, " &
			"dbo.vw_PalletsForReturn.ProductCode, " &
			"dbo.vw_PalletsForReturn.ProductDescription, " &
			"dbo.vw_PalletsForReturn.ProductSizeCode, " &
			"dbo.vw_PalletsForReturn.PalletStatusId" &
			 " FROM dbo.vw_PalletsForReturn"

		' Built before the Try, so a failure while turning filterArgs into WHERE text propagates
		' unwrapped, unlike failures inside the Try.
		Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Try
			Dim dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlStatement, sqlWhere, sqlOrderBy, sqlGroupBy)
			' Disposes the command after the DataTable is produced, whether the method returns
			' normally or throws.
			Using dbCommand
				Dim dataTable As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
				Return dataTable
			End Using
		Catch ex As Exception
			' Only the message survives; the original exception type and inner exception are not
			' passed on.
			Throw New Exception(ex.Message)

		End Try

	End Function


#End Region

#Region "Constructors"

	''' <summary>
	''' 	Create a vw_PalletsForReturnClass object.
	''' </summary>
	Public Sub New( _
			   ByVal sysArgs As ISystemArguments, _
			   ByVal transaction As Common.DbTransaction _
			 )
		MyBase.New()
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region


	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' The getter passes 0 as the default argument. The setter hands the value and
		''' arithOperator ("=" by default) to SetFilter, e.g. PackrunId("&gt;") = 5 passes "&gt;"
		''' and 5.
		''' </summary>
		<DisplayName("False"), RadPropertyKey(TABLE_NAME, "PackrunId")> _
		Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "PackrunId", 0)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Filters the same PackrunId column from a list of values, naming the entry "PackrunIds".
		''' Because it is write-only, the list cannot be read back.
		''' </summary>
		Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
			End Set
		End Property

		Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletId", 0)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property

		''' <summary>
		''' Text filters pass an empty string as the default argument and DbType.String as the
		''' parameter type.
		''' </summary>
		Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "PalletNumber", DbType.String, Value, arithOperator)
			End Set
		End Property
	
		Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "PalletTypeCode", DbType.String, Value, arithOperator)
			End Set
		End Property
	
		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, Value, arithOperator)
			End Set
		End Property
	
		''' <summary>
		''' Packs is numeric, so like the id filters it uses DbType.Int32 and 0 as the default
		''' argument.
		''' </summary>
		Public Property Packs(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "Packs", 0)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(TABLE_NAME, "Packs", DbType.Int32, Value, arithOperator)
			End Set
		End Property
	
		Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "ProductCode", DbType.String, Value, arithOperator)
			End Set
		End Property
	
		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "ProductDescription", DbType.String, Value, arithOperator)
			End Set
		End Property
	
		Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
			End Get
			Set(ByVal Value As String)
				SetFilter(TABLE_NAME, "ProductSizeCode", DbType.String, Value, arithOperator)
			End Set
		End Property
	
		Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletStatusId", 0)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' List form over PalletStatusId, following the same pattern as PackrunIds and PalletIds.
		''' Only these three columns have list setters.
		''' </summary>
		Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
			End Set
		End Property
	
	End Class

	Public Class FieldNames

		Public Sub New()
		End Sub

		Public Const PackrunId As String = "PackrunId"
		Public Const PalletId As String = "PalletId"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const PalletTypeCode As String = "PalletTypeCode"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const Packs As String = "Packs"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const ProductSizeCode As String = "ProductSizeCode"
		Public Const PalletStatusId As String = "PalletStatusId"
		''' <summary>
		''' Holds the same ten columns in the same order, without the schema-qualified prefixes used
		''' in ListAsDataTable.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " &
			 " PackrunId, PalletId, PalletNumber, PalletTypeCode, HandlingUnitCode, Packs, ProductCode, ProductDescription, ProductSizeCode, PalletStatusId" &
			 " FROM dbo.vw_PalletsForReturn"

		Public Shared Function ToArray() As String()
			' An upper bound of 9 gives ten slots, one per column, filled in enum order.
			Dim fields(9) As String
			fields(0) = PackrunId
			fields(1) = PalletId
			fields(2) = PalletNumber
			fields(3) = PalletTypeCode
			fields(4) = HandlingUnitCode
			fields(5) = Packs
			fields(6) = ProductCode
			fields(7) = ProductDescription
			fields(8) = ProductSizeCode
			fields(9) = PalletStatusId
			Return fields
		End Function

	End Class

	''' <summary>
	''' Positions into the DataTable from ListAsDataTable, e.g. PalletStatusId = 9 is the last of
	''' the ten selected columns.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		PackrunId = 0
		PalletId = 1
		PalletNumber = 2
		PalletTypeCode = 3
		HandlingUnitCode = 4
		Packs = 5
		ProductCode = 6
		ProductDescription = 7
		ProductSizeCode = 8
		PalletStatusId = 9
	End Enum

End Class
