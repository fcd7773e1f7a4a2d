' Lists pallets from the database view dbo.vw_PalletTipList as a DataTable, filtered by conditions
' that a caller records on the nested FilterArguments class. Set the FilterArguments properties
' first, then pass the object to ListAsDataTable on an instance built with system arguments and a
' transaction. ListAsDataTable turns the PalletIndicators condition into a subquery and builds the
' rest of the WHERE text from the remaining parameters. It then runs the query and, when the
' fair-trade setting is on, recomputes IsPalletFairTrade for each pallet from its packs.
' GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex all list the same 41 view
' columns in one fixed order.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Reflection
Imports system.Runtime.Serialization
Imports Torvovia.CoolstoreMap

Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

#Region " vw_PalletTipList "
''' <summary>
''' Read-only access to the pallet tip list view. An instance only holds the system arguments and
''' transaction it was built with, and ListAsDataTable reads both on every call.
''' </summary>
<DataContract()>
Public Class vw_PalletTipList
	''' <summary>
	''' Passed to every CreateCommand and ExecuteDataTable call, and also to Registry.AppReg to read
	''' the UseFairTrade setting.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Stored exactly as given, with no check for Nothing. Both the main query and each fair-trade
	''' batch query receive this same transaction object.
	''' </summary>
	Private mdbTransaction As System.Data.Common.DbTransaction

#Region " Class Constants "
	''' <summary>
	''' Every FilterArguments setter and getter passes this name as the table part of its filter
	''' key, so renaming it changes how all stored conditions are keyed.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PalletTipList"
#End Region

#Region " GetPropertysFieldName "
	''' <summary>
	''' Translates a member name into the view column that filter expressions use. Most names come
	''' back unchanged, but PalletTypeId, PackrunId and PlantingId come back as PalletTypeID,
	''' PackrunID and PlantingID, matching the spelling in FieldNames. Only the 41 names listed here
	''' are accepted.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "PalletId"
				Return "PalletId"
			Case "PalletNumber"
				Return "PalletNumber"
			Case "ProductCode"
				Return "ProductCode"
			Case "ProductDescription"
				Return "ProductDescription"
			Case "FacilityId"
				Return "FacilityId"
			Case "FacilityCode"
				Return "FacilityCode"
			Case "FacilityDescription"
				Return "FacilityDescription"
			' One of the three cases where the returned column differs from the member name, by
			' ending in capital "ID".
			Case "PalletTypeId"
				Return "PalletTypeID"
			Case "PalletTypeCode"
				Return "PalletTypeCode"
			Case "PalletTypeDescription"
				Return "PalletTypeDescription"
			Case "InwardsProduct"
				Return "InwardsProduct"
			Case "PalletStatusId"
				Return "PalletStatusId"
			Case "BatchId"
				Return "BatchId"
			' Returns "PackrunID" with a capital D, the same spelling the PackrunId filter
			' property and FieldNames.PackrunId use.
			Case "PackrunId"
				Return "PackrunID"
			Case "IsRegrade"
				Return "IsRegrade"
			Case "SupplierId"
				Return "SupplierId"
			Case "ProduceId"
				Return "ProduceId"
			Case "Weight"
				Return "Weight"
			Case "PackNumber"
				Return "PackNumber"
			Case "BatchCode"
				Return "BatchCode"
			Case "VarietyDescription"
				Return "VarietyDescription"
			Case "FillByWeight"
				Return "FillByWeight"
			Case "HarvestDate"
				Return "HarvestDate"
			Case "PackedOnDate"
				Return "PackedOnDate"
			Case "ProduceDescription"
				Return "ProduceDescription"
			Case "AllocatedPackrunId"
				Return "AllocatedPackrunId"
			Case "SupplierCode"
				Return "SupplierCode"
			Case "ReceiptedDate"
				Return "ReceiptedDate"
			Case "GradeId"
				Return "GradeId"
			Case "ProductSizeId"
				Return "ProductSizeId"
			Case "HandlingUnitId"
				Return "HandlingUnitId"
			Case "InwardsReceiptId"
				Return "InwardsReceiptId"
			' Last of the three renamed cases: PlantingId maps to "PlantingID".
			Case "PlantingId"
				Return "PlantingID"
			Case "SupplierModuleId"
				Return "SupplierModuleId"
			Case "FairTrade"
				Return "FairTrade"
			Case "IsPalletFairTrade"
				Return "IsPalletFairTrade"
			Case "HandlingUnitCode"
				Return "HandlingUnitCode"
			Case "GradeCode"
				Return "GradeCode"
			Case "MixedMaterial"
				Return "MixedMaterial"
			Case "VarietyId"
				Return "VarietyId"
			Case "GrowingMethodId"
				Return "GrowingMethodId"
		' Any other name throws here, including PalletIds, PalletIndicators and the other plural
		' list properties of FilterArguments. Adding a view column means adding a case here as
		' well as in FieldNames.
		Case Else
			Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select
	End Function
#End Region

#Region " ToString "
	''' <summary>
	''' Returns the runtime type's name, which is "vw_PalletTipList" for this class itself, not any
	''' row or filter content.
	''' </summary>
	Public Overrides Function ToString() As String

		Return Me.GetType.Name
	End Function
#End Region

#Region " PrimaryKeyArgs "

#End Region

#Region " UniqueKeyArgs "

#End Region

#Region " TableName "
	''' <summary>
	''' Exposes TABLE_NAME per instance, so it always equals the name used as the filter key prefix.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property
#End Region

#Region " Construction "
	''' <summary>
	''' Both arguments are kept as given, with no validation. ListAsDataTable reads them on every
	''' call, so one instance can run several queries within the same transaction.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub
