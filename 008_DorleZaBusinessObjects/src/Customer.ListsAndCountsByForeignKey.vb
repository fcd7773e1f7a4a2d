' Gives the Customer business class two sets of helpers: a client-type gate for generic
' operations, and a family of lookups that filter Customer rows by one column. Every lookup builds
' a fresh FilterArguments holding a DeletedDate lower bound (>=) and, except the DeletedDate-only
' helpers, an equality test on a key column. It then hands that filter to one of five routines:
' Customers for a queryable, ListAsDataTable for raw rows, ListAsCustomers for populated objects,
' FetchListForComboControl for combo data, or RecordCount for a total. ListAsCustomers runs a
' fixed column list against dbo.Customer through Torvovia.Core.Data, using this object's mDb and
' mDbTransaction, and turns each row into a new Customer. No filter object is kept between calls,
' so the lookups can be called in any order.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.SharedFunctions
Imports DorleZa.Interfaces

Partial Public Class Customer
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.ICharacteristicType
#Region "utility Functions"
    ''' <summary>
    ''' Only RadApi and RenreLorApi clients can run a named generic operation. They hand it, with this
    ''' object, to the remote DalvaVanProvider. Every other client type gets False and an error
    ''' message, and no work is done.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' The gate looks only at mSysArgs.ClientType. The same Customer instance can therefore
        ' succeed or fail depending on the system arguments it was built with, and none of the
        ' object's own field values are checked.
        Select Case mSysArgs.ClientType
            ' Both listed client types share one branch. A client type has to appear in this Case
            ' list before any call from it reaches the provider.
            Case ISystemArguments.ClientTypeIndex.RadApi,
                ISystemArguments.ClientTypeIndex.RenreLorApi
                ' errmsg is passed ByRef straight through, so any message the provider sets
                ' becomes the caller's message. The provider's Boolean is returned unchanged, and
                ' Me gives the provider this Customer instance as it stands.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' The text uses the runtime type name, so a subclass would report its own name.
                ' For example, methodName "Rebuild" on a Customer gives "MethodName = Rebuild is
                ' not supported for Customer". Any text already in errmsg is replaced.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' DataSet overload of the same gate. It keeps the identical client-type rule, but the payload
    ''' is a DataSet and the label is a fetch name instead of a method name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadApi,
                ISystemArguments.ClientTypeIndex.RenreLorApi
                ' dsData is a reference type, so the provider works on the caller's DataSet object
                ' itself. Any rows or tables it changes are visible to the caller after return.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' The wording matches the string overload except for the FetchName label, which
                ' shows which overload rejected the call.
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Parameterless entry that delegates with a Nothing filter. No key or DeletedDate condition is
    ''' supplied from here.
    ''' </summary>
    Public Function ListAsCustomers() As List(Of Customer)
        Return ListAsCustomers(Nothing)
    End Function
    ''' <summary>
    ''' Because this overload is Private, outside code reaches it only through the parameterless
    ''' overload above and the ByX wrappers below. Each wrapper builds its own FilterArguments
    ''' before calling in.
    ''' </summary>
    Private Function ListAsCustomers(filterArgs As IFilterArguments) As List(Of Customer)

        ' The SELECT names each column explicitly, so every DataRow handed to OpenRecordByDataRow
        ' carries exactly these columns. A column added to the table is absent from these rows
        ' until it is listed here. The text has no WHERE clause, so any row restriction has to
        ' come from filterArgs as passed to CreateCommand.
        Dim SqlField As String = "SELECT  CustomerID, EntityID, CustomerGroupID, CustomerCode, CustomerDescription, LogisticsCustomer, DefaultCustomerCharge, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderTypeID, PackagingChargesApplicable, HideGST, FreightPayeeCode, LoadPriority, PaymentTermsId, BranchCode, GLCode, GenerateSingleSalesInvoice, GenerateSingleDeliveryDocket, OrderImportFormatId, ExportCustomer, LevyExempt, OrderComment, DebtorId, FreightForwarderId, CustomerPaymentMethodId, MarketCreditNumber, ExternalCustomerCode, RegionId, AccountingBranchId, DefaultTransportCompanyId, DefaultChargeableFreight, SpecifyDespatchValidation, StrictDespatchValidation, StrictAllocationValidation, DefaultSourceFacilityId, MarketOrdersOnly, DefaultTraderId, DefaultOrderNotificationText, PrintPalletTags, ChargeOperationalCosts, DefaultOperationalCostTemplateId, ChargeFairTrade, FreightChargeId, DeliveryAddressId, OrderProductsByDefault, ShipToForMasterPO, BillToForMasterPO, PhoneNumber, Email, ContactPerson, BillOfLadingText, CarrierConfirmationText, PickTicketText, DeliveryNoteText, UseEmailForInvoicing, Blocked, EnableMobileOrders, ExternalPackagingAccount, UseArrivalDatefor2icEffectiveDate, EmptyContainerAccountId, TrackEmptyContainers FROM [dbo].[Customer]"

        ' An empty order-by string means this method requests no sort. A caller that needs a
        ' stable order must sort the returned list itself.
        Dim SqlOrderBy As String = String.Empty

        Dim dt As DataTable
        ' The command is built from mDb, mDbTransaction, the filter and both SQL fragments. The
        ' Using block disposes it once the table is filled, and dt stays usable afterwards because
        ' a DataTable holds its rows in memory.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlField, SqlOrderBy)
            ' The whole result lands in dt before the loop below starts. No reader is therefore
            ' held open while Customer objects are being built.
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ' The result list starts empty. If the query matches no rows, the loop never runs and an
        ' empty list is returned, not Nothing.
        Dim Rtn As New List(Of Customer)
        For Each dr As DataRow In dt.Rows
            ' Each row gets its own Customer constructed with this object's mSysArgs and
            ' mDbTransaction, so the new objects carry the same client type and transaction as the
            ' caller.
            Dim RtnClass As New Customer(mSysArgs, mDbTransaction)
            ' Each object is filled from a row that is already in memory. For 50 matching rows,
            ' the loop builds 50 objects from the single query above with no further per-row read
            ' here.
            RtnClass.OpenRecordByDataRow(dr)
            Rtn.Add(RtnClass)
        Next
        ' List order follows dt.Rows, which is the order in which the query returned the rows.
        Return Rtn
    End Function
