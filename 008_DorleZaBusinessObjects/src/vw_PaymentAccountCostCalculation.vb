' Reads rows from the vw_PaymentAccountCostCalculation database view into a DataTable, filtered by
' criteria the caller sets on a FilterArguments instance. A caller constructs the class with
' system arguments and a database transaction, sets typed filter properties, then passes the
' filter object to ListAsDataTable. That method turns the filters into a WHERE clause and hands
' the stored arguments and transaction unchanged to Torvovia.Core.Data to build and run the
' command. FieldNames holds the exact column spellings shared by the SELECT text, the filters and
' GetPropertysFieldName, and ListAsDataTableColumnIndex gives each column's position in the
' result. The 29-column list is repeated in the SELECT, OpenRecordSelect, ToArray, the enum and
' GetPropertysFieldName, so any change to the view's columns must be made in all of them.
#Region " Imports "
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
#End Region 'Imports

''' <summary>
''' An instance holds no row data; it only carries the context needed to run the query.
''' </summary>
<DataContract()>
Public Class vw_PaymentAccountCostCalculation


#Region " Private Members "
	''' <summary>
	''' A pointer to the system arguments that are needed on certain methods of this class.
	''' </summary>
	Private mSysArgs As ISystemArguments

	''' <summary>
	''' A pointer to the database transaction that is needed on most methods of this class.
	''' </summary>
	Private mdbTransaction As DbTransaction

#End Region 'Private Members

#Region " Shared Methods / Properties "
	''' <summary>
	''' Used as the table key by every filter in FilterArguments and returned by TableName; the
	''' SELECT text spells the view out literally with a dbo prefix, so renaming the view means
	''' changing both.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PaymentAccountCostCalculation"

	''' <summary>
	''' Returns the Table Field Name of a named property.
	''' </summary>
	''' <param name="m">Name of property for which the database field name is needed.</param>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

		' Translates by the member's own name, not its declaring type, so any member whose name
		' matches a case is mapped. Most cases return the same text, but five differ in casing:
		' BrandId gives "BrandID", and ProductGroupId, DespatchId, CustomerId and CustomerGroupId
		' likewise end in "ID", matching the view's column spellings. The list-valued filter names
		' such as BrandIds have no case and fall through to the exception, as will any new view
		' column until a case is added here.
		Dim lName As String = m.Name
		Select Case lName
			Case "PaymentAccountId" : lName = FieldNames.PaymentAccountId
			Case "KgSold" : lName = FieldNames.KgSold
			Case "TceSold" : lName = FieldNames.TceSold
			Case "BrandId" : lName = FieldNames.BrandId
			Case "MarketerId" : lName = FieldNames.MarketerId
			Case "GradeId" : lName = FieldNames.GradeId
			Case "GrowingMethodId" : lName = FieldNames.GrowingMethodId
			Case "PackTypeId" : lName = FieldNames.PackTypeId
			Case "HarvestDate" : lName = FieldNames.HarvestDate
			Case "PackedOnDate" : lName = FieldNames.PackedOnDate
			Case "ProductSizeId" : lName = FieldNames.ProductSizeId
			Case "ItemBrandId" : lName = FieldNames.ItemBrandId
			Case "FruitLabelId" : lName = FieldNames.FruitLabelId
			Case "HandlingUnitId" : lName = FieldNames.HandlingUnitId
			Case "SupplierId" : lName = FieldNames.SupplierId
			Case "ProductGroupId" : lName = FieldNames.ProductGroupId
			Case "SeasonId" : lName = FieldNames.SeasonId
			Case "SoldUnits" : lName = FieldNames.SoldUnits
			Case "RequiresCostRecalculation" : lName = FieldNames.RequiresCostRecalculation
			Case "DespatchProductSummaryId" : lName = FieldNames.DespatchProductSummaryId
			Case "DespatchId" : lName = FieldNames.DespatchId
			Case "SubVarietyId" : lName = FieldNames.SubVarietyId
			Case "VarietyId" : lName = FieldNames.VarietyId
			Case "ProduceId" : lName = FieldNames.ProduceId
			Case "CustomerId" : lName = FieldNames.CustomerId
			Case "CustomerGroupId" : lName = FieldNames.CustomerGroupId
			Case "OrderDate" : lName = FieldNames.OrderDate
			Case "DespatchDate" : lName = FieldNames.DespatchDate
			Case "HandlingUnitTypeId" : lName = FieldNames.HandlingUnitTypeId
			Case Else
				' An unmapped name raises NotSupportedException rather than returning any text.
				' For example, m.Name "BrandIds" throws with "BrandIds" quoted in the message.
				Throw New NotSupportedException($"Using the property '{lName}' in filter expressions is not supported.")
		End Select

		' The caller gets the column spelling, not the property name, e.g. "CustomerID" for a
		' member named CustomerId.
		Return lName

	End Function

	''' <summary>
	''' Reports the runtime type's name rather than any query or filter state, so a derived type
	''' prints its own name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function


	''' <summary>
	''' Gets the real name of the database table as it exists inside the database.
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			' Instance property returning the shared constant, so every instance reports the same
			' name, without the dbo schema prefix.
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Runs one query against the view inside the transaction given to the constructor and returns
	''' every matching row. Columns appear in the order ListAsDataTableColumnIndex describes.
	''' filterArgs is first turned into WHERE text, then passed again to CreateCommand together with
	''' that text, so the clause and the command are built from the same object.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' No ordering or page is requested. Both values go to CreateCommand as empty strings, and
		' the SELECT text has no ORDER BY of its own, so this method does not fix the row order.
		Const listOrderBy As String = ""
		Const listPageNumber As String = ""

		Dim listWhere As String = ""

		' Columns are listed in the same order as FieldNames.ToArray and
		' ListAsDataTableColumnIndex. Adding or moving a column here without the others shifts
		' every index after it; for example, SoldUnits is the 18th column, so its index is 17.
		Dim sSql As String = "SELECT " _
		  + " dbo.vw_PaymentAccountCostCalculation.PaymentAccountId," _
		  + " dbo.vw_PaymentAccountCostCalculation.KgSold," _
		  + " dbo.vw_PaymentAccountCostCalculation.TceSold," _
		  + " dbo.vw_PaymentAccountCostCalculation.BrandID," _
		  + " dbo.vw_PaymentAccountCostCalculation.MarketerId," _
		  + " dbo.vw_PaymentAccountCostCalculation.GradeId," _
		  + " dbo.vw_PaymentAccountCostCalculation.GrowingMethodId," _
		  + " dbo.vw_PaymentAccountCostCalculation.PackTypeId," _
		  + " dbo.vw_PaymentAccountCostCalculation.HarvestDate," _
		  + " dbo.vw_PaymentAccountCostCalculation.PackedOnDate," _
		  + " dbo.vw_PaymentAccountCostCalculation.ProductSizeId," _
		  + " dbo.vw_PaymentAccountCostCalculation.ItemBrandId," _
		  + " dbo.vw_PaymentAccountCostCalculation.FruitLabelId," _
		  + " dbo.vw_PaymentAccountCostCalculation.HandlingUnitId," _
		  + " dbo.vw_PaymentAccountCostCalculation.SupplierId," _
		  + " dbo.vw_PaymentAccountCostCalculation.ProductGroupID," _
		  + " dbo.vw_PaymentAccountCostCalculation.SeasonId," _
		  + " dbo.vw_PaymentAccountCostCalculation.SoldUnits," _
		  + " dbo.vw_PaymentAccountCostCalculation.RequiresCostRecalculation," _
		  + " dbo.vw_PaymentAccountCostCalculation.DespatchProductSummaryId," _
		  + " dbo.vw_PaymentAccountCostCalculation.DespatchID," _
		  + " dbo.vw_PaymentAccountCostCalculation.SubVarietyId," _
		  + " dbo.vw_PaymentAccountCostCalculation.VarietyId," _
		  + " dbo.vw_PaymentAccountCostCalculation.ProduceId," _
		  + " dbo.vw_PaymentAccountCostCalculation.CustomerID," _
		  + " dbo.vw_PaymentAccountCostCalculation.CustomerGroupID," _
		  + " dbo.vw_PaymentAccountCostCalculation.OrderDate," _
		  + " dbo.vw_PaymentAccountCostCalculation.DespatchDate," _
		  + " dbo.vw_PaymentAccountCostCalculation.HandlingUnitTypeId" _
		  + " FROM" _
		  + " dbo.vw_PaymentAccountCostCalculation"

		' The filters were registered under TABLE_NAME and the FieldNames spellings, so the clause
		' built here names the view's real columns, e.g. BrandID rather than BrandId.
		listWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Dim dt As DataTable
		Try
			' The Using block disposes the command once the table is filled. The DataTable holds
			' its rows in memory, so it stays usable after disposal. The same mSysArgs and
			' mdbTransaction go to both calls, so the query runs within the caller's transaction.
			Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSql, listWhere, listOrderBy, listPageNumber)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			Return dt

		Catch ex As Exception
			' Any failure from building or running the command reaches the caller as a plain
			' Exception carrying only the original message text; the original exception type is
			' not passed on.
			Throw New Exception(ex.Message)
		End Try
	End Function


#End Region 'Shared Methods / Properties

#Region " New() "
	''' <summary>
	''' Stores the context without checking it and opens nothing. Both values are read only when
	''' ListAsDataTable runs, and one instance uses the same transaction for every query it makes.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New()
		Me.mSysArgs = sysArgs
		Me.mdbTransaction = transaction

	End Sub
