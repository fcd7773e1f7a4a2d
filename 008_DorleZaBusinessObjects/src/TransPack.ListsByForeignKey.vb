' Turns the class's general filtered queries into one-key shortcuts. Each method takes an Int32
' key and builds a new FilterArguments that holds a single equality condition on one column. It
' then passes that filter to one of five shared methods: TransPacks, ListAsDataTable,
' ListAsTransPacks, FetchListForComboControl or RecordCount. Data goes from the caller's value
' into the filter object, then into the shared method, and that method's result is returned
' unchanged. So filtering rules, ordering and empty-result behaviour all live in those shared
' methods. No state is kept between calls, because every method builds and drops its own filter,
' and no call order is required.
Partial Public Class TransPack
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass

    ''' <summary>
    ''' Returns the List built by ListAsTransPacks for this one condition. ProductId gets only this
    ''' List form and the combo form below; the IQueryable and plain DataTable shortcuts start with
    ''' PalletId.
    ''' </summary>
    Public Function ListAsTransPacksByProductId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        ' A new filter object on each call means each shortcut sends only the one condition set on
        ' the next line, with nothing carried over from an earlier lookup.
        Dim myArgs As New FilterArguments
        ' The indexer argument is the comparison operator and the assigned value is the operand,
        ' so for value 42 the filter holds ProductId = 42. The key is not checked here, so 0 or a
        ' negative number goes to the query just the same.
        myArgs.ProductId("=") = value
        ' The shared method's result is returned directly. An empty match therefore comes back
        ' however ListAsTransPacks reports it, with no extra handling in this wrapper.
        Return ListAsTransPacks(myArgs)

    End Function

    ''' <summary>
    ''' Uses the same single equality as the List shortcut, but sends the filter to
    ''' FetchListForComboControl. The columns of the returned DataTable are whatever that method
    ''' selects.
    ''' </summary>
    Public Function FetchListForComboControlByProductId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ProductId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' Returns an IQueryable from TransPacks, so the caller can add further Where, OrderBy or
    ''' Select steps on top of the PalletId condition before the rows are enumerated.
    ''' </summary>
    Public Function TransPacksByPalletId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PalletId("=") = value
        ' This method does not enumerate the IQueryable it returns, so any data access happens
        ' inside TransPacks or later, when the caller enumerates the result.
        Return TransPacks(myArgs)

    End Function

    ''' <summary>
    ''' DataTable form of the PalletId lookup, produced by ListAsDataTable. Use it when the caller
    ''' wants untyped rows and columns rather than TransPack objects.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PalletId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    ''' <summary>
    ''' List form of the PalletId lookup. Unlike the IQueryable form above, any further filtering on
    ''' this result runs in memory over the returned TransPack objects.
    ''' </summary>
    Public Function ListAsTransPacksByPalletId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PalletId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    ''' <summary>
    ''' Completes the four shapes for PalletId. Every key from here through OldPickerId follows the
    ''' same order (IQueryable, DataTable, List, then combo table), and each method differs from its
    ''' siblings only in which shared method it calls.
    ''' </summary>
    Public Function FetchListForComboControlByPalletId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        ' To add a key, copy one group of four and change only the property name on this line and
        ' in the method names. The operator string stays "=" in every shortcut in this file.
        myArgs.PalletId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' PackStatusId shortcuts match a single value only. Callers who want several statuses must
    ''' call once per value and combine the results themselves.
    ''' </summary>
    Public Function TransPacksByPackStatusId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackStatusId("=") = value
        Return TransPacks(myArgs)

    End Function

    ''' <summary>
    ''' Returns the DataTable for one pack status. RecordCountByPackStatusId further down sends the
    ''' identical filter to RecordCount instead.
    ''' </summary>
    Public Function ListAsDataTableByPackStatusId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackStatusId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByPackStatusId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackStatusId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByPackStatusId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackStatusId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' PackJobId group. Each call builds and sends a new filter, and nothing in this file caches
    ''' results, so asking for both the DataTable and the List for one job goes through the shared
    ''' methods twice.
    ''' </summary>
    Public Function TransPacksByPackJobId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackJobId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByPackJobId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackJobId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByPackJobId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackJobId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByPackJobId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackJobId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' OrderId group. For value 7, each of the four methods sends the condition OrderId = 7; they
    ''' differ only in the shape of what comes back.
    ''' </summary>
    Public Function TransPacksByOrderId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.OrderId("=") = value
        Return TransPacks(myArgs)

    End Function

    ''' <summary>
    ''' DataTable variant for OrderId. The shared ListAsDataTable decides the columns and the row
    ''' order, not this wrapper.
    ''' </summary>
    Public Function ListAsDataTableByOrderId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.OrderId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByOrderId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.OrderId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByOrderId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.OrderId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' DespatchStatusId and DespatchId, further down, are separate properties on FilterArguments.
    ''' The two groups set different columns and are not interchangeable, even though the names are
    ''' close.
    ''' </summary>
    Public Function TransPacksByDespatchStatusId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.DespatchStatusId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByDespatchStatusId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.DespatchStatusId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByDespatchStatusId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.DespatchStatusId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByDespatchStatusId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.DespatchStatusId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' EntityAddressId group. The parameter is a plain Int32, so passing Nothing becomes 0 under
    ''' Visual Basic rules, and the filter then asks for EntityAddressId = 0.
    ''' </summary>
    Public Function TransPacksByEntityAddressId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.EntityAddressId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByEntityAddressId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.EntityAddressId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByEntityAddressId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.EntityAddressId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByEntityAddressId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.EntityAddressId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' DespatchId group, distinct from DespatchStatusId above and from DespatchPackId below. Each
    ''' of those groups sets only its own property.
    ''' </summary>
    Public Function TransPacksByDespatchId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.DespatchId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByDespatchId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.DespatchId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByDespatchId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.DespatchId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByDespatchId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.DespatchId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' ReasonForLossId group. Like every shortcut here, it narrows by this one column only.
    ''' </summary>
    Public Function TransPacksByReasonForLossId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReasonForLossId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByReasonForLossId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReasonForLossId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByReasonForLossId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReasonForLossId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByReasonForLossId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReasonForLossId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' SupplierId group. It runs through the same shared methods as every other key, so any change
    ''' made inside those methods shows up in all the groups at once.
    ''' </summary>
    Public Function TransPacksBySupplierId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.SupplierId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableBySupplierId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.SupplierId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksBySupplierId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.SupplierId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlBySupplierId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.SupplierId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' BatchId group. The IQueryable form is the one to build on when a caller needs to narrow a
    ''' batch further before any rows are fetched.
    ''' </summary>
    Public Function TransPacksByBatchId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.BatchId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByBatchId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.BatchId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByBatchId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.BatchId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByBatchId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.BatchId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' FacilityId group. It uses the same literal "=" operator as every shortcut, so these methods
    ''' only request exact matches and never ranges.
    ''' </summary>
    Public Function TransPacksByFacilityId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.FacilityId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByFacilityId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.FacilityId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByFacilityId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.FacilityId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByFacilityId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.FacilityId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' InwardsReceiptId group. The four methods build identical filters, so switching a caller
    ''' between them changes only the result type, never which condition this wrapper sends.
    ''' </summary>
    Public Function TransPacksByInwardsReceiptId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.InwardsReceiptId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByInwardsReceiptId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.InwardsReceiptId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByInwardsReceiptId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.InwardsReceiptId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.InwardsReceiptId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' DespatchPackId is a separate property from both DespatchId and PackId. PackId itself has
    ''' only a count shortcut further down.
    ''' </summary>
    Public Function TransPacksByDespatchPackId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.DespatchPackId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByDespatchPackId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.DespatchPackId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByDespatchPackId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.DespatchPackId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByDespatchPackId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.DespatchPackId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' CreditNoteId group. With value 0 the filter is CreditNoteId = 0, an ordinary equality, so
    ''' what comes back for 0 depends entirely on the stored data and the shared query.
    ''' </summary>
    Public Function TransPacksByCreditNoteId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.CreditNoteId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByCreditNoteId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.CreditNoteId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByCreditNoteId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.CreditNoteId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByCreditNoteId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.CreditNoteId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' ReworkRunPackId, ReworkResultId and ReworkRunId are three distinct properties, set by this
    ''' group and the next two. Each group touches only its own property.
    ''' </summary>
    Public Function TransPacksByReworkRunPackId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunPackId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByReworkRunPackId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunPackId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByReworkRunPackId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunPackId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByReworkRunPackId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunPackId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    Public Function TransPacksByReworkResultId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReworkResultId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByReworkResultId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReworkResultId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByReworkResultId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReworkResultId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByReworkResultId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReworkResultId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    Public Function TransPacksByReworkRunId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByReworkRunId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByReworkRunId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByReworkRunId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' CustomerId group. The filter is a local that goes out of scope when the method returns, so
    ''' nothing here holds on to the customer key.
    ''' </summary>
    Public Function TransPacksByCustomerId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.CustomerId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByCustomerId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.CustomerId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByCustomerId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.CustomerId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByCustomerId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.CustomerId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    Public Function TransPacksByPackrunQcLotId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackrunQcLotId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByPackrunQcLotId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackrunQcLotId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByPackrunQcLotId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackrunQcLotId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByPackrunQcLotId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackrunQcLotId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' PackrunChargeTypeId group. The Int32 key has no range check, so any value, including
    ''' Int32.MinValue, goes straight into the filter.
    ''' </summary>
    Public Function TransPacksByPackrunChargeTypeId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackrunChargeTypeId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByPackrunChargeTypeId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackrunChargeTypeId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByPackrunChargeTypeId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PackrunChargeTypeId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByPackrunChargeTypeId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PackrunChargeTypeId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' PickerId and OldPickerId are separate properties, so a PickerId lookup never matches rows on
    ''' OldPickerId. A caller wanting both must query each and merge the results.
    ''' </summary>
    Public Function TransPacksByPickerId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PickerId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByPickerId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PickerId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByPickerId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.PickerId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByPickerId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.PickerId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' Last group with the four result shapes. From here on the file offers counts only.
    ''' </summary>
    Public Function TransPacksByOldPickerId(value As Int32) As System.Linq.IQueryable(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.OldPickerId("=") = value
        Return TransPacks(myArgs)

    End Function

    Public Function ListAsDataTableByOldPickerId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.OldPickerId("=") = value
        Return ListAsDataTable(myArgs)

    End Function

    Public Function ListAsTransPacksByOldPickerId(value As Int32) As System.Collections.Generic.List(Of TransPack)

        Dim myArgs As New FilterArguments
        myArgs.OldPickerId("=") = value
        Return ListAsTransPacks(myArgs)

    End Function

    Public Function FetchListForComboControlByOldPickerId(value As Int32) As System.Data.DataTable

        Dim myArgs As New FilterArguments
        myArgs.OldPickerId("=") = value
        Return FetchListForComboControl(myArgs)

    End Function

    ''' <summary>
    ''' Counts instead of fetching: the same kind of single-equality filter goes to RecordCount,
    ''' which returns an Int32. TransHeaderId, PackId, PlantingId and PackrunId appear only in this
    ''' count section, with no list or query shortcuts in this file.
    ''' </summary>
    Public Function RecordCountByTransHeaderId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.TransHeaderId("=") = value
        ' RecordCount receives the filter just as the shared list methods do above; only the
        ' return type differs.
        Return RecordCount(myArgs)

    End Function

    ''' <summary>
    ''' PackId count. DespatchPackId and ReworkRunPackId are different properties, with their own
    ''' counts further down.
    ''' </summary>
    Public Function RecordCountByPackId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PackId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByPlantingId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PlantingId("=") = value
        Return RecordCount(myArgs)

    End Function

    ''' <summary>
    ''' PackrunId is its own key, distinct from PackrunQcLotId and PackrunChargeTypeId, which have
    ''' both list and count shortcuts.
    ''' </summary>
    Public Function RecordCountByPackrunId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PackrunId("=") = value
        Return RecordCount(myArgs)

    End Function

    ''' <summary>
    ''' From ProductId on, the count shortcuts follow the same key order as the list groups above.
    ''' For a given key and value, the count and the list shortcuts send identical filters.
    ''' </summary>
    Public Function RecordCountByProductId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.ProductId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByPalletId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PalletId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByPackStatusId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PackStatusId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByPackJobId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PackJobId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByOrderId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.OrderId("=") = value
        Return RecordCount(myArgs)

    End Function

    ''' <summary>
    ''' Counts by DespatchStatusId, not DespatchId; the DespatchId count comes two methods later.
    ''' </summary>
    Public Function RecordCountByDespatchStatusId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.DespatchStatusId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByEntityAddressId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.EntityAddressId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByDespatchId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.DespatchId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByReasonForLossId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.ReasonForLossId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountBySupplierId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.SupplierId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByBatchId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.BatchId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByFacilityId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.FacilityId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByInwardsReceiptId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.InwardsReceiptId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByDespatchPackId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.DespatchPackId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByCreditNoteId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.CreditNoteId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByReworkRunPackId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunPackId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByReworkResultId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.ReworkResultId("=") = value
        Return RecordCount(myArgs)

    End Function

    ''' <summary>
    ''' ReworkRunId count, separate from the ReworkRunPackId and ReworkResultId counts just above.
    ''' </summary>
    Public Function RecordCountByReworkRunId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.ReworkRunId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByCustomerId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.CustomerId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByPackrunQcLotId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PackrunQcLotId("=") = value
        Return RecordCount(myArgs)

    End Function

    Public Function RecordCountByPackrunChargeTypeId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PackrunChargeTypeId("=") = value
        Return RecordCount(myArgs)

    End Function

    ''' <summary>
    ''' PickerId count. It filters on PickerId alone, so rows matching only on OldPickerId are not
    ''' counted.
    ''' </summary>
    Public Function RecordCountByPickerId(value As Int32) As Int32

        Dim myArgs As New FilterArguments
        myArgs.PickerId("=") = value
        Return RecordCount(myArgs)

    End Function


End Class
