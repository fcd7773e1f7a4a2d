' Customer's list and fetch methods: reactivating its child records, loading Customer objects, and
' building DataTables for grids, combo boxes and joined lists. Every query and child object runs
' on the shared mSysArgs and mDbTransaction, so all the reads and reactivations happen inside
' whatever transaction the caller already holds. The DataTable and DataSet methods first check
' mSysArgs.ClientType and hand web clients and web services to DalvaVanProvider. Only the direct
' path builds SQL here. On that path each method accepts only an empty OptionalStringArgument,
' turns filterArgs into a WHERE string with Data.CreateWhereFromArrayList, and passes the SQL
' pieces to Data.CreateCommand or a base overload.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Customer
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Reactivate child records.
    ''' Base abstract class will call this routine if it is required otherwise it is ignored.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)


        ' value is cast with CType to Integer and used as the customer ID in each of the twenty
        ' list calls, together with originalDeletedDate. If value can't be converted, the cast
        ' throws before any child record is reactivated. Each child helper is built on this
        ' object's mSysArgs and mDbTransaction, so its list query and reactivation updates share
        ' the caller's transaction.
        Dim data As New CreditLimit(mSysArgs, mDbTransaction)
        For Each rec As CreditLimit In data.ListAsCreditLimitsByCustomerId(CType(value, Integer), originalDeletedDate)
            ' The instance data only lists the rows. Each record in the list reactivates itself by
            ' its own ID, one record at a time.
            rec.ReActivateRecord(rec.ID)
        Next

        ' The same list-then-reactivate pattern repeats for every child type. The blocks run
        ' strictly in the order written, so if one type fails, the types above it are already
        ' reactivated within the open transaction.
        Dim data2 As New CustomerMobileProduct(mSysArgs, mDbTransaction)
        For Each rec As CustomerMobileProduct In data2.ListAsCustomerMobileProductsByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data3 As New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
        For Each rec As CustomerMobileProductAttribute In data3.ListAsCustomerMobileProductAttributesByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data4 As New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
        For Each rec As CustomerPackagingMaterialSummary In data4.ListAsCustomerPackagingMaterialSummarysByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data5 As New CustomerPlanLine(mSysArgs, mDbTransaction)
        For Each rec As CustomerPlanLine In data5.ListAsCustomerPlanLinesByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data6 As New CustomerProductPricing(mSysArgs, mDbTransaction)
        For Each rec As CustomerProductPricing In data6.ListAsCustomerProductPricingsByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data7 As New CustomerToSubCustomer(mSysArgs, mDbTransaction)
        For Each rec As CustomerToSubCustomer In data7.ListAsCustomerToSubCustomersByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data8 As New DefaultTransportCost(mSysArgs, mDbTransaction)
        For Each rec As DefaultTransportCost In data8.ListAsDefaultTransportCostsByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data9 As New EntityAddress(mSysArgs, mDbTransaction)
        For Each rec As EntityAddress In data9.ListAsEntityAddresssByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data10 As New FreightLeg(mSysArgs, mDbTransaction)
        For Each rec As FreightLeg In data10.ListAsFreightLegsByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data11 As New FreightLegTemplate(mSysArgs, mDbTransaction)
        For Each rec As FreightLegTemplate In data11.ListAsFreightLegTemplatesByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data12 As New MarketVarietyDocs(mSysArgs, mDbTransaction)
        For Each rec As MarketVarietyDocs In data12.ListAsMarketVarietyDocssByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        ' Orders, order templates and order versions are reactivated in that order, each by its
        ' own customer-ID lookup and not through one another.
        Dim data13 As New Order(mSysArgs, mDbTransaction)
        For Each rec As Order In data13.ListAsOrdersByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data14 As New OrderTemplate(mSysArgs, mDbTransaction)
        For Each rec As OrderTemplate In data14.ListAsOrderTemplatesByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data15 As New OrderVersion(mSysArgs, mDbTransaction)
        For Each rec As OrderVersion In data15.ListAsOrderVersionsByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data16 As New PaymentPoolCustomer(mSysArgs, mDbTransaction)
        For Each rec As PaymentPoolCustomer In data16.ListAsPaymentPoolCustomersByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data17 As New ProductToCustomer(mSysArgs, mDbTransaction)
        For Each rec As ProductToCustomer In data17.ListAsProductToCustomersByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data18 As New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
        For Each rec As PurchaseOrderImportFile In data18.ListAsPurchaseOrderImportFilesByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        Dim data19 As New ServiceInvoice(mSysArgs, mDbTransaction)
        For Each rec As ServiceInvoice In data19.ListAsServiceInvoicesByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

        ' This is the last child type. An exception here or in any earlier block goes up to the
        ' caller with the earlier reactivations already applied, so undoing them rests on the
        ' caller's transaction.
        Dim data20 As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
        For Each rec As ServiceInvoiceTemplateDefault In data20.ListAsServiceInvoiceTemplateDefaultsByCustomerId(CType(value, Integer), originalDeletedDate)
            rec.ReActivateRecord(rec.ID)
        Next

    End Sub

    ''' <summary>
    ''' Returns a queryable IQueryable(Of Customer).
    ''' </summary>
    Public Function Customers() As IQueryable(Of Customer)
        ' A new FilterArguments is passed, so the query gets whatever WHERE the default filter
        ' produces in Data.CreateCommand.
        Return Customers(New FilterArguments())  ' pass in default filter arguments
    End Function

    ''' <summary>
    ''' Returns a queryable IQueryable(Of Customer).
    ''' </summary>
    Private Function Customers(ByVal filterArgs As IFilterArguments) As Linq.IQueryable(Of Customer)
        ' al collects one fully loaded Customer per returned row. Only after the loop is it turned
        ' into the array behind the queryable.
        Dim al As New List(Of Customer)
        Dim dt As DataTable

        ' This fixed column list of the Customer table is the row shape that OpenRecordByDataRow
        ' receives for each result row below. It has no joins and no ORDER BY, so rows come back
        ' in whatever order the database returns.
        Const SQL = "SELECT  " & _
                 "CustomerID, " & _
                 "EntityID, " & _
                 "CustomerGroupID, " & _
                 "CustomerCode, " & _
                 "CustomerDescription, " & _
                 "LogisticsCustomer, " & _
                 "DefaultCustomerCharge, " & _
                 "DeletedDate, " & _
                 "CreatedDateTime, " & _
                 "ConcurTimeStamp, " & _
                 "OrderTypeID, " & _
                 "PackagingChargesApplicable, " & _
                 "HideGST, " & _
                 "FreightPayeeCode, " & _
                 "LoadPriority, " & _
                 "PaymentTermsId, " & _
                 "BranchCode, " & _
                 "GLCode, " & _
                 "GenerateSingleSalesInvoice, " & _
                 "GenerateSingleDeliveryDocket, " & _
                 "OrderImportFormatId, " & _
                 "ExportCustomer, " & _
                 "LevyExempt, " & _
                 "OrderComment, " & _
                 "DebtorId, " & _
                 "FreightForwarderId, " & _
                 "CustomerPaymentMethodId, " & _
                 "MarketCreditNumber, " & _
                 "ExternalCustomerCode, " & _
                 "RegionId, " & _
                 "AccountingBranchId, " & _
                 "DefaultTransportCompanyId, " & _
                 "DefaultChargeableFreight, " & _
                 "SpecifyDespatchValidation, " & _
                 "StrictDespatchValidation, " & _
                 "StrictAllocationValidation, " & _
                 "DefaultSourceFacilityId, " & _
                 "MarketOrdersOnly, " & _
                 "DefaultTraderId, " & _
                 "DefaultOrderNotificationText, " & _
                 "PrintPalletTags, " & _
                 "ChargeOperationalCosts, " & _
                 "DefaultOperationalCostTemplateId, " & _
                 "ChargeFairTrade, " & _
                 "FreightChargeId, " & _
                 "DeliveryAddressId, " & _
                 "OrderProductsByDefault, " & _
                 "ShipToForMasterPO, " & _
                 "BillToForMasterPO, " & _
                 "PhoneNumber, " & _
                 "Email, " & _
                 "ContactPerson, " & _
                 "BillOfLadingText, " & _
                 "CarrierConfirmationText, " & _
                 "PickTicketText, " & _
                 "DeliveryNoteText, " & _
                 "UseEmailForInvoicing, " & _
                 "Blocked, " & _
                 "EnableMobileOrders, " & _
                 "ExternalPackagingAccount, " & _
                 "UseArrivalDatefor2icEffectiveDate, " & _
                 "EmptyContainerAccountId, " & _
                 "TrackEmptyContainers " & _
            "FROM [dbo].[Customer]"


        ' use generic method to build WHERE
        Dim sqlWHERE As String = String.Empty    ' default the query to nothing
        ' The empty sqlWHERE adds no extra condition, so any filtering comes from filterArgs
        ' inside CreateCommand. Using disposes the command once the DataTable is filled, and dt
        ' keeps the rows.
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, sqlWHERE)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim item As Customer
        For Each row As DataRow In dt.Rows
            ' Each row gets its own Customer on the same mSysArgs and mDbTransaction, so objects
            ' built here can read and save within the caller's transaction.
            item = New Customer(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            al.Add(item)
        Next

        ' The queryable wraps an in-memory array, so any Where or OrderBy the caller applies later
        ' runs over these loaded objects and not as SQL. If no rows come back, it is simply empty.
        Return al.ToArray().AsQueryable
    End Function


    ''' <summary>
    ''' This function returns a DataTable for viewing a collection of records.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        ' The parameterless overload uses default filter arguments, so the same client-type
        ' routing and SQL apply as when a caller passes its own.
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' This function returns a DataTable for viewing a collection of records.
    ''' </summary>
    ''' <param name="filterArgs">filterArgs.OptionalStringArgument = ""</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable
        ' Web clients and web services hand the whole request to DalvaVanProvider and return here.
        ' They never reach the OptionalStringArgument check or LIST_SQL below, so unsupported
        ' values are not rejected on this path.
        Select Case mSysArgs.ClientType
            ' Web clients and web services get the provider's DataTable straight back, with
            ' filterArgs passed as given.
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return dt
        End Select
        Dim SQL As String
        Dim SQL_ORDER_BY As String
        Dim sqlWHERE As String
        Dim optionalString As String = filterArgs.OptionalStringArgument
        ' VB string equality treats Nothing as equal to "", so an OptionalStringArgument of
        ' Nothing also takes the LIST_SQL branch. Any other value, such as "Active", throws before
        ' any SQL is built.
        Select Case optionalString
            Case Is = ""
                SQL = LIST_SQL
                SQL_ORDER_BY = LIST_SQL_ORDER_BY
                ' sqlWHERE stays empty here, so the WHERE that CreateCommand adds comes only from
                ' whereString.
                sqlWHERE = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the conditions held in filterArgs. It goes to CreateCommand
        ' separately from the base SQL and the ORDER BY so the command can put the pieces
        ' together.
        Dim whereString As String = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, whereString, SQL_ORDER_BY, sqlWHERE)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Overridden method for fetching a list for combo control.
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        ' A default FilterArguments is passed, so the combo list gets only the conditions that
        ' come from HideNullRecord and the default filter.
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Overridden method for fetching a list for combo control.
    ''' </summary>
    ''' <param name="filterArgs">filterArgs.OptionalStringArgument = ""</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SQL As String
        Dim SQL_ORDER_BY As String
        Dim sqlWHERE As String = ""
        Dim optionalString As String = filterArgs.OptionalStringArgument
        Select Case optionalString
            Case Is = ""
                sqlWHERE = ""
                SQL_ORDER_BY = ""
                SQL = "SELECT " & _
                " [dbo].[Customer].CustomerID As [ID], " & _
                "[dbo].[Entity].EntityName AS [Entity] " & _
                "FROM [dbo].[Customer] " & _
                " LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[Customer].EntityID = [dbo].[Entity].EntityId"
                ' Combo rows are sorted by entity name ascending. Customers without a matching
                ' Entity have a null name and sort together under the database's null ordering.
                SQL_ORDER_BY = " ORDER BY dbo.Entity.EntityName ASC"
                ' With HideNullRecord set, an Id greater-than -1 condition is written into the
                ' caller's filterArgs, so a row with ID -1 drops out of the list. The cast needs
                ' filterArgs to be a FilterArguments, and it throws for any other IFilterArguments
                ' implementation. The condition stays on that object after the call.
                If HideNullRecord Then
                    CType(filterArgs, FilterArguments).Id(">") = -1
                End If
                ' This is the SELECT the combo uses: ID, customer description and entity name. The
                ' LEFT OUTER JOIN keeps customers whose EntityID matches no Entity row and shows a
                ' null Entity for them.
                SQL = "SELECT " & _
                " [dbo].[Customer].CustomerID As [ID], " & _
                    "[dbo].[Customer].CustomerDescription As [Customer], " & _
                    "[dbo].[Entity].EntityName AS [Entity] " & _
                    "FROM [dbo].[Customer] " & _
                    " LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[Customer].EntityID = [dbo].[Entity].EntityId"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' This line has to run after the HideNullRecord step, because the Id condition added there
        ' only reaches the query if it is already in filterArgs when the WHERE string is built.
        Dim whereString As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload receives the final SQL, WHERE, ORDER BY and the empty sqlWHERE, and
        ' runs the combo query itself.
        Dim dt As DataTable = FetchListForComboControl(filterArgs, SQL, whereString, SQL_ORDER_BY, sqlWHERE)
        Return dt
    End Function


    ''' <summary>
    ''' CustomerCode is unique within datatable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' CustomerCode is the only field checked, so two rows with different descriptions but the
        ' same code count as duplicates.
        Dim strArray() As String = {"CustomerCode"}
        ' The field name is mapped before the check, so the comparison uses the column name the
        ' DataTable actually carries for CustomerCode.
        strArray = GetMappedFieldNames(strArray)
        ' The check runs over the rows already in datTable, not against the database, so a code
        ' that is unique in memory can still clash with a saved customer.
        Return Data.IsRecordUniqueInDataTable(datTable, row, strArray)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        ' An empty ORDER BY is passed on, so row order is left to the base FetchList and the
        ' database.
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with defaults, so callers may pass Nothing and still get
        ' the full unfiltered list.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim SQL As String
        Dim whereSql As String
        Dim sqlFromClause As String = ""
        Dim optionalString As String = filterArgs.OptionalStringArgument
        Select Case optionalString
            Case Is = ""
                SQL = "SELECT " & _
                    "[dbo].[Customer].CustomerID AS [ID], " & _
                    "[dbo].[Entity].EntityId, " & _
                    "[dbo].[Entity].EntityName AS [Entity], " & _
                    "[dbo].[CustomerGroup].CustomerGroupID, " & _
                    "[dbo].[CustomerGroup].CustomerGroupDescription AS [Group], " & _
                    "[dbo].[Customer].CustomerCode AS [Code], " & _
                    "[dbo].[Customer].CustomerDescription AS [Description], " & _
                    "[dbo].[Customer].LogisticsCustomer AS [Logistics], " & _
                    "[dbo].[Customer].DefaultCustomerCharge AS [Default Charge], " & _
                    "[dbo].[Customer].DeletedDate AS [Deleted Date], " & _
                    "[dbo].[Customer].ConcurTimeStamp AS [Concur Time Stamp], " & _
                    "[dbo].[OrderType].OrderTypeID, " & _
                    "[dbo].[OrderType].OrderTypeDescription AS [Order Type], " & _
                    "[dbo].[Customer].PackagingChargesApplicable AS [Packaging Charges Applicable], " & _
                    "[dbo].[Customer].HideGST AS [Hide GST], " & _
                    "[dbo].[Customer].FreightPayeeCode AS [Freight Payee Code], " & _
                    "[dbo].[Customer].LoadPriority AS [Load Priority], " & _
                    "[dbo].[PaymentTerms].PaymentTermsId, " & _
                    "[dbo].[PaymentTerms].PaymentTermsCode AS [Payment Terms], " & _
                    "[dbo].[Customer].BranchCode AS [Branch Code], " & _
                    "[dbo].[Customer].GLCode AS [GLCode], " & _
                    "[dbo].[Customer].GenerateSingleSalesInvoice AS [Generate Single Sales Invoice], " & _
                    "[dbo].[Customer].GenerateSingleDeliveryDocket AS [Generate Single Delivery Docket], " & _
                    "[dbo].[OrderImportFormat].OrderImportFormatId, " & _
                    "[dbo].[OrderImportFormat].OrderImportFormatCode AS [Order Import Format], " & _
                    "[dbo].[Customer].ExportCustomer AS [Export], " & _
                    "[dbo].[Customer].LevyExempt AS [Levy Exempt], " & _
                    "[dbo].[Debtor].DebtorId, " & _
                    "[dbo].[Debtor].DebtorDescription AS [Debtor], " & _
                    "[dbo].[FreightForwarder].FreightForwarderId, " & _
                    "[dbo].[FreightForwarder].FreightForwarderDescription AS [Freight Forwarder], " & _
                    "[dbo].[CustomerPaymentMethod].CustomerPaymentMethodId, " & _
                    "[dbo].[CustomerPaymentMethod].CustomerPaymentMethodDescription AS [Payment Method], " & _
                    "[dbo].[Customer].MarketCreditNumber AS [Market Credit Number], " & _
                    "[dbo].[Customer].ExternalCustomerCode AS [External Code], " & _
                    "[dbo].[Region].RegionId, " & _
                    "[dbo].[Region].RegionDescription AS [Region], " & _
                    "[dbo].[AccountingBranch].AccountingBranchId, " & _
                    "[dbo].[AccountingBranch].AccountingBranchDescription AS [Accounting Branch], " & _
                    "[dbo].[Customer].DefaultTransportCompanyId AS [Default Transport Company], " & _
                    "[dbo].[Customer].DefaultChargeableFreight AS [Default Chargeable Freight], " & _
                    "[dbo].[Customer].SpecifyDespatchValidation AS [Specify Despatch Validation], " & _
                    "[dbo].[Customer].StrictDespatchValidation AS [Strict Despatch Validation], " & _
                    "[dbo].[Customer].StrictAllocationValidation AS [Strict Allocation Validation], " & _
                    "[dbo].[Customer].DefaultSourceFacilityId AS [Default Source Facility], " & _
                    "[dbo].[Customer].MarketOrdersOnly AS [Market Orders Only], " & _
                    "[dbo].[Trader].TraderId, " & _
                    "[dbo].[Trader].TraderDescription AS [Default Trader], " & _
                    "[dbo].[Customer].DefaultOrderNotificationText AS [Default Order Notification Text], " & _
                    "[dbo].[Customer].PrintPalletTags AS [Print Pallet Tags], " & _
                    "[dbo].[Customer].ChargeOperationalCosts AS [Charge Operational Costs], " & _
                    "[dbo].[Customer].DefaultOperationalCostTemplateId AS [Default Operational Cost Template], " & _
                    "[dbo].[Customer].ChargeFairTrade AS [Charge Fair Trade], " & _
                    "[dbo].[FreightCharge].FreightChargeId, " & _
                    "[dbo].[FreightCharge].FreightChargeDescription AS [Freight Charge], " & _
                    "[dbo].[Customer].DeliveryAddressId AS [Delivery Address], " & _
                    "[dbo].[Customer].OrderProductsByDefault AS [Order Products By Default], " & _
                    "[dbo].[Customer].ShipToForMasterPO AS [Ship To For Master PO], " & _
                    "[dbo].[Customer].BillToForMasterPO AS [Bill To For Master PO], " & _
                    "[dbo].[Customer].PhoneNumber AS [Phone Number], " & _
                    "[dbo].[Customer].Email AS [Email], " & _
                    "[dbo].[Customer].ContactPerson AS [Contact Person], " & _
                    "[dbo].[Customer].BillOfLadingText AS [Bill Of Lading Text], " & _
                    "[dbo].[Customer].CarrierConfirmationText AS [Carrier Confirmation Text], " & _
                    "[dbo].[Customer].PickTicketText AS [Pick Ticket Text], " & _
                    "[dbo].[Customer].DeliveryNoteText AS [Delivery Note Text], " & _
                    "[dbo].[Customer].UseEmailForInvoicing AS [Use Email For Invoicing], " & _
                    "[dbo].[Customer].Blocked AS [Blocked], " & _
                    "[dbo].[Customer].EnableMobileOrders AS [Enable Mobile Orders], " & _
                    "[dbo].[Customer].ExternalPackagingAccount AS [External Packaging Account], " & _
                    "[dbo].[Customer].UseArrivalDatefor2icEffectiveDate AS [Use Arrival Datefor 2 ic Effective Date], " & _
                    "[dbo].[EmptyContainerAccount].EmptyContainerAccountId, " & _
                    "[dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Empty Container Account], " & _
                    "[dbo].[Customer].TrackEmptyContainers AS [Track Empty Containers] " & _
                    "FROM [dbo].[Customer] " & _
                    " INNER JOIN dbo.[Entity] ON [dbo].[Customer].[EntityID] = dbo.[Entity].[EntityId]" & _
                    " INNER JOIN dbo.[CustomerGroup] ON [dbo].[Customer].[CustomerGroupID] = dbo.[CustomerGroup].[CustomerGroupID]" & _
                    " INNER JOIN dbo.[OrderType] ON [dbo].[Customer].[OrderTypeID] = dbo.[OrderType].[OrderTypeID]" & _
                    " INNER JOIN dbo.[PaymentTerms] ON [dbo].[Customer].[PaymentTermsId] = dbo.[PaymentTerms].[PaymentTermsId]" & _
                    " INNER JOIN dbo.[OrderImportFormat] ON [dbo].[Customer].[OrderImportFormatId] = dbo.[OrderImportFormat].[OrderImportFormatId]" & _
                    " INNER JOIN dbo.[Debtor] ON [dbo].[Customer].[DebtorId] = dbo.[Debtor].[DebtorId]" & _
                    " INNER JOIN dbo.[FreightForwarder] ON [dbo].[Customer].[FreightForwarderId] = dbo.[FreightForwarder].[FreightForwarderId]" & _
                    " INNER JOIN dbo.[CustomerPaymentMethod] ON [dbo].[Customer].[CustomerPaymentMethodId] = dbo.[CustomerPaymentMethod].[CustomerPaymentMethodId]" & _
                    " INNER JOIN dbo.[Region] ON [dbo].[Customer].[RegionId] = dbo.[Region].[RegionId]" & _
                    " INNER JOIN dbo.[AccountingBranch] ON [dbo].[Customer].[AccountingBranchId] = dbo.[AccountingBranch].[AccountingBranchId]" & _
                    " INNER JOIN dbo.[Trader] ON [dbo].[Customer].[DefaultTraderId] = dbo.[Trader].[TraderId]" & _
                    " INNER JOIN dbo.[FreightCharge] ON [dbo].[Customer].[FreightChargeId] = dbo.[FreightCharge].[FreightChargeId]" & _
                    " INNER JOIN dbo.[EmptyContainerAccount] ON [dbo].[Customer].[EmptyContainerAccountId] = dbo.[EmptyContainerAccount].[EmptyContainerAccountId]"
                ' With sqlFromClause empty, the base FetchList gets no separate FROM text and uses
                ' the FROM already inside SQL.
                sqlFromClause = ""
                ' This is the SELECT that FetchList runs. Entity, CustomerGroup and OrderType are
                ' LEFT OUTER joins, so customers without them stay and show nulls. PaymentTerms,
                ' OrderImportFormat, Debtor, FreightForwarder and EmptyContainerAccount are INNER
                ' joins on Customer's keys. A customer whose DebtorId matches no Debtor row, for
                ' example, is left out of the list entirely.
                SQL = "SELECT        " & _
                    "Customer.CustomerID AS ID, " & _
                    "Customer.EntityID, " & _
                    "Entity.EntityName AS Entity, " & _
                    "Customer.CustomerGroupID, " & _
                    "CustomerGroup.CustomerGroupDescription AS [Group], " & _
                    "Customer.CustomerCode AS Code, " & _
                    "Customer.CustomerDescription AS Description, " & _
                    "Customer.DeletedDate AS [Deleted Date], " & _
                    "Customer.ConcurTimeStamp AS [Concur Time Stamp], " & _
                    "Customer.PackagingChargesApplicable AS [Packaging Charges Applicable], " & _
                    "Customer.FreightPayeeCode AS [Freight Payee Code], " & _
                    "Customer.LoadPriority AS [Load Priority], " & _
                    "PaymentTerms.PaymentTermsId, " & _
                    "PaymentTerms.PaymentTermsCode AS [Payment Terms], " & _
                    "Customer.GenerateSingleSalesInvoice AS [Generate Single Sales Invoice], " & _
                    "Customer.GenerateSingleDeliveryDocket AS [Generate Single Delivery Docket], " & _
                    "OrderImportFormat.OrderImportFormatCode AS [Order Import Format Code], " & _
                    "Customer.ExportCustomer AS [Export Customer], " & _
                    "Debtor.DebtorDescription AS Debtor, " & _
                    "FreightForwarder.FreightForwarderDescription AS [Freight Forwarder], " & _
                    "Customer.ExternalCustomerCode AS [External Customer Code], " & _
                    "[dbo].[Customer].PhoneNumber AS [Phone Number], " & _
                    "[dbo].[Customer].Email AS [Email], " & _
                    "[dbo].[Customer].ContactPerson AS [Contact Person], " & _
                    "[dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Empty Container Account] " & _
                    "FROM            Customer LEFT OUTER JOIN " & _
                    "Entity ON Customer.EntityID = Entity.EntityId LEFT OUTER JOIN " & _
                    "CustomerGroup ON Customer.CustomerGroupID = CustomerGroup.CustomerGroupID LEFT OUTER JOIN " & _
                    "OrderType ON Customer.OrderTypeID = OrderType.OrderTypeID INNER JOIN " & _
                    "PaymentTerms ON Customer.PaymentTermsId = PaymentTerms.PaymentTermsId INNER JOIN " & _
                    "OrderImportFormat ON Customer.OrderImportFormatId = OrderImportFormat.OrderImportFormatId INNER JOIN " & _
                    "Debtor ON Customer.DebtorId = Debtor.DebtorId INNER JOIN " & _
                    "FreightForwarder ON Customer.FreightForwarderId = FreightForwarder.FreightForwarderId INNER JOIN [dbo].[EmptyContainerAccount] ON [dbo].[Customer].[EmptyContainerAccountId] = dbo.[EmptyContainerAccount].[EmptyContainerAccountId]"
            Case Else
                ' Any OptionalStringArgument other than empty or Nothing throws, so adding a new
                ' list variant means adding a Case with its own SQL.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE comes only from filterArgs. The caller's orderBySql goes to the base FetchList
        ' as given, so its column names must match the aliases or table-qualified names in the
        ' SELECT above.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, SQL, whereSql, orderBySql, sqlFromClause)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim ds As DataSet
        ' Only web clients and web services can fetch a DataSet. fetchName and filterArgs go to
        ' DalvaVanProvider as given.
        Select Case mSysArgs.ClientType
            ' Web clients and web services send fetchName and filterArgs to DalvaVanProvider, and
            ' the DataSet it returns is passed back as is.
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                ds = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' The inner Select Case has only a Case Else, so every fetchName throws on a
                ' non-web client. The message names the fetchName and the runtime type name.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
        ' ds is only assigned on the web path, because the other path always throws before
        ' reaching this line.
        Return ds
    End Function

End Class
