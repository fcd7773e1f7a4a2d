' Builds the data tables behind the web portal's grids. Packout reports and inventory are queried
' here from SQL text assembled in this class, while orders, order lines and despatches are handed
' to their business objects. Each secured fetch first maps the attribute types that restrict the
' user (supplier, facility, customer, marketer) to a table and column. It hands that map to
' WebPortalSecurityArgsBuilder so id filters are appended to the caller's filter list, and only
' then turns the filters into a WHERE clause. Inventory queries take their SELECT, GROUP BY and
' ORDER BY text from three helpers that switch on the same registry format id.
Imports DorleZa.BusinessObjects.Functionality
Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.SecurityProfile
Imports Torvovia.Interfaces

Public Class WebPortalGridDataLoad

    ''' <summary>
    ''' Returns one row per packrun with its supplier, facility, type, produce, variety and status
    ''' ids and descriptions, newest packrun first. The caller's filters, plus the security and
    ''' approval filters added here, become the WHERE clause, and no grouping is applied.
    ''' </summary>
    Public Shared Function PackoutReportList(sysArgs As Torvovia.Interfaces.ISystemArguments, args As List(Of Torvovia.Interfaces.IFilterParameter), userSecurity As BusinessObjects.WebPortalSecurityObject, functionality As Functionality.FunctionalityIndex) As DataTable
        Dim returnTable As DataTable

        ' Every join is INNER, so a packrun that lacks a matching planting, supplier module,
        ' supplier, facility, produce, variety, type or status row is left out of the list rather
        ' than shown with blanks.
        Dim sSelect As String = "SELECT Packrun.PackrunId, Packrun.PackrunCode, Packrun.StartDateTime, Supplier.SupplierId, Supplier.SupplierDescription, Facility.FacilityId, Facility.FacilityDescription, PackrunType.PackrunTypeID, PackrunType.PackrunTypeDescription, Produce.ProduceId, Produce.ProduceDescription, Variety.VarietyId, Variety.VarietyDescription, PackrunStatus.PackrunStatusID FROM Packrun INNER JOIN Planting ON Packrun.PlantingId = Planting.PlantingId INNER JOIN Facility ON Packrun.FacilityId = Facility.FacilityId INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN Produce ON Planting.ProduceId = Produce.ProduceId AND Planting.ProduceId = Produce.ProduceId INNER JOIN Variety ON Planting.VarietyId = Variety.VarietyId INNER JOIN PackrunType ON Packrun.PackrunTypeID = PackrunType.PackrunTypeID INNER JOIN PackrunStatus ON Packrun.PackrunStatusID = PackrunStatus.PackrunStatusID"
        Dim sWhere As String = ""
        Dim sOrder As String = " ORDER BY dbo.Packrun.PackrunId DESC"
        Dim sGroup As String = ""
        Try
            'Security - in most cases the security objects will be easy to apply during the fetch. These include object shared with the portal
            Dim securityObjectsToApply As New Dictionary(Of BusinessObjects.AttributeType.AttributeTypeIndex, Dictionary(Of String, String)) From {
                {BusinessObjects.AttributeType.AttributeTypeIndex.Supplier, New Dictionary(Of String, String) From {
                    {"[dbo].[Supplier]", "SupplierId"}}},
                {BusinessObjects.AttributeType.AttributeTypeIndex.Facility, New Dictionary(Of String, String) From {
                    {"[dbo].[Facility]", "FacilityId"}}}
            }

            ' Each map entry pairs an attribute type with one table-and-column pair, and the
            ' builder reads only the first pair. The table and column named must be reachable from
            ' sSelect, because the resulting filter lands in its WHERE clause.
            WebPortalSecurityArgsBuilder.BuildSecurityArgs(securityObjectsToApply, args, userSecurity, functionality)

            ' When the registry demands approval, only packruns flagged ApprovedForWebPortal are
            ' returned. This filter is added after the security filters and is built into the same
            ' WHERE clause.
            If Registry.AppReg(sysArgs).PackoutReportPortalApprovalRequired Then
                'Must be approved for webportal
                If args Is Nothing Then
                    ' A null list is replaced so the approval filter has a list to join.
                    args = New List(Of Torvovia.Interfaces.IFilterParameter)
                End If
                args.Add(New FilterParameter("[dbo].[Packrun]", "ApprovedForWebPortal", DbType.Boolean, True))
            End If

            ' The WHERE text is built only after every filter is in args, and the same list goes
            ' to CreateCommand along with the text.
            sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(args)
            Using command = Torvovia.Core.Data.CreateCommand(sysArgs, Nothing, args, sSelect, sWhere, sOrder, sGroup)
                returnTable = Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, command)
            End Using
        Catch ex As Exception
            ' Rethrows with the original stack trace, so the Try adds no handling of its own.
            Throw
        End Try
        Return returnTable
    End Function

    ''' <summary>
    ''' Returns stock quantities from vw_ProductInventoryList, summed per group. The columns,
    ''' grouping and sort order depend on the registry's portal inventory format. Supplier and
    ''' facility security are applied to the view's own SupplierId and FacilityId columns, which
    ''' both layouts select.
    ''' </summary>
    Public Shared Function FetchInventoryList(sysArgs As Torvovia.Interfaces.ISystemArguments, args As vw_ProductInventoryList.FilterArguments, userSecurity As BusinessObjects.WebPortalSecurityObject, functionality As Functionality.FunctionalityIndex) As DataTable
        Dim returnTable As DataTable

        ' The three text helpers each read the format id, so for a given registry value the
        ' SELECT, GROUP BY and ORDER BY describe the same layout.
        Dim sSelect As String = InventoryListSelectText(sysArgs)
        Dim sWhere As String = ""
        Dim sOrder As String = InventoryListOrderByText(sysArgs)
        Dim sGroup As String = InvetoryListGroupByText(sysArgs)
        Try
            'Security - in most cases the security objects will be easy to apply during the fetch. These include object shared with the portal
            Dim securityObjectsToApply As New Dictionary(Of BusinessObjects.AttributeType.AttributeTypeIndex, Dictionary(Of String, String)) From {
                {AttributeType.AttributeTypeIndex.Supplier, New Dictionary(Of String, String) From {
                    {"vw_ProductInventoryList", "SupplierId"}}},
                {AttributeType.AttributeTypeIndex.Facility, New Dictionary(Of String, String) From {
                    {"vw_ProductInventoryList", "FacilityId"}}}
            }

            WebPortalSecurityArgsBuilder.BuildSecurityArgs(securityObjectsToApply, args, userSecurity, functionality)

            ' Security filters were appended to args above, so they are part of the WHERE text
            ' built here.
            sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(args)
            Using command = Torvovia.Core.Data.CreateCommand(sysArgs, Nothing, args, sSelect, sWhere, sOrder, sGroup)
                returnTable = Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, command)
            End Using
        Catch ex As Exception
            Throw
        End Try
        Return returnTable
    End Function
    ''' <summary>
    ''' Picks the column list for the configured format. Every column outside SUM must also appear
    ''' in InvetoryListGroupByText for the same format, or the grouped query fails. An unrecognised
    ''' format id falls to Case Else, which repeats the Standard text.
    ''' </summary>
    Private Shared Function InventoryListSelectText(sysArgs As Torvovia.Interfaces.ISystemArguments) As String
        Dim returnText = ""

        Select Case CType(Registry.AppReg(sysArgs).PortalInventoryFormatId, PortalInventoryFormat.PortalInventoryFormatIndex)
            Case PortalInventoryFormat.PortalInventoryFormatIndex.Standard
            returnText = "SELECT [ProductId], [ProductCode] AS [Product Code], [ProductDescription] AS [Product Description], [ProductSizeId], [ProductSizeCode] AS [Size], [GradeId], [GradeCode] AS [Grade], [HandlingUnitId], [HandlingUnitCode] AS [Handling Unit], [ProduceId], [ProduceDescription] AS [Produce], [VarietyId], [VarietyDescription] AS [Variety], [BrandID], [BrandDescription] AS [Brand], [FacilityId], [FacilityDescription] AS [Facility], SUM([Quantity]) AS Quantity FROM [dbo].[vw_ProductInventoryList]"
            Case PortalInventoryFormat.PortalInventoryFormatIndex.CalsaVel
            ' This layout groups by location, pallet number and earliest pack date as well, so
            ' quantities are summed per pallet and location rather than per product. For example,
            ' two pallets of one product, size and grade give two rows, not one. Descriptions are
            ' left out.
            returnText = "SELECT [ProductId], [GradeId], [GradeCode] AS [Grade], [ProductSizeId], [ProductSizeCode] AS [Size], [LocationRoomId], [Location], [HandlingUnitId], [HandlingUnitCode] AS [Handling Unit], [EarliestPackDate] AS [Earliest Pack Date], [PalletNumber] AS [Pallet Number], SUM([Quantity]) AS Quantity, [ProduceId], [VarietyId], [BrandID], [FacilityId] FROM [dbo].[vw_ProductInventoryList]"
            Case Else
            returnText = "SELECT [ProductId], [ProductCode] AS [Product Code], [ProductDescription] AS [Product Description], [ProductSizeId], [ProductSizeCode] AS [Size], [GradeId], [GradeCode] AS [Grade], [HandlingUnitId], [HandlingUnitCode] AS [Handling Unit], [ProduceId], [ProduceDescription] AS [Produce], [VarietyId], [VarietyDescription] AS [Variety], [BrandID], [BrandDescription] AS [Brand], [FacilityId], [FacilityDescription] AS [Facility], SUM([Quantity]) AS Quantity FROM [dbo].[vw_ProductInventoryList]"
        End Select
        Return returnText
    End Function

    ''' <summary>
    ''' Standard sorts by product code, while CalsaVel sorts by grade and then size. The names are
    ''' qualified with vw_ProductInventoryList, so the view must be queried under that name.
    ''' </summary>
    Private Shared Function InventoryListOrderByText(sysArgs As Torvovia.Interfaces.ISystemArguments) As String
        Dim returnText = ""

        Select Case CType(Registry.AppReg(sysArgs).PortalInventoryFormatId, PortalInventoryFormat.PortalInventoryFormatIndex)
            Case PortalInventoryFormat.PortalInventoryFormatIndex.Standard
            returnText = " ORDER BY vw_ProductInventoryList.ProductCode"
            Case PortalInventoryFormat.PortalInventoryFormatIndex.CalsaVel
            returnText = " ORDER BY vw_ProductInventoryList.GradeCode, vw_ProductInventoryList.ProductSizeCode"
            Case Else
            returnText = " ORDER BY vw_ProductInventoryList.ProductCode"
        End Select
        Return returnText
    End Function

    ''' <summary>
    ''' The grouping columns mirror the non-aggregated columns of InventoryListSelectText case by
    ''' case. Adding a column to one list without the other breaks the SQL for that format.
    ''' </summary>
    Private Shared Function InvetoryListGroupByText(sysArgs As Torvovia.Interfaces.ISystemArguments) As String
        Dim returnText = ""

        Select Case CType(Registry.AppReg(sysArgs).PortalInventoryFormatId, PortalInventoryFormat.PortalInventoryFormatIndex)
            Case PortalInventoryFormat.PortalInventoryFormatIndex.Standard
            returnText = " GROUP BY [ProductId], [ProductCode], [ProductDescription], [ProductSizeId], [ProductSizeCode], [GradeId], [GradeCode], [ProduceId], [ProduceDescription], [VarietyId], [VarietyDescription], [BrandID], [BrandDescription], [FacilityId], [FacilityDescription], [HandlingUnitId], [HandlingUnitCode]"
            Case PortalInventoryFormat.PortalInventoryFormatIndex.CalsaVel
            returnText = " GROUP BY [ProductId], [GradeId], [GradeCode], [ProductSizeId], [ProductSizeCode], [LocationRoomId], [Location], [HandlingUnitId], [HandlingUnitCode], [EarliestPackDate], [PalletNumber], [ProduceId], [VarietyId], [BrandID], [FacilityId]"
            Case Else
            returnText = " GROUP BY [ProductId], [ProductCode], [ProductDescription], [ProductSizeId], [ProductSizeCode], [GradeId], [GradeCode], [ProduceId], [ProduceDescription], [VarietyId], [VarietyDescription], [BrandID], [BrandDescription], [FacilityId], [FacilityDescription], [HandlingUnitId], [HandlingUnitCode]"
        End Select
        Return returnText
    End Function

    ''' <summary>
    ''' Customer security always applies. Marketer security is added only when the registry enables
    ''' marketers, so other installations are not filtered on MarketerId. The filters are appended
    ''' to args before the Order business object runs its portal query with them.
    ''' </summary>
    Public Shared Function OrderList(sysArgs As Torvovia.Interfaces.ISystemArguments, args As Order.FilterArguments, userSecurity As BusinessObjects.WebPortalSecurityObject, functionality As Functionality.FunctionalityIndex) As DataTable
        'gets a list of orders for this customer or contact

        Dim securityObjectsToApply As New Dictionary(Of BusinessObjects.AttributeType.AttributeTypeIndex, Dictionary(Of String, String)) From {
              {BusinessObjects.AttributeType.AttributeTypeIndex.Customer, New Dictionary(Of String, String) From {
                 {"[dbo].[Customer]", "CustomerID"}}}}
        
        If Registry.AppReg(sysArgs).UseMarketer Then
            securityObjectsToApply.Add(BusinessObjects.AttributeType.AttributeTypeIndex.Marketer,
                                       New Dictionary(Of String, String) From {
                                       {"[dbo].[Marketer]", "MarketerId"}}
                )
        End If

        WebPortalSecurityArgsBuilder.BuildSecurityArgs(securityObjectsToApply, args, userSecurity, functionality)

        Return CType((New BusinessObjects.Order(sysArgs)).WebPortalFetchList(args), DataTable)
    End Function

    ''' <summary>
    ''' Takes only an order id and builds no security map, unlike OrderList, and returns whatever
    ''' OrderLine fetches for that order.
    ''' </summary>
    Public Shared Function FetchOrderLines(sysArgs As Torvovia.Interfaces.ISystemArguments, orderId As Integer) As DataTable
        Return CType((New BusinessObjects.OrderLine(sysArgs)).WebPortalDataFetch(orderId), DataTable)
    End Function

    ''' <summary>
    ''' Despatch rows here, and pallet rows in GetDespatchPallets below, come from the Despatch
    ''' business object with the caller's filters passed through unchanged.
    ''' </summary>
    Public Shared Function GetDespatchDetail(sysArgs As Torvovia.Interfaces.ISystemArguments, args As Despatch.FilterArguments) As DataTable
        Return CType((New BusinessObjects.Despatch(sysArgs)).FetchWebPortalGridData(args), DataTable)
    End Function

    Public Shared Function GetDespatchPallets(sysArgs As Torvovia.Interfaces.ISystemArguments, args As Despatch.FilterArguments) As DataTable
        Return CType((New BusinessObjects.Despatch(sysArgs)).FetchWebPortalDespatchPallets(args), DataTable)
    End Function
End Class
