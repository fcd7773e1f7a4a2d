' Gives the Supplier business object its list, lookup and count queries, compiled only when the
' VB6 symbol is not defined. FetchList builds a joined, display-oriented SELECT whose Marketer and
' ALRATRA columns depend on application settings, then hands it with a WHERE clause built from the
' filter arguments to the base FetchList. ListAsSuppliers and ListAsSuppliersWithProperties turn
' each returned row into a new Supplier that shares this instance's system arguments and
' transaction. The dataset and generic-operation methods forward to the DalvaVan provider for two
' client types and otherwise fail. The By-key wrappers pair an equality match on one foreign key
' with a DeletedDate lower bound and pass the filter to one of the base fetchers or counters.
#If VB6 Then
#Else
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class Supplier
    Inherits BaseBusinessClass
    Implements ICharacteristicType

    ''' <summary>
    ''' Most standard FetchList behaviour.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments,
                                        ByVal orderBySql As String) As Object

        ' A Nothing filter is swapped for an empty FilterArguments before anything reads it.
        ' Without this, filterArgs.OptionalStringArgument in the Select Case below and
        ' CreateWhereFromArrayList would both receive a null reference.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        ' Both are declared without a value because each branch of the Select Case below either
        ' assigns both or throws. No path can reach the final FetchList call with either one
        ' unassigned.
        Dim selectSql, fromSql As String

        ' Stays empty unless the ALRATRA setting is on, so the ALRATRACode column is left out of the
        ' list entirely rather than returned blank.
        Dim alratraSelect As String = ""
        If AppReg(mSysArgs).UseAlratraFunctionality Then
            alratraSelect = ", [dbo].[Supplier].ALRATRACode AS [ALRATRACode]"
        End If

        ' Works like alratraSelect. The Marketer description column appears only when
        ' MarketerBySupplier is on, but the INNER JOIN to Marketer below stays in the query either
        ' way. A supplier with no matching Marketer row is therefore dropped from the list even
        ' when the Marketer column is hidden.
        Dim marketerSelect As String = ""
        If AppReg(mSysArgs).MarketerBySupplier Then
            marketerSelect = ", [dbo].[Marketer].MarketerDescription AS [Marketer]"
        End If

        ' The optional string argument picks the query shape. It is compared with VB string rules,
        ' so a Nothing value matches the empty-string case just as "" does.
        Select Case filterArgs.OptionalStringArgument

            Case ""

                selectSql = "" &
                    "SELECT" &
                    " [dbo].[Supplier].SupplierId AS [ID]" &
                    ", [dbo].[Entity].EntityId" &
                    ", [dbo].[Entity].EntityName AS [Entity]" &
                    ", [dbo].[Supplier].SupplierCode AS [Code]" &
                    ", [dbo].[Supplier].SupplierDescription AS [Description]" &
                    ", [dbo].[Supplier].SelfTruck AS [Self Truck]" &
                    ", [dbo].[Supplier].ExternalSupplier AS [External]" &
                    ", [dbo].[Supplier].DeletedDate AS [Deleted Date]" &
                    ", [dbo].[Supplier].ConcurTimeStamp AS [Concur Time Stamp]" &
                    ", [dbo].[Supplier].LogisticsCustomer AS [Logistics Customer]" &
                    ", [dbo].[Supplier].DefaultCustomerCharge AS [Default Customer Charge]" &
                    ", [dbo].[Supplier].DefaultConsignmentType AS [Default Consignment Type]" &
                    ", [dbo].[Supplier].LabelAddressText AS [Label Address Text]" &
                    ", [dbo].[Supplier].HPin AS [HPin]" &
                    ", [dbo].[Supplier].PropertyNumber AS [Property Number]" &
                    ", [dbo].[Supplier].ExportSiteName AS [Export Site Name]" &
                    ", [dbo].[Supplier].ManualGrowerPayment AS [Manual Grower Payment]" &
                    ", [dbo].[Supplier].FreightPayeeCode AS [Freight Payee Code]" &
                    ", [dbo].[GrowingRegion].GrowingRegionId" &
                    ", [dbo].[GrowingRegion].GrowingRegionDescription AS [Growing Region]" &
                    ", [dbo].[Supplier].GrowerPaymentApplicable AS [Grower Payment Applicable]" &
                    ", [dbo].[Supplier].PackingChargeApplicable AS [Packing Charge Applicable]" &
                    ", [dbo].[Supplier].AllowMultiBatchPackruns AS [Allow Multi Batch Packruns]" &
                    ", [dbo].[Debtor].DebtorId" &
                    ", [dbo].[Debtor].DebtorDescription AS [Debtor]" &
                    ", [dbo].[Supplier].NzGapNumber AS [Nz Gap Number]" &
                    ", [dbo].[Supplier].NzGapExpiryDate AS [Nz Gap Expiry Date]" &
                    ", [dbo].[Supplier].DocProductionSite AS [Doc Production Site]" &
                    ", [dbo].[Supplier].InternalPackQuality AS [Internal Pack Quality]" &
                    ", [dbo].[Supplier].RequiresPickRate AS [Requires Pick Rate]" &
                    ", [dbo].[Supplier].InternalPickers AS [Internal Pickers]" &
                    ", [dbo].[PaymentTerms].PaymentTermsId" &
                    ", [dbo].[PaymentTerms].PaymentTermsCode AS [Payment Terms]" &
                    ", [dbo].[Supplier].ALRATRACode AS [ALRATRACode]" &
                    ", [dbo].[Supplier].ALRATRARegistered AS [ALRATRARegistered]" &
                    ", [dbo].[Marketer].MarketerId" &
                    ", [dbo].[Marketer].MarketerDescription AS [Marketer]" &
                    ", [dbo].[Supplier].Longitude AS [Longitude]" &
                    ", [dbo].[Supplier].Latitude AS [Latitude]" &
                    ", [dbo].[ScaleRebate].ScaleRebateId" &
                    ", [dbo].[ScaleRebate].ScaleRebateDescription AS [Scale Rebate]" &
                    ", [dbo].[Supplier].AccountingCode AS [Accounting Code]" &
                    ", [dbo].[Supplier].IsReceiptByVariety AS [Is Receipt By Variety]" &
                    ", [dbo].[AccountingBranch].AccountingBranchId" &
                    ", [dbo].[AccountingBranch].AccountingBranchDescription AS [Accounting Branch]" &
                    ", [dbo].[Supplier].SpecifySupplierModule AS [Specify Module]" &
                    ", [dbo].[Supplier].CommitmentToSupply AS [Commitment To Supply]" &
                    ", [dbo].[Supplier].DontChargeCosts AS [Dont Charge Costs]" &
                    ", [dbo].[Supplier].PaymentNote AS [Payment Note]" &
                    ", [dbo].[Supplier].GLCode AS [GLCode]" &
                    ", [dbo].[Supplier].GLDescription AS [GLDescription]" &
                    ", [dbo].[EmptyContainerAccount].EmptyContainerAccountId" &
                    ", [dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Empty Container Account]" &
                    " FROM [dbo].[Supplier] " &
                    " INNER JOIN dbo.[Entity]" &
                        " ON [dbo].[Supplier].[EntityId] = dbo.[Entity].[EntityId]" &
                    " INNER JOIN dbo.[GrowingRegion]" &
                        " ON [dbo].[Supplier].[GrowingRegionId] = dbo.[GrowingRegion].[GrowingRegionId]" &
                    " INNER JOIN dbo.[Debtor]" &
                        " ON [dbo].[Supplier].[DebtorId] = dbo.[Debtor].[DebtorId]" &
                    " INNER JOIN dbo.[PaymentTerms]" &
                        " ON [dbo].[Supplier].[PaymentTermsId] = dbo.[PaymentTerms].[PaymentTermsId]" &
                    " INNER JOIN dbo.[Marketer]" &
                        " ON [dbo].[Supplier].[MarketerId] = dbo.[Marketer].[MarketerId]" &
                    " INNER JOIN dbo.[ScaleRebate]" &
                        " ON [dbo].[Supplier].[ScaleRebateId] = dbo.[ScaleRebate].[ScaleRebateId]" &
                    " INNER JOIN dbo.[AccountingBranch]" &
                        " ON [dbo].[Supplier].[AccountingBranchId] = dbo.[AccountingBranch].[AccountingBranchId]" &
                    " INNER JOIN dbo.[EmptyContainerAccount]" &
                        " ON [dbo].[Supplier].[EmptyContainerAccountId] = dbo.[EmptyContainerAccount].[EmptyContainerAccountId]"

                ' The FROM clause and all joins are already part of selectSql. Nothing extra is
                ' passed as a separate from-clause to the base FetchList.
                fromSql = ""

                ' The two optional fragments are spliced in between Concur Time Stamp and
                ' Latitude, and each begins with its own leading comma. This keeps the column list
                ' valid whether they are present or not. With both settings off the text reads
                ' "... AS [Concur Time Stamp], [dbo].[Supplier].Latitude ...". With both on,
                ' Marketer comes before ALRATRACode. Raw key columns such as EntityId and DebtorId
                ' are returned unaliased beside their display names. Each of the six inner joins
                ' removes suppliers whose key finds no row in Entity, GrowingRegion, Debtor,
                ' PaymentTerms, Marketer or EmptyContainerAccount.
                selectSql = "" &
                    "SELECT" &
                    " [dbo].[Supplier].SupplierId AS [ID]" &
                    ", [dbo].[Supplier].SupplierDescription AS [Description]" &
                    ", [dbo].[Supplier].SupplierCode AS [Code]" &
                    ", [dbo].[Supplier].LabelAddressText AS [Label Address Text]" &
                    ", [dbo].[Supplier].NzGapNumber AS [Nz Gap Number]" &
                    ", [dbo].[Supplier].NzGapExpiryDate AS [Nz Gap Expiry Date]" &
                    ", [dbo].[Entity].EntityId" &
                    ", [dbo].[Entity].EntityName AS [Entity]" &
                    ", [dbo].[Supplier].HPin AS [HPin]" &
                    ", [dbo].[Supplier].ExportSiteName AS [Export Site Name]" &
                    ", [dbo].[GrowingRegion].GrowingRegionId" &
                    ", [dbo].[GrowingRegion].GrowingRegionDescription AS [Growing Region]" &
                    ", [dbo].[Supplier].PropertyNumber AS [Property Number]" &
                    ", [dbo].[Supplier].DocProductionSite AS [Doc Production Site]" &
                    ", [dbo].[Supplier].ManualGrowerPayment AS [Manual Grower Payment]" &
                    ", [dbo].[Supplier].FreightPayeeCode AS [Freight Payee Code]" &
                    ", [dbo].[Supplier].SelfTruck AS [Self Truck]" &
                    ", [dbo].[Supplier].ExternalSupplier AS [External]" &
                    ", [dbo].[Supplier].PackingChargeApplicable AS [Packing Charge Applicable]" &
                    ", [dbo].[Supplier].AllowMultiBatchPackruns AS [Allow Multi Batch Packruns]" &
                    ", [dbo].[Supplier].DontChargeCosts AS [Do Not Charge Operational Costs]" &
                    ", [dbo].[Supplier].GLCode AS [GL Code]" &
                    ", [dbo].[Supplier].GLDescription AS [GL Description]" &
                    ", [dbo].[Debtor].DebtorId" &
                    ", [dbo].[Debtor].DebtorDescription AS [Debtor]" &
                    ", [dbo].[Supplier].InternalPackQuality AS [Internal Pack Quality]" &
                    ", [dbo].[PaymentTerms].PaymentTermsId" &
                    ", [dbo].[PaymentTerms].PaymentTermsCode AS [Payment Terms]" &
                    ", [dbo].[Supplier].DeletedDate AS [Deleted Date]" &
                    ", [dbo].[Supplier].ConcurTimeStamp AS [Concur Time Stamp]" &
                    marketerSelect &
                    alratraSelect &
                    ", [dbo].[Supplier].Latitude AS [Latitude]" &
                    ", [dbo].[Supplier].Longitude AS [Longitude]" &
                    ", [dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Empty Container Account]" &
                    " FROM [dbo].[Supplier] " &
                    " INNER JOIN dbo.[Entity]" &
                        " ON [dbo].[Supplier].[EntityId] = dbo.[Entity].[EntityId]" &
                    " INNER JOIN dbo.[GrowingRegion]" &
                        " ON [dbo].[Supplier].[GrowingRegionId] = dbo.[GrowingRegion].[GrowingRegionId]" &
                    " INNER JOIN dbo.[Debtor]" &
                        " ON [dbo].[Supplier].[DebtorId] = dbo.[Debtor].[DebtorId]" &
                    " INNER JOIN dbo.[PaymentTerms]" &
                        " ON [dbo].[Supplier].[PaymentTermsId] = dbo.[PaymentTerms].[PaymentTermsId]" &
                    " INNER JOIN dbo.[Marketer]" &
                        " ON [dbo].[Supplier].[MarketerId] = dbo.[Marketer].[MarketerId]" &
                    " INNER JOIN dbo.[EmptyContainerAccount]" &
                        " ON [dbo].[Supplier].[EmptyContainerAccountId] = dbo.[EmptyContainerAccount].[EmptyContainerAccountId]"

            ' Any non-empty OptionalStringArgument lands here, for example "Combo". The exception
            ' text names the property but not the value that was rejected.
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is derived only from filterArgs. This is why the Nothing case at the top
        ' must first be replaced with an empty FilterArguments object.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        ' Calls the base-class overload that takes separate select, where, order-by and from
        ' parts. orderBySql passes through unchanged from the caller.
        Return FetchList(filterArgs,
                         selectSql,
                         whereSql,
                         orderBySql,
                         fromSql)
    End Function

    ''' <summary>
    ''' Fetch and return the specified dataset for the specified 'fetchName'.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' Only DalvaVan and WcfData clients are forwarded to DalvaVanProvider, with this object
        ' passed as the IDataObject. Every other client type reaches the Throw below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVan,
                 ISystemArguments.ClientTypeIndex.WcfData
                ' The provider receives this Supplier itself, cast to IDataObject, plus the
                ' caller's fetchName and filterArgs as given. Unlike FetchList, a Nothing
                ' filterArgs is not replaced here before forwarding.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject),
                                                             fetchName,
                                                             filterArgs)
        End Select
        ' Reached for every other client type, and it throws rather than returning an empty
        ' DataSet. For fetchName "Totals" on a Supplier the message is "FetchName = Totals is not
        ' supported for Supplier". GetType gives the runtime type, so a derived class would show
        ' its own name.
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Function

    ''' <summary>
    ''' Perform the specified operation passing the specified data as a string.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Forwards only for DalvaVan and WcfData clients. The provider's result and errmsg are
        ' returned unchanged.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVan,
                 ISystemArguments.ClientTypeIndex.WcfData
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject),
                                                                        methodName,
                                                                        szData,
                                                                        errmsg)
        End Select
        ' Unlike FetchDataSet, this path reports failure through the ByRef errmsg and a False
        ' result instead of throwing. For methodName "Merge" the caller receives "MethodName =
        ' Merge is not supported for Supplier".
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Function

    ''' <summary>
    ''' Perform the specified operation passing the specified data in a dataset.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' Has the same routing rule as the string overload: only DalvaVan and WcfData client types
        ' reach the provider. The DataSet is forwarded as the same reference, along with errMsg by
        ' reference, so the provider's message reaches the caller.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVan,
                 ISystemArguments.ClientTypeIndex.WcfData
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject),
                                                                        fetchName,
                                                                        dsData,
                                                                        errMsg)
        End Select
        ' The message says "FetchName" although the parameter is used as an operation name.
        ' Callers that parse this text see that wording for this overload only.
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Function

    ''' <summary>
    ''' Execute a query to fetch multiple records and return them as a List of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliers(
        ) As List(Of Supplier)

        ' Passes Nothing as the filter. The query then carries only the fixed column list and
        ' whatever Data.CreateCommand does with a null filter, with no DeletedDate bound added
        ' here.
        Return ListAsSuppliers(Nothing)
    End Function

    ''' <summary>
    ''' Execute a query to fetch multiple records and return them as a List of Supplier objects.
    ''' </summary>
    Private Function ListAsSuppliers(
            ByVal filterArgs As IFilterArguments
        ) As List(Of Supplier)

        ' The list is created before the query runs, so an empty result set yields an empty list
        ' rather than Nothing.
        Dim retv As New List(Of Supplier)

        ' The column list is the same as in GetOpenRecordSelect and uses the same unaliased names.
        ' Rows from this query therefore have the shape OpenRecordByDataRow expects from a
        ' single-record open. If a column is added to one list, it must be added to the other as
        ' well.
        Dim sql As String = "SELECT " &
            " SupplierId" &
            ", EntityId" &
            ", SupplierCode" &
            ", SupplierDescription" &
            ", SelfTruck" &
            ", ExternalSupplier" &
            ", DeletedDate" &
            ", CreatedDateTime" &
            ", ConcurTimeStamp" &
            ", LogisticsCustomer" &
            ", DefaultCustomerCharge" &
            ", DefaultConsignmentType" &
            ", LabelAddressText" &
            ", HPin" &
            ", PropertyNumber" &
            ", ExportSiteName" &
            ", ManualGrowerPayment" &
            ", FreightPayeeCode" &
            ", GrowingRegionId" &
            ", GrowerPaymentApplicable" &
            ", PackingChargeApplicable" &
            ", AllowMultiBatchPackruns" &
            ", DebtorId" &
            ", NzGapNumber" &
            ", NzGapExpiryDate" &
            ", DocProductionSite" &
            ", InternalPackQuality" &
            ", RequiresPickRate" &
            ", InternalPickers" &
            ", PaymentTermsId" &
            ", ALRATRACode" &
            ", ALRATRARegistered" &
            ", MarketerId" &
            ", Longitude" &
            ", Latitude" &
            ", ScaleRebateId" &
            ", AccountingCode" &
            ", IsReceiptByVariety" &
            ", AccountingBranchId" &
            ", SpecifySupplierModule" &
            ", CommitmentToSupply" &
            ", DontChargeCosts" &
            ", PaymentNote" &
            ", GLCode" &
            ", GLDescription" &
            ", EmptyContainerAccountId" &
            " FROM [dbo].[Supplier]"

        ' Left empty so that all filtering comes from filterArgs, which CreateCommand receives
        ' alongside the base SQL.
        Dim whereSql As String = String.Empty

        Dim dt As DataTable
        ' The command is created on this object's connection and current transaction, so the read
        ' takes part in that transaction. The Using block disposes the command once the DataTable
        ' has been filled.
        Using com As Common.DbCommand = Data.CreateCommand(Me.mDb,
                                                           Me.mDbTransaction,
                                                           filterArgs,
                                                           sql,
                                                           whereSql)
            ' mSysArgs and the transaction go along with the command, so execution uses the same
            ' context the command was built in.
            dt = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, com)
        End Using

        ' Each DataRow becomes exactly one new Supplier, in the order the table returns them. The
        ' order is not sorted here, because no ORDER BY is added.
        For Each row As System.Data.DataRow In dt.Rows
            ' Each new object gets this instance's system arguments and transaction. Any later
            ' save or open made through a returned Supplier therefore runs inside the same
            ' transaction as the list query.
            Dim obj As New Supplier(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            retv.Add(obj)
        Next

        Return retv
    End Function

    ''' <summary>
    ''' Returns the matching records as a list, ignoring any user defined fields and specifying fields in the supplied field list.
    ''' </summary>
    Public Function ListAsSuppliersWithProperties(ByVal filterArgs As IFilterArguments,
                                               ByVal propertyList As IEnumerable(Of String)) As List(Of Supplier)
        Dim retv As New List(Of Supplier)
        ' The base class builds the query from propertyList. The table may hold only the requested
        ' columns, and OpenRecordByDataRow is then applied to that narrower row shape.
        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        ' Uses the same row-to-object loop as ListAsSuppliers. Every returned object shares this
        ' instance's mSysArgs and mDbTransaction.
        For Each row As System.Data.DataRow In dt.Rows
            Dim obj As New Supplier(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            retv.Add(obj)
        Next

        Return retv
    End Function

#Region " Query Methods "

#Region " Suppliers By Entity "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByEntityId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        ' The indexed properties take the comparison operator as their argument and the compared
        ' value as the assignment. For example, SuppliersByEntityId(12, cutoff) asks for EntityId
        ' = 12 together with DeletedDate >= cutoff.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        ' Returns through the Suppliers queryable rather than a materialised list. The caller
        ' decides when and how the rows are enumerated.
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByEntityId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        ' Uses the same two conditions as SuppliersByEntityId, but returns rows in a DataTable
        ' through the base ListAsDataTable.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByEntityId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        ' Reaches the private ListAsSuppliers overload. The public parameterless version cannot
        ' pass a filter, so this is the route to a filtered List(Of Supplier).
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Builds the same Entity filter as the other By-Entity methods, but hands it to the base
    ''' FetchListForComboControl. The result is a DataTable shaped for a combo control rather than a
    ''' full record list.
    ''' </summary>
    Public Function FetchListForComboControlByEntityId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By DeletedDate "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByDeletedDate(ByVal value As DateTime) As IQueryable(Of Supplier)

        ' Only the lower bound on DeletedDate is set, with no key condition. For example, value =
        ' 1 March returns suppliers whose DeletedDate is 1 March or later.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        ' Applies the single DeletedDate >= value condition and returns DataTable rows from
        ' ListAsDataTable.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByDeletedDate(ByVal value As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        ' Yields one Supplier object per matching row, filtered only by DeletedDate >= value.
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Supplies combo-control rows with the same lone DeletedDate bound as the other methods in
    ''' this region.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By Growing Region "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByGrowingRegionId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        ' GrowingRegion is joined with an INNER JOIN in FetchList's display query. The key match
        ' set here is on the supplier's GrowingRegionId, as in the other By-key methods.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingRegionId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByGrowingRegionId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingRegionId("=") = value
        ' For example, ListAsDataTableByGrowingRegionId(3, cutoff) returns rows where
        ' GrowingRegionId = 3 and DeletedDate >= cutoff.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByGrowingRegionId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingRegionId("=") = value
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the GrowingRegion filter, but the result comes from the base FetchListForComboControl
    ''' rather than from FetchList.
    ''' </summary>
    Public Function FetchListForComboControlByGrowingRegionId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingRegionId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By Debtor "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByDebtorId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        ' Matches suppliers on DebtorId = value, bounded by DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByDebtorId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByDebtorId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        ' Uses the same DebtorId and DeletedDate filter, but materialises one Supplier per row
        ' through the private ListAsSuppliers.
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' This combo list is narrowed to one debtor's suppliers.
    ''' </summary>
    Public Function FetchListForComboControlByDebtorId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By PaymentTerms "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByPaymentTermsId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        ' Matches PaymentTermsId = value, with the usual DeletedDate lower bound.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByPaymentTermsId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        ' For example, value 7 with a cutoff date returns DataTable rows for suppliers whose
        ' PaymentTermsId is 7 and whose DeletedDate is on or after the cutoff.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByPaymentTermsId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Feeds the base combo fetch with the PaymentTerms filter.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentTermsId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By Marketer "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByMarketerId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        ' Filters on MarketerId whether or not the MarketerBySupplier setting is on. That setting
        ' only controls whether FetchList shows the Marketer description.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByMarketerId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByMarketerId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        ' Returns full Supplier objects for one marketer, bounded by DeletedDate.
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Supplies combo-control rows restricted to one MarketerId.
    ''' </summary>
    Public Function FetchListForComboControlByMarketerId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By ScaleRebate "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByScaleRebateId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        ' FetchList's display query does not join ScaleRebate. Filtering by ScaleRebateId still
        ' applies to the supplier's own column.
        filterArgs.ScaleRebateId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByScaleRebateId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        ' Returns the DataTable result of the ScaleRebateId = value and DeletedDate >= deletedDate
        ' filter.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByScaleRebateId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Supplies combo-control rows restricted to one ScaleRebateId.
    ''' </summary>
    Public Function FetchListForComboControlByScaleRebateId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By AccountingBranch "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByAccountingBranchId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        ' AccountingBranch is likewise absent from the joins in FetchList's display query. The
        ' condition set here applies to Supplier.AccountingBranchId.
        filterArgs.AccountingBranchId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByAccountingBranchId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByAccountingBranchId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        ' Returns Supplier objects for one accounting branch, built through the private list
        ' overload.
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Supplies combo-control rows restricted to one AccountingBranchId.
    ''' </summary>
    Public Function FetchListForComboControlByAccountingBranchId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Suppliers By EmptyContainerAccount "

    ''' <summary>
    ''' Return the Suppliers matching the specified values as queryable.
    ''' </summary>
    Public Function SuppliersByEmptyContainerAccountId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As IQueryable(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        ' FetchList's display query joins EmptyContainerAccount and shows its description, but not
        ' its Id. Here the Id is what gets matched.
        filterArgs.EmptyContainerAccountId("=") = value
        Return Suppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a dataTable.
    ''' </summary>
    Public Function ListAsDataTableByEmptyContainerAccountId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        ' For example, value 2 returns rows whose EmptyContainerAccountId = 2 and whose
        ' DeletedDate >= deletedDate.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Suppliers matching the specified values as a list of Supplier objects.
    ''' </summary>
    Public Function ListAsSuppliersByEmptyContainerAccountId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As List(Of Supplier)

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return ListAsSuppliers(filterArgs)
    End Function

    ''' <summary>
    ''' Supplies combo-control rows restricted to one EmptyContainerAccountId.
    ''' </summary>
    Public Function FetchListForComboControlByEmptyContainerAccountId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region " Record Count "

    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByEntityId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Builds the same two conditions as ListAsSuppliersByEntityId, then asks the base
        ' RecordCount for a number instead of fetching rows.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        ' Counts by the DeletedDate lower bound alone, matching the filter used by
        ' ListAsSuppliersByDeletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByGrowingRegionId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with GrowingRegionId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingRegionId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByDebtorId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with DebtorId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebtorId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByPaymentTermsId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with PaymentTermsId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByMarketerId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with MarketerId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByScaleRebateId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with ScaleRebateId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByAccountingBranchId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with AccountingBranchId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AccountingBranchId("=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Return the count of Suppliers matching the specified values.
    ''' </summary>
    Public Function RecordCountByEmptyContainerAccountId(ByVal value As Integer,
                                          ByVal deletedDate As DateTime) As Integer

        ' Counts suppliers with EmptyContainerAccountId = value and DeletedDate >= deletedDate.
        Dim filterArgs As New Supplier.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerAccountId("=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "Constructors"

    ''' <summary>
    ''' Each of the four constructors hands its arguments straight to the matching base constructor
    ''' and adds nothing of its own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The list methods use this two-argument form to create one Supplier per row, so each object
    ''' shares the caller's system arguments and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments,
                  ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' Runs the base set-up first, then applies this class's two settings. Because they are
    ''' assigned last in this call, they take effect for Supplier regardless of what the base step
    ''' assigned.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments,
                                      ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ' Sets the readable class name from ClassNameToText.
        Me.ClassNameAsWords = ClassNameToText
        ' Marks Supplier as having a DeletedDate column. This matches the DeletedDate bound that
        ' every By-key wrapper in this class sets.
        Me.UsesDeletedDate = True

    End Sub

#End Region

    ''' <summary>
    ''' Gets an 'OpenRecord' SELECT statement for the current class.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Uses plain column names with no aliases or joins, so foreign keys come back as Ids and
        ' CreatedDateTime is included. None of these appear in FetchList's display list. The
        ' statement has no WHERE clause, which leaves selecting a single record to the base class.
        Return "" &
            "SELECT " &
            " SupplierId" &
            ", EntityId" &
            ", SupplierCode" &
            ", SupplierDescription" &
            ", SelfTruck" &
            ", ExternalSupplier" &
            ", DeletedDate" &
            ", CreatedDateTime" &
            ", ConcurTimeStamp" &
            ", LogisticsCustomer" &
            ", DefaultCustomerCharge" &
            ", DefaultConsignmentType" &
            ", LabelAddressText" &
            ", HPin" &
            ", PropertyNumber" &
            ", ExportSiteName" &
            ", ManualGrowerPayment" &
            ", FreightPayeeCode" &
            ", GrowingRegionId" &
            ", GrowerPaymentApplicable" &
            ", PackingChargeApplicable" &
            ", AllowMultiBatchPackruns" &
            ", DebtorId" &
            ", NzGapNumber" &
            ", NzGapExpiryDate" &
            ", DocProductionSite" &
            ", InternalPackQuality" &
            ", RequiresPickRate" &
            ", InternalPickers" &
            ", PaymentTermsId" &
            ", ALRATRACode" &
            ", ALRATRARegistered" &
            ", MarketerId" &
            ", Longitude" &
            ", Latitude" &
            ", ScaleRebateId" &
            ", AccountingCode" &
            ", IsReceiptByVariety" &
            ", AccountingBranchId" &
            ", SpecifySupplierModule" &
            ", CommitmentToSupply" &
            ", DontChargeCosts" &
            ", PaymentNote" &
            ", GLCode" &
            ", GLDescription" &
            ", EmptyContainerAccountId" &
            " FROM [dbo].[Supplier]"
    End Function

End Class
#End If
