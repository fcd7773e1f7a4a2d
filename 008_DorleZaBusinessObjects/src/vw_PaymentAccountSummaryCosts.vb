' Reads rows from the database view vw_PaymentAccountSummaryCosts as a DataTable, filtered by
' whatever the caller has recorded in a FilterArguments object. Construct the class with the
' system arguments and a transaction, fill a FilterArguments through its per-column properties,
' then pass it to ListAsDataTable. That method turns the filter into a where clause and hands the
' query, filter and stored connection state to the shared Data helpers to build and run a command.
' FieldNames supplies the column-name strings that the filter properties, the property-to-column
' mapping and the column ordinals all share.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_PaymentAccountSummaryCosts

	Public Const TABLE_NAME As String = "vw_PaymentAccountSummaryCosts"

	''' <summary>
	''' Maps a member to its view column by the member's name alone, so any member named like one of
	''' the twelve columns maps, whatever type declares it. Every case but DespatchId returns the
	''' same text as the name; DespatchId returns "DespatchID". Any other name throws
	''' NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

		Dim fieldName As String
		Dim propertyName As String = m.Name
		Select Case propertyName
			Case "PlantingId"
				fieldName = FieldNames.PlantingId
			Case "PaymentAccountId"
				fieldName = FieldNames.PaymentAccountId
			Case "FreightChargeTypeId"
				fieldName = FieldNames.FreightChargeTypeId
			Case "ProductId"
				fieldName = FieldNames.ProductId
			Case "InwardsReceiptId"
				fieldName = FieldNames.InwardsReceiptId
			Case "PickTypeId"
				fieldName = FieldNames.PickTypeId
			Case "CharacteristicParentId"
				fieldName = FieldNames.CharacteristicParentId
			Case "Rate"
				fieldName = FieldNames.Rate
			Case "PackedDate"
				fieldName = FieldNames.PackedDate
			Case "HarvestDate"
				fieldName = FieldNames.HarvestDate
			Case "DespatchId"
				fieldName = FieldNames.DespatchId
			Case "ChargeMethodId"
				fieldName = FieldNames.ChargeMethodId
			Case Else
				Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
		End Select
		' Each case either assigns fieldName or throws, so the value returned is never Nothing.
		Return fieldName

	End Function

	''' <summary>
	''' Returns the runtime type's name, so a subclass reports its own name rather than this
	''' class's.
	''' </summary>
	Public Overrides Function ToString() As String

		Return Me.GetType.Name

	End Function

	''' <summary>
	''' Set only by the constructor and handed unchanged to every Data helper call in
	''' ListAsDataTable.
	''' </summary>
	Private mSysArgs As ISystemArguments

	''' <summary>
	''' The same transaction object goes to both CreateCommand and ExecuteDataTable, so the command
	''' is built and run against one transaction.
	''' </summary>
	Private mdbTransaction As DbTransaction

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Runs the select over the view with a where clause taken from filterArgs and returns the
	''' filled table. Any failure comes back as a plain Exception.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Dim dt As DataTable
		Dim fromClause As String
		Dim whereClause As String
		Dim orderByClause As String
		' This method adds no from or order-by text of its own; the only caller-driven input is
		' filterArgs, which feeds the where clause and also goes to CreateCommand.
		fromClause = String.Empty
		whereClause = String.Empty
		orderByClause = String.Empty
		' Columns are qualified with the dbo view name. The list has thirteen columns: the twelve
		' in FieldNames in the same order, then SundryCostTypeId at ordinal 12. Ordinals 0 to 11
		' therefore agree with ListAsDataTableColumnIndex, and reordering this list shifts those
		' ordinals.
		Dim selectAllQuery As String = "SELECT  dbo.vw_PaymentAccountSummaryCosts.PlantingId, dbo.vw_PaymentAccountSummaryCosts.PaymentAccountId, dbo.vw_PaymentAccountSummaryCosts.FreightChargeTypeId, dbo.vw_PaymentAccountSummaryCosts.ProductId, dbo.vw_PaymentAccountSummaryCosts.InwardsReceiptId, dbo.vw_PaymentAccountSummaryCosts.PickTypeId, dbo.vw_PaymentAccountSummaryCosts.CharacteristicParentId, dbo.vw_PaymentAccountSummaryCosts.Rate, " & _
	 "dbo.vw_PaymentAccountSummaryCosts.PackedDate, dbo.vw_PaymentAccountSummaryCosts.HarvestDate, dbo.vw_PaymentAccountSummaryCosts.DespatchID, dbo.vw_PaymentAccountSummaryCosts.ChargeMethodId, dbo.vw_PaymentAccountSummaryCosts.SundryCostTypeId " & _
	 "FROM dbo.vw_PaymentAccountSummaryCosts"
		' Built before the command so the where text can be passed to CreateCommand with the
		' select.
		whereClause = Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The table is filled inside the Using block, so it stays usable after the command is
			' disposed on exit.
			Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectAllQuery, whereClause, fromClause, orderByClause)
				dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			Return dt
		Catch ex As Exception
			' Only the message is kept: the original exception type, stack trace and inner
			' exception are not carried, so callers can catch only Exception.
			Throw New Exception(ex.Message)
		End Try


	End Function

