' Adds to the OrderVersion business class a set of filtered lookups, record counts and
' constructors. Each lookup and count creates its own FilterArguments and sets a DeletedDate
' condition with the ">=" operator from the caller's cutoff. All but the three ByDeletedDate
' methods also set one key column with "=" to the caller's Integer. The arguments then go to one
' of OrderVersions, ListAsDataTable, ListAsOrderVersions, FetchListForComboControl or RecordCount,
' so one filter can come back as a query, a table, a typed list, a combo table or a count. The
' constructors pass optional system arguments and a transaction to BaseBusinessClass, and
' NewCommon adds a display name and turns on UsesDeletedDate.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports DorleZa.Models
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Linq.Expressions
Imports Torvovia.CoolstoreMap.BusinessObjects
Imports Z.BulkOperations
Imports System.Data.SqlClient

Partial Public Class OrderVersion
    Inherits BaseBusinessClass

#Region " Shared "

    ''' <summary>
    ''' The date is the sole condition here: value becomes the DeletedDate cutoff and no key column
    ''' is set. Shadows hides any same-named base member by name instead of overriding it, so only
    ''' calls made through an OrderVersion-typed reference reach this method.
    ''' </summary>
    Public Shadows Function ListAsOrderVersionsByDeletedDate(ByVal value As DateTime) As List(Of OrderVersion)

        ' A new FilterArguments per call means conditions set for one lookup cannot carry over
        ' into the next; nothing is kept on the instance between calls.
        Dim Args As New FilterArguments

        ' The indexer key is the operator text. ">=" here matches the comparison that every other
        ' lookup and count in this file uses for DeletedDate, so they all treat the same cutoff
        ' alike.
        Args.DeletedDate(">=") = value

        Return ListAsOrderVersions(Args)

    End Function

    ''' <summary>
    ''' Uses the same single-date filter as ListAsOrderVersionsByDeletedDate, but the result is the
    ''' DataTable returned by FetchListForComboControl instead of a List(Of OrderVersion).
    ''' </summary>
    Public Shadows Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Pattern for each key lookup below: value is matched with "=" on the key column and
    ''' deletedDate is the "&gt;=" cutoff. Example: OrderVersionsByFacilityId(7, d) builds Args with
    ''' DeletedDate("&gt;=") = d and FacilityId("=") = 7, then returns whatever OrderVersions(Args)
    ''' gives back as an IQueryable(Of OrderVersion).
    ''' </summary>
    Public Shadows Function OrderVersionsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        ' Both conditions are written into the same Args instance, so they reach OrderVersions
        ' together in one call.
        Args.DeletedDate(">=") = deletedDate
        Args.FacilityId("=") = value

        ' The query object is passed back as OrderVersions builds it. When rows are read depends
        ' on that method and on how the caller enumerates the result.
        Return OrderVersions(Args)

    End Function

    ''' <summary>
    ''' Table form of the facility lookup: the same two conditions go to ListAsDataTable, so callers
    ''' receive DataRows instead of OrderVersion objects.
    ''' </summary>
    Public Shadows Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.FacilityId("=") = value

        Return ListAsDataTable(Args)

    End Function

    ''' <summary>
    ''' List form of the facility lookup: the same cutoff and FacilityId go to ListAsOrderVersions,
    ''' which returns a List(Of OrderVersion).
    ''' </summary>
    Public Shadows Function ListAsOrderVersionsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.FacilityId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    ''' <summary>
    ''' Combo form of the facility lookup. These four facility methods build identical arguments, so
    ''' a change to the filter in one of them should be made in all four to keep their results
    ''' consistent.
    ''' </summary>
    Public Shadows Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.FacilityId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' The promotion methods repeat the facility set, with PromotionId in place of FacilityId. A
    ''' zero or unmatched id is passed through unchanged, because none of these methods checks value
    ''' before building the filter.
    ''' </summary>
    Public Shadows Function OrderVersionsByPromotionId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PromotionId("=") = value

        Return OrderVersions(Args)

    End Function

    ''' <summary>
    ''' Same promotion and cutoff conditions, returned through ListAsDataTable as a DataTable.
    ''' </summary>
    Public Shadows Function ListAsDataTableByPromotionId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PromotionId("=") = value

        Return ListAsDataTable(Args)

    End Function

    ''' <summary>
    ''' Same promotion and cutoff conditions, returned through ListAsOrderVersions as a typed list.
    ''' </summary>
    Public Shadows Function ListAsOrderVersionsByPromotionId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PromotionId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    ''' <summary>
    ''' Same promotion and cutoff conditions, returned through FetchListForComboControl.
    ''' </summary>
    Public Shadows Function FetchListForComboControlByPromotionId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PromotionId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' MarketId is the key for this set. deletedDate is a required parameter, so a caller cannot
    ''' filter by market without also giving a cutoff. To get the widest date range, the caller must
    ''' pick the cutoff value.
    ''' </summary>
    Public Shadows Function OrderVersionsByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketId("=") = value

        Return OrderVersions(Args)

    End Function

    ''' <summary>
    ''' Table form of the market filter; the arguments match OrderVersionsByMarketId exactly.
    ''' </summary>
    Public Shadows Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketId("=") = value

        Return ListAsDataTable(Args)

    End Function

    ''' <summary>
    ''' List form of the market filter; the arguments match OrderVersionsByMarketId exactly.
    ''' </summary>
    Public Shadows Function ListAsOrderVersionsByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    ''' <summary>
    ''' Combo form of the market filter; the arguments match OrderVersionsByMarketId exactly.
    ''' </summary>
    Public Shadows Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' MarketerId and MarketId are separate columns, and both method sets take a plain Integer.
    ''' Calling the wrong set filters on the wrong key without any error from this code.
    ''' </summary>
    Public Shadows Function OrderVersionsByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketerId("=") = value

        Return OrderVersions(Args)

    End Function

    ''' <summary>
    ''' Marketer filter with the result shaped by ListAsDataTable.
    ''' </summary>
    Public Shadows Function ListAsDataTableByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketerId("=") = value

        Return ListAsDataTable(Args)

    End Function

    ''' <summary>
    ''' Marketer filter with the result shaped by ListAsOrderVersions.
    ''' </summary>
    Public Shadows Function ListAsOrderVersionsByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketerId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    ''' <summary>
    ''' Marketer filter with the result shaped by FetchListForComboControl.
    ''' </summary>
    Public Shadows Function FetchListForComboControlByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.MarketerId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' CurrencyId set. Example: ListAsOrderVersionsByCurrencyId(3, d) would send
    ''' DeletedDate("&gt;=") = d and CurrencyId("=") = 3; the other three currency methods send the
    ''' same pair to different targets.
    ''' </summary>
    Public Shadows Function OrderVersionsByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.CurrencyId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.CurrencyId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.CurrencyId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.CurrencyId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' WebPortalUserId set: the caller's user id is matched with "=" alongside the deletedDate
    ''' cutoff. No user context is read from the instance, so the caller must supply the id.
    ''' </summary>
    Public Shadows Function OrderVersionsByWebPortalUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.WebPortalUserId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByWebPortalUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.WebPortalUserId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByWebPortalUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.WebPortalUserId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByWebPortalUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.WebPortalUserId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' DestinationPortId set. It is a separate key from LoadPortId below, and the two sets differ
    ''' only in which indexer receives value.
    ''' </summary>
    Public Shadows Function OrderVersionsByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.DestinationPortId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.DestinationPortId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.DestinationPortId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.DestinationPortId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' ShipmentTypeId set, built the same way: fresh Args, the cutoff, then the key.
    ''' </summary>
    Public Shadows Function OrderVersionsByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShipmentTypeId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShipmentTypeId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShipmentTypeId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShipmentTypeId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' LoadPortId set. Swapping it with DestinationPortId would still compile, because both are
    ''' Integer keys with the same "=" operator.
    ''' </summary>
    Public Shadows Function OrderVersionsByLoadPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.LoadPortId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByLoadPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.LoadPortId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByLoadPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.LoadPortId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByLoadPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.LoadPortId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' ShippingCompanyId set, with the same two-condition filter and four result shapes.
    ''' </summary>
    Public Shadows Function OrderVersionsByShippingCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShippingCompanyId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByShippingCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShippingCompanyId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByShippingCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShippingCompanyId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByShippingCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ShippingCompanyId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' VesselId set; the cutoff and the key travel together in one FilterArguments per call.
    ''' </summary>
    Public Shadows Function OrderVersionsByVesselId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.VesselId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByVesselId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.VesselId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByVesselId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.VesselId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByVesselId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.VesselId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' ContainerTypeId set, with the same structure as the sets above.
    ''' </summary>
    Public Shadows Function OrderVersionsByContainerTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ContainerTypeId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByContainerTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ContainerTypeId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByContainerTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ContainerTypeId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByContainerTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.ContainerTypeId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' PaymentMethodId set; value is not range-checked, so negative ids go straight into the
    ''' filter.
    ''' </summary>
    Public Shadows Function OrderVersionsByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PaymentMethodId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PaymentMethodId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PaymentMethodId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.PaymentMethodId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' TraderId set, with the same structure as the sets above.
    ''' </summary>
    Public Shadows Function OrderVersionsByTraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.TraderId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByTraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.TraderId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByTraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.TraderId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByTraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.TraderId("=") = value

        Return FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' AppUserId set, the last key family among the lookups. Like WebPortalUserId, it takes the id
    ''' from the caller, not from any stored user.
    ''' </summary>
    Public Shadows Function OrderVersionsByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.AppUserId("=") = value

        Return OrderVersions(Args)

    End Function

    Public Shadows Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.AppUserId("=") = value

        Return ListAsDataTable(Args)

    End Function

    Public Shadows Function ListAsOrderVersionsByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OrderVersion)

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.AppUserId("=") = value

        Return ListAsOrderVersions(Args)

    End Function

    Public Shadows Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim Args As New FilterArguments

        Args.DeletedDate(">=") = deletedDate
        Args.AppUserId("=") = value

        Return FetchListForComboControl(Args)

    End Function

''' <summary>
''' Count form of the finders: the same two-condition Args goes to RecordCount, which returns an
''' Integer, so the caller gets a number and no OrderVersion objects. Example:
''' RecordCountByOrderId(12, d) counts with DeletedDate("&gt;=") = d and OrderId("=") = 12.
''' </summary>
Public Shadows Function RecordCountByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.OrderId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' CustomerId count, using the cutoff-plus-key filter.
''' </summary>
Public Shadows Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.CustomerId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' OrderTypeId count, using the cutoff-plus-key filter.
''' </summary>
Public Shadows Function RecordCountByOrderTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.OrderTypeId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' OrderStatusId count, using the cutoff-plus-key filter.
''' </summary>
Public Shadows Function RecordCountByOrderStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.OrderStatusId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Counts with the cutoff alone, matching the filter of ListAsOrderVersionsByDeletedDate; value
''' here is the date, not a key.
''' </summary>
Public Shadows Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Gives the count for the facility filter used by the four facility lookups; the two agree only
''' while both keep the same conditions.
''' </summary>
Public Shadows Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.FacilityId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the promotion filter used by the promotion lookups.
''' </summary>
Public Shadows Function RecordCountByPromotionId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.PromotionId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the market filter used by the market lookups.
''' </summary>
Public Shadows Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.MarketId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the marketer filter used by the marketer lookups.
''' </summary>
Public Shadows Function RecordCountByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.MarketerId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the currency filter used by the currency lookups.
''' </summary>
Public Shadows Function RecordCountByCurrencyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.CurrencyId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the web portal user filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByWebPortalUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.WebPortalUserId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the destination port filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.DestinationPortId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the shipment type filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.ShipmentTypeId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the load port filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByLoadPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.LoadPortId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the shipping company filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByShippingCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.ShippingCompanyId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the vessel filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByVesselId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.VesselId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the container type filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByContainerTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.ContainerTypeId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the payment method filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.PaymentMethodId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the trader filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByTraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.TraderId("=") = value

Return RecordCount(Args)

End Function

''' <summary>
''' Count for the app user filter used by its lookups.
''' </summary>
Public Shadows Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

Dim Args As New FilterArguments

Args.DeletedDate(">=") = deletedDate
Args.AppUserId("=") = value

Return RecordCount(Args)

End Function


#End Region

''' <summary>
''' The parameterless constructor passes nothing on, so system arguments and transaction are left to
''' whatever BaseBusinessClass does without them.
''' </summary>
Public Sub New()

MyBase.New()

End Sub

    ''' <summary>
    ''' Passes the caller's system arguments to the base constructor, with no transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    ''' <summary>
    ''' Hands the caller's DbTransaction to the base constructor. Nothing in this class opens,
    ''' commits or disposes it.
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Passes both the system arguments and the transaction to the base constructor in one call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

MyBase.New(sysArgs, transaction)

End Sub

''' <summary>
''' Class-specific setup step. The base version runs first, then the two OrderVersion settings below
''' are applied on top of its result.
''' </summary>
Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords receives the value of ClassNameToText at this point in setup.
        ClassNameAsWords = ClassNameToText

        ' Set after MyBase.NewCommon has returned, so the base step cannot reset it to another
        ' value within this call. It fits the lookups and counts above, each of which sends a
        ' DeletedDate cutoff.
        Me.UsesDeletedDate = True

    End Sub

End Class
