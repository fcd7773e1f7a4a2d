' Reads pallet and pallet-product rows from the database view named by TABLE_NAME and shapes them
' for pallet-level and pack-level grids. The nested FilterArguments records column filters. The
' shared CreateWhereFromArrayList turns those filters into where text, and CreateCommand and
' ExecuteDataTable then run the SELECT with the system arguments and transaction given to the
' constructor. The two-argument ListAsDataTable works in two stages: it first queries the ids of
' matching pallets in PalletNumber order, then fetches full rows for those ids in batches of 2000,
' optionally collapsing supplier rows and attaching an external load reference before merging the
' batches. FieldNames, ListAsDataTableColumnIndex, GetPropertysFieldName and the SELECT texts all
' describe the same view columns and must be changed together.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

''' <summary>
''' Instances hold only the system arguments and the transaction. The data itself is returned as
''' DataTable rows, never as members of this class.
''' </summary>
<DataContract()>
Public Class vw_PalletProductsList

    ''' <summary>
    ''' Set once by the constructor and passed to every CreateCommand, ExecuteDataTable and
    ''' Registry.AppReg call, so all queries made through one instance run under the same system
    ''' arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to every command built here and to the registry read for
    ''' IncludeExteralRefOnPalletList, so the queries of one instance all run inside the transaction
    ''' the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Serves as the filter key in every FilterArguments property and is returned by TableName. The
    ''' ExternalLoadRef step also searches the generated where text for this exact string and
    ''' replaces it, so that step depends on the where text naming the view this way.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletProductsList"

    ''' <summary>
    ''' Translates a member name into the view column name used in filter expressions. Most names
    ''' map to themselves, but some differ in case or spelling. For example, PalletType gives
    ''' "Pallet Type", BrandId gives "BrandID" and PackrunId gives "PackrunID". The results equal
    ''' the matching FieldNames constants.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId" : Return "PalletId"
            Case "PalletNumber" : Return "PalletNumber"
            Case "FacilityId" : Return "FacilityId"
            Case "Facility" : Return "Facility"
            Case "PalletTypeId" : Return "PalletTypeID"
            ' This column name contains a space, which is why every SQL text in this class writes
            ' it as [Pallet Type].
            Case "PalletType" : Return "Pallet Type"
            Case "PalletStatusId" : Return "PalletStatusID"
            Case "Status" : Return "Status"
            Case "Units" : Return "Units"
            Case "PackedDate" : Return "PackedDate"
            Case "CurrentLocation" : Return "CurrentLocation"
            Case "PartPallet" : Return "PartPallet"
            Case "PackWeight" : Return "PackWeight"
            Case "PalletVariety" : Return "PalletVariety"
            Case "PalletGrade" : Return "PalletGrade"
            Case "PalletProduce" : Return "PalletProduce"
            Case "PalletHandlingUnit" : Return "PalletHandlingUnit"
            Case "PalletProductSize" : Return "PalletProductSize"
            Case "PalletProductGroupId" : Return "PalletProductGroupID"
            Case "PalletBrand" : Return "PalletBrand"
            Case "PalletProduct" : Return "PalletProduct"
            Case "PalletCount" : Return "PalletCount"
            Case "CountUnitsAtPalletLevel" : Return "CountUnitsAtPalletLevel"
            Case "VarietyId" : Return "VarietyId"
            Case "VarietyCode" : Return "VarietyCode"
            Case "GradeId" : Return "GradeId"
            Case "GradeCode" : Return "GradeCode"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "ProductSizeId" : Return "ProductSizeId"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "BrandId" : Return "BrandID"
            Case "BrandCode" : Return "BrandCode"
            Case "ProduceId" : Return "ProduceId"
            Case "ProduceCode" : Return "ProduceCode"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductId" : Return "ProductId"
            Case "Count" : Return "Count"
            Case "InwardsProduct" : Return "InwardsProduct"
            Case "SupplierId" : Return "SupplierId"
            Case "Supplier" : Return "Supplier"
            Case "GrowingMethodId" : Return "GrowingMethodId"
            Case "GrowingMethodCode" : Return "GrowingMethodCode"
            Case "GrowingMethodDescription" : Return "GrowingMethodDescription"
            Case "ProductWeight" : Return "ProductWeight"
            Case "OrderUnitTypeId" : Return "OrderUnitTypeID"
            Case "PackrunId" : Return "PackrunID"
            Case "PackrunCode" : Return "PackrunCode"
            Case "BestBeforeDate" : Return "BestBeforeDate"
            Case "HarvestDate" : Return "HarvestDate"
            Case "DisplayUntilDate" : Return "DisplayUntilDate"
            Case "SupplierDescription" : Return "SupplierDescription"
            Case "ProductDescription" : Return "ProductDescription"
            Case "AlternatePalletNumber" : Return "AlternatePalletNumber"
            Case "OrderSizeId" : Return "OrderSizeID"
            Case "IsCoolstoreMapRoom" : Return "IsCoolstoreMapRoom"
            Case "SubVarietyId" : Return "SubVarietyId"
            Case "SubVarietyCode" : Return "SubVarietyCode"
            Case "SubVarietyDescription" : Return "SubVarietyDescription"
            Case "SupplierModuleCode" : Return "SupplierModuleCode"
            Case "PlantingCode" : Return "PlantingCode"
            ' Unlisted names fail here instead of falling back to the member name. A new column
            ' therefore becomes usable in filter expressions only after a Case for it is added
            ' here.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Each member's position equals the column ordinal in the table returned by the
    ''' single-argument ListAsDataTable, whose SELECT lists the columns in this same order. For
    ''' example, PalletType = 5 reads "Pallet Type" there. The two-argument overload selects a
    ''' different order, in which ordinal 5 is PalletCount, so these indexes do not fit its result.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId
        PalletNumber
        FacilityId
        Facility
        PalletTypeId
        PalletType
        PalletStatusId
        Status
        Units
        PackedDate
        CurrentLocation
        PartPallet
        PackWeight
        PalletVariety
        PalletGrade
        PalletProduce
        PalletHandlingUnit
        PalletProductSize
        PalletProductGroupId
        PalletBrand
        PalletProduct
        PalletCount
        CountUnitsAtPalletLevel
        VarietyId
        VarietyCode
        GradeId
        GradeCode
        HandlingUnitId
        HandlingUnitCode
        ProductSizeId
        ProductSizeCode
        BrandId
        BrandCode
        ProduceId
        ProduceCode
        ProductCode
        ProductId
        Count
        InwardsProduct
        SupplierId
        Supplier
        GrowingMethodId
        GrowingMethodCode
        GrowingMethodDescription
        ProductWeight
        OrderUnitTypeId
        PackrunId
        PackrunCode
        BestBeforeDate
        HarvestDate
        DisplayUntilDate
        SupplierDescription
        ProductDescription
        AlternatePalletNumber
        OrderSizeId
        IsCoolstoreMapRoom
        SubVarietyId
        SubVarietyCode
        SubVarietyDescription
        SupplierModuleCode
        PlantingCode
    End Enum

    ''' <summary>
    ''' Returns the bare class name "vw_PalletProductsList", not any row data or filter state.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gives instance-level access to TABLE_NAME for code that holds an object of this class rather
    ''' than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Chooses the pallet-level grid columns from two switches and returns a new array of
    ''' FieldNames constants in display order. fullBatchMode drops PalletProduce, PalletVariety,
    ''' Facility and CurrentLocation, adds HarvestDate, BestBeforeDate and DisplayUntilDate, and
    ''' moves PalletType and Status up right after PalletNumber. showSupplierBreakdown appends
    ''' Supplier and SupplierDescription at the end of either list.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns(ByVal showSupplierBreakdown As Boolean, ByVal fullBatchMode As Boolean) As IEnumerable(Of String)

        If fullBatchMode Then
            If showSupplierBreakdown Then
                ' Full batch mode with supplier breakdown. In the two-argument ListAsDataTable
                ' result, the two trailing supplier columns exist only when removeSupplier is
                ' False, because that path removes them otherwise.
                Return ({vw_PalletProductsList.FieldNames.PalletNumber,
                        vw_PalletProductsList.FieldNames.PalletType,
                        vw_PalletProductsList.FieldNames.Status,
                        vw_PalletProductsList.FieldNames.PalletProduct,
                        vw_PalletProductsList.FieldNames.ProductDescription,
                        vw_PalletProductsList.FieldNames.PalletHandlingUnit,
                        vw_PalletProductsList.FieldNames.PalletGrade,
                        vw_PalletProductsList.FieldNames.PalletProductSize,
                        vw_PalletProductsList.FieldNames.PalletCount,
                        vw_PalletProductsList.FieldNames.PalletBrand,
                        vw_PalletProductsList.FieldNames.PackedDate,
                        vw_PalletProductsList.FieldNames.HarvestDate,
                        vw_PalletProductsList.FieldNames.BestBeforeDate,
                        vw_PalletProductsList.FieldNames.DisplayUntilDate,
                        vw_PalletProductsList.FieldNames.PackWeight,
                        vw_PalletProductsList.FieldNames.Supplier,
                        vw_PalletProductsList.FieldNames.SupplierDescription})
            Else
                ' This matches the branch above minus the two trailing supplier columns, so every
                ' other column keeps its position when breakdown is switched on or off.
                Return ({vw_PalletProductsList.FieldNames.PalletNumber,
                         vw_PalletProductsList.FieldNames.PalletType,
                         vw_PalletProductsList.FieldNames.Status,
                         vw_PalletProductsList.FieldNames.PalletProduct,
                         vw_PalletProductsList.FieldNames.ProductDescription,
                         vw_PalletProductsList.FieldNames.PalletHandlingUnit,
                         vw_PalletProductsList.FieldNames.PalletGrade,
                         vw_PalletProductsList.FieldNames.PalletProductSize,
                         vw_PalletProductsList.FieldNames.PalletCount,
                         vw_PalletProductsList.FieldNames.PalletBrand,
                         vw_PalletProductsList.FieldNames.PackedDate,
                         vw_PalletProductsList.FieldNames.HarvestDate,
                         vw_PalletProductsList.FieldNames.BestBeforeDate,
                         vw_PalletProductsList.FieldNames.DisplayUntilDate,
                         vw_PalletProductsList.FieldNames.PackWeight})
            End If
        Else
            ' Standard mode leads with the product and its classification (produce, variety,
            ' grade, handling unit, size), then lists Facility, type, status, PackedDate and
            ' CurrentLocation. It has no harvest or shelf-life dates.
            If showSupplierBreakdown Then
                Return ({vw_PalletProductsList.FieldNames.PalletNumber,
                         vw_PalletProductsList.FieldNames.PalletProduct,
                         vw_PalletProductsList.FieldNames.ProductDescription,
                         vw_PalletProductsList.FieldNames.PalletCount,
                         vw_PalletProductsList.FieldNames.PalletProduce,
                         vw_PalletProductsList.FieldNames.PalletVariety,
                         vw_PalletProductsList.FieldNames.PalletGrade,
                         vw_PalletProductsList.FieldNames.PalletHandlingUnit,
                         vw_PalletProductsList.FieldNames.PalletProductSize,
                         vw_PalletProductsList.FieldNames.Facility,
                         vw_PalletProductsList.FieldNames.PalletType,
                         vw_PalletProductsList.FieldNames.Status,
                         vw_PalletProductsList.FieldNames.PackedDate,
                         vw_PalletProductsList.FieldNames.CurrentLocation,
                         vw_PalletProductsList.FieldNames.PackWeight,
                         vw_PalletProductsList.FieldNames.Supplier,
                         vw_PalletProductsList.FieldNames.SupplierDescription})
            Else
                ' Standard mode without breakdown uses the same order as the branch above, ending
                ' at PackWeight, so only the supplier pair differs between them.
                Return ({vw_PalletProductsList.FieldNames.PalletNumber,
                         vw_PalletProductsList.FieldNames.PalletProduct,
                         vw_PalletProductsList.FieldNames.ProductDescription,
                         vw_PalletProductsList.FieldNames.PalletCount,
                         vw_PalletProductsList.FieldNames.PalletProduce,
                         vw_PalletProductsList.FieldNames.PalletVariety,
                         vw_PalletProductsList.FieldNames.PalletGrade,
                         vw_PalletProductsList.FieldNames.PalletHandlingUnit,
                         vw_PalletProductsList.FieldNames.PalletProductSize,
                         vw_PalletProductsList.FieldNames.Facility,
                         vw_PalletProductsList.FieldNames.PalletType,
                         vw_PalletProductsList.FieldNames.Status,
                         vw_PalletProductsList.FieldNames.PackedDate,
                         vw_PalletProductsList.FieldNames.CurrentLocation,
                         vw_PalletProductsList.FieldNames.PackWeight})
            End If
        End If
    End Function

    ''' <summary>
    ''' Chooses the pack-level grid columns, which use the per-line code columns such as
    ''' ProductCode, GradeCode and BrandCode rather than the pallet summary columns.
    ''' showSupplierBreakdown is tested first, so when it is True, fullBatchMode has no effect and
    ''' the standard list with Supplier added is returned.
    ''' </summary>
    Public Shared Function GetPackVisibleColumns(ByVal showSupplierBreakdown As Boolean, ByVal fullBatchMode As Boolean) As IEnumerable(Of String)

        If showSupplierBreakdown Then
            ' Supplier breakdown: the standard pack list with Supplier placed between ProduceCode
            ' and InwardsProduct.
            Return ({vw_PalletProductsList.FieldNames.ProductCode,
                     vw_PalletProductsList.FieldNames.Count,
                     vw_PalletProductsList.FieldNames.ProduceCode,
                     vw_PalletProductsList.FieldNames.VarietyCode,
                     vw_PalletProductsList.FieldNames.GradeCode,
                     vw_PalletProductsList.FieldNames.HandlingUnitCode,
                     vw_PalletProductsList.FieldNames.ProductSizeCode,
                     vw_PalletProductsList.FieldNames.BrandCode,
                     vw_PalletProductsList.FieldNames.Facility,
                     vw_PalletProductsList.FieldNames.Units,
                     vw_PalletProductsList.FieldNames.HandlingUnitCode,
                     vw_PalletProductsList.FieldNames.ProduceCode,
                     vw_PalletProductsList.FieldNames.Supplier,
                     vw_PalletProductsList.FieldNames.InwardsProduct,
                     vw_PalletProductsList.FieldNames.PackedDate,
                     vw_PalletProductsList.FieldNames.PackWeight})
        Else
            ' Reached only without supplier breakdown. Full batch mode puts PackrunCode first,
            ' adds HarvestDate, BestBeforeDate and DisplayUntilDate, and leaves out Facility and
            ' InwardsProduct.
            If fullBatchMode Then
                Return ({vw_PalletProductsList.FieldNames.PackrunCode,
                        vw_PalletProductsList.FieldNames.ProductCode,
                        vw_PalletProductsList.FieldNames.HandlingUnitCode,
                        vw_PalletProductsList.FieldNames.GradeCode,
                        vw_PalletProductsList.FieldNames.ProductSizeCode,
                        vw_PalletProductsList.FieldNames.Count,
                        vw_PalletProductsList.FieldNames.BrandCode,
                        vw_PalletProductsList.FieldNames.ProduceCode,
                        vw_PalletProductsList.FieldNames.VarietyCode,
                        vw_PalletProductsList.FieldNames.BrandCode,
                        vw_PalletProductsList.FieldNames.PackedDate,
                        vw_PalletProductsList.FieldNames.HarvestDate,
                        vw_PalletProductsList.FieldNames.BestBeforeDate,
                        vw_PalletProductsList.FieldNames.DisplayUntilDate,
                        vw_PalletProductsList.FieldNames.Units,
                        vw_PalletProductsList.FieldNames.PackWeight})
            Else
                ' Standard pack list: the same names in the same order as the supplier branch,
                ' except that Supplier is absent.
                Return ({vw_PalletProductsList.FieldNames.ProductCode,
                    vw_PalletProductsList.FieldNames.Count,
                    vw_PalletProductsList.FieldNames.ProduceCode,
                    vw_PalletProductsList.FieldNames.VarietyCode,
                    vw_PalletProductsList.FieldNames.GradeCode,
                    vw_PalletProductsList.FieldNames.HandlingUnitCode,
                    vw_PalletProductsList.FieldNames.ProductSizeCode,
                    vw_PalletProductsList.FieldNames.BrandCode,
                    vw_PalletProductsList.FieldNames.Facility,
                    vw_PalletProductsList.FieldNames.Units,
                    vw_PalletProductsList.FieldNames.HandlingUnitCode,
                    vw_PalletProductsList.FieldNames.ProduceCode,
                    vw_PalletProductsList.FieldNames.InwardsProduct,
                    vw_PalletProductsList.FieldNames.PackedDate,
                    vw_PalletProductsList.FieldNames.PackWeight})
            End If

        End If
    End Function

    ''' <summary>
    ''' Runs a single query for every view column, with where text built from all of filterArgs, and
    ''' returns the rows in one DataTable whose column order matches ListAsDataTableColumnIndex.
    ''' Unlike the two-argument overload, it does no batching, no supplier grouping and no
    ''' registry-driven column changes.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' The empty order and group clauses pass through to CreateCommand unchanged, so the row
        ' order is whatever the database returns.
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        ' Every column is qualified with dbo.vw_PalletProductsList and listed in enum order.
        ' Adding a column here without adding it to ListAsDataTableColumnIndex at the same
        ' position would shift every index that follows it.
        Dim sql As String = "SELECT " &
            " dbo.vw_PalletProductsList.PalletId, dbo.vw_PalletProductsList.PalletNumber, dbo.vw_PalletProductsList.FacilityId, dbo.vw_PalletProductsList.Facility, dbo.vw_PalletProductsList.PalletTypeID," &
            " dbo.vw_PalletProductsList.[Pallet Type], dbo.vw_PalletProductsList.PalletStatusID, dbo.vw_PalletProductsList.Status, dbo.vw_PalletProductsList.Units, dbo.vw_PalletProductsList.PackedDate," &
            " dbo.vw_PalletProductsList.CurrentLocation, dbo.vw_PalletProductsList.PartPallet, dbo.vw_PalletProductsList.PackWeight, dbo.vw_PalletProductsList.PalletVariety, dbo.vw_PalletProductsList.PalletGrade," &
            " dbo.vw_PalletProductsList.PalletProduce, dbo.vw_PalletProductsList.PalletHandlingUnit, dbo.vw_PalletProductsList.PalletProductSize, dbo.vw_PalletProductsList.PalletProductGroupID, dbo.vw_PalletProductsList.PalletBrand," &
            " dbo.vw_PalletProductsList.PalletProduct, dbo.vw_PalletProductsList.PalletCount, dbo.vw_PalletProductsList.CountUnitsAtPalletLevel, dbo.vw_PalletProductsList.VarietyId, dbo.vw_PalletProductsList.VarietyCode," &
            " dbo.vw_PalletProductsList.GradeId, dbo.vw_PalletProductsList.GradeCode, dbo.vw_PalletProductsList.HandlingUnitId, dbo.vw_PalletProductsList.HandlingUnitCode, dbo.vw_PalletProductsList.ProductSizeId," &
            " dbo.vw_PalletProductsList.ProductSizeCode, dbo.vw_PalletProductsList.BrandID, dbo.vw_PalletProductsList.BrandCode, dbo.vw_PalletProductsList.ProduceId, dbo.vw_PalletProductsList.ProduceCode," &
            " dbo.vw_PalletProductsList.ProductCode, dbo.vw_PalletProductsList.ProductId, dbo.vw_PalletProductsList.Count, dbo.vw_PalletProductsList.InwardsProduct, dbo.vw_PalletProductsList.SupplierId," &
            " dbo.vw_PalletProductsList.Supplier, dbo.vw_PalletProductsList.GrowingMethodId, dbo.vw_PalletProductsList.GrowingMethodCode, dbo.vw_PalletProductsList.GrowingMethodDescription, dbo.vw_PalletProductsList.ProductWeight," &
            " dbo.vw_PalletProductsList.OrderUnitTypeID, dbo.vw_PalletProductsList.PackrunID, dbo.vw_PalletProductsList.PackrunCode, dbo.vw_PalletProductsList.BestBeforeDate, dbo.vw_PalletProductsList.HarvestDate," &
            " dbo.vw_PalletProductsList.DisplayUntilDate, dbo.vw_PalletProductsList.SupplierDescription, dbo.vw_PalletProductsList.ProductDescription, dbo.vw_PalletProductsList.AlternatePalletNumber, dbo.vw_PalletProductsList.OrderSizeID," &
            " dbo.vw_PalletProductsList.IsCoolstoreMapRoom, dbo.vw_PalletProductsList.SubVarietyId, dbo.vw_PalletProductsList.SubVarietyCode, dbo.vw_PalletProductsList.SubVarietyDescription," &
            " dbo.vw_PalletProductsList.SupplierModuleCode, dbo.vw_PalletProductsList.PlantingCode FROM dbo.vw_PalletProductsList"

        ' Built from every parameter in filterArgs. Unlike the two-argument overload, a MarketId
        ' or PalletIndicators parameter is not removed first, so it goes into the generic where
        ' text as an ordinary column filter.
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        ' Declared before the Try so the table can be returned after the Using block has disposed
        ' of the command.
        Dim dtPallet As DataTable = Nothing

        Try
            ' The Using block disposes of the command as soon as the table is filled. The returned
            ' DataTable stays usable because it holds its rows in memory.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                dtPallet = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

            Return dtPallet

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message. The original
            ' exception type and stack trace are not attached, so code that catches a specific
            ' database exception type will not see one from here.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the arguments and transaction that every query method uses. Nothing is queried here,
    ''' so construction cannot fail on the database.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Builds the pallet list in two stages. First it reads only PalletId and PalletNumber for
    ''' pallets matching filterArgs, ordered by PalletNumber. Then it reads the full product rows
    ''' for those ids in batches of up to 2000. With removeSupplier True, rows sharing a pallet and
    ''' product collapse into one with summed Units and PackWeight, and the supplier columns are
    ''' removed. During the call, the caller's filterArgs loses any MarketId and PalletIndicators
    ''' parameters.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal removeSupplier As Boolean) As DataTable

        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        ' The first stage selects only the key and the number, so the caller's filters decide
        ' which pallets appear, while the detail columns are fetched later by id alone.
        Dim sql As String = "SELECT  dbo.vw_PalletProductsList.PalletId, dbo.vw_PalletProductsList.PalletNumber FROM dbo.vw_PalletProductsList"

        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        Dim dtPallet As DataTable
        ' The same order clause is reused by the batch queries, so ids come back in PalletNumber
        ' order and each batch's detail rows are ordered by PalletNumber as well.
        orderByClause = "ORDER BY PalletNumber"

        ' Finds the market filter by its exact field name. FirstOrDefault yields Nothing when no
        ' such filter is present, and marketClause then stays empty.
        Dim marketCriteria As IFilterParameter = filterArgs.FilterParameters.Where(Function(fp) fp.FieldName = "MarketId").FirstOrDefault
        ' Collects hand-written SQL conditions that are not plain column tests. They are appended
        ' after the generic where text once it has been rebuilt.
        Dim marketClause As String = String.Empty

        'Remove Market from the criteria
        whereClause = CreateWhereFromArrayList(filterArgs)

        If marketCriteria IsNot Nothing Then
            ' The parameter is removed from the caller's own collection, so after this call the
            ' caller's filterArgs no longer holds a MarketId filter. Without the removal, the
            ' generic where would test a MarketId column as well.
            filterArgs.FilterParameters.Remove(marketCriteria)
            ' Turns the market filter into an exclusion. Pallets with a PalletMarket row for that
            ' market whose UserDefined is not 2 are left out. The value is converted with CInt and
            ' written into the text. For example, a FieldValue of 4 gives " AND
            ' dbo.vw_PalletProductsList.PalletId NOT IN (SELECT PalletId FROM PalletMarket WHERE
            ' MarketId = 4 AND UserDefined <> 2)".
            marketClause = String.Format(" AND dbo.vw_PalletProductsList.PalletId NOT IN (SELECT PalletId FROM PalletMarket WHERE MarketId = {0} AND UserDefined <> {1})", CInt(marketCriteria.FieldValue), 2)
        End If

        'NOTE: The pallet indicator value is removed before the create where from arraylist function is called and the indicators part of the statement is created explicitly.
        Dim palInd As IFilterParameter
        Try
            ' Matches the field name "PalletIndicators", which is the name the
            ' FilterArguments.PalletIndicators setter stores.
            palInd = filterArgs.FilterParameters.AsEnumerable().Where(Function(p) p.FieldName = "PalletIndicators").FirstOrDefault()

            ' The subquery is written only when both the parameter and its value are present.
            If palInd IsNot Nothing AndAlso palInd.FieldValue IsNot Nothing Then
                ' The value must be a List(Of Integer), the type the PalletIndicators setter
                ' accepts. ConvertAll boxes each id as an Object so that Join can concatenate the
                ' ids with commas.
                Dim values As List(Of Integer) = TryCast(palInd.FieldValue, List(Of Integer))
                Dim ids = values.ConvertAll(Function(x) CType(x, [Object]))
                ' Appended to marketClause so both hand-written conditions follow the generic
                ' where together. For example, ids 3 and 8 give " AND (PalletId IN (SELECT
                ' PalletId FROM PalletToPalletIndicator WHERE (PalletIndicatorId IN (3,8))))", so
                ' a pallet matches when it carries any one of the listed indicators.
                marketClause += String.Format(" AND ({0} IN (SELECT PalletId FROM PalletToPalletIndicator WHERE ({1} IN ({2}))))", vw_PalletProductsList.FieldNames.PalletId, "PalletIndicatorId", Join(ids.ToArray(), ","))
                filterArgs.FilterParameters.Remove(palInd) 'Remove so that we don't add in the normal where clause.
            End If

        Catch exPallInd As Exception
            Throw exPallInd
        End Try

        ' Rebuilt after both special parameters have been removed, so the generic where text
        ' covers only ordinary column filters. The market and indicator conditions, each starting
        ' with AND, are then added as raw text.
        whereClause = CreateWhereFromArrayList(filterArgs)
        whereClause += marketClause
        ' Read once before the batch loop, with the instance transaction. It decides whether every
        ' batch table gets an ExternalLoadRef column.
        Dim impExteralRefsOnPallet As Boolean = Registry.AppReg(mSysArgs, mdbTransaction).IncludeExteralRefOnPalletList

        Try
            ' First-stage query: one row per matching pallet, holding only PalletId and
            ' PalletNumber, in PalletNumber order.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                dtPallet = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using


            ' When the UseSubVariety setting is off, the three sub-variety columns are left out of
            ' the detail SELECT, so the result has no sub-variety columns at all rather than empty
            ' ones.
            Dim includeSubVar As String = If(Registry.AppReg(mSysArgs).UseSubVariety, ", dbo.vw_PalletProductsList.SubVarietyId, dbo.vw_PalletProductsList.SubVarietyCode, dbo.vw_PalletProductsList.SubVarietyDescription", "")

            ' A lazy sequence over the first-stage table. Each Count and Take below enumerates it
            ' again, and reassigning dtPallet later does not affect it because AsEnumerable was
            ' already bound to the first-stage table object.
            Dim palletIds = dtPallet.AsEnumerable().Select(Function(dr) CInt(dr("PalletId")))

            ' The detail SELECT orders its columns differently from the single-argument overload,
            ' so ListAsDataTableColumnIndex positions do not apply to this result. Look columns up
            ' by their FieldNames constants instead.
            sql = "SELECT " &
                  " dbo.vw_PalletProductsList.PalletId, dbo.vw_PalletProductsList.PalletNumber, dbo.vw_PalletProductsList.PalletProduct," &
                  " dbo.vw_PalletProductsList.PackrunCode," &
                  " dbo.vw_PalletProductsList.ProductCode, dbo.vw_PalletProductsList.PalletCount, dbo.vw_PalletProductsList.Count, dbo.vw_PalletProductsList.PalletProduce," &
                  " dbo.vw_PalletProductsList.ProduceCode, dbo.vw_PalletProductsList.PalletVariety, dbo.vw_PalletProductsList.VarietyCode, dbo.vw_PalletProductsList.PalletGrade," &
                  " dbo.vw_PalletProductsList.GradeCode, dbo.vw_PalletProductsList.PalletHandlingUnit, dbo.vw_PalletProductsList.HandlingUnitCode, dbo.vw_PalletProductsList.PalletProductSize, dbo.vw_PalletProductsList.ProductSizeCode," &
                  " dbo.vw_PalletProductsList.PalletBrand, dbo.vw_PalletProductsList.BrandCode, dbo.vw_PalletProductsList.InwardsProduct, dbo.vw_PalletProductsList.FacilityId, dbo.vw_PalletProductsList.Facility," &
                  " dbo.vw_PalletProductsList.PalletTypeID, dbo.vw_PalletProductsList.[Pallet Type], dbo.vw_PalletProductsList.PalletStatusID, dbo.vw_PalletProductsList.Status," &
                  " dbo.vw_PalletProductsList.Units, dbo.vw_PalletProductsList.PackedDate, dbo.vw_PalletProductsList.CurrentLocation, dbo.vw_PalletProductsList.PartPallet," &
                  " dbo.vw_PalletProductsList.PackWeight, dbo.vw_PalletProductsList.CountUnitsAtPalletLevel, dbo.vw_PalletProductsList.SupplierId, dbo.vw_PalletProductsList.Supplier," &
                  " dbo.vw_PalletProductsList.SupplierDescription, dbo.vw_PalletProductsList.VarietyId, dbo.vw_PalletProductsList.GradeId, dbo.vw_PalletProductsList.HandlingUnitId," &
                  " dbo.vw_PalletProductsList.ProductSizeId, dbo.vw_PalletProductsList.BrandID, dbo.vw_PalletProductsList.ProduceId, dbo.vw_PalletProductsList.ProductId," &
                  " dbo.vw_PalletProductsList.OrderUnitTypeId, dbo.vw_PalletProductsList.PackrunID, dbo.vw_PalletProductsList.PackrunCode, dbo.vw_PalletProductsList.HarvestDate," &
                  " dbo.vw_PalletProductsList.BestBeforeDate, dbo.vw_PalletProductsList.DisplayUntilDate, dbo.vw_PalletProductsList.ProductDescription, dbo.vw_PalletProductsList.AlternatePalletNumber" &
                  includeSubVar & ", dbo.vw_PalletProductsList.SupplierModuleCode, dbo.vw_PalletProductsList.PlantingCode, dbo.vw_PalletProductsList.IsCoolstoreMapRoom FROM dbo.vw_PalletProductsList"

            ' Stays Nothing until the first batch completes. Later batch tables are merged into
            ' it.
            Dim ret As DataTable = Nothing

            ' Runs ceiling(count / 2000) times. For example, 4500 ids give three passes of 2000,
            ' 2000 and 500 ids. An id count of 0 gives no pass at all.
            For batchCount = 0 To Math.Ceiling(palletIds.Count / 2000) - 1
                ' Take is lazy but captures the sequence as it stands at this moment, so
                ' reassigning palletIds on the next line does not change this batch. ToList below
                ' materialises the ids.
                Dim batch = palletIds.Take(2000)

                ' Moves past the ids just taken: 4500 becomes 2500, then 500. On a final pass of
                ' 500 ids nothing is skipped, because 500 is not above 2000 and the loop ends
                ' there anyway.
                If palletIds.Count > 2000 Then palletIds = palletIds.Skip(2000)

                ' A fresh filter holding only the batch ids replaces the caller's filters for the
                ' detail query. The caller's conditions, including the market and indicator
                ' clauses, already shaped the id list.
                filterArgs = New vw_PalletProductsList.FilterArguments()
                CType(filterArgs, vw_PalletProductsList.FilterArguments).PalletIds = batch.ToList

                ' This where text limits rows to the ids of the current batch. The same text is
                ' reused below, with the table name swapped, for the ExternalLoadRef query.
                whereClause = CreateWhereFromArrayList(filterArgs)
                ' The command is disposed of after each batch, while the filled table is kept in
                ' dtPallet for grouping, enrichment and merging.
                Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)

                    ' A pallet may appear on several rows here. When removeSupplier is True, the
                    ' grouping below depends on this.
                    dtPallet = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
                End Using

                ' 26-09-2008 - Excluding supplier id from the product list
                If removeSupplier Then
                    'Group the outcome of the query on the pallet number and product id fields.

                    Dim dRows = dtPallet.AsEnumerable().GroupBy(Function(dr) New With {Key .PalletNumber = dr("PalletNumber"), Key .Product = dr("ProductId")})


                    'Clone to take 0 rows but maintain structure
                    dtPallet = dtPallet.Clone

                    'Loop through each of the groups of grouped products on pallets created above.
                    For Each grouping In dRows
                        ' The grouping key is PalletNumber plus ProductId, so rows that differ
                        ' only by supplier or any other column fall into one group. The first row
                        ' keeps its own value in every column except the two totals. For example,
                        ' two rows for pallet P1 and product 7, with Units 10 and 15 and
                        ' PackWeight 100.5 and 150, become one row with Units 25 and PackWeight
                        ' 250.5.
                        Dim dRow As DataRow = grouping.First 'Get a template data row from the group as we will add another row into the datatable to take the sum of unit from each of the rows in the group.

                        'Sum the units on each of the rows in the group and assign to the group first row
                        dRow("Units") = grouping.Sum(Function(dr) CType(dr("Units"), Decimal))

                        'Sum the pack weight on each of the rows in the group and assign to the group first row
                        dRow("PackWeight") = grouping.Sum(Function(dr) CType(dr("PackWeight"), Decimal))

                        ' ImportRow copies the updated template row into the cloned, empty table.
                        ' Every grouped row's Units and PackWeight are converted to Decimal before
                        ' summing, so those columns must hold numbers in all rows of a group.
                        dtPallet.ImportRow(dRow)

                    Next

                    ' The supplier columns are dropped after grouping because each merged row
                    ' would otherwise show only its first row's supplier. With removeSupplier
                    ' True, the returned table therefore lacks SupplierId, Supplier and
                    ' SupplierDescription.
                    dtPallet.Columns.Remove(vw_PalletProductsList.FieldNames.SupplierId)
                    dtPallet.Columns.Remove(vw_PalletProductsList.FieldNames.Supplier)
                    dtPallet.Columns.Remove(vw_PalletProductsList.FieldNames.SupplierDescription)
                    'End grouping by supplier
                End If

                'Add ExternalLoadRef to PalletList grid - only when reg "IncludeExteralRefOnPalletList" is true
                If impExteralRefsOnPallet Then
                    ' Added to every batch table so all batches share one schema before merging.
                    ' Rows whose pallet has no receipt keep DBNull in this column.
                    dtPallet.Columns.Add("ExternalLoadRef", GetType(String))

                    ' The CTE numbers each pallet's receipts newest first by ReceiptedDate and
                    ' keeps RowNum = 1, so each pallet gets the ExternalLoadRef of its latest
                    ' receipt. The batch where text is inserted after the join, with TABLE_NAME
                    ' replaced by [dbo].[InwardsReceiptPallet], so its pallet-id condition applies
                    ' to the receipt link table.
                    Dim cteSql As String = String.Format("WITH cte_Receipt AS" & vbCrLf &
                                                         "(SELECT InwardsReceipt.ExternalLoadRef" & vbCrLf &
                                                         ", InwardsReceiptPallet.PalletId" & vbCrLf &
                                                         ", row_number() over(partition by PalletId order by ReceiptedDate desc) as RowNum" & vbCrLf &
                                                         "FROM InwardsReceipt INNER JOIN" & vbCrLf &
                                                         "InwardsReceiptPallet ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPallet.InwardsReceiptId" & vbCrLf &
                                                         "{0}" & vbCrLf &
                                                         ")" & vbCrLf &
                                                         "SELECT PalletId" & vbCrLf &
                                                         ", ExternalLoadRef" & vbCrLf &
                                                         "FROM cte_Receipt" & vbCrLf &
                                                         "WHERE RowNum = 1", whereClause.Replace(TABLE_NAME, "[dbo].[InwardsReceiptPallet]"))
                    ' The where, order and group arguments are empty because cteSql already holds
                    ' the complete statement. filterArgs still carries the current batch's ids.
                    Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, cteSql, String.Empty, String.Empty, String.Empty)

                        Dim cteTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
                        ' The PalletId primary key lets Rows.Find locate a pallet's receipt
                        ' directly. Keeping only RowNum = 1 leaves one row per PalletId, so
                        ' setting the key cannot meet duplicates.
                        cteTable.PrimaryKey = New DataColumn() {cteTable.Columns.Item(vw_PalletProductsList.FieldNames.PalletId)}

                        ' Every row of a pallet receives the same reference, including the
                        ' separate product rows of one pallet.
                        For Each dRow As DataRow In dtPallet.Rows
                            ' Find returns Nothing for a pallet without any receipt, and that
                            ' row's ExternalLoadRef is left as DBNull.
                            Dim cteRow As DataRow = cteTable.Rows.Find(dRow.NzInt(vw_PalletProductsList.FieldNames.PalletId))
                            If cteRow IsNot Nothing Then
                                dRow("ExternalLoadRef") = cteRow("ExternalLoadRef")
                            End If
                        Next

                    End Using
                End If
                'Merge datatables from each batch to add back to a single datatable
                If ret Is Nothing Then
                    ' The first batch table becomes the result, so its schema decides the returned
                    ' columns: supplier columns removed or kept, ExternalLoadRef added or not,
                    ' sub-variety columns present or not.
                    ret = dtPallet
                Else
                    ' Merge appends the rows of later batches. No primary key is set on these
                    ' tables, so rows are added rather than matched, and batch order follows the
                    ' PalletNumber order of the ids.
                    ret.Merge(dtPallet)
                End If
            Next

            ' This happens only when no pallet matched: the loop never ran, so the result is the
            ' empty first-stage table with just the PalletId and PalletNumber columns.
            If ret Is Nothing Then ret = dtPallet

            ' AlternatePalletNumber is selected in every detail query but removed from the result
            ' when the UseAlternatePalletNumbers setting is off. Contains guards the empty
            ' first-stage table, which never has that column.
            If Not Registry.AppReg(mSysArgs).UseAlternatePalletNumbers AndAlso ret.Columns.Contains("AlternatePalletNumber") Then
                ret.Columns.Remove("AlternatePalletNumber")
            End If

            Return ret

        Catch ex As Exception
            ' As in the single-argument overload, only the message is passed on. Failures in the
            ' id query, the batch queries, the grouping or the ExternalLoadRef step all surface as
            ' a plain Exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Collects column filters for this view by calling the inherited SetFilter with TABLE_NAME, a
    ''' view column name, a DbType and an operator, and reads them back through GetFilterValue with
    ''' a typed fallback. Each property takes an optional operator as an index, so
    ''' fa.PalletId("&gt;") = 100 passes "&gt;" while fa.PalletId = 100 passes "=". Getters ignore
    ''' that operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filters PackedDate by a list of dates. There is no readable counterpart; the
        ''' single-value form of the same column is PackedDate.
        ''' </summary>
        Public WriteOnly Property PackDates(Optional ByVal arithOperator As String = "=") As List(Of DateTime)
            Set(ByVal value As List(Of DateTime))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PackedDate", DbType.DateTime, value, arithOperator, "PackDates", "PackDates")
            End Set
        End Property

        ''' <summary>
        ''' Stores the list under the name PalletIndicators with operator "IN", whatever
        ''' arithOperator is given. That name is not a view column, so the two-argument
        ''' ListAsDataTable removes this parameter and writes a PalletToPalletIndicator subquery
        ''' instead. The single-argument overload passes it through as an ordinary filter.
        ''' </summary>
        Public WriteOnly Property PalletIndicators(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletIndicators", DbType.Int32, value, "IN")
            End Set
        End Property

        ''' <summary>
        ''' Reads back through GetFilterValue with 0 as the fallback value supplied.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same PalletId column as the singular property. The two-argument
        ''' ListAsDataTable sets this for each batch with up to 2000 ids.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' Text filters use DbType.AnsiString, so values are passed as non-Unicode strings.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list form of FacilityId writes to the same FacilityId column. Like every
                ' plural property here, it is write-only and passes its own name twice as the
                ' extra SetFilter arguments.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "Facility", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "Facility", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The filter key is "PalletTypeID", matching FieldNames.PalletTypeId rather than
                ' the property's own spelling.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "Pallet Type", "")
            End Get
            Set(ByVal value As String)
                ' The filter key is "Pallet Type", with the space, matching FieldNames.PalletType
                ' and the bracketed column in the SQL texts.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "Pallet Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list form targets the same PalletStatusID column as the singular property
                ' above.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property Status(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "Status", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "Status", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "Units", 0)
            End Get
            Set(ByVal value As Integer)
                ' Units is filtered as Int32, while the two-argument ListAsDataTable sums Units as
                ' Decimal when collapsing supplier rows.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Reads back with DateTime.MinValue as the fallback value supplied.
                Return Me.GetFilterValue(Of DateTime)(vw_PalletProductsList.TABLE_NAME, "PackedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PackedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on PackedDate through SetDateRange instead of a single operator.
        ''' PackDates, PackedDate and this range all address the same PackedDate column.
        ''' </summary>
        Public Sub PackedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_PalletProductsList.TABLE_NAME, "PackedDate", fromDate, toDate)
        End Sub

        Public Property CurrentLocation(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "CurrentLocation", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "CurrentLocation", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_PalletProductsList.TABLE_NAME, "PartPallet", False)
            End Get
            Set(ByVal value As Boolean)
                ' Boolean filters pass DbType.Boolean, and the getter's fallback is False.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PartPallet", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_PalletProductsList.TABLE_NAME, "PackWeight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' PackWeight is filtered as Decimal, matching the Decimal conversion used when
                ' summing supplier rows.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PalletVariety(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletVariety", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletVariety", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletGrade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletGrade", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletGrade", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletProduce(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletProduce", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletProduce", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletHandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletHandlingUnit", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletHandlingUnit", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletProductSize", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletProductSize", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "PalletProductGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The filter key is "PalletProductGroupID", with capital ID as in the view.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list form targets the same PalletProductGroupID column.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletProductGroupID", DbType.Int32, value, arithOperator, "PalletProductGroupIds", "PalletProductGroupIds")
            End Set
        End Property

        Public Property PalletBrand(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletBrand", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletBrand", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PalletProduct", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletProduct", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "PalletCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PalletCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_PalletProductsList.TABLE_NAME, "CountUnitsAtPalletLevel", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list form of VarietyId. The pattern of singular Int32 id, write-only id list
                ' and AnsiString code repeats for grade, handling unit, product size, brand,
                ' produce, product, growing method, order unit type, packrun, order size and
                ' sub-variety.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "BrandID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The filter key is "BrandID", matching FieldNames.BrandId and the view column.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "BrandCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "Count", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_PalletProductsList.TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(ByVal value As Boolean)
                ' InwardsProduct is filtered as Boolean, with False as its read fallback.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                ' A supplier filter shapes the first-stage id list even when removeSupplier later
                ' drops the supplier columns from the result.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "Supplier", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "GrowingMethodCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "GrowingMethodDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_PalletProductsList.TABLE_NAME, "ProductWeight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' ProductWeight is a Decimal filter. Note that it is not one of the columns the
                ' two-argument ListAsDataTable selects.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "PackrunID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The filter key is "PackrunID", with capital ID, matching FieldNames.PackrunId.
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PackrunCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_PalletProductsList.TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A from/to range on BestBeforeDate through SetDateRange, alongside the single-value
        ''' BestBeforeDate property above.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_PalletProductsList.TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_PalletProductsList.TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A from/to range on HarvestDate through SetDateRange.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_PalletProductsList.TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_PalletProductsList.TABLE_NAME, "DisplayUntilDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A from/to range on DisplayUntilDate through SetDateRange.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_PalletProductsList.TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filtering on AlternatePalletNumber works whatever the UseAlternatePalletNumbers setting
        ''' is. That setting only decides whether the two-argument overload returns the column.
        ''' </summary>
        Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "AlternatePalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "AlternatePalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "OrderSizeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' A Boolean filter on IsCoolstoreMapRoom, with False as its read fallback.
        ''' </summary>
        Public Property IsCoolstoreMapRoom(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_PalletProductsList.TABLE_NAME, "IsCoolstoreMapRoom", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "IsCoolstoreMapRoom", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sub-variety filters reach the first-stage where text even when UseSubVariety is off.
        ''' That setting only trims the detail SELECT.
        ''' </summary>
        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductsList.TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The last filter property, in the same order as the view columns. A new view column needs
        ''' a property here in addition to its FieldNames constant.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductsList.TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductsList.TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as they appear in the view and in the DataTables returned here. Values
    ''' sometimes differ from the constant names, for example PalletTypeId is "PalletTypeID" and
    ''' PalletType is "Pallet Type". They equal the strings GetPropertysFieldName returns.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const FacilityId As String = "FacilityId"
        Public Const Facility As String = "Facility"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletType As String = "Pallet Type"
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const Status As String = "Status"
        Public Const Units As String = "Units"
        Public Const PackedDate As String = "PackedDate"
        Public Const CurrentLocation As String = "CurrentLocation"
        Public Const PartPallet As String = "PartPallet"
        Public Const PackWeight As String = "PackWeight"
        Public Const PalletVariety As String = "PalletVariety"
        Public Const PalletGrade As String = "PalletGrade"
        Public Const PalletProduce As String = "PalletProduce"
        Public Const PalletHandlingUnit As String = "PalletHandlingUnit"
        Public Const PalletProductSize As String = "PalletProductSize"
        Public Const PalletProductGroupId As String = "PalletProductGroupID"
        Public Const PalletBrand As String = "PalletBrand"
        Public Const PalletProduct As String = "PalletProduct"
        Public Const PalletCount As String = "PalletCount"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const BrandId As String = "BrandID"
        Public Const BrandCode As String = "BrandCode"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductId As String = "ProductId"
        Public Const Count As String = "Count"
        Public Const InwardsProduct As String = "InwardsProduct"
        ''' <summary>
        ''' This and the next constant, together with SupplierDescription, name the three columns
        ''' removed when removeSupplier is True.
        ''' </summary>
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const PackrunId As String = "PackrunID"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const ProductDescription As String = "ProductDescription"
        ''' <summary>
        ''' The column dropped from the two-argument result when the UseAlternatePalletNumbers
        ''' setting is off.
        ''' </summary>
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const OrderSizeId As String = "OrderSizeID"
        Public Const IsCoolstoreMapRoom As String = "IsCoolstoreMapRoom"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const PlantingCode As String = "PlantingCode"

        ''' <summary>
        ''' A ready SELECT of every view column without a table prefix or where clause, listing the
        ''' columns in the same order as ToArray and ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, FacilityId, Facility, PalletTypeID, Pallet Type, PalletStatusID, Status, Units, PackedDate, CurrentLocation, PartPallet, PackWeight, PalletVariety, PalletGrade, PalletProduce, PalletHandlingUnit, PalletProductSize, PalletProductGroupID, PalletBrand, PalletProduct, PalletCount, CountUnitsAtPalletLevel, VarietyId, VarietyCode, GradeId, GradeCode, HandlingUnitId, HandlingUnitCode, ProductSizeId, ProductSizeCode, BrandID, BrandCode, ProduceId, ProduceCode, ProductCode, ProductId, Count, InwardsProduct, SupplierId, Supplier, GrowingMethodId, GrowingMethodCode, GrowingMethodDescription, ProductWeight, OrderUnitTypeID, PackrunID, PackrunCode, BestBeforeDate, HarvestDate, DisplayUntilDate, SupplierDescription, ProductDescription, AlternatePalletNumber, OrderSizeID, IsCoolstoreMapRoom, SubVarietyId, SubVarietyCode, SubVarietyDescription, SupplierModuleCode, PlantingCode FROM dbo.vw_PalletProductsList"

        ''' <summary>
        ''' Returns a new array in ListAsDataTableColumnIndex order, so
        ''' FieldNames.ToArray()(ListAsDataTableColumnIndex.PalletType) gives "Pallet Type". Adding
        ''' a column means updating this list, the enum, GetPropertysFieldName and the SELECT texts
        ''' together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, FacilityId, Facility, PalletTypeId, PalletType, PalletStatusId, Status, Units, PackedDate, CurrentLocation, PartPallet, PackWeight, PalletVariety, PalletGrade, PalletProduce, PalletHandlingUnit, PalletProductSize, PalletProductGroupId, PalletBrand, PalletProduct, PalletCount, CountUnitsAtPalletLevel, VarietyId, VarietyCode, GradeId, GradeCode, HandlingUnitId, HandlingUnitCode, ProductSizeId, ProductSizeCode, BrandId, BrandCode, ProduceId, ProduceCode, ProductCode, ProductId, Count, InwardsProduct, SupplierId, Supplier, GrowingMethodId, GrowingMethodCode, GrowingMethodDescription, ProductWeight, OrderUnitTypeId, PackrunId, PackrunCode, BestBeforeDate, HarvestDate, DisplayUntilDate, SupplierDescription, ProductDescription, AlternatePalletNumber, OrderSizeId, IsCoolstoreMapRoom, SubVarietyId, SubVarietyCode, SubVarietyDescription, SupplierModuleCode, PlantingCode}
        End Function
    End Class

End Class