#End Region

#Region " ListAsDataTable "
	''' <summary>
	''' Lists the pallets to tip given a FilterArguments object.
	''' </summary>
	''' <param name="filterArgs">FilterArguments object.</param>
	''' <returns>Returns a DataTable of the matching pallets.</returns>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sqlOrderByString As String = String.Empty
		Dim sqlWhereString As String
		Dim sqlHavingString As String = String.Empty

		' CType requires filterArgs to be a vw_PalletTipList.FilterArguments. Another
		' IFilterArguments type throws InvalidCastException here, before any SQL is built.
		Dim packrunId As Integer = CType(filterArgs, FilterArguments).PackrunId()

		' The select list differs from FieldNames in three ways. It adds AlternatePalletNumber and
		' two constant columns, Selected and PackCount, which are 0 in every row. It leaves out
		' IsRegrade, GradeId, ProductSizeId, HandlingUnitId, InwardsReceiptId, PlantingID,
		' SupplierModuleId and GrowingMethodId. Those columns can still be filtered on, because
		' the WHERE clause runs against the view, but they are not returned.
		Dim sqlSelect As String =
					   "SELECT " &
					   " 0 AS Selected, " &
					  "dbo.vw_PalletTipList.PalletId, " &
					  "dbo.vw_PalletTipList.PalletNumber, " &
					  "dbo.vw_PalletTipList.AlternatePalletNumber, " &
					  "dbo.vw_PalletTipList.PackNumber, " &
					  "dbo.vw_PalletTipList.ProductCode, " &
					  "dbo.vw_PalletTipList.ProductDescription, " &
					  "dbo.vw_PalletTipList.FacilityId, " &
					  "dbo.vw_PalletTipList.FacilityCode, " &
					  "dbo.vw_PalletTipList.FacilityDescription, " &
					  "dbo.vw_PalletTipList.PalletTypeID, " &
					  "dbo.vw_PalletTipList.PalletTypeCode, " &
					  "dbo.vw_PalletTipList.PalletTypeDescription, " &
					  "dbo.vw_PalletTipList.InwardsProduct, " &
					  "dbo.vw_PalletTipList.PalletStatusId, " &
					  "dbo.vw_PalletTipList.BatchId, " &
					  "dbo.vw_PalletTipList.BatchCode, " &
					  "dbo.vw_PalletTipList.PackrunID, " &
					  "dbo.vw_PalletTipList.SupplierID, " &
					  "dbo.vw_PalletTipList.ProduceID, " &
					  "dbo.vw_PalletTipList.VarietyID, " &
					  "dbo.vw_PalletTipList.Weight, " &
					  "dbo.vw_PalletTipList.VarietyDescription, " &
					  "dbo.vw_PalletTipList.FillByWeight, " &
					  "dbo.vw_PalletTipList.ProduceDescription, " &
					  "0 AS PackCount, " &
					  "dbo.vw_PalletTipList.HarvestDate, " &
					  "dbo.vw_PalletTipList.PackedOnDate, " &
					  "dbo.vw_PalletTipList.AllocatedPackrunId, " &
					  "dbo.vw_PalletTipList.SupplierCode, " &
					  "dbo.vw_PalletTipList.ReceiptedDate, " &
					  "dbo.vw_PalletTipList.HandlingUnitCode, " &
					  "dbo.vw_PalletTipList.GradeCode, " &
					  "dbo.vw_PalletTipList.MixedMaterial, " &
					  "dbo.vw_PalletTipList.FairTrade, " &
					  "dbo.vw_PalletTipList.IsPalletFairTrade " &
					  "FROM " &
					  "dbo.vw_PalletTipList"

		' Stays empty unless a non-null PalletIndicators condition is present. It is appended
		' after the generated WHERE text, so it only narrows the result.
		Dim indicatorFilterString As String = String.Empty
		Try
			' Looks the condition up by its stored field name "PalletIndicators", the name the
			' PalletIndicators setter records. Only the first match is used.
			Dim indicatorFilterParam = filterArgs.FilterParameters.Where(
				Function(p) p.FieldName = "PalletIndicators").FirstOrDefault()

			' A missing parameter, or one whose value is Nothing, adds no indicator condition at
			' all.
			If indicatorFilterParam IsNot Nothing _
					AndAlso indicatorFilterParam.FieldValue IsNot Nothing Then

				' The value is expected to be a List(Of Integer), which is the type the
				' PalletIndicators setter accepts. The ints are boxed to Object so that ToArray
				' yields an Object() for the VB Join function. For example, {4, 9} joins to "4,9".
				Dim indicatorFieldValue = TryCast(indicatorFilterParam.FieldValue, List(Of Integer)).ConvertAll(Function(x) CType(x, Object))

				' The ids are written into the SQL text as literals rather than as command
				' parameters. For {4, 9} this yields " AND (PalletId IN (SELECT PalletId FROM
				' PalletToPalletIndicator WHERE (PalletIndicatorId IN (4,9))))". Only pallets
				' linked to at least one of those indicators are kept.
				indicatorFilterString &= $" AND (PalletId IN (SELECT PalletId FROM PalletToPalletIndicator WHERE (PalletIndicatorId IN ({Join(indicatorFieldValue.ToArray(), ",")}))))"

				'' We need to remove it, as it is not available as a field name
				filterArgs.FilterParameters.Remove(indicatorFilterParam)
			End If

		Catch ex As Exception
			Throw ex
		End Try

		' The indicator parameter must already be removed before this call, because only real view
		' columns should reach the generated WHERE text. The removal also changes the caller's
		' filter object, so passing the same object again runs without the indicator condition.
		sqlWhereString = CreateWhereFromArrayList(filterArgs)

		' Appended after the generated conditions, so the indicator subquery is combined with them
		' through its leading AND.
		sqlWhereString &= indicatorFilterString

		' Sorting by PalletId puts all rows of one pallet next to each other in the result.
		sqlOrderByString = " Order By PalletId"

		Try
			Dim result As DataTable

			' No HAVING text is used, and the command is disposed as soon as the table has been
			' filled.
			Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhereString, sqlOrderByString, sqlHavingString)
				result = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			' The fair-trade recalculation runs only when the application setting UseFairTrade is
			' on and the main query returned rows. Otherwise the view's own IsPalletFairTrade
			' values are returned untouched.
			If Registry.AppReg(mSysArgs).UseFairTrade AndAlso result.Rows.Count > 0 Then
				' Distinct keeps each pallet id once, even when the view returns several rows for
				' the same pallet.
				Dim palletIds As List(Of Integer) = result.AsEnumerable.Select(Function(x) x.NzInt("PalletId")).Distinct.ToList

				' Works out a single fair-trade flag per pallet from its packs, using the MIN and
				' MAX of Pack.FairTrade. Packs 1,1,1 give MIN 1 and MAX 1, so the flag is 1. Packs
				' 1,0 give MIN 0 and MAX 1, so the flag is NULL, meaning mixed. Pallets without
				' packs drop out of the inner join and get no row.
				Dim sqlPackrunStatuses As String =
									 "SELECT
PalletId,
CAST(CASE WHEN MinIsPalletFairTrade = MaxIsPalletFairTrade THEN MinIsPalletFairTrade ELSE NULL END AS BIT) AS IsPalletFairTrade
FROM
(SELECT Pallet_1.PalletId, MIN(CAST(Pack_1.FairTrade AS INT)) AS MinIsPalletFairTrade,
MAX(CAST(Pack_1.FairTrade AS INT)) AS MaxIsPalletFairTrade
FROM dbo.Pallet AS Pallet_1 INNER JOIN
dbo.Pack AS Pack_1 ON Pallet_1.PalletId = Pack_1.PalletID
GROUP BY Pallet_1.PalletId) AS PalletFT"

				Dim whereClause As String = ""
				Dim sort As String = ""
				Dim dtFairTrade As New DataTable
				Dim dtNextSetUp As New DataTable
				' A separate filter object, so the PalletId conditions for the fair-trade query
				' never touch the caller's filterArgs.
				Dim fa As New FilterArguments
				fa.Clear()

				' The pallet ids are split into the groups yielded by InBatches(2000), and one
				' query runs per group rather than a single query for all ids.
				For Each list As IEnumerable(Of Integer) In palletIds.InBatches(2000)
					' The group of ids is passed as one list value under the PalletId field. The
					' WHERE text built from it applies to the outer SELECT of the derived table
					' PalletFT, where PalletId is a column.
					fa.AddParameter("", "PalletId", DbType.Int32, list.ToList(), "=")
					whereClause = CreateWhereFromArrayList(fa)
					' The argument order here is text, WHERE, then two empty strings, so no ORDER
					' BY or HAVING is added to the fair-trade query.
					Using nextCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, fa, sqlPackrunStatuses, whereClause, "", sort)
						dtNextSetUp = ExecuteDataTable(mSysArgs, mdbTransaction, nextCmd)
					End Using

					' The first Merge gives the empty dtFairTrade its columns from the batch. No
					' primary key is set yet, so later batches are appended as new rows.
					dtFairTrade.Merge(dtNextSetUp)
				Next

				' If none of the listed pallets has packs, nothing is overwritten and the view's
				' values stand.
				If dtFairTrade.Rows.Count > 0 Then
					' Rows.Find needs a primary key, so the key must be set here, after all
					' batches are merged and before the lookup loop.
					dtFairTrade.PrimaryKey = {dtFairTrade.Columns("PalletId")}

					' Groups rows by the boxed PalletId. Boxed Integers compare by value, so each
					' pallet forms one group and is looked up only once.
					For Each grp In result.AsEnumerable.GroupBy(Function(g) g("PalletId"))

						' First is always available here, because every group holds at least one
						' row.
						Dim match As DataRow = dtFairTrade.Rows.Find(grp.First.NzInt("PalletId"))

						' Pallets missing from dtFairTrade, such as those with no packs, keep the
						' IsPalletFairTrade value the view returned.
						If match IsNot Nothing Then
							For Each row As DataRow In grp
								' The same value is copied to every row of the pallet. It can be
								' DBNull when the pallet's packs have mixed fair-trade flags.
								row("IsPalletFairTrade") = match("IsPalletFairTrade")
							Next
						End If
					Next

				End If

			End If

			' The result has the columns of the main SELECT, with IsPalletFairTrade overwritten
			' for pallets found in the pack query.
			Return result

		Catch ex As Exception

			' Any failure in the main query or the fair-trade step reaches the caller as a plain
			' Exception carrying only the original message.
			Throw New Exception(ex.Message)

		End Try

	End Function
#End Region

#Region " FilterArguments "
    ''' <summary>
    ''' Collects conditions for ListAsDataTable. Each setter records a column name, a DbType, a
    ''' value and an operator under TABLE_NAME. Each getter reads the stored value back, or returns
    ''' a default when nothing is set: 0, "", False, 0D or DateTime.MinValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Construction "
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

        ''' <summary>
        ''' Write-only and always stored with the operator "IN", whatever arithOperator is passed.
        ''' Its field name is not a view column: ListAsDataTable finds it, turns it into a
        ''' PalletToPalletIndicator subquery, and removes it before the WHERE text is built.
        ''' </summary>
        Public WriteOnly Property PalletIndicators(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "PalletIndicators", DbType.Int32, value, "IN")
            End Set
        End Property

        ''' <summary>
        ''' The getter takes the same optional operator argument as the setter but does not pass it
        ''' on. It returns 0 when no PalletId condition is set.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a list of ids under the same "PalletId" column as the single-value property, with
        ''' two extra names passed to SetFilter. Every other plural property below follows this
        ''' pattern.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' String conditions are stored as DbType.AnsiString, and an unset condition reads back as
        ''' "".
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is stored as "PalletTypeID", matching GetPropertysFieldName, FieldNames and
        ''' the main SELECT.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters read back as False when unset, so a getter cannot tell "not set" apart
        ''' from a stored False.
        ''' </summary>
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletStatusId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "BatchId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Stored under "PackrunID". ListAsDataTable reads this getter when it casts its argument.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackrunID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "IsRegrade", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "IsRegrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                MyBase.SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackNumber", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "BatchCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "FillByWeight", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "FillByWeight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An unset date reads back as DateTime.MinValue.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HarvestDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to pair for HarvestDate through SetDateRange instead of one value and
        ''' operator. PackedOnDate and ReceiptedDate have the same kind of range setter.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackedOnDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AllocatedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "AllocatedPackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "AllocatedPackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property AllocatedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "AllocatedPackrunId", DbType.Int32, value, arithOperator, "AllocatedPackrunIds", "AllocatedPackrunIds")
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ReceiptedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantingID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PlantingID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PlantingID", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "FairTrade", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "FairTrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the view's own IsPalletFairTrade column. This happens before ListAsDataTable
        ''' may overwrite that column from pack data, so a pallet can match here yet come back with
        ''' a different value.
        ''' </summary>
        Public Property IsPalletFairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "IsPalletFairTrade", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "IsPalletFairTrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "MixedMaterial", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

    End Class
#End Region

#Region " FieldNames "
	''' <summary>
	''' Column-name constants for the view, matching GetPropertysFieldName case for case, including
	''' the three "ID" spellings.
	''' </summary>
	Public Class FieldNames

		Public Const PalletId As String = "PalletId"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const FacilityId As String = "FacilityId"
		Public Const FacilityCode As String = "FacilityCode"
		Public Const FacilityDescription As String = "FacilityDescription"
		''' <summary>
		''' Holds "PalletTypeID", not the member name, so code that looks up columns through these
		''' constants matches the view's spelling.
		''' </summary>
		Public Const PalletTypeId As String = "PalletTypeID"
		Public Const PalletTypeCode As String = "PalletTypeCode"
		Public Const PalletTypeDescription As String = "PalletTypeDescription"
		Public Const InwardsProduct As String = "InwardsProduct"
		Public Const PalletStatusId As String = "PalletStatusId"
		Public Const BatchId As String = "BatchId"
		Public Const PackrunId As String = "PackrunID"
		Public Const IsRegrade As String = "IsRegrade"
		Public Const SupplierId As String = "SupplierId"
		Public Const ProduceId As String = "ProduceId"
		Public Const Weight As String = "Weight"
		Public Const PackNumber As String = "PackNumber"
		Public Const BatchCode As String = "BatchCode"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const FillByWeight As String = "FillByWeight"
		Public Const HarvestDate As String = "HarvestDate"
		Public Const PackedOnDate As String = "PackedOnDate"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const AllocatedPackrunId As String = "AllocatedPackrunId"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const ReceiptedDate As String = "ReceiptedDate"
		Public Const GradeId As String = "GradeId"
		Public Const ProductSizeId As String = "ProductSizeId"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		Public Const PlantingId As String = "PlantingID"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const FairTrade As String = "FairTrade"
		Public Const IsPalletFairTrade As String = "IsPalletFairTrade"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const GradeCode As String = "GradeCode"
		Public Const MixedMaterial As String = "MixedMaterial"
		Public Const VarietyId As String = "VarietyId"
		Public Const GrowingMethodId As String = "GrowingMethodId"

		''' <summary>
		''' Selects the same 41 columns, in the same order as the constants above, straight from the
		''' view. It has no WHERE clause, Selected column or AlternatePalletNumber.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, ProductCode, ProductDescription, FacilityId, FacilityCode, FacilityDescription, PalletTypeID, PalletTypeCode, PalletTypeDescription, InwardsProduct, PalletStatusId, BatchId, PackrunID, IsRegrade, SupplierId, ProduceId, Weight, PackNumber, BatchCode, VarietyDescription, FillByWeight, HarvestDate, PackedOnDate, ProduceDescription, AllocatedPackrunId, SupplierCode, ReceiptedDate, GradeId, ProductSizeId, HandlingUnitId, InwardsReceiptId, PlantingID, SupplierModuleId, FairTrade, IsPalletFairTrade, HandlingUnitCode, GradeCode, MixedMaterial, VarietyId, GrowingMethodId FROM dbo.vw_PalletTipList"

		''' <summary>
		''' Returns a new array on every call, in constant order: PalletId at index 0 through
		''' GrowingMethodId at index 40.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {PalletId, PalletNumber, ProductCode, ProductDescription, FacilityId, FacilityCode, FacilityDescription, PalletTypeId, PalletTypeCode, PalletTypeDescription, InwardsProduct, PalletStatusId, BatchId, PackrunId, IsRegrade, SupplierId, ProduceId, Weight, PackNumber, BatchCode, VarietyDescription, FillByWeight, HarvestDate, PackedOnDate, ProduceDescription, AllocatedPackrunId, SupplierCode, ReceiptedDate, GradeId, ProductSizeId, HandlingUnitId, InwardsReceiptId, PlantingId, SupplierModuleId, FairTrade, IsPalletFairTrade, HandlingUnitCode, GradeCode, MixedMaterial, VarietyId, GrowingMethodId}
		End Function
	End Class
#End Region

#Region " ListAsDataTableColumnIndex "
	''' <summary>
	''' Zero-based positions in FieldNames order. PalletId is 0, IsRegrade is 14, FairTrade is 34
	''' and GrowingMethodId is 40, matching the indexes of FieldNames.ToArray.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		PalletId
		PalletNumber
		ProductCode
		ProductDescription
		FacilityId
		FacilityCode
		FacilityDescription
		PalletTypeId
		PalletTypeCode
		PalletTypeDescription
		InwardsProduct
		PalletStatusId
		BatchId
		PackrunId
		IsRegrade
		SupplierId
		ProduceId
		Weight
		PackNumber
		BatchCode
		VarietyDescription
		FillByWeight
		HarvestDate
		PackedOnDate
		ProduceDescription
		AllocatedPackrunId
		SupplierCode
		ReceiptedDate
		GradeId
		ProductSizeId
		HandlingUnitId
		InwardsReceiptId
		PlantingId
		SupplierModuleId
		FairTrade
		IsPalletFairTrade
		HandlingUnitCode
		GradeCode
		MixedMaterial
		VarietyId
		''' <summary>
		''' The last member, 40, which makes 41 members in all, one for each FieldNames column
		''' constant.
		''' </summary>
		GrowingMethodId
	End Enum
#End Region

End Class
#End Region
