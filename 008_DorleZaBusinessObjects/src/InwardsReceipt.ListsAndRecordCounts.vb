' Adds per-key query shortcuts to InwardsReceipt. Each one builds a fresh
' InwardsReceipt.FilterArguments, sets one "=" criterion on a single column plus a ">=" lower
' bound on DeletedDate, and passes that filter to one of the class's general query methods:
' InwardsReceipts, ListAsDataTable, ListAsInwardsReceipts, FetchListForComboControl or
' RecordCount. The string given to each FilterArguments indexer picks the comparison for that
' column. The filter object is local to each call, so no criteria carry from one call to the next.
' A new key is added by repeating the same three steps with that key's indexer.
Partial Public Class InwardsReceipt

#Region "Constants"

#End Region

#Region "List functions"

    ''' <summary>
    ''' Returns typed objects for one pick gang. deletedDate is a lower bound, not an exact match,
    ''' so every receipt whose DeletedDate is on or after it passes that test alongside the
    ''' PickGangId test. For example, passing 12 and a date d sets PickGangId("=") to 12 and
    ''' DeletedDate("&gt;=") to d on the same filter.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByPickGangId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickGangId("=") = value
        Return ListAsInwardsReceipts(lFilterValue)
    End Function
    ''' <summary>
    ''' Uses the same filter as ListAsInwardsReceiptsByPickGangId, but returns the DataTable
    ''' produced by FetchListForComboControl instead of a list of objects.
    ''' </summary>
    Public Function FetchListForComboControlByPickGangId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickGangId("=") = value
        Return FetchListForComboControl(lFilterValue)
    End Function

    ''' <summary>
    ''' Start of the four InwardsReceiptStatusId forms. They build identical filters and differ only
    ''' in the general method they delegate to. This one returns the IQueryable from InwardsReceipts
    ''' unchanged.
    ''' </summary>
    Public Function InwardsReceiptsByInwardsReceiptStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.InwardsReceiptStatusId("=") = value
        Return InwardsReceipts(lFilterValue)
    End Function
    ''' <summary>
    ''' DataTable form of the status filter; its columns come from ListAsDataTable, not from this
    ''' method.
    ''' </summary>
    Public Function ListAsDataTableByInwardsReceiptStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.InwardsReceiptStatusId("=") = value
        Return ListAsDataTable(lFilterValue)
    End Function
    ''' <summary>
    ''' Typed-list form of the status filter, for callers that work with InwardsReceipt objects
    ''' rather than rows.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByInwardsReceiptStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.InwardsReceiptStatusId("=") = value
        Return ListAsInwardsReceipts(lFilterValue)
    End Function
    ''' <summary>
    ''' Combo form of the status filter; the value is compared with "=", so only one status is
    ''' matched per call.
    ''' </summary>
    Public Function FetchListForComboControlByInwardsReceiptStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.InwardsReceiptStatusId("=") = value
        Return FetchListForComboControl(lFilterValue)
    End Function

    ''' <summary>
    ''' ShipmentId group, same pattern. The value is matched with "=", and new rows built by
    ''' mDataTableInit default ShipmentId to -1, so passing -1 matches receipts still holding that
    ''' default.
    ''' </summary>
    Public Function InwardsReceiptsByShipmentId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.ShipmentId("=") = value
        Return InwardsReceipts(lFilterValue)
    End Function
    Public Function ListAsDataTableByShipmentId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.ShipmentId("=") = value
        Return ListAsDataTable(lFilterValue)
    End Function
    ''' <summary>
    ''' Same ShipmentId filter as the two methods above, delegated to ListAsInwardsReceipts for
    ''' typed objects.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByShipmentId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.ShipmentId("=") = value
        Return ListAsInwardsReceipts(lFilterValue)
    End Function
    Public Function FetchListForComboControlByShipmentId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.ShipmentId("=") = value
        Return FetchListForComboControl(lFilterValue)
    End Function

    ''' <summary>
    ''' Four MasterPurchaseOrderId variants with identical filters, differing only in return shape:
    ''' IQueryable, DataTable, typed list and combo DataTable.
    ''' </summary>
    Public Function InwardsReceiptsByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.MasterPurchaseOrderId("=") = value
        Return InwardsReceipts(lFilterValue)
    End Function
    Public Function ListAsDataTableByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.MasterPurchaseOrderId("=") = value
        Return ListAsDataTable(lFilterValue)
    End Function
    Public Function ListAsInwardsReceiptsByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.MasterPurchaseOrderId("=") = value
        Return ListAsInwardsReceipts(lFilterValue)
    End Function
    Public Function FetchListForComboControlByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.MasterPurchaseOrderId("=") = value
        Return FetchListForComboControl(lFilterValue)
    End Function

    ''' <summary>
    ''' IntendedRunTypeId group. Like ShipmentId, this column defaults to -1 on new rows, so -1
    ''' selects receipts that kept the default.
    ''' </summary>
    Public Function InwardsReceiptsByIntendedRunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.IntendedRunTypeId("=") = value
        Return InwardsReceipts(lFilterValue)
    End Function
    Public Function ListAsDataTableByIntendedRunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.IntendedRunTypeId("=") = value
        Return ListAsDataTable(lFilterValue)
    End Function
    Public Function ListAsInwardsReceiptsByIntendedRunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.IntendedRunTypeId("=") = value
        Return ListAsInwardsReceipts(lFilterValue)
    End Function
    Public Function FetchListForComboControlByIntendedRunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.IntendedRunTypeId("=") = value
        Return FetchListForComboControl(lFilterValue)
    End Function

    ''' <summary>
    ''' PickTypeId group, again defaulting to -1 on new rows and again matched with "=".
    ''' </summary>
    Public Function InwardsReceiptsByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickTypeId("=") = value
        Return InwardsReceipts(lFilterValue)
    End Function
    Public Function ListAsDataTableByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickTypeId("=") = value
        Return ListAsDataTable(lFilterValue)
    End Function
    Public Function ListAsInwardsReceiptsByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickTypeId("=") = value
        Return ListAsInwardsReceipts(lFilterValue)
    End Function
    Public Function FetchListForComboControlByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickTypeId("=") = value
        Return FetchListForComboControl(lFilterValue)
    End Function


