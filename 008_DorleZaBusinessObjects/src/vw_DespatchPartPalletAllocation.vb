' Reads the database view vw_DespatchPartPalletAllocation using a settings object and a
' transaction that the constructor stores and every query passes to CreateCommand and
' ExecuteDataTable. A caller fills a nested FilterArguments object, whose properties record column
' filters keyed by TABLE_NAME and a FieldNames constant. Each query turns the filter object into
' WHERE text with CreateWhereFromArrayList and passes that text and the object to CreateCommand,
' which returns a command whose result comes back as a DataTable. ListAsDataTable returns raw view
' rows, while FetchDispatchPartPalletList and IsPalletFullyAllocated group rows and subtract
' matching DespatchAllocatePartPallet quantities. GetPropertysFieldName maps member names to the
' same FieldNames constants, and ListAsDataTableColumnIndex numbers the columns of the
' ListAsDataTable result.
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection

''' <summary>
''' Read access to the view vw_DespatchPartPalletAllocation. Each view row carries a PackID, and
''' the grouped queries count these as packs per pallet.
''' </summary>
<DataContract()> Public Class vw_DespatchPartPalletAllocation

    ''' <summary>
    ''' Set once by the constructor and never reassigned in this class. It is the first argument to
    ''' CreateCommand and ExecuteDataTable in each of the three queries, so every query here uses
    ''' the same settings object for the object's whole life.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Held for the object's whole life and passed to each query. Nothing in this class commits,
    ''' rolls back or disposes it, so those steps belong to whoever created it and passed it in.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The same text is the key that FilterArguments passes to GetFilterValue, SetFilter and
    ''' SetDateRange, and it is the table named in every RadPropertyKey attribute. Renaming it
    ''' changes the key under which every filter in this class is stored.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchPartPalletAllocation"

    ''' <summary>
    ''' Maps a member name used in a filter expression to its view column. A new column needs a
    ''' case here as well as a FieldNames constant. Otherwise filtering on it throws
    ''' NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Matches on the member's Name alone, not on its declaring type, so any member with one of
        ' these names maps the same way. The method is Shared and needs no instance, settings
        ' object or transaction.
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "PalletStatusId"
                Return FieldNames.PalletStatusId
            Case "PackStatusId"
                Return FieldNames.PackStatusId
            Case "PackDay"
                Return FieldNames.PackDay
            Case "HarvestDay"
                Return FieldNames.HarvestDay
            Case "BestBeforeDay"
                Return FieldNames.BestBeforeDay
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PalletTypeDescription"
                Return FieldNames.PalletTypeDescription
            Case "PalletFacility"
                Return FieldNames.PalletFacility
            Case "MixedMaterial"
                Return FieldNames.MixedMaterial
            Case "PalletStatusDescription"
                Return FieldNames.PalletStatusDescription
            ' Example: a member named PackId returns PackID, the view's spelling, not the
            ' member's. PalletStatusId, PackStatusId, PalletTypeId and BrandId likewise return
            ' their capitalised ID forms.
            Case "PackId"
                Return FieldNames.PackId
            Case "PackNumber"
                Return FieldNames.PackNumber
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "PackProductCode"
                Return FieldNames.PackProductCode
            Case "PackProductDescription"
                Return FieldNames.PackProductDescription
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "Supplier"
                Return FieldNames.Supplier
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "Weight"
                Return FieldNames.Weight
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "BrandId"
                Return FieldNames.BrandId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "ProductSizeId"
                Return FieldNames.ProductSizeId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "GrowingMethodId"
                Return FieldNames.GrowingMethodId
            Case "InwardsProduct"
                Return FieldNames.InwardsProduct
            Case "PartPallet"
                Return FieldNames.PartPallet

            ' Any member not listed, including the plural list properties, cannot be used in
            ' filter expressions.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        ' Returns the runtime type's name, so an instance of this class gives the same text as
        ' TABLE_NAME. A derived class would give its own name instead.
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' This is the table key that every FilterArguments property passes with its column name.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Exposes the shared constant through an instance, so code that holds an object rather
            ' than the type can still reach the filter key.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every column of the view, one row per view row, with no grouping or ordering.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Both clauses stay empty, so this method asks CreateCommand for neither grouping nor
        ' ordering. Row order is whatever the database returns.
        Dim sOrderByClause As String = String.Empty
        Dim sWhereClause As String
        Dim sGroupByClause As String = String.Empty

        Dim sSQL As String

        ' The column order here must match ListAsDataTableColumnIndex, FieldNames.ToArray and
        ' OpenRecordSelect. A caller reading by index gets the wrong column if one of these
        ' lists changes on its own.
        sSQL = "SELECT  dbo.vw_DespatchPartPalletAllocation.PalletId, dbo.vw_DespatchPartPalletAllocation.ProductId, " _
            & "dbo.vw_DespatchPartPalletAllocation.SupplierId, dbo.vw_DespatchPartPalletAllocation.PalletStatusID, " _
            & "dbo.vw_DespatchPartPalletAllocation.PackStatusID, dbo.vw_DespatchPartPalletAllocation.PackDay, " _
            & "dbo.vw_DespatchPartPalletAllocation.HarvestDay, dbo.vw_DespatchPartPalletAllocation.BestBeforeDay, " _
            & "dbo.vw_DespatchPartPalletAllocation.PalletNumber, dbo.vw_DespatchPartPalletAllocation.PalletTypeDescription, " _
            & "dbo.vw_DespatchPartPalletAllocation.PalletFacility, dbo.vw_DespatchPartPalletAllocation.MixedMaterial, " _
            & "dbo.vw_DespatchPartPalletAllocation.PalletStatusDescription, dbo.vw_DespatchPartPalletAllocation.PackID, " _
            & "dbo.vw_DespatchPartPalletAllocation.PackNumber, dbo.vw_DespatchPartPalletAllocation.PackedOnDate, " _
            & "dbo.vw_DespatchPartPalletAllocation.BestBeforeDate, dbo.vw_DespatchPartPalletAllocation.HarvestDate, " _
            & "dbo.vw_DespatchPartPalletAllocation.PackProductCode, dbo.vw_DespatchPartPalletAllocation.PackProductDescription, " _
            & "dbo.vw_DespatchPartPalletAllocation.PlantingCode, dbo.vw_DespatchPartPalletAllocation.BatchCode, " _
            & "dbo.vw_DespatchPartPalletAllocation.Supplier, dbo.vw_DespatchPartPalletAllocation.HandlingUnitDescription, " _
            & "dbo.vw_DespatchPartPalletAllocation.ProductSizeDescription, dbo.vw_DespatchPartPalletAllocation.Weight, " _
            & "dbo.vw_DespatchPartPalletAllocation.VarietyCode, dbo.vw_DespatchPartPalletAllocation.HandlingUnitCode, " _
            & "dbo.vw_DespatchPartPalletAllocation.ProductSizeCode, dbo.vw_DespatchPartPalletAllocation.GradeCode, " _
            & "dbo.vw_DespatchPartPalletAllocation.FacilityId, dbo.vw_DespatchPartPalletAllocation.PalletTypeID, " _
            & "dbo.vw_DespatchPartPalletAllocation.BrandID, dbo.vw_DespatchPartPalletAllocation.GradeId, " _
            & "dbo.vw_DespatchPartPalletAllocation.VarietyId, dbo.vw_DespatchPartPalletAllocation.HandlingUnitId, " _
            & "dbo.vw_DespatchPartPalletAllocation.ProductSizeId, dbo.vw_DespatchPartPalletAllocation.ProduceId, " _
            & "dbo.vw_DespatchPartPalletAllocation.GrowingMethodId, dbo.vw_DespatchPartPalletAllocation.InwardsProduct" _
            & ", dbo.vw_DespatchPartPalletAllocation.PartPallet" _
            & " FROM dbo.vw_DespatchPartPalletAllocation"
        sWhereClause = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command both when the table is returned and when an
            ' error leaves the block, before the Catch runs.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQL, sWhereClause, sOrderByClause, sGroupByClause)
                Dim dt As System.Data.DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
                Return dt
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the message. The original
            ' exception type, its inner exception and its stack trace are not passed on.
            ' Errors from FetchDispatchPartPalletList and IsPalletFullyAllocated have no such
            ' wrapper and reach callers unchanged.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Every query in this class passes both values to CreateCommand and ExecuteDataTable, so
    ''' each one runs under this transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        ' Both arguments are only stored and nothing here checks them, so a bad settings object or
        ' transaction shows up only when the first query runs.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns a new, sorted DataTable of groups that still have packs free. Quantity and
    ''' AllocateQuantity come from the same expression, so they start equal in every row, and only
    ''' Quantity is tested when rows are filtered in memory.
    ''' </summary>
    Public Function FetchDispatchPartPalletList(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sOrderByClause As String = String.Empty
        ' The select text starts each row with a constant column, Selected, which is 0 cast to bit
        ' and reads back as False. A constant needs no GROUP BY entry, so it does not split
        ' groups.
        Dim sSelectClause As String
        Dim sWhereClause As String
        ' The grouping includes descriptive columns such as PalletNumber, Supplier and the codes,
        ' as well as the five join keys. If the view gave one key set two different descriptions,
        ' the group would split into two rows, and each would subtract the same allocation row.
        ' For example, 10 and 6 packs under two supplier names, with an allocation of 8, give 2
        ' and -2, and only the first row survives the filter.
        Dim sGroupByClause As String
        ' Holds the query result only while filtering and sorting. The method returns the copy
        ' made by ToTable, not this view.
        Dim DataView As DataView

        ' Returns one row per pallet, product, supplier, pack day and harvest day, with the
        ' packs still free to allocate. Quantity is the pack count from the view, less the
        ' quantity on the live allocation row, plus the packs now on pallets whose
        ' SourcePalletId is this pallet. For example, 40 packs in the view, 15 allocated and 5
        ' on sourced pallets gives 30.
        sSelectClause = "SELECT CAST(0 AS Bit) AS Selected, dbo.vw_DespatchPartPalletAllocation.PalletId, dbo.vw_DespatchPartPalletAllocation.ProductId" _
            & ", dbo.vw_DespatchPartPalletAllocation.SupplierId, dbo.vw_DespatchPartPalletAllocation.PalletNumber" _
            & ", dbo.vw_DespatchPartPalletAllocation.PalletTypeDescription, dbo.vw_DespatchPartPalletAllocation.Supplier" _
            & ", dbo.vw_DespatchPartPalletAllocation.PackProductCode, dbo.vw_DespatchPartPalletAllocation.PackProductDescription" _
            & ", dbo.vw_DespatchPartPalletAllocation.VarietyCode, dbo.vw_DespatchPartPalletAllocation.GradeCode" _
            & ", dbo.vw_DespatchPartPalletAllocation.HandlingUnitCode, dbo.vw_DespatchPartPalletAllocation.ProductSizeCode" _
            & ", dbo.vw_DespatchPartPalletAllocation.PackDay AS PackedOnDate, dbo.vw_DespatchPartPalletAllocation.HarvestDay AS HarvestDate" _
            & ", dbo.vw_DespatchPartPalletAllocation.BestBeforeDay AS BestBeforeDate" _
            & ", COUNT(dbo.vw_DespatchPartPalletAllocation.PackID) - ISNULL(dbo.DespatchAllocatePartPallet.Quantity, 0)" _
            & " + (SELECT COUNT(Pack.PackID) FROM Pack INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId WHERE Pallet.SourcePalletId = vw_DespatchPartPalletAllocation.PalletId)" _
            & " AS Quantity" _
            & ", COUNT(dbo.vw_DespatchPartPalletAllocation.PackID) - ISNULL(dbo.DespatchAllocatePartPallet.Quantity, 0)" _
            & " + (SELECT COUNT(Pack.PackID) FROM Pack INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId WHERE Pallet.SourcePalletId = vw_DespatchPartPalletAllocation.PalletId)" _
            & " AS AllocateQuantity" _
            & ", SUM(dbo.vw_DespatchPartPalletAllocation.Weight) - ISNULL(dbo.DespatchAllocatePartPallet.Weight, 0) AS Weight" _
            & " FROM dbo.vw_DespatchPartPalletAllocation LEFT OUTER JOIN dbo.DespatchAllocatePartPallet" _
            & " ON dbo.vw_DespatchPartPalletAllocation.PalletId = dbo.DespatchAllocatePartPallet.PalletId" _
            & " AND dbo.vw_DespatchPartPalletAllocation.ProductId = dbo.DespatchAllocatePartPallet.ProductId" _
            & " AND dbo.vw_DespatchPartPalletAllocation.SupplierId = dbo.DespatchAllocatePartPallet.SupplierId" _
            & " AND dbo.vw_DespatchPartPalletAllocation.PackDay = dbo.DespatchAllocatePartPallet.PackDate" _
            & " AND dbo.vw_DespatchPartPalletAllocation.HarvestDay = dbo.DespatchAllocatePartPallet.HarvestDate" _
            & " AND dbo.DespatchAllocatePartPallet.DeletedDate = '2099-12-31'"

        ' The allocation Quantity and Weight are used outside an aggregate, so SQL requires
        ' them in the GROUP BY. Every other non-aggregate select column must stay listed here
        ' too, including PalletId, which the correlated subquery reads.
        sGroupByClause = " GROUP BY dbo.vw_DespatchPartPalletAllocation.PalletId, dbo.vw_DespatchPartPalletAllocation.ProductId, dbo.vw_DespatchPartPalletAllocation.SupplierId" _
            & ", dbo.vw_DespatchPartPalletAllocation.PalletNumber, dbo.vw_DespatchPartPalletAllocation.PackDay, dbo.vw_DespatchPartPalletAllocation.BestBeforeDay" _
            & ", dbo.vw_DespatchPartPalletAllocation.PalletTypeDescription, dbo.vw_DespatchPartPalletAllocation.Supplier, dbo.vw_DespatchPartPalletAllocation.PackProductCode" _
            & ", dbo.vw_DespatchPartPalletAllocation.PackProductDescription, dbo.vw_DespatchPartPalletAllocation.GradeCode" _
            & ", dbo.vw_DespatchPartPalletAllocation.VarietyCode, dbo.vw_DespatchPartPalletAllocation.HandlingUnitCode" _
            & ", dbo.vw_DespatchPartPalletAllocation.ProductSizeCode" _
            & ", dbo.vw_DespatchPartPalletAllocation.HarvestDay" _
            & ", dbo.DespatchAllocatePartPallet.Quantity, dbo.DespatchAllocatePartPallet.Weight"

        ' Filters go into the WHERE clause, so they apply to single view rows before grouping.
        ' A Weight filter matches one pack's weight, not the group total. A PackedOnDate
        ' filter tests the view's PackedOnDate column, not the PackDay value returned under
        ' that name.
        sWhereClause = CreateWhereFromArrayList(filterArgs)

        ' In the query, Weight is the sum of pack weights less the allocation row's Weight. For
        ' example, packs of 10, 10 and 10 with an allocated weight of 12 give 18. The
        ' sourced-pallet subquery is correlated on PalletId only, so every group of one pallet
        ' gets the same added count. For example, 5 sourced packs add 5 to each of a pallet's two
        ' product groups.
        Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelectClause, sWhereClause, sOrderByClause, sGroupByClause)
            ' The join only matches allocation rows whose five keys agree and whose DeletedDate
            ' equals the literal in the ON clause. A group with no such row gets 0 from ISNULL for
            ' both Quantity and Weight. If two allocation rows matched one group, each view row
            ' would join to both and be counted twice by COUNT, and differing Quantities would
            ' split the group into separate output rows. COUNT of PackID skips view rows whose
            ' PackID is null.
            DataView = New DataView(ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand))
            ' Drops groups with nothing left to allocate, including any whose allocation
            ' exceeds the pack count and gives a negative Quantity. This filter runs in memory
            ' after the query, so fully allocated groups are still fetched from the database
            ' first.
            DataView.RowFilter = "Quantity > 0"
            ' The ORDER BY clause is empty, so rows are sorted here, after the query.
            DataView.Sort = FieldNames.PalletNumber
            ' ToTable copies only the rows that pass the filter, in sorted order, into a new
            ' table.
            Return DataView.ToTable
        End Using
    End Function

    ''' <summary>
    ''' Returns True when no group for the pallet has a Quantity above 0. A pallet with no rows
    ''' in the view also gives True, because an empty result has no row that passes the filter.
    ''' </summary>
    Public Function IsPalletFullyAllocated(palletId As Integer) As Boolean
        ' Only the filtered Count of this view is used; no table leaves the method.
        Dim DataView As DataView

        ' The filter object is created here rather than taken from a caller, so nothing outside
        ' can widen or narrow this check.
        Dim filterArgs = New FilterArguments
        ' Calling the indexed property without an operator sets an equality filter. This is
        ' the only filter applied.
        filterArgs.PalletId() = palletId
        ' Quantity here is the pack count less the live allocated quantity. Unlike
        ' FetchDispatchPartPalletList, packs on pallets sourced from this one are not added
        ' back, and weight is not checked.
        Dim sSelect As String = "SELECT dbo.vw_DespatchPartPalletAllocation.PalletId" _
            & ", COUNT(dbo.vw_DespatchPartPalletAllocation.PackID) - ISNULL(dbo.DespatchAllocatePartPallet.Quantity, 0) AS Quantity" _
            & " FROM dbo.vw_DespatchPartPalletAllocation LEFT OUTER JOIN dbo.DespatchAllocatePartPallet" _
            & " ON dbo.vw_DespatchPartPalletAllocation.PalletId = dbo.DespatchAllocatePartPallet.PalletId" _
            & " AND dbo.vw_DespatchPartPalletAllocation.ProductId = dbo.DespatchAllocatePartPallet.ProductId" _
            & " AND dbo.vw_DespatchPartPalletAllocation.SupplierId = dbo.DespatchAllocatePartPallet.SupplierId" _
            & " AND dbo.vw_DespatchPartPalletAllocation.PackDay = dbo.DespatchAllocatePartPallet.PackDate" _
            & " AND dbo.vw_DespatchPartPalletAllocation.HarvestDay = dbo.DespatchAllocatePartPallet.HarvestDate" _
            & " AND dbo.DespatchAllocatePartPallet.DeletedDate = '2099-12-31'"

        ' The allocation Quantity must be grouped because it is used outside COUNT. Rows split
        ' on PalletId, product, supplier, pack day and harvest day, as in the join.
        Dim sGroupBy As String = " GROUP BY dbo.vw_DespatchPartPalletAllocation.PalletId, dbo.vw_DespatchPartPalletAllocation.ProductId" _
            & ", dbo.vw_DespatchPartPalletAllocation.SupplierId, dbo.vw_DespatchPartPalletAllocation.PackDay" _
            & ", dbo.vw_DespatchPartPalletAllocation.HarvestDay, dbo.DespatchAllocatePartPallet.Quantity"
        ' The WHERE text holds only the PalletId condition, so grouping covers that pallet's view
        ' rows alone.
        Dim clause As String = CreateWhereFromArrayList(filterArgs)

        ' No ORDER BY is passed, because only the number of rows that pass the filter matters.
        Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelect, clause, String.Empty, sGroupBy)

            ' Example: a pallet with groups of 20 and 12 packs and allocations of 20 and 10 gives
            ' Quantities 0 and 2. The 2 passes the filter below, so the method returns False. With
            ' allocations of 20 and 12 both Quantities are 0, and it returns True.
            Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

            DataView = New DataView(dt)
            ' A Quantity of zero or below counts as fully allocated.
            DataView.RowFilter = "Quantity > 0"
            ' A DataView's Count reflects its RowFilter, not the full table. Groups at zero or
            ' below are ignored, and a group allocated beyond its pack count cannot make the
            ' result False.
            Return (DataView.Count = 0)
        End Using
    End Function

    ''' <summary>
    ''' Each property reads or sets a filter on one view column, and arithOperator defaults to
    ''' "=". When no filter is set, the getters return 0, an empty string, Date.MinValue or
    ''' False, so an unset filter cannot be told apart from one set to those values.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        'Pallets integer
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletId)> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored under TABLE_NAME and the PalletId key, or 0 when
                ' none is stored. The arithOperator argument plays no part in the getter, so
                ' reading with ">" returns the same value as reading with "=".
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator text is handed to SetFilter exactly as the caller gave it; this
                ' class checks neither its spelling nor its case.
                SetFilter(TABLE_NAME, FieldNames.PalletId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a filter on the same column as PalletId from a list of values. The property is
        ''' write-only, so the list cannot be read back through it.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletId)> _
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Uses the same column key as PalletId but passes a List(Of Integer) and its own
                ' property name twice. Every list property in this class follows that pattern, and
                ' all 15 of them are id columns typed DbType.Int32.
                SetFilter(TABLE_NAME, FieldNames.PalletId, Global.System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' The attribute and the accessors name the same table and column constants. When a
        ''' column's constant changes, both places must keep pointing at it.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProductId)> _
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProductId)> _
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, Global.System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        ''' <summary>
        ''' SupplierId is one of the five keys that both grouped queries join on. Filtering it
        ''' narrows the view rows before each group's count is taken, and it also selects which
        ''' allocation row can match.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.SupplierId)> _
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.SupplierId)> _
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, Global.System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        ''' <summary>
        ''' The key here is FieldNames.PalletStatusId, whose text is PalletStatusID, so the stored
        ''' filter names the view column in that spelling.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletStatusId)> _
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletStatusId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletStatusId)> _
        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletStatusId, Global.System.Data.DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property
        ''' <summary>
        ''' A pack status filter removes view rows before grouping, but the subtracted allocation
        ''' Quantity is unchanged. For example, 40 packs of which 30 match, less 15 allocated, give
        ''' 15 when no packs are on sourced pallets.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackStatusId)> _
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackStatusId)> _
        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, Global.System.Data.DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property
        ''' <summary>
        ''' PackDay is a join key compared with the allocation table's PackDate. Its values, not
        ''' PackedOnDate's, decide which allocation row a group subtracts.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackDay)> _
        Public Property PackDay(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackDay, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Date filters are sent as DbType.DateTime. With the default "=" operator, a value
                ' that carries a time of day matches only rows holding that same time.
                SetFilter(TABLE_NAME, FieldNames.PackDay, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PackDay is the column that FetchDispatchPartPalletList joins on and returns as
        ''' PackedOnDate. PackedOnDateRangeSet filters the view's separate PackedOnDate column.
        ''' </summary>
        Public Sub PackDayRangeSet(fromDate As Date, toDate As Date)
            ' Stores a from date and a to date through SetDateRange under the PackDay key, the
            ' same key the PackDay property writes.
            SetDateRange(TABLE_NAME, FieldNames.PackDay, fromDate, toDate)
        End Sub
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.HarvestDay)> _
        Public Property HarvestDay(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDay, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDay, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' HarvestDay is the column matched against the allocation HarvestDate.
        ''' HarvestDateRangeSet filters the view's separate HarvestDate column.
        ''' </summary>
        Public Sub HarvestDayRangeSet(fromDate As Date, toDate As Date)
            ' Stored under the HarvestDay key, a join column, so the range narrows the same rows
            ' that the HarvestDay property would.
            SetDateRange(TABLE_NAME, FieldNames.HarvestDay, fromDate, toDate)
        End Sub
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.BestBeforeDay)> _
        Public Property BestBeforeDay(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.BestBeforeDay, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' BestBeforeDay is grouped in FetchDispatchPartPalletList but is not a join key,
                ' so a filter on it narrows the counted packs without changing which allocation
                ' row is subtracted.
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDay, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' BestBeforeDay is what FetchDispatchPartPalletList returns as BestBeforeDate.
        ''' BestBeforeDateRangeSet filters the view's own BestBeforeDate column.
        ''' </summary>
        Public Sub BestBeforeDayRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDay, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' PalletNumber is also the in-memory sort column of FetchDispatchPartPalletList. A filter
        ''' on it acts in SQL before grouping, and the sort happens afterwards on the client.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletNumber)> _
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletTypeDescription)> _
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PalletFacility is a text column, separate from the integer FacilityId column, which has
        ''' its own single-value and list filters.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletFacility)> _
        Public Property PalletFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletFacility, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletFacility, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Boolean filters have no list form. MixedMaterial, InwardsProduct and PartPallet each
        ''' take one value with an operator.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.MixedMaterial)> _
        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.MixedMaterial, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.MixedMaterial, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletStatusDescription)> _
        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletStatusDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletStatusDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PackID is the column that both grouped queries count. Filtering on a single id leaves
        ''' only rows with that PackID, so each group counts just those rows before the allocation
        ''' is subtracted.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackId)> _
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackId)> _
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, Global.System.Data.DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackNumber)> _
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackNumber, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackedOnDate)> _
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Unlike PackDayRangeSet, this range uses a column that FetchDispatchPartPalletList
        ''' neither groups nor joins, so it only limits which packs are counted.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.BestBeforeDate)> _
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.BestBeforeDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FetchDispatchPartPalletList never selects the view's BestBeforeDate column; it returns
        ''' BestBeforeDay under that name. This range only limits which packs are counted.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.HarvestDate)> _
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' HarvestDate here is the view column. It is distinct from the allocation table's
        ''' HarvestDate, which the join compares with HarvestDay.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' PackProductCode is one of the grouped columns, so every row of an output group shares
        ''' one value, and a filter on it keeps or drops whole groups.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackProductCode)> _
        Public Property PackProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackProductCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PackProductDescription)> _
        Public Property PackProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackProductDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PlantingCode and BatchCode are not grouped. In FetchDispatchPartPalletList a filter on
        ''' either can leave a group with only some of its packs counted while the full allocation
        ''' is still subtracted. For example, 10 packs with 6 matching and an allocation of 8 give
        ''' -2, and the row filter drops that group.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PlantingCode)> _
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.BatchCode)> _
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The Supplier text column is grouped and returned, while SupplierId is the join key.
        ''' Either one can be filtered.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.Supplier)> _
        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Supplier, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.HandlingUnitDescription)> _
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProductSizeDescription is not grouped, unlike ProductSizeCode, so a filter on it acts on
        ''' single view rows and can split a group's count.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProductSizeDescription)> _
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The view holds one weight per row, so this filter compares single rows, never
        ''' grouped totals.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.Weight)> _
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.VarietyCode)> _
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.HandlingUnitCode)> _
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProductSizeCode)> _
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.GradeCode)> _
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FacilityId is neither grouped nor returned by the grouped queries. Like PackStatusId, a
        ''' filter on it only limits which view rows are counted.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.FacilityId)> _
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.FacilityId)> _
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, Global.System.Data.DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters by the integer type id, while FetchDispatchPartPalletList groups and returns
        ''' PalletTypeDescription instead.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletTypeId)> _
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PalletTypeId)> _
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, Global.System.Data.DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' The key text is BrandID, the same spelling as the column in ListAsDataTable's SELECT.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.BrandId)> _
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BrandId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.BrandId)> _
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BrandId, Global.System.Data.DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.GradeId)> _
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.GradeId)> _
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, Global.System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.VarietyId)> _
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.VarietyId)> _
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.HandlingUnitId)> _
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.HandlingUnitId)> _
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, Global.System.Data.DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProductSizeId)> _
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProductSizeId)> _
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, Global.System.Data.DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProduceId)> _
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.ProduceId)> _
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, Global.System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' GrowingMethodId is selected only by ListAsDataTable, so in the grouped queries it acts
        ''' purely as a row filter.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.GrowingMethodId)> _
        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowingMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.GrowingMethodId)> _
        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, Global.System.Data.DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.InwardsProduct)> _
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.InwardsProduct, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.InwardsProduct, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PartPallet is the last column in every column list here, so a new column added after it
        ''' goes last in the SELECT, FieldNames, ToArray and the index enum alike.
        ''' </summary>
        <RadPropertyKey(vw_DespatchPartPalletAllocation.TABLE_NAME, vw_DespatchPartPalletAllocation.FieldNames.PartPallet)> _
        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PartPallet, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PartPallet, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' These constants are the view's column names, and they are also the filter keys. Several
    ''' are spelled with ID in capitals (PalletStatusID, PackStatusID, PackID, PalletTypeID,
    ''' BrandID), unlike the property names that map to them.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' PalletId is used by both grouped queries' join and GROUP BY and by the sourced-pallet
        ''' subquery. It is also the only filter that IsPalletFullyAllocated sets.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const ProductId As String = "ProductId"
        Public Const SupplierId As String = "SupplierId"
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const PackDay As String = "PackDay"
        Public Const HarvestDay As String = "HarvestDay"
        Public Const BestBeforeDay As String = "BestBeforeDay"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const PalletFacility As String = "PalletFacility"
        Public Const MixedMaterial As String = "MixedMaterial"
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        ''' <summary>
        ''' ToArray and the filter keys carry this text, PackID, and GetPropertysFieldName maps the
        ''' member name PackId to it.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const PackNumber As String = "PackNumber"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackProductCode As String = "PackProductCode"
        Public Const PackProductDescription As String = "PackProductDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const Supplier As String = "Supplier"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const Weight As String = "Weight"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const GradeCode As String = "GradeCode"
        Public Const FacilityId As String = "FacilityId"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const BrandId As String = "BrandID"
        Public Const GradeId As String = "GradeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const PartPallet As String = "PartPallet"

        ''' <summary>
        ''' Lists the same 41 columns in the same order as ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, ProductId, SupplierId, PalletStatusID, PackStatusID, PackDay, HarvestDay, BestBeforeDay, PalletNumber, PalletTypeDescription, PalletFacility, MixedMaterial, PalletStatusDescription, PackID, PackNumber, PackedOnDate, BestBeforeDate, HarvestDate, PackProductCode, PackProductDescription, PlantingCode, BatchCode, Supplier, HandlingUnitDescription, ProductSizeDescription, Weight, VarietyCode, HandlingUnitCode, ProductSizeCode, GradeCode, FacilityId, PalletTypeID, BrandID, GradeId, VarietyId, HandlingUnitId, ProductSizeId, ProduceId, GrowingMethodId, InwardsProduct, PartPallet FROM dbo.vw_DespatchPartPalletAllocation"
        ''' <summary>
        ''' Builds a new array on each call, in the same order as ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Entries follow the constants' declaration order, so index 13 is PackID and index 40
            ' is PartPallet, as in ListAsDataTableColumnIndex.
            Return New String() {PalletId, ProductId, SupplierId, PalletStatusId, PackStatusId, PackDay, HarvestDay, BestBeforeDay, PalletNumber, PalletTypeDescription, PalletFacility, MixedMaterial, PalletStatusDescription, PackId, PackNumber, PackedOnDate, BestBeforeDate, HarvestDate, PackProductCode, PackProductDescription, PlantingCode, BatchCode, Supplier, HandlingUnitDescription, ProductSizeDescription, Weight, VarietyCode, HandlingUnitCode, ProductSizeCode, GradeCode, FacilityId, PalletTypeId, BrandId, GradeId, VarietyId, HandlingUnitId, ProductSizeId, ProduceId, GrowingMethodId, InwardsProduct, PartPallet}
        End Function


    End Class

    ''' <summary>
    ''' Column positions in the ListAsDataTable result, 0 to 40. They do not apply to
    ''' FetchDispatchPartPalletList or IsPalletFullyAllocated, whose columns and order differ.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Used as an integer index into a ListAsDataTable row. For example,
        ''' row(CInt(ListAsDataTableColumnIndex.Weight)) reads column 25.
        ''' </summary>
        PalletId = 0
        ProductId = 1
        SupplierId = 2
        PalletStatusId = 3
        PackStatusId = 4
        PackDay = 5
        HarvestDay = 6
        BestBeforeDay = 7
        PalletNumber = 8
        PalletTypeDescription = 9
        PalletFacility = 10
        MixedMaterial = 11
        PalletStatusDescription = 12
        ''' <summary>
        ''' PackId is the fourteenth column, because numbering starts at 0.
        ''' </summary>
        PackId = 13
        PackNumber = 14
        PackedOnDate = 15
        BestBeforeDate = 16
        HarvestDate = 17
        PackProductCode = 18
        PackProductDescription = 19
        PlantingCode = 20
        BatchCode = 21
        Supplier = 22
        HandlingUnitDescription = 23
        ProductSizeDescription = 24
        Weight = 25
        VarietyCode = 26
        HandlingUnitCode = 27
        ProductSizeCode = 28
        GradeCode = 29
        FacilityId = 30
        PalletTypeId = 31
        BrandId = 32
        GradeId = 33
        VarietyId = 34
        HandlingUnitId = 35
        ProductSizeId = 36
        ProduceId = 37
        GrowingMethodId = 38
        InwardsProduct = 39
        ''' <summary>
        ''' The last position. The view query returns 41 columns, so a new column takes index 41
        ''' here and the end slot in the SELECT, ToArray and OpenRecordSelect.
        ''' </summary>
        PartPallet = 40
    End Enum

End Class