#Region "Constructors"

	''' <summary>
	''' Stores both arguments as given, without checks; every later ListAsDataTable call on this
	''' instance uses them.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New()
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub


#End Region

#Region "FilterArguments"

	''' <summary>
	''' Holds per-column filters for the view through the base class. Each scalar setter records the
	''' value with its DbType and an operator, defaulting to "=". Each getter reads the stored value
	''' back for that column, returning 0, Decimal.Zero or DateTime.MinValue when none is stored.
	''' The plural write-only properties record a list of values for the same column.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

#Region "Fields"

		''' <summary>
		''' PlantingId is the only filter property here that carries these attributes; both name
		''' this view and the PlantingId column.
		''' </summary>
		<DisplayName("False")> _
		<RadPropertyKey(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PlantingId)> _
		Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PlantingId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PlantingId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Passes a list instead of one value. The empty argument leaves that optional base
		''' parameter at its default, and the last argument names this property.
		''' </summary>
		Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PlantingId, DbType.Int32, value, arithOperator,, "PlantingIds")
			End Set
		End Property

		Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PaymentAccountId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator,, "PaymentAccountIds")
			End Set
		End Property

		''' <summary>
		''' FreightChargeTypeId follows the PlantingId pattern: a scalar Int32 filter plus a plural
		''' list setter on the same column.
		''' </summary>
		Public Property FreightChargeTypeId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.FreightChargeTypeId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.FreightChargeTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property FreightChargeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.FreightChargeTypeId, DbType.Int32, value, arithOperator,, "FreightChargeTypeIds")
			End Set
		End Property

		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.ProductId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.ProductId, DbType.Int32, value, arithOperator,, "ProductIds")
			End Set
		End Property

		Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.InwardsReceiptId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator,, "InwardsReceiptIds")
			End Set
		End Property

		''' <summary>
		''' PickTypeId is filtered as Int32, with the same scalar-plus-list pair.
		''' </summary>
		Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PickTypeId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PickTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PickTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PickTypeId, DbType.Int32, value, arithOperator,, "PickTypeIds")
			End Set
		End Property

		Public Property CharacteristicParentId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.CharacteristicParentId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property CharacteristicParentIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator,, "CharacteristicParentIds")
			End Set
		End Property

		''' <summary>
		''' Rate is stored as DbType.Decimal and, unlike the Int32 columns, has no list form.
		''' </summary>
		Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.Rate, Decimal.Zero)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.Rate, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Reading PackedDate returns DateTime.MinValue when no filter is set, so that value cannot
		''' be told apart from an unset filter.
		''' </summary>
		Public Property PackedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PackedDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PackedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Records a from/to pair on PackedDate through the base SetDateRange; no operator argument
		''' is taken.
		''' </summary>
		Public Sub PackedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.PackedDate, fromDate, toDate)
		End Sub

		Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.HarvestDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same as PackedDateRangeSet, but against the HarvestDate column.
		''' </summary>
		Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.HarvestDate, fromDate, toDate)
		End Sub

		''' <summary>
		''' FieldNames.DespatchId holds "DespatchID", matching the capitalisation used in the select
		''' list.
		''' </summary>
		Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.DespatchId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.DespatchId, DbType.Int32, value, arithOperator,, "DespatchIds")
			End Set
		End Property

		Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.ChargeMethodId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ChargeMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_PaymentAccountSummaryCosts.TABLE_NAME, vw_PaymentAccountSummaryCosts.FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator,, "ChargeMethodIds")
			End Set
		End Property
#End Region
	End Class

#End Region

#Region "FieldNames"

	''' <summary>
	''' Column-name constants shared by GetPropertysFieldName, the filter properties and ToArray.
	''' </summary>
	Public Class FieldNames

		Public Const PlantingId As String = "PlantingId"

		Public Const PaymentAccountId As String = "PaymentAccountId"

		Public Const FreightChargeTypeId As String = "FreightChargeTypeId"

		Public Const ProductId As String = "ProductId"

		Public Const InwardsReceiptId As String = "InwardsReceiptId"

		Public Const PickTypeId As String = "PickTypeId"

		Public Const CharacteristicParentId As String = "CharacteristicParentId"

		Public Const Rate As String = "Rate"

		Public Const PackedDate As String = "PackedDate"

		Public Const HarvestDate As String = "HarvestDate"

		''' <summary>
		''' The value's capital D differs from the constant's name; it matches the DespatchID column
		''' in both select strings.
		''' </summary>
		Public Const DespatchId As String = "DespatchID"

		Public Const ChargeMethodId As String = "ChargeMethodId"

		''' <summary>
		''' Lists the same twelve columns unqualified and omits SundryCostTypeId, unlike the query
		''' in ListAsDataTable.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PlantingId, PaymentAccountId, FreightChargeTypeId, ProductId, InwardsReceiptId, PickTypeId, CharacteristicParentId, Rate, " & _
			 "PackedDate, HarvestDate, DespatchID, ChargeMethodId FROM dbo.vw_PaymentAccountSummaryCosts"

		''' <summary>
		''' The bound 11 gives twelve elements, in the same order as the enum and the first twelve
		''' columns of the ListAsDataTable select. Adding a column means updating the bound, the
		''' enum and that select together.
		''' </summary>
		Public Shared Function ToArray() As String()

			Dim returnArray(11) As String
			returnArray(0) = FieldNames.PlantingId
			returnArray(1) = FieldNames.PaymentAccountId
			returnArray(2) = FieldNames.FreightChargeTypeId
			returnArray(3) = FieldNames.ProductId
			returnArray(4) = FieldNames.InwardsReceiptId
			returnArray(5) = FieldNames.PickTypeId
			returnArray(6) = FieldNames.CharacteristicParentId
			returnArray(7) = FieldNames.Rate
			returnArray(8) = FieldNames.PackedDate
			returnArray(9) = FieldNames.HarvestDate
			returnArray(10) = FieldNames.DespatchId
			returnArray(11) = FieldNames.ChargeMethodId
			Return returnArray

		End Function

	End Class

#End Region

#Region "ListAsDataTableEnumerations"

	''' <summary>
	''' Members take default values 0 to 11, used as column ordinals into the ListAsDataTable
	''' result. For example, Rate is 7, the eighth selected column. The numbers hold only while the
	''' select keeps this order.
	''' </summary>
	Enum ListAsDataTableColumnIndex

		PlantingId

		PaymentAccountId

		FreightChargeTypeId

		ProductId

		InwardsReceiptId

		PickTypeId

		CharacteristicParentId

		Rate

		PackedDate

		HarvestDate

		DespatchId

		''' <summary>
		''' ChargeMethodId is 11, the last enum value; SundryCostTypeId at ordinal 12 has no member
		''' here.
		''' </summary>
		ChargeMethodId

	End Enum

#End Region


End Class

'Keep a manual record for providing column name to ordinal lookup for ListAsDataTable:
'PlantingId 0 
'PaymentAccountId 1 
'FreightChargeTypeId 2 
'ProductId 3 
'InwardsReceiptId 4 
'PickTypeId 5 
'CharacteristicParentId 6 
'Rate 7 
'PackedDate 8 
'HarvestDate 9 
'DespatchId 10 
'ChargeMethodId 11 