#End Region

#Region "by EntityId"
    ''' <summary>
    ''' Queryable form of the EntityId lookup. For example, value 7 with cutoff D puts EntityId = 7
    ''' and DeletedDate &gt;= D into a new FilterArguments, and Customers receives both conditions.
    ''' </summary>
    Public Function CustomersByEntityId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        ' A new FilterArguments for every call means conditions from an earlier lookup cannot
        ' carry over into this one.
        Dim filterArgs As New FilterArguments
        ' The indexer argument is the comparison operator. With ">=", the deletedDate parameter
        ' acts as a lower bound: a row whose DeletedDate is on or after the cutoff meets this
        ' condition, and one before it does not.
        filterArgs.DeletedDate(">=") = deletedDate
        ' With "=", the key becomes an exact match. Because value is an Integer, these helpers
        ' cannot express a search for a null key.
        filterArgs.EntityId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Same two conditions as the queryable version, but the rows come back as an untyped DataTable
    ''' instead of Customer objects.
    ''' </summary>
    Public Function ListAsDataTableByEntityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through the private ListAsCustomers above, so each matching row becomes a populated
    ''' Customer sharing this object's system arguments and transaction.
    ''' </summary>
    Public Function ListAsCustomersByEntityId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo-control variant. The filter is identical to its siblings, and only
    ''' FetchListForComboControl decides the shape of the returned table.
    ''' </summary>
    Public Function FetchListForComboControlByEntityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by CustomerGroupId"
    ''' <summary>
    ''' The CustomerGroupId lookups follow the EntityId pattern exactly; only the key property set
    ''' on the filter changes.
    ''' </summary>
    Public Function CustomersByCustomerGroupId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        ' A value of 0 gets no special handling here; it is compared for equality like any other
        ' number.
        filterArgs.CustomerGroupId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form for a customer group, carrying the same group and cutoff pair as the
    ''' queryable version.
    ''' </summary>
    Public Function ListAsDataTableByCustomerGroupId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Object-list form. An unmatched group ID yields an empty list.
    ''' </summary>
    Public Function ListAsCustomersByCustomerGroupId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one customer group, filtered the same way as the other three group helpers.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerGroupId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by DeletedDate"
    ''' <summary>
    ''' The DeletedDate-only lookups take a single Date and set no key condition, so the cutoff is
    ''' the only condition they put on the filter.
    ''' </summary>
    Public Function CustomersByDeletedDate(value As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        ' Here the parameter named value is itself the cutoff. In the keyed regions, value is the
        ' key and deletedDate is the cutoff.
        filterArgs.DeletedDate(">=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw-row version of the cutoff-only lookup.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Object-list version. Every row meeting the cutoff becomes a Customer, so the list size
    ''' tracks how many rows pass the date test.
    ''' </summary>
    Public Function ListAsCustomersByDeletedDate(value As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data restricted only by the DeletedDate lower bound.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by OrderTypeId"
    ''' <summary>
    ''' OrderTypeId lookups. For example, value 3 with cutoff D gives the pair OrderTypeId = 3 and
    ''' DeletedDate &gt;= D.
    ''' </summary>
    Public Function CustomersByOrderTypeId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable of customers for one order type.
    ''' </summary>
    Public Function ListAsDataTableByOrderTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Populated Customer objects for one order type, built through the shared row-to-object loop.
    ''' </summary>
    Public Function ListAsCustomersByOrderTypeId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one order type.
    ''' </summary>
    Public Function FetchListForComboControlByOrderTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by PaymentTermsId"
    ''' <summary>
    ''' PaymentTermsId lookups, using the same two-condition filter as the other keyed regions.
    ''' </summary>
    Public Function CustomersByPaymentTermsId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        ' The payment-terms key is matched exactly; the ">=" operator applies only to DeletedDate.
        filterArgs.PaymentTermsId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one payment-terms value.
    ''' </summary>
    Public Function ListAsDataTableByPaymentTermsId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one payment-terms value.
    ''' </summary>
    Public Function ListAsCustomersByPaymentTermsId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one payment-terms value.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentTermsId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by OrderImportFormatId"
    ''' <summary>
    ''' OrderImportFormatId lookups. The key and the cutoff are both set on the same fresh filter
    ''' before delegation.
    ''' </summary>
    Public Function CustomersByOrderImportFormatId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderImportFormatId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable for one import format.
    ''' </summary>
    Public Function ListAsDataTableByOrderImportFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderImportFormatId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one import format.
    ''' </summary>
    Public Function ListAsCustomersByOrderImportFormatId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderImportFormatId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one import format.
    ''' </summary>
    Public Function FetchListForComboControlByOrderImportFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderImportFormatId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by DebtorId"
    ''' <summary>
    ''' DebtorId lookups. For example, value 42 with cutoff D yields DebtorId = 42 and DeletedDate
    ''' &gt;= D.
    ''' </summary>
    Public Function CustomersByDebtorId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one debtor.
    ''' </summary>
    Public Function ListAsDataTableByDebtorId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one debtor; a debtor with no matching rows yields an empty list.
    ''' </summary>
    Public Function ListAsCustomersByDebtorId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one debtor.
    ''' </summary>
    Public Function FetchListForComboControlByDebtorId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by FreightForwarderId"
    ''' <summary>
    ''' FreightForwarderId lookups, following the same filter-then-delegate pattern.
    ''' </summary>
    Public Function CustomersByFreightForwarderId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightForwarderId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable for one freight forwarder.
    ''' </summary>
    Public Function ListAsDataTableByFreightForwarderId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightForwarderId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one freight forwarder.
    ''' </summary>
    Public Function ListAsCustomersByFreightForwarderId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightForwarderId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one freight forwarder.
    ''' </summary>
    Public Function FetchListForComboControlByFreightForwarderId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightForwarderId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by CustomerPaymentMethodId"
    ''' <summary>
    ''' CustomerPaymentMethodId lookups. Only the property name on FilterArguments differs from the
    ''' neighbouring regions.
    ''' </summary>
    Public Function CustomersByCustomerPaymentMethodId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPaymentMethodId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one payment method.
    ''' </summary>
    Public Function ListAsDataTableByCustomerPaymentMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPaymentMethodId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one payment method.
    ''' </summary>
    Public Function ListAsCustomersByCustomerPaymentMethodId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPaymentMethodId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one payment method.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerPaymentMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPaymentMethodId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by RegionId"
    ''' <summary>
    ''' RegionId lookups. For example, value 5 with cutoff D gives RegionId = 5 and DeletedDate
    ''' &gt;= D.
    ''' </summary>
    Public Function CustomersByRegionId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable for one region.
    ''' </summary>
    Public Function ListAsDataTableByRegionId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one region.
    ''' </summary>
    Public Function ListAsCustomersByRegionId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one region.
    ''' </summary>
    Public Function FetchListForComboControlByRegionId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by AccountingBranchId"
    ''' <summary>
    ''' AccountingBranchId lookups, built the same way as the RegionId ones.
    ''' </summary>
    Public Function CustomersByAccountingBranchId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one accounting branch.
    ''' </summary>
    Public Function ListAsDataTableByAccountingBranchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one accounting branch.
    ''' </summary>
    Public Function ListAsCustomersByAccountingBranchId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one accounting branch.
    ''' </summary>
    Public Function FetchListForComboControlByAccountingBranchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by DefaultTransportCompanyId"
    ''' <summary>
    ''' DefaultTransportCompanyId lookups. The key is matched exactly and the cutoff is applied as a
    ''' lower bound.
    ''' </summary>
    Public Function CustomersByDefaultTransportCompanyId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTransportCompanyId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable for one default transport company.
    ''' </summary>
    Public Function ListAsDataTableByDefaultTransportCompanyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTransportCompanyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one default transport company.
    ''' </summary>
    Public Function ListAsCustomersByDefaultTransportCompanyId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTransportCompanyId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one default transport company.
    ''' </summary>
    Public Function FetchListForComboControlByDefaultTransportCompanyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTransportCompanyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by DefaultSourceFacilityId"
    ''' <summary>
    ''' DefaultSourceFacilityId lookups, using the same two-condition filter.
    ''' </summary>
    Public Function CustomersByDefaultSourceFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultSourceFacilityId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one default source facility.
    ''' </summary>
    Public Function ListAsDataTableByDefaultSourceFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultSourceFacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one default source facility.
    ''' </summary>
    Public Function ListAsCustomersByDefaultSourceFacilityId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultSourceFacilityId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one default source facility.
    ''' </summary>
    Public Function FetchListForComboControlByDefaultSourceFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultSourceFacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by DefaultTraderId"
    ''' <summary>
    ''' DefaultTraderId lookups. A fresh filter is built for each call, so repeated calls with
    ''' different traders stay independent.
    ''' </summary>
    Public Function CustomersByDefaultTraderId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTraderId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable for one default trader.
    ''' </summary>
    Public Function ListAsDataTableByDefaultTraderId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTraderId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one default trader.
    ''' </summary>
    Public Function ListAsCustomersByDefaultTraderId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTraderId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one default trader.
    ''' </summary>
    Public Function FetchListForComboControlByDefaultTraderId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultTraderId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by DefaultOperationalCostTemplateId"
    ''' <summary>
    ''' DefaultOperationalCostTemplateId lookups, built the same way as the other keyed regions.
    ''' </summary>
    Public Function CustomersByDefaultOperationalCostTemplateId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultOperationalCostTemplateId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one operational cost template.
    ''' </summary>
    Public Function ListAsDataTableByDefaultOperationalCostTemplateId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultOperationalCostTemplateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one operational cost template.
    ''' </summary>
    Public Function ListAsCustomersByDefaultOperationalCostTemplateId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultOperationalCostTemplateId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one operational cost template.
    ''' </summary>
    Public Function FetchListForComboControlByDefaultOperationalCostTemplateId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DefaultOperationalCostTemplateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by FreightChargeId"
    ''' <summary>
    ''' FreightChargeId lookups. For example, value 9 with cutoff D gives FreightChargeId = 9 and
    ''' DeletedDate &gt;= D.
    ''' </summary>
    Public Function CustomersByFreightChargeId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable for one freight charge.
    ''' </summary>
    Public Function ListAsDataTableByFreightChargeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one freight charge.
    ''' </summary>
    Public Function ListAsCustomersByFreightChargeId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one freight charge.
    ''' </summary>
    Public Function FetchListForComboControlByFreightChargeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by EmptyContainerAccountId"
    ''' <summary>
    ''' EmptyContainerAccountId lookups, following the same filter-then-delegate pattern.
    ''' </summary>
    Public Function CustomersByEmptyContainerAccountId(value As Integer, deletedDate As Date) As IQueryable(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return Customers(filterArgs)
    End Function

    ''' <summary>
    ''' Raw rows for one empty-container account.
    ''' </summary>
    Public Function ListAsDataTableByEmptyContainerAccountId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer objects for one empty-container account.
    ''' </summary>
    Public Function ListAsCustomersByEmptyContainerAccountId(value As Integer, deletedDate As Date) As List(Of Customer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return ListAsCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Combo data for one empty-container account.
    ''' </summary>
    Public Function FetchListForComboControlByEmptyContainerAccountId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "by EntityId"
    ''' <summary>
    ''' The count helpers build their filter exactly like the list helpers of the same name. For the
    ''' same value and cutoff, this one sends the same two conditions as ListAsCustomersByEntityId.
    ''' </summary>
    Public Function RecordCountByEntityId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by CustomerGroupId"
    ''' <summary>
    ''' Count for one customer group, using the same conditions as the group list helpers.
    ''' </summary>
    Public Function RecordCountByCustomerGroupId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by DeletedDate"
    ''' <summary>
    ''' Cutoff-only count. value is the DeletedDate lower bound, and no key condition is set.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by OrderTypeId"
    ''' <summary>
    ''' Count for one order type, with the DeletedDate lower bound applied as well.
    ''' </summary>
    Public Function RecordCountByOrderTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by PaymentTermsId"
    ''' <summary>
    ''' Count for one payment-terms value, with the same filter as its list helpers.
    ''' </summary>
    Public Function RecordCountByPaymentTermsId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by OrderImportFormatId"
    ''' <summary>
    ''' Count for one import format.
    ''' </summary>
    Public Function RecordCountByOrderImportFormatId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderImportFormatId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by DebtorId"
    ''' <summary>
    ''' Count for one debtor. A debtor with no matching rows is simply counted against the same
    ''' filter as its list helpers.
    ''' </summary>
    Public Function RecordCountByDebtorId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by FreightForwarderId"
    ''' <summary>
    ''' Count for one freight forwarder.
    ''' </summary>
    Public Function RecordCountByFreightForwarderId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightForwarderId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by CustomerPaymentMethodId"
    ''' <summary>
    ''' Count for one payment method.
    ''' </summary>
    Public Function RecordCountByCustomerPaymentMethodId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPaymentMethodId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "by RegionId"
    ''' <summary>
    ''' Count for one region. It sends RegionId = value together with DeletedDate &gt;= deletedDate,
    ''' as the RegionId list helpers do.
    ''' </summary>
    Public Function RecordCountByRegionId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

End Class
