' Supplies the read-side queries for OrderVersion records: grid lists as DataTables, ID/label
' pairs for combo boxes, typed OrderVersion lists, and filtered shortcuts by order, customer,
' order type, order status or deleted date. ListAsDataTable, FetchDataSet and both
' PerformGenericOperation overloads hand the whole request to mSysArgs.DalvaVanProvider when the
' client is one of the two remote types. The other list methods assemble SQL pieces here and pass
' them on, or run them through the Data helpers on mDb within mDbTransaction. The filter's
' OptionalStringArgument chooses the query shape, and only the empty value is handled; any other
' value raises NotImplementedException. The By... shortcuts fill a fresh FilterArguments and call
' one of the general methods, so each return type has a single query path.
Imports System.Data.Common

Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class OrderVersion
  Inherits Torvovia.Core.BaseBusinessClass

#Region "Additional Query Methods"

#Region " DataTable Interface "

  ''' <summary>
  ''' Returns the default list query as a DataTable, either from the remote provider or by running
  ''' SQL locally. filterArgs must not be Nothing, because the local branch reads its
  ''' OptionalStringArgument directly and, unlike FetchList, no default object is substituted.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    ' The client type decides where the query runs. Remote clients never touch mDb here;
    ' everything else falls through to the local SQL path.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWebService,
           ISystemArguments.ClientTypeIndex.RemoteDataContract
        ' Passes Me so the provider can see which business object is asking. The filter arguments
        ' are forwarded unchanged, and the provider's table is returned as is.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim strSelect As String
        Dim strOrderBy As String
        Dim strJoins As String
        Dim strWhere As String

        ' OptionalStringArgument selects which SQL shape to use. Only the empty string is
        ' recognised, so a caller that sets any other value gets an exception rather than a
        ' different query.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            ' LIST_SQL and LIST_SQL_ORDER_BY are declared elsewhere in the class. This path adds
            ' no extra joins, so the joins string is empty.
            strSelect = LIST_SQL
            strOrderBy = LIST_SQL_ORDER_BY
            strJoins = ""

          Case Else
            ' Throwing here leaves strSelect, strOrderBy and strJoins unassigned, which is why no
            ' other branch may fall through without setting all three.
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The where clause comes only from the conditions recorded in filterArgs. For example,
        ' ListAsDataTableByOrderId stores an "=" condition on OrderId and a ">=" condition on
        ' DeletedDate, and both reach this call.
        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The command is built from the separate select, where, order-by and join pieces and is
        ' bound to mDb and the current mDbTransaction, so the read sees uncommitted work from that
        ' transaction.
        Using objCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strJoins)
          ' Returning inside the Using block still disposes the command once the DataTable has
          ' been filled.
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCommand)
        End Using
    End Select 'Select Case ClientType
  End Function

#End Region

