' Reads rows from the database object dbo.vw_IssuePallets into a DataTable, narrowed by filters
' that a caller sets on the nested FilterArguments class. ListAsDataTable takes those filters and
' can force the PalletStatusId filter to 1. It turns a PalletIndicators filter into a hand-written
' subquery against PalletToPalletIndicator, then hands the remaining filters and a fixed 38-column
' SELECT to CreateCommand and ExecuteDataTable, using the system arguments and transaction
' captured by the constructor. FieldNames holds the column names, a SELECT text and an ordered
' name array, and ListAsDataTableColumnIndex gives each column's position. The SELECT texts,
' FieldNames.ToArray and the enum list the columns in the same order and must change together.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Each instance is tied to one set of system arguments and one transaction for its whole life,
''' because both fields are assigned only in the constructor.
''' </summary>
<DataContract()> _
Public Class vw_IssuePallets
	''' <summary>
	''' Handed unchanged to CreateCommand and ExecuteDataTable on every query this instance runs.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' The transaction given to the constructor; it goes to both command creation and execution, so
	''' the read runs under that same transaction.
	''' </summary>
	Private mdbTransaction As DbTransaction

	''' <summary>
	''' The table key under which the FilterArguments properties store their filters, except
	''' PalletIndicators, which uses a different key; TableName also returns this value.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_IssuePallets"
	''' <summary>
	''' Translates a FilterArguments member, given by reflection, into the column name a filter
	''' expression must use. Matching looks only at the member's name, so the declaring type plays
	''' no part. Example: a MemberInfo for PackId yields "PackID", the spelling the SELECT uses.
	''' Plural list members such as PalletIds, plus PalletIndicators and any other name not listed
	''' here, reach Case Else and raise NotSupportedException naming the member.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "PalletId"
				Return FieldNames.PalletId
			Case "PalletNumber"
				Return FieldNames.PalletNumber
			Case "ProductId"
				Return FieldNames.ProductId
			Case "VarietyId"
				Return FieldNames.VarietyId
			Case "GradeId"
				Return FieldNames.GradeId
			Case "ProductSizeId"
				Return FieldNames.ProductSizeId
			Case "HandlingUnitId"
				Return FieldNames.HandlingUnitId
			Case "InwardsReceiptId"
				Return FieldNames.InwardsReceiptId
			Case "PalletTypeId"
				Return FieldNames.PalletTypeId
			Case "SupplierId"
				Return FieldNames.SupplierId
			Case "SupplierModuleId"
				Return FieldNames.SupplierModuleId
			Case "PlantingId"
				Return FieldNames.PlantingId
			Case "BatchId"
				Return FieldNames.BatchId
			Case "OrderProduct"
				Return FieldNames.OrderProduct
			Case "HarvestDate"
				Return FieldNames.HarvestDate
			Case "PackedOnDate"
				Return FieldNames.PackedOnDate
			Case "ProductDescription"
				Return FieldNames.ProductDescription
			Case "FacilityDescription"
				Return FieldNames.FacilityDescription
			Case "ProduceDescription"
				Return FieldNames.ProduceDescription
			Case "PalletTypeDescription"
				Return FieldNames.PalletTypeDescription
			Case "VarietyDescription"
				Return FieldNames.VarietyDescription
			Case "Weight"
				Return FieldNames.Weight
			Case "Quantity"
				Return FieldNames.Quantity
			Case "SubVarietyId"
				Return FieldNames.SubVarietyId
			Case "FacilityId"
				Return FieldNames.FacilityId
			Case "PackFacilityId"
				Return FieldNames.PackFacilityId
			Case "FullPalletNumber"
				Return FieldNames.FullPalletNumber
			Case "PackId"
				Return FieldNames.PackId
			Case "PackNumber"
				Return FieldNames.PackNumber
			Case "BestBeforeDate"
				Return FieldNames.BestBeforeDate
			Case "DisplayUntilDate"
				Return FieldNames.DisplayUntilDate
			Case "ProduceId"
				Return FieldNames.ProduceId
			Case "PalletStatusId"
				Return FieldNames.PalletStatusId
			Case "GradeCode"
				Return FieldNames.GradeCode
			Case "GradeDescription"
				Return FieldNames.GradeDescription
			Case "HandlingUnitCode"
				Return FieldNames.HandlingUnitCode
			Case "HandlingUnitDescription"
				Return FieldNames.HandlingUnitDescription
			Case "FillByWeight"
				Return FieldNames.FillByWeight
			' Names without a case are rejected rather than passed through, so a new column needs
			' a case here as well as a FieldNames constant.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	''' <summary>
	''' Returns the class name, which for this class is the same text as TABLE_NAME.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' Gives code that holds an instance, rather than the type, access to TABLE_NAME.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Runs the fixed SELECT on dbo.vw_IssuePallets and returns the rows that match filterArgs. The
	''' method changes filterArgs as well as reading it: instoreOnly writes a status filter into it,
	''' and any PalletIndicators parameter is removed from its FilterParameters. After the call,
	''' that object holds a different filter set than the caller built. If it is used again, the
	''' status filter stays but the indicator condition is gone.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal instoreOnly As Boolean) As DataTable
		' orderBy and groupBy are both passed empty to CreateCommand, and nothing in this method
		' sets them.
		Dim orderBy As String = String.Empty
		Dim where As String
		Dim groupBy As String = String.Empty

		' With instoreOnly True, the PalletStatusId filter is set to 1 with the default "="
		' operator. The DirectCast needs filterArgs to be this class's FilterArguments, and any
		' other IFilterArguments raises InvalidCastException here. With instoreOnly False the cast
		' never runs and any IFilterArguments gets past this step.
		If instoreOnly Then
			DirectCast(filterArgs, FilterArguments).PalletStatusId = 1
		End If
		' Every column is qualified with dbo.vw_IssuePallets. The 38 names follow
		' ListAsDataTableColumnIndex, from PalletId at 0 to FillByWeight at 37, so code that reads
		' the result by that enum depends on this order.
		Const cmdText As String = "SELECT  dbo.vw_IssuePallets.PalletId, dbo.vw_IssuePallets.PalletNumber, dbo.vw_IssuePallets.ProductId, dbo.vw_IssuePallets.VarietyId, dbo.vw_IssuePallets.GradeId, dbo.vw_IssuePallets.ProductSizeId, dbo.vw_IssuePallets.HandlingUnitId, dbo.vw_IssuePallets.InwardsReceiptId, dbo.vw_IssuePallets.PalletTypeId, dbo.vw_IssuePallets.SupplierId, dbo.vw_IssuePallets.SupplierModuleId, dbo.vw_IssuePallets.PlantingId, dbo.vw_IssuePallets.BatchId, dbo.vw_IssuePallets.OrderProduct, dbo.vw_IssuePallets.HarvestDate, dbo.vw_IssuePallets.PackedOnDate, dbo.vw_IssuePallets.ProductDescription, dbo.vw_IssuePallets.FacilityDescription, dbo.vw_IssuePallets.ProduceDescription, dbo.vw_IssuePallets.PalletTypeDescription, dbo.vw_IssuePallets.VarietyDescription, dbo.vw_IssuePallets.Weight, dbo.vw_IssuePallets.Quantity, dbo.vw_IssuePallets.SubVarietyId, dbo.vw_IssuePallets.FacilityId, dbo.vw_IssuePallets.PackFacilityId, dbo.vw_IssuePallets.FullPalletNumber, dbo.vw_IssuePallets.PackID, dbo.vw_IssuePallets.PackNumber, dbo.vw_IssuePallets.BestBeforeDate, dbo.vw_IssuePallets.DisplayUntilDate, dbo.vw_IssuePallets.ProduceId, dbo.vw_IssuePallets.PalletStatusId, dbo.vw_IssuePallets.GradeCode, dbo.vw_IssuePallets.GradeDescription, dbo.vw_IssuePallets.HandlingUnitCode, dbo.vw_IssuePallets.HandlingUnitDescription, dbo.vw_IssuePallets.FillByWeight " & _
							 "FROM dbo.vw_IssuePallets"
		where = CreateWhereFromArrayList(filterArgs)
		' Holds the extra indicator condition. It stays empty when there is no PalletIndicators
		' filter, so the WHERE text then gets nothing appended.
		Dim whereAdd As String = String.Empty
		Try

			' Finds the parameter that the PalletIndicators property stores, matched by its
			' FieldName. Only the first match is used and removed.
			Dim curParam = (From p In filterArgs.FilterParameters
				   Where p.FieldName = "PalletIndicators"
				   Select p).FirstOrDefault

			' The indicator condition applies only when the parameter exists and carries a value.
			' The value is expected to be the List(Of Integer) that the property's setter stores.
			' For any other type, TryCast gives Nothing, the ConvertAll call then throws, and the
			' Catch rethrows that exception.
			If Not curParam Is Nothing AndAlso Not curParam.FieldValue Is Nothing Then
				Dim list = TryCast(curParam.FieldValue, List(Of Integer))
				' Boxing each integer into Object lets the Visual Basic Join function, which takes
				' an Object array, concatenate the values.
				Dim values As List(Of Object) = list.ConvertAll(Of Object)(Function(x) x)


				' Builds an IN subquery with the integers written straight into the text, keeping
				' pallets linked to any of the given indicators. Example: the list {3, 7} appends
				' " AND (PalletId IN (SELECT PalletId FROM PalletToPalletIndicator WHERE
				' (PalletIndicatorId IN (3,7))))".
				whereAdd &= String.Format(" AND ({0} IN (SELECT PalletId FROM PalletToPalletIndicator WHERE ({1} IN ({2}))))", "PalletId", "PalletIndicatorId", Join((values.ToArray()), ","))
				' Removing the parameter before the WHERE text is rebuilt means
				' CreateWhereFromArrayList no longer receives it. The condition on indicators is
				' then carried only by whereAdd.
				filterArgs.FilterParameters.Remove(curParam)
			End If
		Catch ex As Exception
			Throw ex
		End Try

		' Rebuilt from the parameters left after the removal. The indicator subquery is appended
		' after it with its leading AND. Example: a PalletId filter plus indicators {3, 7} gives
		' the text produced for PalletId, followed by the AND subquery shown above.
		where = CreateWhereFromArrayList(filterArgs)
		where &= whereAdd
		Try
			Dim dt As DataTable
			' The command gets this instance's system arguments and transaction plus the built
			' texts. Using disposes it once ExecuteDataTable returns, and the filled table is
			' returned after disposal.
			Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, cmdText, where, orderBy, groupBy)
				dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			Return dt
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try

	End Function
	''' <summary>
	''' Both arguments are kept for the instance's lifetime. There is no setter, so running under
	''' another transaction takes a new instance.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	''' <summary>
	''' Typed front end over BaseFilterArguments: each property records or reads one filter keyed by
	''' TABLE_NAME and a FieldNames column. Scalar properties take an optional operator, "=" by
	''' default, which only the setter uses; the getter ignores it. Example: assigning 10.5D to
	''' Weight("&gt;") stores a Decimal filter on Weight with operator "&gt;". Plural WriteOnly
	''' properties pass a list plus two extra names to SetFilter, and the RangeSet methods pass a
	''' from date and a to date to SetDateRange.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments


		''' <summary>
		''' Unlike the other properties, this one ignores arithOperator and always uses "IN". It
		''' keys the filter on "vw_PalletTipList" with field name "PalletIndicators".
		''' ListAsDataTable finds the filter by that field name, turns its list into a subquery and
		''' removes it before building the WHERE text.
		''' </summary>
		Public WriteOnly Property PalletIndicators(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				Me.SetFilter("vw_PalletTipList", "PalletIndicators", DbType.Int32, value, "IN")
			End Set
		End Property

		''' <summary>
		''' The getter passes 0 to GetFilterValue as the fallback value. The setter stores an Int32
		''' filter with the given operator.
		''' </summary>
		Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Stores a list filter on the PalletId column, and the two extra "PalletIds" names go to
		''' SetFilter with it. Being WriteOnly, the list cannot be read back through this class, and
		''' GetPropertysFieldName rejects this member name.
		''' </summary>
		Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property
		''' <summary>
		''' String filters use DbType.String and pass an empty string to GetFilterValue as the
		''' fallback when read.
		''' </summary>
		Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property
		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property
		Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
			End Set
		End Property
		Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
			End Set
		End Property
		Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
			End Set
		End Property
		Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
			End Set
		End Property
		Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
			End Set
		End Property
		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property
		Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
			End Set
		End Property
		Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
			End Set
		End Property
		Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
			End Set
		End Property
		''' <summary>
		''' Boolean filter stored with DbType.Boolean; the getter passes False as the fallback
		''' value.
		''' </summary>
		Public Property OrderProduct(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.OrderProduct, False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.OrderProduct, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Date filters use DbType.DateTime and pass DateTime.MinValue as the fallback when read.
		''' </summary>
		Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from/to filter on HarvestDate in one call through SetDateRange, instead of
		''' through the single-value property with an operator.
		''' </summary>
		Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
		End Sub
		Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackedOnDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
		End Sub
		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Decimal filter stored with DbType.Decimal; the getter passes 0D as the fallback value.
		''' </summary>
		Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0D)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubVarietyId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
			End Set
		End Property
		Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
			End Set
		End Property
		Public Property PackFacilityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackFacilityId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackFacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PackFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PackFacilityId, DbType.Int32, value, arithOperator, "PackFacilityIds", "PackFacilityIds")
			End Set
		End Property
		Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FullPalletNumber, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.FullPalletNumber, DbType.String, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Keyed on FieldNames.PackId, whose value is "PackID", matching the spelling in the SELECT
		''' list rather than the property name.
		''' </summary>
		Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
			End Set
		End Property
		Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PackNumber, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.BestBeforeDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
		End Sub
		Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DisplayUntilDate, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
		End Sub
		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property
		''' <summary>
		''' ListAsDataTable writes 1 here, with the default "=" operator, when its instoreOnly
		''' argument is True.
		''' </summary>
		Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletStatusId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a list filter on the same PalletStatusId column that ListAsDataTable writes through
		''' the scalar property.
		''' </summary>
		Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
			End Set
		End Property
		Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.FillByWeight, False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.FillByWeight, DbType.Boolean, value, arithOperator)
			End Set
		End Property

	End Class


	''' <summary>
	''' Column-name constants, used as filter keys and as the results of GetPropertysFieldName. Each
	''' constant's value equals its own name except PackId, whose value is "PackID".
	''' </summary>
	Public Class FieldNames

		Public Const PalletId As String = "PalletId"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const ProductId As String = "ProductId"
		Public Const VarietyId As String = "VarietyId"
		Public Const GradeId As String = "GradeId"
		Public Const ProductSizeId As String = "ProductSizeId"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		Public Const PalletTypeId As String = "PalletTypeId"
		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const PlantingId As String = "PlantingId"
		Public Const BatchId As String = "BatchId"
		Public Const OrderProduct As String = "OrderProduct"
		Public Const HarvestDate As String = "HarvestDate"
		Public Const PackedOnDate As String = "PackedOnDate"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const FacilityDescription As String = "FacilityDescription"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const PalletTypeDescription As String = "PalletTypeDescription"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const Weight As String = "Weight"
		Public Const Quantity As String = "Quantity"
		Public Const SubVarietyId As String = "SubVarietyId"
		Public Const FacilityId As String = "FacilityId"
		Public Const PackFacilityId As String = "PackFacilityId"
		Public Const FullPalletNumber As String = "FullPalletNumber"
		Public Const PackId As String = "PackID"
		Public Const PackNumber As String = "PackNumber"
		Public Const BestBeforeDate As String = "BestBeforeDate"
		Public Const DisplayUntilDate As String = "DisplayUntilDate"
		Public Const ProduceId As String = "ProduceId"
		Public Const PalletStatusId As String = "PalletStatusId"
		Public Const GradeCode As String = "GradeCode"
		Public Const GradeDescription As String = "GradeDescription"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
		Public Const FillByWeight As String = "FillByWeight"

		''' <summary>
		''' The same 38 columns in the same order as the SELECT in ListAsDataTable, without the
		''' dbo.vw_IssuePallets qualifier on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = _
			"SELECT  PalletId, PalletNumber, ProductId, VarietyId, GradeId, ProductSizeId, HandlingUnitId, InwardsReceiptId, PalletTypeId, SupplierId, SupplierModuleId, PlantingId, BatchId, OrderProduct, HarvestDate, PackedOnDate, ProductDescription, FacilityDescription, ProduceDescription, PalletTypeDescription, VarietyDescription, Weight, Quantity, SubVarietyId, FacilityId, PackFacilityId, FullPalletNumber, PackID, PackNumber, BestBeforeDate, DisplayUntilDate, ProduceId, PalletStatusId, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, FillByWeight " &
			"FROM dbo.vw_IssuePallets"
		''' <summary>
		''' Returns a new array on each call, with the names in SELECT order, so index i matches
		''' ListAsDataTableColumnIndex value i. Example: element 27 is "PackID", and the enum gives
		''' PackId the value 27.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {PalletId, PalletNumber, ProductId, VarietyId, GradeId, ProductSizeId, HandlingUnitId, InwardsReceiptId, PalletTypeId, SupplierId, SupplierModuleId, PlantingId, BatchId, OrderProduct, HarvestDate, PackedOnDate, ProductDescription, FacilityDescription, ProduceDescription, PalletTypeDescription, VarietyDescription, Weight, Quantity, SubVarietyId, FacilityId, PackFacilityId, FullPalletNumber, PackId, PackNumber, BestBeforeDate, DisplayUntilDate, ProduceId, PalletStatusId, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, FillByWeight}
		End Function
	End Class
	''' <summary>
	''' Zero-based position of each column in the SELECT list of ListAsDataTable, 38 values from 0
	''' to 37. Inserting a column anywhere but the end shifts every later value, so this enum,
	''' FieldNames.ToArray and both SELECT texts must be changed in step.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		PalletId = 0
		PalletNumber = 1
		ProductId = 2
		VarietyId = 3
		GradeId = 4
		ProductSizeId = 5
		HandlingUnitId = 6
		InwardsReceiptId = 7
		PalletTypeId = 8
		SupplierId = 9
		SupplierModuleId = 10
		PlantingId = 11
		BatchId = 12
		OrderProduct = 13
		HarvestDate = 14
		PackedOnDate = 15
		ProductDescription = 16
		FacilityDescription = 17
		ProduceDescription = 18
		PalletTypeDescription = 19
		VarietyDescription = 20
		Weight = 21
		Quantity = 22
		SubVarietyId = 23
		FacilityId = 24
		PackFacilityId = 25
		FullPalletNumber = 26
		PackId = 27
		PackNumber = 28
		BestBeforeDate = 29
		DisplayUntilDate = 30
		ProduceId = 31
		PalletStatusId = 32
		GradeCode = 33
		GradeDescription = 34
		HandlingUnitCode = 35
		HandlingUnitDescription = 36
		FillByWeight = 37
	End Enum
End Class
