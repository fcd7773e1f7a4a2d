' Adds to the Order business class a set of one-line query wrappers, its constructor overloads and
' the members that map a row to and from a dictionary. Each wrapper builds its own
' FilterArguments, sets a DeletedDate condition with the ">=" operator and the caller's date,
' usually adds an "=" condition on one key column, and passes the result to one of five general
' queries: Orders, ListAsDataTable, ListAsOrders, FetchListForComboControl or RecordCount. The
' wrappers share no state, so they can be called in any order and repeated freely. NewCommon marks
' the class as having a DeletedDate column, which matches the DeletedDate filter every wrapper
' sets. RecordData keeps the mDataRow field, the new-record flag and the deleted flag consistent
' with one another.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models

Partial Public Class Order
    Inherits BaseBusinessClass

#Region " GetBy HEADERS "

    ''' <summary>
    ''' Returns matching rows as a DataTable, not as Order objects. The caller supplies two values:
    ''' the key to match exactly and a DeletedDate lower bound. Both are set on the same new
    ''' FilterArguments before the single call to ListAsDataTable, so the call receives them
    ''' together.
    ''' </summary>
    Public Function ListAsDataTableByOrderStatusId(value As Integer, deletedDate As Date) As DataTable
        ' The FilterArguments is created fresh on each call, so no condition set by an earlier
        ' wrapper call can be present on it.
        Dim filterArgs As New FilterArguments
        ' The string argument to the indexer is the comparison operator. ">=" pairs DeletedDate
        ' with the caller's date, so that date acts as a lower bound rather than an exact match.
        filterArgs.DeletedDate(">=") = deletedDate
        ' "=" makes OrderStatusId an exact match. For example, value 3 with deletedDate D gives
        ' the condition pair DeletedDate >= D and OrderStatusId = 3.
        filterArgs.OrderStatusId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same two conditions as ListAsDataTableByOrderStatusId but calls ListAsOrders. The
    ''' caller therefore gets a typed List(Of Order) instead of raw DataTable rows.
    ''' </summary>
    Public Function ListAsOrdersByOrderStatusId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderStatusId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    ''' <summary>
    ''' Sends the same OrderStatusId and DeletedDate pair to FetchListForComboControl, which also
    ''' returns a DataTable. Any change to the filter here should be mirrored in the two wrappers
    ''' above, or the three results stop agreeing.
    ''' </summary>
    Public Function FetchListForComboControlByOrderStatusId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderStatusId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The DeletedDate wrappers take only a date, and that date becomes their only condition. This
    ''' one returns an IQueryable(Of Order), so the caller can add further LINQ operators to the
    ''' result.
    ''' </summary>
    Public Function OrdersByDeletedDate(value As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        ' The argument named value is the DeletedDate bound itself here, not a key. This differs
        ' from the keyed wrappers, where the bound is the second parameter.
        filterArgs.DeletedDate(">=") = value
        Return Orders(filterArgs)
    End Function

    ''' <summary>
    ''' With no key condition, the DeletedDate lower bound is the only thing that narrows the
    ''' returned DataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' This is the List(Of Order) form of the DeletedDate-only filter. Its single "&gt;=" condition
    ''' is the same as the one in ListAsDataTableByDeletedDate.
    ''' </summary>
    Public Function ListAsOrdersByDeletedDate(value As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOrders(filterArgs)
    End Function

    ''' <summary>
    ''' This is the combo-control form of the DeletedDate-only filter, with no key column involved.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' From FacilityId onward, each key column has the same four wrappers in the same order:
    ''' Orders, ListAsDataTable, ListAsOrders and FetchListForComboControl. Each takes the key value
    ''' first and the DeletedDate bound second.
    ''' </summary>
    Public Function OrdersByFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        ' The named indexer decides which column is filtered. If a different indexer were used
        ' here, this method would filter another column while its name still says FacilityId.
        filterArgs.FacilityId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByFacilityId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' value is a plain Integer, so there is no way to ask for "no promotion" through this wrapper.
    ''' Passing 0 simply adds PromotionId = 0 to the filter.
    ''' </summary>
    Public Function OrdersByPromotionId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PromotionId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByPromotionId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PromotionId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByPromotionId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PromotionId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByPromotionId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PromotionId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' MarketId and MarketerId are separate columns in the SELECT list, so this wrapper and
    ''' OrdersByMarketerId filter different fields even when given the same number.
    ''' </summary>
    Public Function OrdersByMarketId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByMarketId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByMarketId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByMarketId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' This follows the same pattern as the MarketId wrappers, but the key condition goes on the
    ''' MarketerId column.
    ''' </summary>
    Public Function OrdersByMarketerId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByMarketerId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByMarketerId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByMarketerId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters only on the CurrencyId key. The ExchangeRate column in the SELECT list plays no part
    ''' in any wrapper here.
    ''' </summary>
    Public Function OrdersByCurrencyId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByCurrencyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByCurrencyId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByCurrencyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Matches orders by the WebPortalUserId key. As with every wrapper, the DeletedDate bound is
    ''' applied together with the key.
    ''' </summary>
    Public Function OrdersByWebPortalUserId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WebPortalUserId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByWebPortalUserId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WebPortalUserId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByWebPortalUserId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WebPortalUserId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByWebPortalUserId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WebPortalUserId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' PortId and LoadPortId are distinct columns in the SELECT list. For the same port number, an
    ''' order can match this family of wrappers and not the LoadPortId family, or the reverse.
    ''' </summary>
    Public Function OrdersByPortId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByPortId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByPortId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByPortId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on ShipmentTypeId, combined with the DeletedDate lower bound.
    ''' </summary>
    Public Function OrdersByShipmentTypeId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipmentTypeId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByShipmentTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipmentTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByShipmentTypeId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipmentTypeId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByShipmentTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipmentTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters the LoadPortId column. This is separate from the PortId wrappers above, even though
    ''' both refer to ports by number.
    ''' </summary>
    Public Function OrdersByLoadPortId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LoadPortId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByLoadPortId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LoadPortId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByLoadPortId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LoadPortId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByLoadPortId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LoadPortId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Matches only the ShippingCompanyId key. The FeederShipmentShippingCompany column in the
    ''' SELECT list is not filtered by any wrapper here.
    ''' </summary>
    Public Function OrdersByShippingCompanyId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShippingCompanyId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByShippingCompanyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShippingCompanyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByShippingCompanyId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShippingCompanyId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByShippingCompanyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShippingCompanyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Matches only the VesselId key. FeederShipmentVesselName and Voyage are not reachable through
    ''' these wrappers.
    ''' </summary>
    Public Function OrdersByVesselId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VesselId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByVesselId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VesselId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByVesselId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VesselId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByVesselId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VesselId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on ContainerTypeId. The container setting columns in the SELECT list, such as
    ''' TemperatureSetting, are not filterable through this set.
    ''' </summary>
    Public Function OrdersByContainerTypeId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByContainerTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByContainerTypeId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByContainerTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on PaymentMethodId. PaymentTerms is a separate column and is not filtered by any
    ''' wrapper here.
    ''' </summary>
    Public Function OrdersByPaymentMethodId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByPaymentMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByPaymentMethodId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByPaymentMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on TraderId. The Trade column in the SELECT list is separate and is not used by
    ''' these wrappers.
    ''' </summary>
    Public Function OrdersByTraderId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TraderId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableByTraderId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TraderId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersByTraderId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TraderId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlByTraderId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TraderId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' SupplierModuleId is the last key in both regions. It is also the last column in the SELECT
    ''' list.
    ''' </summary>
    Public Function OrdersBySupplierModuleId(value As Integer, deletedDate As Date) As IQueryable(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierModuleId("=") = value
        Return Orders(filterArgs)
    End Function

    Public Function ListAsDataTableBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierModuleId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrdersBySupplierModuleId(value As Integer, deletedDate As Date) As List(Of Order)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierModuleId("=") = value
        Return ListAsOrders(filterArgs)
    End Function

    Public Function FetchListForComboControlBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierModuleId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " RecordCount HEADERS "

    ''' <summary>
    ''' Counts rows under the same condition pairs as the list wrappers and returns an Integer
    ''' instead of data. CustomerId and OrderTypeId appear only in this counting region; no list
    ''' wrappers above use them.
    ''' </summary>
    Public Function RecordCountByCustomerId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts orders of one OrderTypeId whose DeletedDate passes the lower bound. There is no list
    ''' counterpart above, so retrieving those rows needs a FilterArguments built by the caller.
    ''' </summary>
    Public Function RecordCountByOrderTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' The counting counterpart of the OrderStatusId wrappers at the top. It builds an identical
    ''' condition pair and passes it to RecordCount.
    ''' </summary>
    Public Function RecordCountByOrderStatusId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderStatusId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts with the DeletedDate bound alone. As in the other DeletedDate-only methods, the
    ''' parameter named value is the date.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' From here on, each count mirrors the four list wrappers of the same key. Keeping the
    ''' condition pairs identical ensures a count agrees with the matching list.
    ''' </summary>
    Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPromotionId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PromotionId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByMarketId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByMarketerId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCurrencyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByWebPortalUserId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WebPortalUserId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by PortId only. Orders whose LoadPortId matches are not included unless their PortId
    ''' matches too.
    ''' </summary>
    Public Function RecordCountByPortId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByShipmentTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipmentTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByLoadPortId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LoadPortId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByShippingCompanyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShippingCompanyId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by VesselId. This is the integer form of ListAsOrdersByVesselId under the same two
    ''' conditions.
    ''' </summary>
    Public Function RecordCountByVesselId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VesselId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByContainerTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPaymentMethodId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByTraderId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TraderId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by SupplierModuleId with the usual DeletedDate lower bound.
    ''' </summary>
    Public Function RecordCountBySupplierModuleId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierModuleId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " CONSTRUCTORS "

    ''' <summary>
    ''' Parameterless constructor for callers that have neither system arguments nor a transaction.
    ''' The body is empty, so only the implicit base constructor runs.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes system arguments to the base class without a transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Hands the caller's DbTransaction to the base class. Use this when the object needs to be
    ''' given an open transaction.
    ''' </summary>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Passes both system arguments and a transaction to the base class in one call.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Calls the base NewCommon first, so the base class setup is done before the two
    ''' Order-specific settings are applied. Reversing the order would let the base call run after
    ''' them.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is filled from ClassNameToText.
        ClassNameAsWords = ClassNameToText
        ' Marks Order as a class with a DeletedDate column. This matches the DeletedDate filter in
        ' every wrapper above and the RecordIsDeleted check in the RecordData setter.
        UsesDeletedDate = True
    End Sub

#End Region

#Region " DATA "

    ''' <summary>
    ''' Returns the SELECT statement for the Order table, with each column named explicitly and no
    ''' WHERE or ORDER BY clause. The table name is bracketed because ORDER is a reserved SQL
    ''' keyword. OrderID and DeletedDate appear in the list, and the RecordData setter works with
    ''' both.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, MarketId, MarketerId, PaymentTerms, DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, ShippingCompanyId, VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, ContainerTypeId, ContainerReleaseNo, CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, WaybillNumber, PaymentMethodId, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, FeederShipmentVoyage, TraderId, NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, EditStatus, SupplierModuleId FROM [dbo].[Order]"
    End Function

    ''' <summary>
    ''' Exposes the current row as a dictionary. Reading converts mDataRow through
    ''' DataRowToRecordData. Writing copies a dictionary into the row and then updates OldId,
    ''' mbIsNew and RecordIsDeleted from the result.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter reads mDataRow directly and never calls NewData, unlike the setter.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' RecordDataToDataRow writes into mDataRow, so the row must exist first. When none is
            ' loaded yet, NewData creates one; without this step the copy would receive Nothing as
            ' its target.
            If mDataRow Is Nothing Then
                NewData()
            End If
            ' Values from the dictionary are written into the existing row, so columns it does not
            ' mention keep their current contents.
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is read after the copy, so it holds whatever ID reports once the new values
            ' are in place.
            OldId = ID
            ' A record is new when the row's OrderID is 0. A dictionary carrying OrderID 0 sets
            ' mbIsNew to True; one carrying OrderID 57 sets it to False.
            mbIsNew = CInt(mDataRow("OrderID")) = 0
            ' The deleted state follows DeletedDate: any value other than EmptyDateValue marks the
            ' record deleted. A record is treated as not deleted only when its DeletedDate equals
            ' EmptyDateValue when RecordData is assigned.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

#End Region

End Class