#Region "FetchList & ListAsDataTable combined"

  ''' <summary>
  ''' Parameterless convenience that supplies a fresh FilterArguments. It depends on a new
  ''' FilterArguments carrying an empty OptionalStringArgument; otherwise the overload below throws.
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New OrderVersion.FilterArguments)
  End Function

  ''' <summary>
  ''' Builds a two-column ID/label query for combo controls and hands the pieces to the base
  ''' overload that takes SQL text. No client-type check is made here, so remote handling, if any,
  ''' rests with that overload.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim strSelect As String
    Dim strOrderBy As String
    Dim strJoins As String
    Dim strWhere As String

    Select Case filterArgs.OptionalStringArgument

      Case ""
        ' Both strings are blanked first so that every variable has a value before the later
        ' assignments.
        strJoins = ""
        strOrderBy = ""
        ' Selects only the version ID as [ID] and the parent order number as [Order]. The LEFT
        ' OUTER JOIN keeps versions whose OrderID has no matching Order row, and for those the
        ' label is NULL.
        strSelect = "SELECT  [dbo].[OrderVersion].OrderVersionID As [ID], [dbo].[Order].OrderNumber AS [Order] FROM [dbo].[OrderVersion] " & vbNewLine & " LEFT OUTER JOIN [dbo].[Order] ON [dbo].[OrderVersion].OrderID = [dbo].[Order].OrderID"
        ' This order-by is replaced on the next line, so only the bracketed form reaches the
        ' query.
        strOrderBy = " ORDER BY dbo.Order.OrderNumber ASC"
        ' Order is a reserved word in T-SQL, so the table name is bracketed as dbo.[Order]. Combo
        ' entries are sorted by order number in ascending order.
        strOrderBy = " ORDER BY dbo.[Order].OrderNumber ASC"

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

    End Select

    ' Uses the same where builder as the grid lists, so a combo filtered by OrderId, for example,
    ' shows the same versions as the matching grid list.
    strWhere = Data.CreateWhereFromArrayList(filterArgs)

    ' Passes an empty joins string because the join is already part of strSelect.
    Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strJoins)
  End Function

  ''' <summary>
  ''' Reports whether a row is unique within a DataTable. The fields to compare are the mapped field
  ''' names returned by GetMappedFieldNames, and the check itself is done by
  ''' Data.IsRecordUniqueInDataTable.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable,
                                                  ByVal row As DataRow) As Boolean

    ' fields(-1) declares an array with zero elements. It is passed in and then replaced by the
    ' array that GetMappedFieldNames returns.
    Dim fields(-1) As String
    fields = GetMappedFieldNames(fields)
    Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
  End Function

  ''' <summary>
  ''' Calls the two-argument overload with an empty ordering, so the caller adds no ORDER BY of its
  ''' own.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' Builds the full grid query for order versions and passes it to the base FetchList overload
  ''' that takes SQL text, together with the ordering supplied by the caller.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments,
                                      ByVal orderBySql As String) As Object
    ' A missing filter is replaced by a fresh FilterArguments, so FetchList(Nothing) lists without
    ' conditions. It still relies on the new object reaching the "" branch below.
    If filterArgs Is Nothing Then
      filterArgs = New OrderVersion.FilterArguments
    End If

    Dim strSelect As String
    Dim strOrderBy As String
    Dim strWhere As String

    Select Case filterArgs.OptionalStringArgument

      Case ""
        ' This first select is overwritten two lines further down and never reaches the database.
        ' Any change to the grid columns must be made in the later string.
        strSelect = "SELECT [dbo].[OrderVersion].OrderVersionID AS [ID], dbo.Order.OrderID, dbo.Order.OrderNumber AS [Order], dbo.Customer.CustomerID, dbo.Customer.CustomerDescription AS [Customer], dbo.OrderType.OrderTypeID, dbo.OrderType.OrderTypeDescription AS [Order Type], [dbo].[OrderVersion].OrderNumber AS [Order Number], [dbo].[OrderVersion].PONumber AS [PONumber], [dbo].[OrderVersion].VersionNo AS [Version No], dbo.OrderStatus.OrderStatusID, dbo.OrderStatus.OrderStatusDescription AS [Order Status], [dbo].[OrderVersion].DeletedDate AS [Deleted Date], [dbo].[OrderVersion].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[OrderVersion].OrderDate AS [Order Date], [dbo].[OrderVersion].RequiredDate AS [Required Date], [dbo].[OrderVersion].Amount AS [Amount], [dbo].[OrderVersion].Priced AS [Priced], [dbo].[OrderVersion].DespatchDocComment AS [Despatch Doc Comment], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], dbo.Promotion.PromotionId, dbo.Promotion.PromotionDescription AS [Promotion], [dbo].[OrderVersion].GardeLinRequestId AS [GardeLin Request], dbo.Market.MarketId, dbo.Market.MarketDescription AS [Market], dbo.Marketer.MarketerId, dbo.Marketer.MarketerDescription AS [Marketer], [dbo].[OrderVersion].PaymentTerms AS [Payment Terms], [dbo].[OrderVersion].DeliveryDocketNumber AS [Delivery Docket Number], [dbo].[OrderVersion].Trade AS [Trade], [dbo].[OrderVersion].AutoTransfer AS [Auto Transfer], [dbo].[OrderVersion].ExportPermitNumber AS [Export Permit Number], [dbo].[OrderVersion].CustomOrderNumber AS [Custom Order Number], dbo.Currency.CurrencyId, dbo.Currency.CurrencyDescription AS [Currency], [dbo].[OrderVersion].ExchangeRate AS [Exchange Rate], dbo.WebPortalUser.WebPortalUserId, dbo.WebPortalUser.Firstname AS [Web Portal User], dbo.Port.PortId, dbo.Port.PortDescription AS [Destination Port], dbo.ShipmentType.ShipmentTypeId, dbo.ShipmentType.ShipmentTypeDescription AS [Shipment Type], [dbo].[OrderVersion].ImportedFromFile AS [Imported From File], [dbo].[OrderVersion].ImportFileName AS [Import File Name], Port_1.PortId AS LoadPortId, Port_1.PortDescription AS [Load Port], dbo.ShippingCompany.ShippingCompanyId, dbo.ShippingCompany.ShippingCompanyName AS [Shipping Company], dbo.Vessel.VesselId, dbo.Vessel.VesselDescription AS [Vessel], [dbo].[OrderVersion].Voyage AS [Voyage], [dbo].[OrderVersion].GardeLinConnectionId AS [GardeLin Connection], [dbo].[OrderVersion].BookingRefNo AS [Booking Ref No], [dbo].[OrderVersion].InspectionDate AS [Inspection Date], [dbo].[OrderVersion].OrderInspected AS [Order Inspected], dbo.ContainerType.ContainerTypeId, dbo.ContainerType.ContainerTypeDescription AS [Container Type], [dbo].[OrderVersion].ContainerReleaseNo AS [Container Release No], [dbo].[OrderVersion].CutOff AS [Cut Off], [dbo].[OrderVersion].DocumentCutOff AS [Document Cut Off], [dbo].[OrderVersion].TemperatureSetting AS [Temperature Setting], [dbo].[OrderVersion].VentSetting AS [Vent Setting], [dbo].[OrderVersion].HumiditySetting AS [Humidity Setting], [dbo].[OrderVersion].WaybillNumber AS [Waybill Number], dbo.CustomerPaymentMethod.CustomerPaymentMethodId, dbo.CustomerPaymentMethod.CustomerPaymentMethodDescription AS [Payment Method], [dbo].[OrderVersion].FeederShipmentBookingRefNo AS [Feeder Shipment Booking Ref No], [dbo].[OrderVersion].FeederShipmentShippingCompany AS [Feeder Shipment Shipping Company], [dbo].[OrderVersion].FeederShipmentVesselName AS [Feeder Shipment Vessel Name], [dbo].[OrderVersion].FeederShipmentVoyage AS [Feeder Shipment Voyage], dbo.Trader.TraderId, dbo.Trader.TraderDescription AS [Trader], [dbo].[OrderVersion].NotificationEnabled AS [Notification Enabled], [dbo].[OrderVersion].NotificationText AS [Notification Text], [dbo].[OrderVersion].ContainerDepot AS [Container Depot], [dbo].[OrderVersion].OnlyShowOrderProducts AS [Only Show Order Products], [dbo].[OrderVersion].CutsComplete AS [Cuts Complete], [dbo].[OrderVersion].WholesComplete AS [Wholes Complete], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], [dbo].[OrderVersion].OrderVersionDate AS [Date], [dbo].[OrderVersion].OrderVersionReason AS [Reason] FROM [dbo].[OrderVersion]  INNER JOIN dbo.Order ON [dbo].[OrderVersion].[OrderID] = dbo.Order.[OrderID] INNER JOIN dbo.Customer ON [dbo].[OrderVersion].[CustomerID] = dbo.Customer.[CustomerID] INNER JOIN dbo.OrderType ON [dbo].[OrderVersion].[OrderTypeID] = dbo.OrderType.[OrderTypeID] LEFT OUTER JOIN dbo.OrderStatus ON [dbo].[OrderVersion].[OrderStatusID] = dbo.OrderStatus.[OrderStatusID] LEFT OUTER JOIN dbo.Facility ON [dbo].[OrderVersion].[FacilityId] = dbo.Facility.[FacilityId] LEFT OUTER JOIN dbo.Promotion ON [dbo].[OrderVersion].[PromotionId] = dbo.Promotion.[PromotionId] LEFT OUTER JOIN dbo.Market ON [dbo].[OrderVersion].[MarketId] = dbo.Market.[MarketId] LEFT OUTER JOIN dbo.Marketer ON [dbo].[OrderVersion].[MarketerId] = dbo.Marketer.[MarketerId] LEFT OUTER JOIN dbo.Currency ON [dbo].[OrderVersion].[CurrencyId] = dbo.Currency.[CurrencyId] LEFT OUTER JOIN dbo.WebPortalUser ON [dbo].[OrderVersion].[WebPortalUserId] = dbo.WebPortalUser.[WebPortalUserId] LEFT OUTER JOIN dbo.Port ON [dbo].[OrderVersion].[PortId] = dbo.Port.[PortId] LEFT OUTER JOIN dbo.ShipmentType ON [dbo].[OrderVersion].[ShipmentTypeId] = dbo.ShipmentType.[ShipmentTypeId] LEFT OUTER JOIN dbo.Port AS dbo.Port_1 ON [dbo].[OrderVersion].[LoadPortId] = dbo.Port_1.[PortId] LEFT OUTER JOIN dbo.ShippingCompany ON [dbo].[OrderVersion].[ShippingCompanyId] = dbo.ShippingCompany.[ShippingCompanyId] LEFT OUTER JOIN dbo.Vessel ON [dbo].[OrderVersion].[VesselId] = dbo.Vessel.[VesselId] LEFT OUTER JOIN dbo.ContainerType ON [dbo].[OrderVersion].[ContainerTypeId] = dbo.ContainerType.[ContainerTypeId] LEFT OUTER JOIN dbo.CustomerPaymentMethod ON [dbo].[OrderVersion].[PaymentMethodId] = dbo.CustomerPaymentMethod.[CustomerPaymentMethodId] LEFT OUTER JOIN dbo.Trader ON [dbo].[OrderVersion].[TraderId] = dbo.Trader.[TraderId] LEFT OUTER JOIN Core.AppUser ON [dbo].[OrderVersion].[AppUserID] = Core.AppUser.[AppUserId]"
        ' No built-in ordering is added here; the sort order comes from the orderBySql argument
        ' passed to the final call.
        strOrderBy = ""
        ' This is the select that is actually used. OrderVersion is INNER JOINed to dbo.[Order],
        ' so versions without a matching order are left out. Every other lookup is a LEFT OUTER
        ' JOIN, so a missing customer, port or similar row yields NULL columns rather than
        ' dropping the version. dbo.Port is joined twice: the alias Port_1 resolves LoadPortId,
        ' while the plain Port resolves the destination PortId. Display aliases such as [Order
        ' Type] and [Version Reason] become the column captions of the returned table.
        strSelect = "SELECT [dbo].[OrderVersion].OrderVersionID AS [ID], dbo.[Order].OrderID, dbo.[Order].OrderNumber AS [Order], dbo.Customer.CustomerID, dbo.Customer.CustomerDescription AS [Customer], dbo.OrderType.OrderTypeID, dbo.OrderType.OrderTypeDescription AS [Order Type], [dbo].[OrderVersion].OrderNumber AS [Order Number], [dbo].[OrderVersion].PONumber AS [PONumber], [dbo].[OrderVersion].VersionNo AS [Version No], dbo.OrderStatus.OrderStatusID, dbo.OrderStatus.OrderStatusDescription AS [Order Status], [dbo].[OrderVersion].DeletedDate AS [Deleted Date], [dbo].[OrderVersion].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[OrderVersion].OrderDate AS [Order Date], [dbo].[OrderVersion].RequiredDate AS [Required Date], [dbo].[OrderVersion].Amount AS [Amount], [dbo].[OrderVersion].Priced AS [Priced], [dbo].[OrderVersion].DespatchDocComment AS [Despatch Doc Comment], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], dbo.Promotion.PromotionId, dbo.Promotion.PromotionDescription AS [Promotion], [dbo].[OrderVersion].GardeLinRequestId AS [GardeLin Request], dbo.Market.MarketId, dbo.Market.MarketDescription AS [Market], dbo.Marketer.MarketerId, dbo.Marketer.MarketerDescription AS [Marketer], [dbo].[OrderVersion].PaymentTerms AS [Payment Terms], [dbo].[OrderVersion].DeliveryDocketNumber AS [Delivery Docket Number], [dbo].[OrderVersion].Trade AS [Trade], [dbo].[OrderVersion].AutoTransfer AS [Auto Transfer], [dbo].[OrderVersion].ExportPermitNumber AS [Export Permit Number], [dbo].[OrderVersion].CustomOrderNumber AS [Custom Order Number], dbo.Currency.CurrencyId, dbo.Currency.CurrencyDescription AS [Currency], [dbo].[OrderVersion].ExchangeRate AS [Exchange Rate], dbo.WebPortalUser.WebPortalUserId, dbo.WebPortalUser.Firstname AS [Web Portal User], dbo.Port.PortId, dbo.Port.PortDescription AS [Destination Port], dbo.ShipmentType.ShipmentTypeId, dbo.ShipmentType.ShipmentTypeDescription AS [Shipment Type], [dbo].[OrderVersion].ImportedFromFile AS [Imported From File], [dbo].[OrderVersion].ImportFileName AS [Import File Name], Port_1.PortId AS LoadPortId, Port_1.PortDescription AS [Load Port], dbo.ShippingCompany.ShippingCompanyId, dbo.ShippingCompany.ShippingCompanyName AS [Shipping Company], dbo.Vessel.VesselId, dbo.Vessel.VesselDescription AS [Vessel], [dbo].[OrderVersion].Voyage AS [Voyage], [dbo].[OrderVersion].GardeLinConnectionId AS [GardeLin Connection], [dbo].[OrderVersion].BookingRefNo AS [Booking Ref No], [dbo].[OrderVersion].InspectionDate AS [Inspection Date], [dbo].[OrderVersion].OrderInspected AS [Order Inspected], dbo.ContainerType.ContainerTypeId, dbo.ContainerType.ContainerTypeDescription AS [Container Type], [dbo].[OrderVersion].ContainerReleaseNo AS [Container Release No], [dbo].[OrderVersion].CutOff AS [Cut Off], [dbo].[OrderVersion].DocumentCutOff AS [Document Cut Off], [dbo].[OrderVersion].TemperatureSetting AS [Temperature Setting], [dbo].[OrderVersion].VentSetting AS [Vent Setting], [dbo].[OrderVersion].HumiditySetting AS [Humidity Setting], [dbo].[OrderVersion].WaybillNumber AS [Waybill Number], dbo.PaymentMethod.PaymentMethodID, dbo.PaymentMethod.PaymentMethodDescription AS [Payment Method], [dbo].[OrderVersion].FeederShipmentBookingRefNo AS [Feeder Shipment Booking Ref No], [dbo].[OrderVersion].FeederShipmentShippingCompany AS [Feeder Shipment Shipping Company], [dbo].[OrderVersion].FeederShipmentVesselName AS [Feeder Shipment Vessel Name], [dbo].[OrderVersion].FeederShipmentVoyage AS [Feeder Shipment Voyage], dbo.Trader.TraderId, dbo.Trader.TraderDescription AS [Trader], [dbo].[OrderVersion].NotificationEnabled AS [Notification Enabled], [dbo].[OrderVersion].NotificationText AS [Notification Text], [dbo].[OrderVersion].ContainerDepot AS [Container Depot], [dbo].[OrderVersion].OnlyShowOrderProducts AS [Only Show Order Products], [dbo].[OrderVersion].CutsComplete AS [Cuts Complete], [dbo].[OrderVersion].WholesComplete AS [Wholes Complete], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], [dbo].[OrderVersion].OrderVersionDate AS [Date], [dbo].[OrderVersion].OrderVersionReason AS [Version Reason] FROM [dbo].[OrderVersion]  INNER JOIN dbo.[Order] ON [dbo].[OrderVersion].[OrderID] = dbo.[Order].[OrderID] LEFT OUTER JOIN dbo.Customer ON [dbo].[OrderVersion].[CustomerID] = dbo.Customer.[CustomerID] LEFT OUTER JOIN dbo.OrderType ON [dbo].[OrderVersion].[OrderTypeID] = dbo.OrderType.[OrderTypeID] LEFT OUTER JOIN dbo.OrderStatus ON [dbo].[OrderVersion].[OrderStatusID] = dbo.OrderStatus.[OrderStatusID] LEFT OUTER JOIN dbo.Facility ON [dbo].[OrderVersion].[FacilityId] = dbo.Facility.[FacilityId] LEFT OUTER JOIN dbo.Promotion ON [dbo].[OrderVersion].[PromotionId] = dbo.Promotion.[PromotionId] LEFT OUTER JOIN dbo.Market ON [dbo].[OrderVersion].[MarketId] = dbo.Market.[MarketId] LEFT OUTER JOIN dbo.Marketer ON [dbo].[OrderVersion].[MarketerId] = dbo.Marketer.[MarketerId] LEFT OUTER JOIN dbo.Currency ON [dbo].[OrderVersion].[CurrencyId] = dbo.Currency.[CurrencyId] LEFT OUTER JOIN dbo.WebPortalUser ON [dbo].[OrderVersion].[WebPortalUserId] = dbo.WebPortalUser.[WebPortalUserId] LEFT OUTER JOIN dbo.Port ON [dbo].[OrderVersion].[PortId] = dbo.Port.[PortId] LEFT OUTER JOIN dbo.ShipmentType ON [dbo].[OrderVersion].[ShipmentTypeId] = dbo.ShipmentType.[ShipmentTypeId] LEFT OUTER JOIN dbo.Port AS Port_1 ON [dbo].[OrderVersion].[LoadPortId] = Port_1.[PortId] LEFT OUTER JOIN dbo.ShippingCompany ON [dbo].[OrderVersion].[ShippingCompanyId] = dbo.ShippingCompany.[ShippingCompanyId] LEFT OUTER JOIN dbo.Vessel ON [dbo].[OrderVersion].[VesselId] = dbo.Vessel.[VesselId] LEFT OUTER JOIN dbo.ContainerType ON [dbo].[OrderVersion].[ContainerTypeId] = dbo.ContainerType.[ContainerTypeId] LEFT OUTER JOIN dbo.PaymentMethod ON [dbo].[OrderVersion].[PaymentMethodId] = dbo.PaymentMethod.[PaymentMethodID] LEFT OUTER JOIN dbo.Trader ON [dbo].[OrderVersion].[TraderId] = dbo.Trader.[TraderId] LEFT OUTER JOIN Core.AppUser ON [dbo].[OrderVersion].[AppUserID] = Core.AppUser.[AppUserId]"

      Case Else
        ' Any non-empty OptionalStringArgument ends the call here, before any SQL is built.
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

    End Select

    ' The where clause is derived from filterArgs after the defaulting above, so a substituted
    ' empty filter yields whatever CreateWhereFromArrayList produces for no conditions.
    strWhere = Data.CreateWhereFromArrayList(filterArgs)

    ' Hands the select, where, caller ordering and the empty built-in ordering to the base
    ' overload, which returns an Object. Callers must cast the result themselves.
    Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strOrderBy)
  End Function

  ''' <summary>
  ''' Named data-set fetches are served only remotely. For local clients, every fetchName reaches
  ''' the Case Else and throws.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String,
                                         ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWebService,
           ISystemArguments.ClientTypeIndex.RemoteDataContract
        ' Remote clients forward the fetch name and filter unchanged, so the provider decides
        ' which names it supports.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        Select Case fetchName
          Case Else
            ' Me.GetType.Name gives the runtime type, so a subclass would appear under its own
            ' name. An example message is "FetchName = X is not supported for OrderVersion".
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Runs a named operation with string input. Failure is reported through the Boolean result and
  ''' the ByRef errmsg, not through an exception.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String,
                                                    ByVal szData As String,
                                                    ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWebService,
           ISystemArguments.ClientTypeIndex.RemoteDataContract
        ' Remote clients get the provider's result, and errmsg may be set by the provider through
        ' the ByRef argument.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        Select Case methodName
          Case Else
            ' Locally, no method name is recognised, so every call sets this message and returns
            ' False.
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Same pattern as the string overload, but the input is a DataSet and the name parameter is
  ''' called fetchName.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String,
                                                    ByVal dsData As System.Data.DataSet,
                                                    ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWebService,
           ISystemArguments.ClientTypeIndex.RemoteDataContract
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        Select Case fetchName
          Case Else
            ' Every local call ends here and reports False with an explanatory errMsg.
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Returns every OrderVersion as a typed object by calling the private overload with no filter
  ''' arguments.
  ''' </summary>
  Public Overloads Function ListAsOrderVersions() As List(Of OrderVersion)
    Return ListAsOrderVersions(Nothing)
  End Function

  ''' <summary>
  ''' Reads the raw OrderVersion columns without joins or display aliases, then turns each row into
  ''' an OrderVersion object. The column names must match what OpenRecordByDataRow expects, because
  ''' the rows are loaded straight into objects.
  ''' </summary>
  Private Overloads Function ListAsOrderVersions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of OrderVersion)
    Dim lst As New List(Of OrderVersion)
    Dim datTable As DataTable
    Dim obj As OrderVersion

    Dim strSelect As String
    Dim strOrderBy As String

    ' Unlike the grid query, this select keeps the table's own column names, including
    ' CreatedDateTime and Comment, which the grid list omits. That lets each row fill a complete
    ' object.
    strSelect = "SELECT  OrderVersionID, OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, MarketId, MarketerId, PaymentTerms, DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, ShippingCompanyId, VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, ContainerTypeId, ContainerReleaseNo, CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, WaybillNumber, PaymentMethodId, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, FeederShipmentVoyage, TraderId, NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, AppUserID, OrderVersionDate, OrderVersionReason FROM [dbo].[OrderVersion]"
    strOrderBy = String.Empty

    ' This CreateCommand overload takes filterArgs directly, with no separately built where clause
    ' and no joins. The empty strOrderBy means the rows come back in no guaranteed order.
    Using objCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strOrderBy)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCommand)
    End Using

    For Each row As DataRow In datTable.Rows
      ' Each object shares mSysArgs and mDbTransaction with this instance, so any later work on it
      ' takes place in the same transaction context.
      obj = New OrderVersion(mSysArgs, mDbTransaction)
      ' The object is filled from the already-fetched row, so building the list issues no further
      ' query per row.
      obj.OpenRecordByDataRow(row)
      lst.Add(obj)
    Next

    Return lst
  End Function

  ''' <summary>
  ''' Builds OrderVersion objects from the base class's property-limited fetch. Only the properties
  ''' named in propertyList are present in the rows given to OpenRecordByDataRow.
  ''' </summary>
  Public Overloads Function ListAsOrderVersionsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of OrderVersion)

    Dim datTable As DataTable

    Dim lst As List(Of OrderVersion)
    Dim obj As OrderVersion

    lst = New List(Of OrderVersion)

    ' The base method returns Object, and CType requires it to be a DataTable; any other type
    ' raises InvalidCastException.
    datTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)


    ' An empty table gives an empty list, never Nothing.
    For Each row As DataRow In datTable.Rows
      obj = New OrderVersion(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      lst.Add(obj)
    Next

    Return lst

  End Function

#End Region

#End Region

#Region "Fetch Methods"

  ''' <summary>
  ''' Returns the versions of one order whose DeletedDate is at or after the given date, through the
  ''' OrderVersions query. For example, value 42 records OrderId = 42 and DeletedDate &gt;=
  ''' deletedDate.
  ''' </summary>
  Public Function OrderVersionsByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    ' The indexer key is the comparison operator stored in the filter. ">=" makes deletedDate a
    ' lower bound, not an exact match.
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return OrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Same OrderId and DeletedDate filter as above, returned through ListAsDataTable, so remote
  ''' clients are served by the provider.
  ''' </summary>
  Public Function ListAsDataTableByOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' Same filter, returned as typed objects through the private ListAsOrderVersions. These rows
  ''' come from the unjoined raw select.
  ''' </summary>
  Public Function ListAsOrderVersionsByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return ListAsOrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Same filter fed to the combo query, so the result has only the [ID] and [Order] columns.
  ''' </summary>
  Public Function FetchListForComboControlByOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Customer variant of the same pattern: an equality condition on CustomerId plus the DeletedDate
  ''' lower bound, through OrderVersions.
  ''' </summary>
  Public Function OrderVersionsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerId("=") = value
    Return OrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Customer-filtered grid table through ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableByCustomerId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' Customer-filtered typed list built from the raw columns.
  ''' </summary>
  Public Function ListAsOrderVersionsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerId("=") = value
    Return ListAsOrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Customer-filtered ID/label pairs for a combo control.
  ''' </summary>
  Public Function FetchListForComboControlByCustomerId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Order-type variant: an equality condition on OrderTypeId plus the DeletedDate lower bound,
  ''' through OrderVersions.
  ''' </summary>
  Public Function OrderVersionsByOrderTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderTypeId("=") = value
    Return OrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Order-type-filtered grid table through ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableByOrderTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderTypeId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' Order-type-filtered typed list built from the raw columns.
  ''' </summary>
  Public Function ListAsOrderVersionsByOrderTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderTypeId("=") = value
    Return ListAsOrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Order-type-filtered ID/label pairs for a combo control.
  ''' </summary>
  Public Function FetchListForComboControlByOrderTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderTypeId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Order-status variant: an equality condition on OrderStatusId plus the DeletedDate lower bound,
  ''' through OrderVersions.
  ''' </summary>
  Public Function OrderVersionsByOrderStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderStatusId("=") = value
    Return OrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Order-status-filtered grid table through ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableByOrderStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderStatusId("=") = value
    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' Order-status-filtered typed list built from the raw columns.
  ''' </summary>
  Public Function ListAsOrderVersionsByOrderStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderStatusId("=") = value
    Return ListAsOrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' Order-status-filtered ID/label pairs for a combo control.
  ''' </summary>
  Public Function FetchListForComboControlByOrderStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OrderStatusId("=") = value
    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Filters on DeletedDate alone. Even here the value is applied with "&gt;=", so the result is
  ''' every version deleted at or after value, not only those deleted exactly on that date.
  ''' </summary>
  Public Function OrderVersionsByDeletedDate(ByVal value As DateTime) As IQueryable(Of OrderVersion)

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return OrderVersions(filterArgs)

  End Function

  ''' <summary>
  ''' The same "&gt;=" DeletedDate filter, returned as a DataTable through ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable

    Dim filterArgs As OrderVersion.FilterArguments
    filterArgs = New OrderVersion.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)

  End Function

#End Region

End Class
