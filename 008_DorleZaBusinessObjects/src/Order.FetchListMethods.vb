' Lists Order records by building SQL text, turning filter arguments into a WHERE clause through
' Torvovia.Core.Data, and running the command inside the object's current mDbTransaction. Results
' come back as DataTables, Order lists or in-memory IQueryables. When the client type is mSQL or
' pGSQL, ListAsDataTable, FetchDataSet and both PerformGenericOperation overloads hand the work to
' mSysArgs.DalvaVanProvider; for other client types they use the inline SQL. The By-key helpers at
' the end build an Order.FilterArguments with a DeletedDate lower bound plus one key equality,
' then call one of the list shapes. Each Order built from a row shares mSysArgs and mDbTransaction
' with the object that built it.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

Partial Public Class Order
    Inherits BaseBusinessClass

#Region "DataObject Methods"

    ''' <summary>
    ''' Returns an IQueryable of orders given the filter arguments.
    ''' 
    ''' This method performs best if there is a composite index on the Order table covering the search fields.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>IQueryable(Of Order)</returns>
    ''' <remarks></remarks>
    Private Function Orders(ByVal filterArgs As IFilterArguments) As IQueryable(Of Order)

        ' Every selected row becomes a fully opened Order instance, so this is meant for row sets
        ' small enough to hold in memory at once.
        Dim items As New List(Of Order)
        Dim rows As DataTable
        Dim rad As Order

        'Use a static SQL when getting orders as IQueryable. Note HideCancelled is not processed.
        Dim sqlToUse As String = "SELECT  OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, " &
                                "DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, " &
                                "DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, MarketId, MarketerId, PaymentTerms, " &
                                "DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, " &
                                "ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, " &
                                "ShippingCompanyId, VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, " &
                                "ContainerTypeId, ContainerReleaseNo, CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, " &
                                "WaybillNumber, PaymentMethodId, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, " &
                                "FeederShipmentVoyage, TraderId, NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, EditStatus, SupplierModuleId " &
                                "FROM [dbo].[Order]"

        Dim strWhere As String = String.Empty

        ' The Using block disposes the command as soon as ExecuteDataTable has filled the
        ' DataTable, so the loop below works only on rows already in memory.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlToUse, strWhere)
            rows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In rows.Rows
            ' Each row gets its own Order built with the same system arguments and transaction, so
            ' any later loads or saves on that instance stay in the caller's transaction.
            rad = New Order(mSysArgs, mDbTransaction)
            rad.OpenRecordByDataRow(row)
            items.Add(rad)
        Next

        ' Copying the list to an array and calling AsQueryable gives a LINQ-to-Objects query; any
        ' Where or OrderBy the caller adds runs in memory over rows already fetched, not as SQL.
        Orders = items.ToArray.AsQueryable()

    End Function

    ''' <summary>
    ''' Delegates with a freshly built Order.FilterArguments, so the caller supplies no criteria of
    ''' its own.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        ListAsDataTable = Me.ListAsDataTable(New Order.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim ioData As DataTable
        Dim strListSQL, strListSQL_orderBy, strListSQL_groupBy, strWhere As String

        ' The client type decides the route: the two provider-backed types skip all SQL in this
        ' method, and every other type uses the class constants below.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.mSQL, ISystemArguments.ClientTypeIndex.pGSQL

                ' For these client types filterArgs goes to the provider unchanged, and
                ' OptionalStringArgument is not checked here.
                ioData = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Only an empty OptionalStringArgument is accepted; any other value throws
                ' SystemException before a command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strListSQL = LIST_SQL
                        strListSQL_orderBy = LIST_SQL_ORDER_BY
                        strListSQL_groupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the parameters carried in filterArgs, and both the
                ' text and filterArgs go to CreateCommand below.
                strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                ' LIST_SQL, the WHERE text, LIST_SQL_ORDER_BY and an empty GROUP BY are combined
                ' into one command; the Using block disposes it once the result table is filled.
                Using ioDbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strListSQL, strWhere, strListSQL_orderBy, strListSQL_groupBy)
                    ioData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, ioDbCmd)
                End Using

        End Select

        ' ioData is assigned on every path that does not throw, so a DataTable always comes back
        ' from either branch.
        Return ioData

    End Function

    ''' <summary>
    ''' Delegates with a new Order.FilterArguments, so the combo list is built with no caller
    ''' criteria.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New Order.FilterArguments)
    End Function

    ''' <summary>
    ''' Produces the two-column ID/Number shape used to fill combo controls; unlike ListAsDataTable
    ''' it has no client-type branch and always uses this SQL.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim FetchListForComboControlSELECT As String
        Dim FetchListForComboControlOrderBy As String
        Dim FetchListForComboControlGroupBy As String
        Dim FetchListForComboControlFilter As String
        ' An empty OptionalStringArgument selects OrderID as ID and OrderNumber as Number, sorted
        ' by OrderNumber ascending; any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                FetchListForComboControlGroupBy = ""
                FetchListForComboControlOrderBy = ""
                FetchListForComboControlSELECT = "SELECT  [dbo].[Order].OrderID As [ID], [dbo].[Order].OrderNumber AS [Number] FROM [dbo].[Order]"
                FetchListForComboControlOrderBy = " ORDER BY [dbo].[Order].OrderNumber ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Filter parameters such as the DeletedDate and key bounds set by the By-key helpers
        ' become this WHERE text.
        FetchListForComboControlFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The five-argument FetchListForComboControl overload receives the SELECT, WHERE, ORDER BY
        ' and GROUP BY pieces and returns the table.
        FetchListForComboControl = Me.FetchListForComboControl(filterArgs, FetchListForComboControlSELECT, FetchListForComboControlFilter, FetchListForComboControlOrderBy, FetchListForComboControlGroupBy)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so row order is whatever the database returns.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' Builds the main order grid. filterArgs is changed in place here: the OrderTypeID default may
    ''' be added and any HideCancelled parameter is removed.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object

        ' A Nothing argument is replaced with a new Order.FilterArguments, so the code below can
        ' always read and add to FilterParameters.
        If (filterArgs Is Nothing) Then filterArgs = New Order.FilterArguments

        'Supplier orders are excluded unless the caller filters on the order type
        If filterArgs.FilterParameters.FirstOrDefault(Function(o As Torvovia.Interfaces.IFilterParameter) o.FieldName = "OrderTypeID") Is Nothing Then
            ' The check matches on FieldName only, so a caller filter on OrderTypeID with any
            ' operator, even "=", stops this default from being added.
            filterArgs.FilterParameters.Add(New FilterParameter(TABLE_NAME, "OrderTypeID", DbType.Int32, DorleZaConstants.OrderTypeIndex.SupplierOrder, "<>"))
        End If

        ' Reads the FilterArguments default indexed property with "=" and, when it is 0, sets it
        ' with ">" to 0. Both casts require filterArgs to be an Order.FilterArguments; any other
        ' IFilterArguments type throws InvalidCastException here and again at the HideCancelled
        ' read.
        If CType(filterArgs, FilterArguments)("=") = 0 Then
            CType(filterArgs, FilterArguments)(">") = 0
        End If

        Dim select_list As String, groupBySQL As String, bHideCancelled As Boolean, filter As String, ioData As Object

        ' Only an empty OptionalStringArgument is accepted; any other value throws SystemException
        ' before any SQL runs.
        Select Case filterArgs.OptionalStringArgument
            Case ""

                select_list = "SELECT [dbo].[Order].OrderID AS [ID], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[OrderType].OrderTypeID, [dbo].[OrderType].OrderTypeDescription AS [Type], " &
                              "[dbo].[Order].OrderNumber AS [Number], [dbo].[Order].PONumber AS [PONumber], [dbo].[Order].VersionNo AS [Version No], [dbo].[OrderStatus].OrderStatusID, " &
                              "[dbo].[OrderStatus].OrderStatusDescription AS [Status], [dbo].[Order].DeletedDate AS [Deleted Date], [dbo].[Order].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Order].OrderDate AS [Date], " &
                              "[dbo].[Order].RequiredDate AS [Required Date], " &
                              "[dbo].[Order].Amount AS [Amount], [dbo].[Order].Priced AS [Priced], [dbo].[Order].DespatchDocComment AS [Despatch Doc Comment], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Promotion].PromotionId, [dbo].[Promotion].PromotionDescription AS [Promotion], " &
                              "[dbo].[Order].GardeLinRequestId AS [GardeLin Request], " &
                              "[dbo].[Market].MarketId, [dbo].[Market].MarketDescription AS [Market], [dbo].[Marketer].MarketerId, [dbo].[Marketer].MarketerDescription AS [Marketer], " &
                              "[dbo].[Order].PaymentTerms AS [Payment Terms], " &
                              "[dbo].[Order].DeliveryDocketNumber AS [Delivery Docket Number], [dbo].[Order].Trade AS [Trade], [dbo].[Order].AutoTransfer AS [Auto Transfer], [dbo].[Order].ExportPermitNumber AS [Export Permit Number], [dbo].[Order].CustomOrderNumber AS [Custom Number], [dbo].[Currency].CurrencyId, [dbo].[Currency].CurrencyDescription AS [Currency], [dbo].[Order].ExchangeRate AS [Exchange Rate], [dbo].[WebPortalUser].WebPortalUserId, [dbo].[WebPortalUser].Firstname AS [Web Portal User], [dbo].[Port].PortId, [dbo].[Port].PortDescription AS [Port], [dbo].[ShipmentType].ShipmentTypeId, [dbo].[ShipmentType].ShipmentTypeDescription AS [Shipment Type], [dbo].[Order].ImportedFromFile AS [Imported From File], [dbo].[Order].ImportFileName AS [Import File Name], " &
                              "Port_1.PortId AS LoadPortId, Port_1.PortDescription AS [Load Port], [dbo].[ShippingCompany].ShippingCompanyId, [dbo].[ShippingCompany].ShippingCompanyName AS [Shipping Company], [dbo].[Vessel].VesselId, [dbo].[Vessel].VesselDescription AS [Vessel], [dbo].[Order].Voyage AS [Voyage], " &
                              "[dbo].[Order].GardeLinConnectionId AS [GardeLin Connection], " &
                              "[dbo].[Order].BookingRefNo AS [Booking Ref No], [dbo].[Order].InspectionDate AS [Inspection Date], [dbo].[Order].OrderInspected AS [Inspected], [dbo].[ContainerType].ContainerTypeId, [dbo].[ContainerType].ContainerTypeDescription AS [Container Type], [dbo].[Order].ContainerReleaseNo AS [Container Release No], [dbo].[Order].CutOff AS [Cut Off], " &
                              "[dbo].[Order].DocumentCutOff AS [Document Cut Off], " &
                              "[dbo].[Order].TemperatureSetting AS [Temperature Setting], " &
                              "[dbo].[Order].VentSetting AS [Vent Setting], [dbo].[Order].HumiditySetting AS [Humidity Setting], [dbo].[Order].WaybillNumber AS [Waybill Number], " &
                              "[dbo].[CustomerPaymentMethod].CustomerPaymentMethodId, " &
                              "[dbo].[CustomerPaymentMethod].CustomerPaymentMethodDescription AS [Payment Method], [dbo].[Order].FeederShipmentBookingRefNo AS [Feeder Shipment Booking Ref No], " &
                              "[dbo].[Order].FeederShipmentShippingCompany AS [Feeder Shipment Shipping Company], " &
                              "[dbo].[Order].FeederShipmentVesselName AS [Feeder Shipment Vessel Name], " &
                              "[dbo].[Order].FeederShipmentVoyage AS [Feeder Shipment Voyage], " &
                              "[dbo].[Trader].TraderId, [dbo].[Trader].TraderDescription AS [Trader], [dbo].[Order].NotificationEnabled AS [Notification Enabled], [dbo].[Order].ContainerDepot AS [Container Depot], " &
                              "[dbo].[Order].OnlyShowOrderProducts AS [Only Show Products], [dbo].[Order].CutsComplete AS [Cuts Complete], [dbo].[Order].WholesComplete AS [Wholes Complete], [dbo].[Order].EditStatus AS [Edit Status], " &
                              "[dbo].[SupplierModule].SupplierModuleId, [dbo].[SupplierModule].SupplierModuleDescription AS [Supplier Module] " &
                              "FROM [dbo].[Order] " &
                              " INNER JOIN dbo.[Customer] ON [dbo].[Order].[CustomerID] = dbo.[Customer].[CustomerID] " &
                              "INNER JOIN dbo.[OrderType] ON [dbo].[Order].[OrderTypeID] = dbo.[OrderType].[OrderTypeID] " &
                              "INNER JOIN dbo.[OrderStatus] ON [dbo].[Order].[OrderStatusID] = dbo.[OrderStatus].[OrderStatusID] " &
                              "INNER JOIN dbo.[Facility] ON [dbo].[Order].[FacilityId] = dbo.[Facility].[FacilityId] " &
                              "INNER JOIN dbo.[Promotion] ON [dbo].[Order].[PromotionId] = dbo.[Promotion].[PromotionId] " &
                              "INNER JOIN dbo.[Market] ON [dbo].[Order].[MarketId] = dbo.[Market].[MarketId] " &
                              "INNER JOIN dbo.[Marketer] ON [dbo].[Order].[MarketerId] = dbo.[Marketer].[MarketerId] " &
                              "INNER JOIN dbo.[Currency] ON [dbo].[Order].[CurrencyId] = dbo.[Currency].[CurrencyId] " &
                              "INNER JOIN dbo.[WebPortalUser] ON [dbo].[Order].[WebPortalUserId] = dbo.[WebPortalUser].[WebPortalUserId] " &
                              "INNER JOIN dbo.[Port] ON [dbo].[Order].[PortId] = dbo.[Port].[PortId] " &
                              "INNER JOIN dbo.[ShipmentType] ON [dbo].[Order].[ShipmentTypeId] = dbo.[ShipmentType].[ShipmentTypeId] " &
                              "INNER JOIN dbo.[Port] AS Port_1 ON [dbo].[Order].[LoadPortId] = Port_1.[PortId] " &
                              "INNER JOIN dbo.[ShippingCompany] ON [dbo].[Order].[ShippingCompanyId] = dbo.[ShippingCompany].[ShippingCompanyId] " &
                              "INNER JOIN dbo.[Vessel] ON [dbo].[Order].[VesselId] = dbo.[Vessel].[VesselId] " &
                              "INNER JOIN dbo.[ContainerType] ON [dbo].[Order].[ContainerTypeId] = dbo.[ContainerType].[ContainerTypeId] " &
                              "INNER JOIN dbo.[CustomerPaymentMethod] ON [dbo].[Order].[PaymentMethodId] = dbo.[CustomerPaymentMethod].[CustomerPaymentMethodId] " &
                              "INNER JOIN dbo.[Trader] ON [dbo].[Order].[TraderId] = dbo.[Trader].[TraderId] " &
                              "INNER JOIN dbo.[SupplierModule] ON [dbo].[Order].[SupplierModuleId] = dbo.[SupplierModule].[SupplierModuleId]"



                ' The outer query needs no GROUP BY because the Despatch rows are aggregated per
                ' OrderID inside the CTE of the statement built next.
                groupBySQL = ""
                ' The CTE groups Despatch by OrderID. EDIExported is MIN(EdiSent); when that
                ' minimum is 0 it is replaced by MIN(ConsignmentRequiresUpdate). Example: EdiSent
                ' values 1 and 0 give 0, so the result is the ConsignmentRequiresUpdate minimum;
                ' values 1 and 1 give 1. An order with no Despatch rows gets NULL through the LEFT
                ' JOIN, and ISNULL turns that into 0. Slot {0} adds Revised when UseDorrotiaNADocs
                ' is on, and slot {1} adds the two Complete columns when UseTouchOrders is on. The
                ' inner joins drop orders with no match, while load port, shipping company, vessel
                ' and container type may be NULL.
                select_list = String.Format("
WITH cte_dispatch AS (SELECT despatch.OrderID,
CAST(CASE WHEN MIN(CAST([Despatch].EdiSent AS INT)) = 0 THEN MIN(CAST([Despatch].[ConsignmentRequiresUpdate] AS INT)) ELSE MIN(CAST([Despatch].EdiSent AS INT)) END AS BIT) AS EDIExported,
CAST(MIN(CAST([Despatch].Revised AS INT)) AS BIT) AS Revised 	
FROM [Despatch]
					               GROUP BY OrderID ) SELECT [Order].OrderID AS ID
, [Order].OrderNumber AS Number
, [Order].OrderDate AS Date
, OrderStatus.OrderStatusDescription AS Status
, OrderType.OrderTypeDescription AS Type
, Customer.CustomerID
, Customer.CustomerDescription AS Customer
, Facility.FacilityId
, Facility.FacilityDescription AS Facility
, [Order].RequiredDate AS [Required By]
, OrderType.OrderTypeID
, [Order].PONumber AS [Purchase Order]
, [Order].ExportPermitNumber AS [Export Permit Number]
, [Order].Priced
, OrderStatus.OrderStatusID
, [Order].DeletedDate AS [Deleted Date]
, [Order].ConcurTimeStamp AS [Concur Time Stamp]
, [Order].Comment
, [Order].Amount
, [Order].DespatchDocComment AS [Despatch Doc Comment]
, Promotion.PromotionId
, Promotion.PromotionDescription AS Promotion
, [Order].VersionNo AS [Version No]
, Marketer.MarketerDescription AS Marketer
, [Order].DeliveryDocketNumber AS [Delivery Docket Number]
, [Order].Trade
, [Order].CustomOrderNumber AS [Custom Order Number]
, [Trader].TraderCode AS [Trader]
, CASE [Order].WebPortalUserId WHEN - 1 THEN '' ELSE WebPortalUser.FirstName + ' ' + WebPortalUser.Surname END AS [Web Portal User]
, [dbo].[Port].PortDescription AS [Port]
, [dbo].[ShipmentType].ShipmentTypeDescription AS [Shipment Type]
, [dbo].[Order].ImportedFromFile AS [Imported From File]
, [dbo].[Order].ImportFileName AS [Import File Name]
, [Order].InspectionDate AS [Inspection Date]
, ISNULL(cte_dispatch.EDIExported,0) AS [EDI Exported]
, dbo.[Port].PortCode AS [Destination Port]
, Port_1.PortCode AS [Load Port]
, dbo.ShippingCompany.ShippingCompanyName AS [Shipping Company]
, dbo.Vessel.VesselDescription AS [Vessel]
, dbo.[Order].Voyage
, dbo.[Order].BookingRefNo AS [Booking Ref No]
, dbo.ContainerType.ContainerTypeCode AS [Container Type]
, dbo.[Order].ContainerReleaseNo AS [Container Release No]
, [Order].DocumentCutOff AS [Document CutOff]
, [Order].TemperatureSetting AS [Temperature Setting]
, [Order].VentSetting AS [Vent Setting]
, [Order].HumiditySetting AS [Humidity Setting]
, [Order].FeederShipmentBookingRefNo AS [Feeder Booking Ref No]
, [Order].FeederShipmentShippingCompany AS [Feeder Shipping Company]
, [Order].FeederShipmentVesselName AS [Feeder Vessel Name]
, [Order].FeederShipmentVoyage AS [Feeder Voyage]
, [Order].ContainerDepot AS [Container Depot]
, dbo.[Order].CutOff
, [Order].WaybillNumber AS [Waybill Number]
{0}
{1}
FROM [Order] INNER JOIN
Customer ON [Order].CustomerID = Customer.CustomerID INNER JOIN
OrderType ON [Order].OrderTypeID = OrderType.OrderTypeID INNER JOIN
OrderStatus ON [Order].OrderStatusID = OrderStatus.OrderStatusID INNER JOIN
Facility ON [Order].FacilityId = Facility.FacilityId INNER JOIN
Promotion ON [Order].PromotionId = Promotion.PromotionId INNER JOIN
Marketer ON [Order].MarketerId = Marketer.MarketerId INNER JOIN
WebPortalUser ON [Order].WebPortalUserId = WebPortalUser.WebPortalUserId INNER JOIN
dbo.[Port] ON [dbo].[Order].[PortId] = dbo.[Port].[PortId] INNER JOIN
dbo.[ShipmentType] ON [dbo].[Order].[ShipmentTypeId] = dbo.[ShipmentType].[ShipmentTypeId] INNER JOIN
dbo.[Trader] ON [dbo].[Order].[TraderId] = dbo.[Trader].[TraderId] LEFT OUTER JOIN
cte_dispatch on [Order].OrderID = cte_dispatch.OrderID LEFT OUTER JOIN 
dbo.[Port] as Port_1 ON dbo.[Order].LoadPortId = Port_1.PortId LEFT OUTER JOIN 
dbo.ShippingCompany ON dbo.[Order].ShippingCompanyId = dbo.ShippingCompany.ShippingCompanyId LEFT OUTER JOIN
dbo.Vessel ON dbo.[Order].VesselId = dbo.Vessel.VesselId LEFT OUTER JOIN 
dbo.ContainerType ON [Order].ContainerTypeId = dbo.ContainerType.ContainerTypeId", If(Registry.AppReg(mSysArgs).UseDorrotiaNADocs, ", ISNULL(cte_dispatch.Revised, 0) AS Revised", ""),
If(Registry.AppReg(mSysArgs).UseTouchOrders, ", [Order].CutsComplete AS [Cuts Complete], [Order].WholesComplete AS [Wholes Complete]", ""))



                ' The flag is read before the parameter is removed. Removing the first parameter
                ' named HideCancelled keeps it out of the WHERE text built below, and the
                ' in-memory filter after the fetch acts on the saved flag instead.
                bHideCancelled = CType(filterArgs, FilterArguments).HideCancelled
                If filterArgs.FilterParameters.Any(Function(fp) fp.ParameterName = "HideCancelled") Then
                    filterArgs.FilterParameters.Remove(filterArgs.FilterParameters.Where(Function(fp) fp.ParameterName = "HideCancelled").First)
                End If

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built only after the changes above, so it includes the default
        ' OrderTypeID condition when one was added and leaves out HideCancelled.
        filter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The five-argument FetchList overload runs the composed statement with the caller's
        ' orderBySQL and the empty GROUP BY, and returns a DataTable typed as Object.
        ioData = Me.FetchList(filterArgs, select_list, filter, orderBySQL, groupBySQL)

        'Remove cancelled orders when HideCancelled is set and the web portal is enabled
        If bHideCancelled AndAlso Registry.AppReg(mSysArgs).EnableWebPortal Then
            ' Filtering runs in memory after the query: rows whose OrderStatusId, read through
            ' NzInt, equals 4 are dropped. It happens only when HideCancelled was set and
            ' EnableWebPortal is on.
            Dim results = From row As DataRow In CType(ioData, DataTable).AsEnumerable() Where NzInt(row, "OrderStatusId") <> 4
            ' CopyToDataTable throws InvalidOperationException on an empty sequence, so when every
            ' row is filtered out, Clone returns an empty table with the same columns instead.
            If results.Count > 0 Then
                ioData = results.CopyToDataTable()
            Else
                ioData = CType(ioData, DataTable).Clone
            End If
        End If

        'General clean up
        If Not Registry.AppReg(mSysArgs).EnableTrader Then CType(ioData, DataTable).Columns.Remove("Trader")
        ' The Trader column is present only when EnableTrader is on, so grid code reading the
        ' result must handle a table with or without it.
        Return ioData

    End Function

    ''' <summary>
    ''' The provider-backed client types get their DataSets from DalvaVanProvider. For every other
    ''' client type no fetch name is handled, so every call throws SystemException naming the fetch
    ''' and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.mSQL, ISystemArguments.ClientTypeIndex.pGSQL

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName

                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select
        End Select

    End Function

    ''' <summary>
    ''' Unlike FetchDataSet, an unhandled method name does not throw: errmsg receives the
    ''' explanation and the call returns False, so callers must check the result.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.mSQL, ISystemArguments.ClientTypeIndex.pGSQL

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload follows the same rule: provider-backed client types delegate, and every
    ''' other client type sets errMsg and returns False for any fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.mSQL, ISystemArguments.ClientTypeIndex.pGSQL

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function

#End Region ' DataObject Methods

#Region "Additional Class Properties and Methods"

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload, which hands it straight to
    ''' CreateCommand.
    ''' </summary>
    Public Function ListAsOrders() As List(Of Order)
        Return ListAsOrders(Nothing)
    End Function

    ''' <summary>
    ''' Use FetchList as this method is designed for conversion to an IQueryable object
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>Not for WebPortal use</remarks>
    Private Function ListAsOrders(ByVal filterArgs As IFilterArguments) As List(Of Order)
        ' The result is a mutable List rather than the queryable wrapper Orders returns, and the
        ' SELECT is the same column list.
        Dim items As New List(Of Order)
        Dim rows As DataTable
        Dim rad As Order

        Dim sqlToUse As String = "SELECT  OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, " &
                                "DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, " &
                                "DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, MarketId, MarketerId, PaymentTerms, " &
                                "DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, " &
                                "ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, " &
                                "ShippingCompanyId, VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, " &
                                "ContainerTypeId, ContainerReleaseNo, CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, " &
                                "WaybillNumber, PaymentMethodId, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, " &
                                "FeederShipmentVoyage, TraderId, NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, EditStatus, SupplierModuleId " &
                                "FROM [dbo].[Order]"

        Dim strWhere As String = String.Empty

        ' The command is disposed once the DataTable is filled; each row then becomes its own
        ' opened Order, as in Orders.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlToUse, strWhere)
            rows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In rows.Rows
            rad = New Order(mSysArgs, mDbTransaction)
            rad.OpenRecordByDataRow(row)
            items.Add(rad)
        Next

        ' The list is returned as built, so callers may add or remove Order instances without
        ' affecting any other result.
        ListAsOrders = items
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties result is cast to DataTable, so it must return a DataTable
    ''' or the cast throws. Each row is then opened into an Order with this object's system
    ''' arguments and transaction.
    ''' </summary>
    Public Function ListAsOrdersWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of Order)
        Dim items As New List(Of Order)
        Dim rows As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim rad As Order

        For Each row As DataRow In rows.Rows
            rad = New Order(mSysArgs, mDbTransaction)
            rad.OpenRecordByDataRow(row)
            items.Add(rad)
        Next

        ListAsOrdersWithProperties = items
    End Function

    ''' <summary>
    ''' Keeps orders for one customer whose DeletedDate is on or after deletedDate. Example: a
    ''' cutoff of 1 March keeps an order with DeletedDate 5 March and drops one with 20 February.
    ''' The result is the in-memory queryable from Orders.
    ''' </summary>
    Public Function OrdersByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        OrdersByCustomerId = Orders(filterArgs)
    End Function

    ''' <summary>
    ''' Sets the same DeletedDate and CustomerId bounds as OrdersByCustomerId but goes through
    ''' ListAsDataTable, so the provider route applies for mSQL and pGSQL clients.
    ''' </summary>
    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        ListAsDataTableByCustomerId = ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same customer and DeletedDate bounds, returned as a List of opened Order instances through
    ''' the private ListAsOrders.
    ''' </summary>
    Public Function ListAsOrdersByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Order)
        Dim filterArgs As New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        ListAsOrdersByCustomerId = ListAsOrders(filterArgs)
    End Function

    ''' <summary>
    ''' Same customer and DeletedDate bounds, reduced to the ID and Number columns sorted by order
    ''' number for a combo control.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        FetchListForComboControlByCustomerId = FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Keeps orders of one order type whose DeletedDate is on or after deletedDate, returned as the
    ''' in-memory queryable from Orders.
    ''' </summary>
    Public Function OrdersByOrderTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        OrdersByOrderTypeId = Orders(filterArgs)
    End Function

    ''' <summary>
    ''' The order-type bounds go through ListAsDataTable, so for provider-backed client types the
    ''' provider receives them unchanged.
    ''' </summary>
    Public Function ListAsDataTableByOrderTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        ListAsDataTableByOrderTypeId = ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The order-type and DeletedDate bounds are returned as opened Order instances in a List.
    ''' </summary>
    Public Function ListAsOrdersByOrderTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Order)
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        ListAsOrdersByOrderTypeId = ListAsOrders(filterArgs)
    End Function

    ''' <summary>
    ''' The order-type and DeletedDate bounds are reduced to the two-column ID and Number combo
    ''' shape.
    ''' </summary>
    Public Function FetchListForComboControlByOrderTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        FetchListForComboControlByOrderTypeId = FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Keeps orders with one OrderStatusId whose DeletedDate is on or after deletedDate, returned
    ''' as the in-memory queryable from Orders.
    ''' </summary>
    Public Function OrdersByOrderStatusId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As Order.FilterArguments = New Order.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderStatusId("=") = value
        OrdersByOrderStatusId = Orders(filterArgs)
    End Function

#End Region 'Additional Class Properties and Methods

End Class
