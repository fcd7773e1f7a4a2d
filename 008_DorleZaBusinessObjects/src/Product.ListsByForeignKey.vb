' Product queries that narrow the product rows by one reference column at a time, together with a
' cutoff on DeletedDate. Most keys get four entry points. All four build the same filter and
' differ only in the result they return: a queryable from Products, a raw table from
' ListAsDataTable, a list of loaded Product objects from the private ListAsProducts, or a table
' for a combo box from FetchListForComboControl. ListAsProducts runs a fixed-column SELECT on the
' Product table through the shared Data helpers and turns each returned row into a new Product.
' The connection, transaction and system arguments held by this instance go into every command and
' into each Product it creates, so all the work stays within the caller's context.
Imports DorleZa.Models
#If VS2010 = "True" Then
#End If
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports DorleZa.RegistryWrappers
Imports ProductionPrinting
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.FreshPlatformApiCommunication.Models.InventoryEndpoint


Partial Public Class Product
    Inherits BaseBusinessClass

#Region "List Operations"


    ''' <summary>
    ''' Runs the filtered SELECT and builds one Product for each returned row. Every
    ''' ListAsProductsBy wrapper below calls this method. It never returns Nothing: when no row
    ''' matches, the loop body never runs and the empty list created first is returned as it is.
    ''' Because the method is Private, callers outside the class can get lists of Product objects
    ''' only through the public wrappers.
    ''' </summary>
    Private Function ListAsProducts(filterArgs As IFilterArguments) As List(Of Product)

        Dim list As New List(Of Product)
        ' Every piece is a constant, so the concatenation is done at compile time and the whole
        ' statement can be a Const. The returned DataTable has only these columns, so any column
        ' that OpenRecordByDataRow reads must be listed here. The last column has no trailing
        ' comma but does end with a space, so FROM joins the text cleanly. No WHERE clause is
        ' written here; the conditions come from filterArgs through Data.CreateCommand.
        Const strSQLSelect As String = "SELECT  " &
                                              "ProductId, " &
                                              "VarietyId, " &
                                              "GradeId, " &
                                              "ProduceId, " &
                                              "HandlingUnitId, " &
                                              "PackTypeId, " &
                                              "ProductSizeId, " &
                                              "PickingMethodId, " &
                                              "ProductColourId, " &
                                              "ProductCode, " &
                                              "ProductDescription, " &
                                              "FruitPerPack, " &
                                              "Weight, " &
                                              "InwardsProduct, " &
                                              "DeletedDate, " &
                                              "CreatedDateTime, " &
                                              "ConcurTimeStamp, " &
                                              "LogisticsProductMapping, " &
                                              "LabelTypeID, " &
                                              "BestBeforeDays, " &
                                              "ExternalProductCode, " &
                                              "ExternalProductBarCode, " &
                                              "LabelProductText, " &
                                              "BrandID, " &
                                              "OrderUnitTypeID, " &
                                              "ShowBrand, " &
                                              "ShowPackType, " &
                                              "ShowGrower, " &
                                              "ShowSize, " &
                                              "ShowGrade, " &
                                              "CustomLabelText, " &
                                              "ShowColour, " &
                                              "ProductGroupID, " &
                                              "ReportingUnitID, " &
                                              "OrderSizeID, " &
                                              "LargeText, " &
                                              "VegFedLevy, " &
                                              "VegFedPayable, " &
                                              "ExportLabelCode, " &
                                              "ShowInStockTake, " &
                                              "StockTakeGroupID, " &
                                              "ProductOf, " &
                                              "ProductFreightCodeID, " &
                                              "NoPackingAllowed, " &
                                              "OrderProduct, " &
                                              "TCE, " &
                                              "DowngradeProductId, " &
                                              "ProductImage, " &
                                              "DefaultSalesPrice, " &
                                              "GSTApplicable, " &
                                              "DisplayUntilDays, " &
                                              "AccountingBranchId, " &
                                              "OrderVarietyId, " &
                                              "SendToGardeLinAsKg, " &
                                              "GrowingMethodId, " &
                                              "OverpackWeight, " &
                                              "SecondaryLabelTypeId, " &
                                              "PalletCardFormatId, " &
                                              "ProductRelationTypeId, " &
                                              "AccountingSubBranchId, " &
                                              "EdiReportingUnitId, " &
                                              "ProgrammeId, " &
                                              "ExcludeFromPnL, " &
                                              "DefaultPurchasePrice, " &
                                              "FruitLabelId, " &
                                              "ItemBrandId, " &
                                              "CountryOfOriginId, " &
                                              "UnitEquivilant, " &
                                              "PackingCost, " &
                                              "NoReceivalsAllowed, " &
                                              "NoOrdersAllowed, " &
                                              "DefaultValue, " &
                                              "DefaultOrderFacilityId, " &
                                              "ProductGenerationId, " &
                                              "DefaultUnitOfMeasureId " &
                                        "FROM [dbo].[Product]"
        ' An empty order string goes to CreateCommand, so this method asks for no ordering of its
        ' own. A caller that needs a stable order should sort the returned list itself.
        Const strOrderBy As String = ""

        Dim dt As DataTable
        ' The command is built from this instance's connection, its transaction and the filter.
        ' The Using block disposes the command once the table is filled. The DataTable lives on
        ' after the block, so the loop below reads rows from memory and not from an open reader.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQLSelect, strOrderBy)
            ' The transaction passed here is the same one used to build the command, so building
            ' and running the command both use one transaction object.
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ' When the table is empty this loop is skipped and the empty list is returned.
        For Each row As DataRow In dt.Rows

            ' Each row gets a new Product that shares this instance's system arguments and
            ' transaction. Later calls on any of these objects therefore run in the same context
            ' as this one. The objects hold no reference to one another or to this list.
            Dim p As New Product(mSysArgs, mDbTransaction)
            ' Fields are filled from a row that has already been fetched. The only command this
            ' method runs is the one above, so N matching rows cost one execution here, not one
            ' per product.
            p.OpenRecordByDataRow(row)
            ' Rows are added in the order the DataTable holds them.
            list.Add(p)

        Next

        Return list

    End Function

    ''' <summary>
    ''' Public variant in which the caller chooses the properties to fetch. The base class builds
    ''' and runs the query from propertyList, then the same row-to-Product loop follows. The rows
    ''' given to OpenRecordByDataRow are whatever FetchListWithProperties returns for that list, not
    ''' the fixed column set used by ListAsProducts.
    ''' </summary>
    Public Function ListAsProductsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Product)

        Dim list As New List(Of Product)
        ' MyBase calls the BaseBusinessClass implementation directly, even if Product overrides
        ' FetchListWithProperties.
        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each row As DataRow In dt.Rows

            ' Built the same way as in ListAsProducts. An empty table gives an empty list, never
            ' Nothing.
            Dim p As New Product(mSysArgs, mDbTransaction)
            p.OpenRecordByDataRow(row)
            list.Add(p)

        Next

        Return list

    End Function

#Region ""


    ''' <summary>
    ''' First of four VarietyId lookups that share one filter: DeletedDate at or after deletedDate,
    ''' and VarietyId equal to value. Example: ProductsByVarietyId(12, cutoff) keeps a product with
    ''' VarietyId 12 and a DeletedDate later than cutoff. It drops a product with VarietyId 12 whose
    ''' DeletedDate is before cutoff, and any product with VarietyId 13. This form hands the filter
    ''' to Products and returns its IQueryable.
    ''' </summary>
    Public Function ProductsByVarietyId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        ' Each call builds its own FilterArguments, so conditions never carry over from one lookup
        ' to the next.
        Dim filter As New FilterArguments
        ' The string index chooses the comparison operator for the column. With '>=' the cutoff is
        ' inclusive, so a row whose DeletedDate equals deletedDate exactly is still a match.
        filter.DeletedDate(">=") = deletedDate
        ' '=' asks for an exact match on the key, unlike the range test on DeletedDate above.
        filter.VarietyId("=") = value
        Return Me.Products(filter)

    End Function

    ''' <summary>
    ''' Same filter as ProductsByVarietyId, but ListAsDataTable returns raw rows instead of Product
    ''' objects. This suits binding or bulk reading where no object per row is needed.
    ''' </summary>
    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value
        ' Me is implied here, so this resolves to the same class member as an explicit
        ' Me.ListAsDataTable.
        Return ListAsDataTable(filter)

    End Function

    ''' <summary>
    ''' Sends the filter through the private ListAsProducts, so each result comes from its fixed
    ''' column list and is a Product that shares this instance's transaction.
    ''' </summary>
    Public Function ListAsProductsByVarietyId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value
        ' The list is fully built before it returns. The rows have already been read when the
        ' caller receives it.
        Return ListAsProducts(filter)

    End Function

    ''' <summary>
    ''' Combo variant. The same two conditions go to FetchListForComboControl, and that method
    ''' decides which columns the table carries.
    ''' </summary>
    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' GradeId group, with the same four shapes as the VarietyId group. Trace: ProductsByGradeId(3,
    ''' cutoff) builds a filter holding DeletedDate &gt;= cutoff and GradeId = 3 and passes it to
    ''' Products. The other three GradeId methods build the same filter and send it to the table,
    ''' list and combo paths.
    ''' </summary>
    Public Function ProductsByGradeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GradeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByGradeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GradeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    ''' <summary>
    ''' Keep the conditions in the four GradeId methods in step. If one changes alone, the four
    ''' results for the same grade stop matching one another.
    ''' </summary>
    Public Function ListAsProductsByGradeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GradeId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByGradeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GradeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' ProduceId lookups. value is compared for equality with the ProduceId column, and deletedDate
    ''' is the inclusive lower bound on DeletedDate, as in the groups above.
    ''' </summary>
    Public Function ProductsByProduceId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProduceId("=") = value
        Return Me.Products(filter)

    End Function

    ''' <summary>
    ''' The filter object is local and is dropped once ListAsDataTable returns, so nothing from this
    ''' call stays on the Product instance.
    ''' </summary>
    Public Function ListAsDataTableByProduceId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProduceId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByProduceId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProduceId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProduceId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' HandlingUnitId lookups. deletedDate has no ByVal or ByRef, which in Visual Basic means
    ''' ByVal. The caller's variable is never changed by these methods.
    ''' </summary>
    Public Function ProductsByHandlingUnitId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.HandlingUnitId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.HandlingUnitId("=") = value
        Return ListAsDataTable(filter)

    End Function

    ''' <summary>
    ''' Example: ListAsProductsByHandlingUnitId(7, cutoff) returns a List(Of Product) holding only
    ''' rows whose HandlingUnitId is 7 and whose DeletedDate is at or after cutoff, each loaded by
    ''' OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsProductsByHandlingUnitId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.HandlingUnitId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.HandlingUnitId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' PackTypeId lookups, with the same two-condition filter. The cutoff is applied before the
    ''' pack type, but the order of the two indexer assignments does not change which rows are asked
    ''' for.
    ''' </summary>
    Public Function ProductsByPackTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackTypeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByPackTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackTypeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByPackTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackTypeId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByPackTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackTypeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' ProductSizeId lookups. Passing DateTime.MinValue as deletedDate makes the date test exclude
    ''' no stored date, because no DateTime is earlier than MinValue. The size key is then the only
    ''' condition that narrows the result.
    ''' </summary>
    Public Function ProductsByProductSizeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductSizeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByProductSizeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductSizeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByProductSizeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductSizeId("=") = value
        Return ListAsProducts(filter)

    End Function

    ''' <summary>
    ''' Like every combo variant here, this one needs both arguments. There is no overload that
    ''' drops the DeletedDate condition for a given size.
    ''' </summary>
    Public Function FetchListForComboControlByProductSizeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductSizeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' PickingMethodId lookups. A value that matches no product gives an empty result from each of
    ''' the four methods. ListAsProducts turns that into an empty List, not Nothing.
    ''' </summary>
    Public Function ProductsByPickingMethodId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickingMethodId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByPickingMethodId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickingMethodId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByPickingMethodId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickingMethodId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByPickingMethodId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickingMethodId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' ProductColourId lookups. This column is one of the names in the fixed SELECT of
    ''' ListAsProducts, so the list form returns Products whose colour field is filled from that
    ''' column.
    ''' </summary>
    Public Function ProductsByProductColourId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductColourId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByProductColourId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductColourId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByProductColourId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductColourId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByProductColourId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductColourId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' DeletedDate-only group. It takes a single Date and applies just the inclusive cutoff, with
    ''' no key condition, so results span every key value. Date and DateTime are the same type in
    ''' Visual Basic, so a cutoff used with the other groups can be passed here unchanged.
    ''' </summary>
    Public Function ProductsByDeletedDate(ByVal value As Date) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsDataTable(filter)

    End Function

    ''' <summary>
    ''' Example: ListAsProductsByDeletedDate(cutoff) returns one Product for each row whose
    ''' DeletedDate is on or after cutoff, whatever its variety, grade or other keys are.
    ''' </summary>
    Public Function ListAsProductsByDeletedDate(ByVal value As Date) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' LabelTypeId lookups. The column selected in ListAsProducts is spelled LabelTypeID, while the
    ''' filter property here is LabelTypeId. SQL Server identifiers are case-insensitive under the
    ''' usual collations, so the two refer to the same column.
    ''' </summary>
    Public Function ProductsByLabelTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.LabelTypeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByLabelTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.LabelTypeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByLabelTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.LabelTypeId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByLabelTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.LabelTypeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' BrandId lookups, filtered on the BrandID column with the same inclusive cutoff. The combo
    ''' and table forms return DataTables, so a caller bound to one can switch to the other without
    ''' changing its result type.
    ''' </summary>
    Public Function ProductsByBrandId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BrandId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByBrandId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BrandId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByBrandId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BrandId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByBrandId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BrandId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' OrderUnitTypeId lookups. The value is an Integer key compared for equality, so a product is
    ''' returned only when its OrderUnitTypeID column holds exactly that number and its DeletedDate
    ''' passes the cutoff.
    ''' </summary>
    Public Function ProductsByOrderUnitTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderUnitTypeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByOrderUnitTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderUnitTypeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByOrderUnitTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderUnitTypeId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByOrderUnitTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderUnitTypeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' ProductGroupId lookups. The IQueryable form hands the filter to Products, and the list form
    ''' runs the SELECT inside ListAsProducts. Both start from the same two conditions, so for the
    ''' same arguments they target the same rows.
    ''' </summary>
    Public Function ProductsByProductGroupId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductGroupId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByProductGroupId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductGroupId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByProductGroupId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductGroupId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByProductGroupId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductGroupId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' OrderSizeId lookups, with the OrderSizeID column as the key. This is a different column from
    ''' ProductSizeId, which has its own group above; the two filters are not interchangeable.
    ''' </summary>
    Public Function ProductsByOrderSizeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderSizeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByOrderSizeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderSizeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByOrderSizeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderSizeId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByOrderSizeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderSizeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' StockTakeGroupId lookups. Only the key column and the cutoff are applied. A ShowInStockTake
    ''' flag also appears in the fixed SELECT, but none of these four methods tests it.
    ''' </summary>
    Public Function ProductsByStockTakeGroupId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.StockTakeGroupId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByStockTakeGroupId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.StockTakeGroupId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByStockTakeGroupId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.StockTakeGroupId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByStockTakeGroupId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.StockTakeGroupId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' ProductFreightCodeId lookups. Each method allocates a fresh filter and returns the callee's
    ''' result directly, without caching anything on this instance, so repeated calls query again
    ''' each time.
    ''' </summary>
    Public Function ProductsByProductFreightCodeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductFreightCodeId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByProductFreightCodeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductFreightCodeId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByProductFreightCodeId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductFreightCodeId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByProductFreightCodeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductFreightCodeId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' DowngradeProductId lookups. The key is another column of the Product table holding an
    ''' Integer id, so value is compared against it. Passing some product's ProductId lists the rows
    ''' whose DowngradeProductId holds that id.
    ''' </summary>
    Public Function ProductsByDowngradeProductId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.DowngradeProductId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByDowngradeProductId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.DowngradeProductId("=") = value
        Return ListAsDataTable(filter)

    End Function

    ''' <summary>
    ''' The Products built here share this instance's transaction. The list can therefore include
    ''' the rows that point at a given product, alongside the work the caller is already doing.
    ''' </summary>
    Public Function ListAsProductsByDowngradeProductId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.DowngradeProductId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByDowngradeProductId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.DowngradeProductId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' AccountingBranchId lookups, using the same inclusive DeletedDate bound.
    ''' AccountingSubBranchId is also selected in ListAsProducts but has no lookup group here; only
    ''' the branch column is filtered.
    ''' </summary>
    Public Function ProductsByAccountingBranchId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AccountingBranchId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByAccountingBranchId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AccountingBranchId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByAccountingBranchId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AccountingBranchId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByAccountingBranchId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AccountingBranchId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' OrderVarietyId lookups. This filters the OrderVarietyId column and is separate from the
    ''' VarietyId group at the top, so the same number can match different products in the two
    ''' groups.
    ''' </summary>
    Public Function ProductsByOrderVarietyId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderVarietyId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByOrderVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderVarietyId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByOrderVarietyId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderVarietyId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByOrderVarietyId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.OrderVarietyId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' GrowingMethodId lookups, with the same pattern of equality on the key plus a DeletedDate
    ''' cutoff. The four methods differ only in which callee receives the filter and the result type
    ''' that callee returns.
    ''' </summary>
    Public Function ProductsByGrowingMethodId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GrowingMethodId("=") = value
        Return Me.Products(filter)

    End Function

    Public Function ListAsDataTableByGrowingMethodId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GrowingMethodId("=") = value
        Return ListAsDataTable(filter)

    End Function

    Public Function ListAsProductsByGrowingMethodId(ByVal value As Integer, deletedDate As DateTime) As List(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GrowingMethodId("=") = value
        Return ListAsProducts(filter)

    End Function

    Public Function FetchListForComboControlByGrowingMethodId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.GrowingMethodId("=") = value
        Return Me.FetchListForComboControl(filter)

    End Function

#End Region

#Region ""


    ''' <summary>
    ''' SecondaryLabelTypeId lookup. Its region holds only the IQueryable form, so a table, list or
    ''' combo result for this key has to be built by the caller from a FilterArguments with the same
    ''' two conditions.
    ''' </summary>
    Public Function ProductsBySecondaryLabelTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Product)

        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.SecondaryLabelTypeId("=") = value
        Return Me.Products(filter)

    End Function


#End Region


#End Region


End Class