#End Region 'New()

#Region " Filter Class "
	''' <summary>
	''' Class used to generate the search arguments.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Only this property carries the RadPropertyKey and DisplayName attributes; the key pairs
		''' TABLE_NAME with the column spelling. Like every scalar filter here, the getter ignores
		''' arithOperator and looks the value up by table and field alone, so
		''' PaymentAccountId("&gt;") reads the same value as PaymentAccountId.
		''' </summary>
		<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.PaymentAccountId)>
		<DisplayName("False")>
		Public Property PaymentAccountId(Optional arithOperator As String = "=") As Integer
			Get
				' The third argument is the fallback handed to GetFilterValue. Scalar filters use
				' 0, 0D, 0L, False or Date.MinValue, according to their type.
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentAccountId, 0)
			End Get
			Set(ByVal value As Integer)
				' arithOperator selects the comparison and defaults to "=". From VB it is written
				' as filter.PaymentAccountId(">=") = 100. The DbType sent always follows the
				' property type: Int32 for Integer, Int64 for Long, Decimal, Boolean, and DateTime
				' for Date.
				SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PaymentAccountIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' Writes the whole list through SetFilter against the same column as the scalar
				' PaymentAccountId, adding the name PaymentAccountIds twice. Because the property
				' is write-only, the list cannot be read back through this class. Every Integer
				' column has such a list variant; the Decimal, Boolean, Date and Long columns have
				' none.
				SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
			End Set
		End Property

		''' <summary>
		''' Decimal filters are sent as DbType.Decimal; filter.KgSold("&gt;") = 1000D passes "&gt;"
		''' through to SetFilter unchanged.
		''' </summary>
		Public Property KgSold(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.KgSold, 0D)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.KgSold, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property TceSold(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TceSold, 0D)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.TceSold, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The filter is keyed by the BrandId constant, whose text is "BrandID", so it targets the
		''' view's own column spelling. ProductGroupId, DespatchId, CustomerId and CustomerGroupId
		''' follow the same pattern.
		''' </summary>
		Public Property BrandId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Shares FieldNames.BrandId with the scalar BrandId, so both address the BrandID column.
		''' </summary>
		Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
			End Set
		End Property

		Public Property MarketerId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketerId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property MarketerIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
			End Set
		End Property

		Public Property GradeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
			End Set
		End Property

		Public Property GrowingMethodId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowingMethodId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property GrowingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
			End Set
		End Property

		Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackTypeId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
			End Set
		End Property

		''' <summary>
		''' Date filters use Date.MinValue as their fallback and are sent as DbType.DateTime.
		''' </summary>
		Public Property HarvestDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Passes a from/to pair to SetDateRange instead of two SetFilter calls, and how the bounds
		''' are compared is decided there. Each of the four date columns has exactly one such
		''' method.
		''' </summary>
		Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
		End Sub

		Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same range pattern as HarvestDateRangeSet, applied to the PackedOnDate column.
		''' </summary>
		Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
		End Sub

		Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
			End Set
		End Property

		Public Property ItemBrandId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ItemBrandId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ItemBrandIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
			End Set
		End Property

		Public Property FruitLabelId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitLabelId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.FruitLabelId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property FruitLabelIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.FruitLabelId, DbType.Int32, value, arithOperator, "FruitLabelIds", "FruitLabelIds")
			End Set
		End Property

		Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
			End Set
		End Property

		Public Property SupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property

		Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductGroupId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
			End Set
		End Property

		Public Property SeasonId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeasonId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property SeasonIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
			End Set
		End Property

		''' <summary>
		''' Decimal like KgSold and TceSold, with no list or range variant.
		''' </summary>
		Public Property SoldUnits(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.SoldUnits, 0D)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.SoldUnits, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sent as DbType.Boolean. For example, RequiresCostRecalculation = True selects rows whose
		''' flag is set.
		''' </summary>
		Public Property RequiresCostRecalculation(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.RequiresCostRecalculation, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.RequiresCostRecalculation, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The only Long column. It reads with fallback 0L and is sent as DbType.Int64, so ids
		''' above 2,147,483,647 (Integer.MaxValue) stay intact. It has no list variant.
		''' </summary>
		Public Property DespatchProductSummaryId(Optional arithOperator As String = "=") As Long
			Get
				Return GetFilterValue(Of Long)(TABLE_NAME, FieldNames.DespatchProductSummaryId, 0L)
			End Get
			Set(value As Long)
				SetFilter(TABLE_NAME, FieldNames.DespatchProductSummaryId, DbType.Int64, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Keyed by FieldNames.DespatchId, whose text is "DespatchID".
		''' </summary>
		Public Property DespatchId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property

		Public Property SubVarietyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubVarietyId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
			End Set
		End Property

		Public Property VarietyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		Public Property ProduceId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		Public Property CustomerId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
			End Set
		End Property

		Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property CustomerGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
			End Set
		End Property

		Public Property OrderDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range over the OrderDate column through SetDateRange.
		''' </summary>
		Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
		End Sub

		Public Property DespatchDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range over the DespatchDate column through SetDateRange.
		''' </summary>
		Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
		End Sub

		Public Property HandlingUnitTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitTypeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The final list filter, on the last column of the SELECT.
		''' </summary>
		Public WriteOnly Property HandlingUnitTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitTypeId, DbType.Int32, value, arithOperator, "HandlingUnitTypeIds", "HandlingUnitTypeIds")
			End Set
		End Property

	End Class
#End Region 'Filter Class

	''' <summary>
	''' Single source of column spellings for the whole class. The constants are the view's column
	''' names, which differ from the property names only in the casing of five ID suffixes.
	''' </summary>
	Public Class FieldNames

		Public Const PaymentAccountId As String = "PaymentAccountId"
		Public Const KgSold As String = "KgSold"
		Public Const TceSold As String = "TceSold"
		Public Const BrandId As String = "BrandID"
		Public Const MarketerId As String = "MarketerId"
		Public Const GradeId As String = "GradeId"
		Public Const GrowingMethodId As String = "GrowingMethodId"
		Public Const PackTypeId As String = "PackTypeId"
		Public Const HarvestDate As String = "HarvestDate"
		Public Const PackedOnDate As String = "PackedOnDate"
		Public Const ProductSizeId As String = "ProductSizeId"
		Public Const ItemBrandId As String = "ItemBrandId"
		Public Const FruitLabelId As String = "FruitLabelId"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const SupplierId As String = "SupplierId"
		Public Const ProductGroupId As String = "ProductGroupID"
		Public Const SeasonId As String = "SeasonId"
		Public Const SoldUnits As String = "SoldUnits"
		Public Const RequiresCostRecalculation As String = "RequiresCostRecalculation"
		Public Const DespatchProductSummaryId As String = "DespatchProductSummaryId"
		Public Const DespatchId As String = "DespatchID"
		Public Const SubVarietyId As String = "SubVarietyId"
		Public Const VarietyId As String = "VarietyId"
		Public Const ProduceId As String = "ProduceId"
		''' <summary>
		''' Capital "ID" matches the view column that the SELECT text names as CustomerID.
		''' </summary>
		Public Const CustomerId As String = "CustomerID"
		Public Const CustomerGroupId As String = "CustomerGroupID"
		Public Const OrderDate As String = "OrderDate"
		Public Const DespatchDate As String = "DespatchDate"
		Public Const HandlingUnitTypeId As String = "HandlingUnitTypeId"

		''' <summary>
		''' Same columns in the same order as the SELECT in ListAsDataTable, but without the
		''' view-name prefix on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " _
				  + " PaymentAccountId," _
				  + " KgSold," _
				  + " TceSold," _
				  + " BrandID," _
				  + " MarketerId," _
				  + " GradeId," _
				  + " GrowingMethodId," _
				  + " PackTypeId," _
				  + " HarvestDate," _
				  + " PackedOnDate," _
				  + " ProductSizeId," _
				  + " ItemBrandId," _
				  + " FruitLabelId," _
				  + " HandlingUnitId," _
				  + " SupplierId," _
				  + " ProductGroupID," _
				  + " SeasonId," _
				  + " SoldUnits," _
				  + " RequiresCostRecalculation," _
				  + " DespatchProductSummaryId," _
				  + " DespatchID," _
				  + " SubVarietyId," _
				  + " VarietyId," _
				  + " ProduceId," _
				  + " CustomerID," _
				  + " CustomerGroupID," _
				  + " OrderDate," _
				  + " DespatchDate," _
				  + " HandlingUnitTypeId" _
				  + " FROM" _
				  + " dbo.vw_PaymentAccountCostCalculation"

		''' <summary>
		''' Builds a new array on each call, in the same column order as the SELECT and
		''' ListAsDataTableColumnIndex, so element i names column i of the result. For example,
		''' ToArray()(3) is "BrandID" and ToArray()(28) is "HandlingUnitTypeId".
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {
			  PaymentAccountId,
			  KgSold,
			  TceSold,
			  BrandId,
			  MarketerId,
			  GradeId,
			  GrowingMethodId,
			  PackTypeId,
			  HarvestDate,
			  PackedOnDate,
			  ProductSizeId,
			  ItemBrandId,
			  FruitLabelId,
			  HandlingUnitId,
			  SupplierId,
			  ProductGroupId,
			  SeasonId,
			  SoldUnits,
			  RequiresCostRecalculation,
				DespatchProductSummaryId,
				DespatchId,
				SubVarietyId,
				VarietyId,
				ProduceId,
				CustomerId,
				CustomerGroupId,
				OrderDate,
				DespatchDate,
				HandlingUnitTypeId
		}
		End Function
	End Class

	''' <summary>
	''' Zero-based positions of the SELECT columns, from PaymentAccountId = 0 to HandlingUnitTypeId
	''' = 28. For example, row(ListAsDataTableColumnIndex.SoldUnits) reads column 17. The values
	''' come only from member order, so inserting a member shifts every later index and must be
	''' matched by the same change in the SELECT.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		PaymentAccountId
		KgSold
		TceSold
		BrandId
		MarketerId
		GradeId
		GrowingMethodId
		PackTypeId
		HarvestDate
		PackedOnDate
		ProductSizeId
		ItemBrandId
		FruitLabelId
		HandlingUnitId
		SupplierId
		ProductGroupId
		SeasonId
		SoldUnits
		RequiresCostRecalculation
		DespatchProductSummaryId
		DespatchId
		SubVarietyId
		VarietyId
		ProduceId
		CustomerId
		CustomerGroupId
		OrderDate
		DespatchDate
		HandlingUnitTypeId
  End Enum

End Class