#End Region

#Region "RecordCount functions"

    ''' <summary>
    ''' Each count wrapper passes the same kind of filter to RecordCount and returns its Integer.
    ''' This region covers every key used in the list region, plus SupplierId, SourceFacilityId,
    ''' DestinationFacilityId, InwardsReceiptTypeId, ReceiptedDate, DeletedDate and
    ''' TransportCompanyId, which have no list wrapper in this file.
    ''' </summary>
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.SupplierId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    Public Function RecordCountBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.SourceFacilityId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    Public Function RecordCountByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.DestinationFacilityId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    ''' <summary>
    ''' InwardsReceiptTypeId defaults to 0 rather than -1 on new rows, so 0 is the value that
    ''' matches receipts left at the default.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.InwardsReceiptTypeId("=") = value
        Return RecordCount(lFilterValue)
    End Function

    ''' <summary>
    ''' The DateTime value is passed through as given, time part included. Unlike
    ''' GetInwardsReceiptsAndLinesForFreshQuality, this method builds no start-of-day and end-of-day
    ''' bounds.
    ''' </summary>
    Public Function RecordCountByReceiptedDate(ByVal value As DateTime, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.ReceiptedDate("=") = value
        Return RecordCount(lFilterValue)
    End Function
    ''' <summary>
    ''' The only wrapper with a single criterion: value itself becomes the DeletedDate lower bound.
    ''' The count therefore covers every receipt whose DeletedDate is on or after it, whatever its
    ''' other columns hold.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = value
        Return RecordCount(lFilterValue)
    End Function
    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.TransportCompanyId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    ''' <summary>
    ''' Uses the same filter as the two PickGangId list wrappers at the top, passed to RecordCount
    ''' instead.
    ''' </summary>
    Public Function RecordCountByPickGangId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickGangId("=") = value
        Return RecordCount(lFilterValue)
    End Function

    ''' <summary>
    ''' Count form of the status filter; the method chosen is the only difference from the four
    ''' status list methods.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.InwardsReceiptStatusId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    Public Function RecordCountByShipmentId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.ShipmentId("=") = value
        Return RecordCount(lFilterValue)
    End Function

    ''' <summary>
    ''' Count form of the MasterPurchaseOrderId filter, built the same way as its four list
    ''' counterparts.
    ''' </summary>
    Public Function RecordCountByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.MasterPurchaseOrderId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    Public Function RecordCountByIntendedRunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.IntendedRunTypeId("=") = value
        Return RecordCount(lFilterValue)
    End Function
    ''' <summary>
    ''' Last count wrapper. Like the others, it creates a new filter on each call, so nothing set
    ''' here reaches the next call.
    ''' </summary>
    Public Function RecordCountByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lFilterValue As New InwardsReceipt.FilterArguments
        lFilterValue.DeletedDate(">=") = deletedDate
        lFilterValue.PickTypeId("=") = value
        Return RecordCount(lFilterValue)
    End Function


#End Region


End Class
