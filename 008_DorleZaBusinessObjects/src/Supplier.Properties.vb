' Maps the supplier's columns in mDataRow to typed properties and adds helpers to create, clone,
' look up and test for supplier records. Scalar properties read straight from the current row and
' write back to it, and string setters trim their input first. Each lookup property keeps one
' related business object in a private field and reloads it whenever the stored id no longer
' matches that object's ID. Each child-list property builds a new domain object on every read and
' asks it for the rows keyed to this supplier's ID. AddNew must run before any property is used on
' a new supplier, because it creates the row that every accessor reads.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports DorleZa.Interfaces

Partial Public Class Supplier
    Inherits BaseBusinessClass
    Implements ICharacteristicType

#Region "Fields"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Trim removes spaces at both ends before the value is stored, so " ABC123 " is saved as
    ''' "ABC123". Trim of Nothing gives an empty string, so clearing the field stores "" rather than
    ''' a database null. The StringLength(50) limit is checked on the value after trimming.
    ''' </summary>
    <DisplayName("Nz Gap Number")>
    <RadPropertyKey("[dbo].[Supplier]", "NzGapNumber")>
    <StringLength(50)>
    Public Property NzGapNumber As String
        Get
            Return mDataRow.Item("NzGapNumber")
        End Get
        Set(value As String)
            mDataRow.Item("NzGapNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the column's Object value to Date implicitly. The DisplayFormat only
    ''' changes how the date is shown, for example 5 March 2024 shows as 05/03/24; the full date is
    ''' still stored.
    ''' </summary>
    <DisplayName("Nz Gap Expiry Date")>
    <RadPropertyKey("[dbo].[Supplier]", "NzGapExpiryDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property NzGapExpiryDate As Date
        Get
            Return mDataRow.Item("NzGapExpiryDate")
        End Get
        Set(value As Date)
            mDataRow.Item("NzGapExpiryDate") = value
        End Set
    End Property

    <DisplayName("Doc Production Site")>
    <RadPropertyKey("[dbo].[Supplier]", "DocProductionSite")>
    <StringLength(20)>
    Public Property DocProductionSite As String
        Get
            Return mDataRow.Item("DocProductionSite")
        End Get
        Set(value As String)
            mDataRow.Item("DocProductionSite") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The Boolean flags that follow all work the same way: the getter converts the column value to
    ''' Boolean, the setter writes the value unchanged, and UIHint("CheckBox") asks the editor to
    ''' show a checkbox.
    ''' </summary>
    <DisplayName("Internal Pack Quality")>
    <RadPropertyKey("[dbo].[Supplier]", "InternalPackQuality")>
    <UIHint("CheckBox")>
    Public Property InternalPackQuality As Boolean
        Get
            Return mDataRow.Item("InternalPackQuality")
        End Get
        Set(value As Boolean)
            mDataRow.Item("InternalPackQuality") = value
        End Set
    End Property

    <DisplayName("Requires Pick Rate")>
    <RadPropertyKey("[dbo].[Supplier]", "RequiresPickRate")>
    <UIHint("CheckBox")>
    Public Property RequiresPickRate As Boolean
        Get
            Return mDataRow.Item("RequiresPickRate")
        End Get
        Set(value As Boolean)
            mDataRow.Item("RequiresPickRate") = value
        End Set
    End Property

    <DisplayName("Internal Pickers")>
    <RadPropertyKey("[dbo].[Supplier]", "InternalPickers")>
    <UIHint("CheckBox")>
    Public Property InternalPickers As Boolean
        Get
            Return mDataRow.Item("InternalPickers")
        End Get
        Set(value As Boolean)
            mDataRow.Item("InternalPickers") = value
        End Set
    End Property

    ''' <summary>
    ''' This is the foreign key behind the PaymentTerms property below. Changing it does not reload
    ''' anything right away; the related object is only reloaded the next time PaymentTerms is read.
    ''' </summary>
    <DisplayName("Payment Terms")>
    <RadPropertyKey("[dbo].[Supplier]", "PaymentTermsId")>
    <Required(ErrorMessage:="Payment Terms is required")>
    <UIHint("DDLPaymentTermss")>
    <RadListFilter(True, 0)>
    Public Property PaymentTermsId As Integer
        Get
            Return mDataRow.Item("PaymentTermsId")
        End Get
        Set(value As Integer)
            mDataRow.Item("PaymentTermsId") = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the PaymentTerms record that matches PaymentTermsId, loading it only when needed.
    ''' The same object is cached and reused across reads, so callers share one instance, and edits
    ''' they make to it stay on that instance until the id changes.
    ''' </summary>
    Public ReadOnly Property PaymentTerms As PaymentTerms
        Get
            ' On first access an empty PaymentTerms is created on the same system arguments and
            ' database transaction as this supplier, so any read it does belongs to that
            ' transaction. AddNew gives it a row before its ID is compared below.
            If _paymentTerms Is Nothing Then
                _paymentTerms = New PaymentTerms(mSysArgs, mDbTransaction)
                _paymentTerms.AddNew()
            End If
            With _paymentTerms
                ' The record is reloaded only when the ids differ. For example, if the cached
                ' object has ID 5 and PaymentTermsId is still 5, it is returned as it is; if
                ' PaymentTermsId has been set to 7, OpenRecord(7) runs.
                If CInt(.ID) <> PaymentTermsId Then
                    ' An id of -1 is treated as "no payment terms" and gives a blank record
                    ' instead of a database lookup.
                    If PaymentTermsId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(PaymentTermsId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Clearing the cache means the next read starts over with a fresh
                            ' object rather than returning a half-loaded one. The With block still
                            ' holds its own reference to the object, so .ClassNameAsWords in the
                            ' message below still works after the field is set to Nothing.
                            _paymentTerms = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentTerms
        End Get
    End Property

    <DisplayName("ALRATRACode")>
    <RadPropertyKey("[dbo].[Supplier]", "ALRATRACode")>
    <StringLength(50)>
    Public Property AlratraCode As String
        Get
            Return mDataRow.Item("ALRATRACode")
        End Get
        Set(value As String)
            mDataRow.Item("ALRATRACode") = Trim(value)
        End Set
    End Property

    <DisplayName("ALRATRARegistered")>
    <RadPropertyKey("[dbo].[Supplier]", "ALRATRARegistered")>
    <UIHint("CheckBox")>
    Public Property AlratraRegistered As Boolean
        Get
            Return mDataRow.Item("ALRATRARegistered")
        End Get
        Set(value As Boolean)
            mDataRow.Item("ALRATRARegistered") = value
        End Set
    End Property

    <DisplayName("Marketer")>
    <RadPropertyKey("[dbo].[Supplier]", "MarketerId")>
    <Required(ErrorMessage:="Marketer is required")>
    <UIHint("DDLMarketers")>
    <RadListFilter(True, 0)>
    Public Property MarketerId As Integer
        Get
            Return mDataRow.Item("MarketerId")
        End Get
        Set(value As Integer)
            mDataRow.Item("MarketerId") = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same cache-and-reload pattern as PaymentTerms, keyed on MarketerId. A failed open
    ''' clears the cache and throws an ApplicationException that includes the error text from the
    ''' load result.
    ''' </summary>
    Public ReadOnly Property Marketer As Marketer
        Get
            If _marketer Is Nothing Then
                _marketer = New Marketer(mSysArgs, mDbTransaction)
                _marketer.AddNew()
            End If
            With _marketer
                If CInt(.ID) <> MarketerId Then
                    If MarketerId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(MarketerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _marketer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _marketer
        End Get
    End Property

    <DisplayName("Longitude")>
    <RadPropertyKey("[dbo].[Supplier]", "Longitude")>
    <StringLength(20)>
    Public Property Longitude As String
        Get
            Return mDataRow.Item("Longitude")
        End Get
        Set(value As String)
            mDataRow.Item("Longitude") = Trim(value)
        End Set
    End Property

    <DisplayName("Latitude")>
    <RadPropertyKey("[dbo].[Supplier]", "Latitude")>
    <StringLength(20)>
    Public Property Latitude As String
        Get
            Return mDataRow.Item("Latitude")
        End Get
        Set(value As String)
            mDataRow.Item("Latitude") = Trim(value)
        End Set
    End Property

    <DisplayName("Scale Rebate")>
    <RadPropertyKey("[dbo].[Supplier]", "ScaleRebateId")>
    <Required(ErrorMessage:="Scale Rebate is required")>
    <UIHint("DDLScaleRebates")>
    <RadListFilter(True, 0)>
    Public Property ScaleRebateId As Integer
        Get
            Return mDataRow.Item("ScaleRebateId")
        End Get
        Set(value As Integer)
            mDataRow.Item("ScaleRebateId") = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same lazy pattern, keyed on ScaleRebateId: -1 gives a blank ScaleRebate, and any
    ''' other id that differs from the cached ID is opened from the database.
    ''' </summary>
    Public ReadOnly Property ScaleRebate As ScaleRebate
        Get
            If _scaleRebate Is Nothing Then
                _scaleRebate = New ScaleRebate(mSysArgs, mDbTransaction)
                _scaleRebate.AddNew()
            End If
            With _scaleRebate
                If CInt(.ID) <> ScaleRebateId Then
                    If ScaleRebateId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(ScaleRebateId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _scaleRebate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _scaleRebate
        End Get
    End Property

    <DisplayName("Accounting Code")>
    <RadPropertyKey("[dbo].[Supplier]", "AccountingCode")>
    <StringLength(20)>
    Public Property AccountingCode As String
        Get
            Return mDataRow.Item("AccountingCode")
        End Get
        Set(value As String)
            mDataRow.Item("AccountingCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Is Receipt By Variety")>
    <RadPropertyKey("[dbo].[Supplier]", "IsReceiptByVariety")>
    <UIHint("CheckBox")>
    Public Property IsReceiptByVariety As Boolean
        Get
            Return mDataRow.Item("IsReceiptByVariety")
        End Get
        Set(value As Boolean)
            mDataRow.Item("IsReceiptByVariety") = value
        End Set
    End Property

    <DisplayName("Accounting Branch")>
    <RadPropertyKey("[dbo].[Supplier]", "AccountingBranchId")>
    <Required(ErrorMessage:="Accounting Branch is required")>
    <UIHint("DDLAccountingBranchs")>
    <RadListFilter(True, 0)>
    Public Property AccountingBranchId As Integer
        Get
            Return mDataRow.Item("AccountingBranchId")
        End Get
        Set(value As Integer)
            mDataRow.Item("AccountingBranchId") = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same lazy pattern, keyed on AccountingBranchId. The related object shares this
    ''' supplier's database transaction, so a lookup inside an open transaction can see rows that
    ''' transaction has not yet committed.
    ''' </summary>
    Public ReadOnly Property AccountingBranch As AccountingBranch
        Get
            If _accountingBranch Is Nothing Then
                _accountingBranch = New AccountingBranch(mSysArgs, mDbTransaction)
                _accountingBranch.AddNew()
            End If
            With _accountingBranch
                If CInt(.ID) <> AccountingBranchId Then
                    If AccountingBranchId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(AccountingBranchId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _accountingBranch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _accountingBranch
        End Get
    End Property

    <DisplayName("Specify Module")>
    <RadPropertyKey("[dbo].[Supplier]", "SpecifySupplierModule")>
    <UIHint("CheckBox")>
    Public Property SpecifySupplierModule As Boolean
        Get
            Return mDataRow.Item("SpecifySupplierModule")
        End Get
        Set(value As Boolean)
            mDataRow.Item("SpecifySupplierModule") = value
        End Set
    End Property

    <DisplayName("Commitment To Supply")>
    <RadPropertyKey("[dbo].[Supplier]", "CommitmentToSupply")>
    <UIHint("CheckBox")>
    Public Property CommitmentToSupply As Boolean
        Get
            Return mDataRow.Item("CommitmentToSupply")
        End Get
        Set(value As Boolean)
            mDataRow.Item("CommitmentToSupply") = value
        End Set
    End Property

    <DisplayName("Dont Charge Costs")>
    <RadPropertyKey("[dbo].[Supplier]", "DontChargeCosts")>
    <UIHint("CheckBox")>
    Public Property DontChargeCosts As Boolean
        Get
            Return mDataRow.Item("DontChargeCosts")
        End Get
        Set(value As Boolean)
            mDataRow.Item("DontChargeCosts") = value
        End Set
    End Property

    ''' <summary>
    ''' MultilineText only changes the editor that is shown. The value is still trimmed on the way
    ''' in, so leading and trailing blank lines are removed as well.
    ''' </summary>
    <DisplayName("Payment Note")>
    <RadPropertyKey("[dbo].[Supplier]", "PaymentNote")>
    <DataType(DataType.MultilineText)>
    Public Property PaymentNote As String
        Get
            Return mDataRow.Item("PaymentNote")
        End Get
        Set(value As String)
            mDataRow.Item("PaymentNote") = Trim(value)
        End Set
    End Property

    <DisplayName("GLCode")>
    <RadPropertyKey("[dbo].[Supplier]", "GLCode")>
    <StringLength(50)>
    Public Property GlCode As String
        Get
            Return mDataRow.Item("GLCode")
        End Get
        Set(value As String)
            mDataRow.Item("GLCode") = Trim(value)
        End Set
    End Property

    <DisplayName("GLDescription")>
    <RadPropertyKey("[dbo].[Supplier]", "GLDescription")>
    <StringLength(50)>
    Public Property GlDescription As String
        Get
            Return mDataRow.Item("GLDescription")
        End Get
        Set(value As String)
            mDataRow.Item("GLDescription") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new Despatch helper and runs a new query by this supplier's ID and
    ''' CreatedDateTime, with no caching. A caller that loops over this list should store it in a
    ''' local variable instead of reading the property again and again. The other child-list
    ''' properties below behave the same way.
    ''' </summary>
    Public ReadOnly Property Despatchs As List(Of Despatch)
        Get
            Dim domainClass As New Despatch(mSysArgs, mDbTransaction)
            Return domainClass.ListAsDespatchsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchAllocatePartPallets As List(Of DespatchAllocatePartPallet)
        Get
            Dim domainClass As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
            Return domainClass.ListAsDespatchAllocatePartPalletsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' This and EmptyContainerTransactions pass this supplier's own ID as the empty-container
    ''' account id, not EmptyContainerAccountId.
    ''' </summary>
    Public ReadOnly Property EmptyContainerBalances As List(Of EmptyContainerBalance)
        Get
            Dim domainClass As New EmptyContainerBalance(mSysArgs, mDbTransaction)
            Return domainClass.ListAsEmptyContainerBalancesByEmptyContainerAccountId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property EmptyContainerTransactions As List(Of EmptyContainerTransaction)
        Get
            Dim domainClass As New EmptyContainerTransaction(mSysArgs, mDbTransaction)
            Return domainClass.ListAsEmptyContainerTransactionsByEmptyContainerAccountId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property GrowerReturns As List(Of GrowerReturn)
        Get
            Dim domainClass As New GrowerReturn(mSysArgs, mDbTransaction)
            Return domainClass.ListAsGrowerReturnsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsReceipts As List(Of InwardsReceipt)
        Get
            Dim domainClass As New InwardsReceipt(mSysArgs, mDbTransaction)
            Return domainClass.ListAsInwardsReceiptsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Unlike most of the child lists, this query receives only the supplier ID, with no
    ''' CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property InwardsTranss As List(Of InwardsTrans)
        Get
            Dim domainClass As New InwardsTrans(mSysArgs, mDbTransaction)
            Return domainClass.ListAsInwardsTranssBySupplierId(ID)
        End Get
    End Property

    ''' <summary>
    ''' Packruns are matched on their product owner id, using this supplier's ID as that owner.
    ''' </summary>
    Public ReadOnly Property Packruns As List(Of Packrun)
        Get
            Dim domainClass As New Packrun(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPackrunsByProductOwnerId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentInvoices As List(Of PaymentInvoice)
        Get
            Dim domainClass As New PaymentInvoice(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPaymentInvoicesBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolCosts As List(Of PaymentPoolCost)
        Get
            Dim domainClass As New PaymentPoolCost(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPaymentPoolCostsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSuppliers As List(Of PaymentPoolSupplier)
        Get
            Dim domainClass As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPaymentPoolSuppliersBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSupplierCostLines As List(Of PaymentPoolSupplierCostLine)
        Get
            Dim domainClass As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPaymentPoolSupplierCostLinesBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSupplierPaymentLines As List(Of PaymentPoolSupplierPaymentLine)
        Get
            Dim domainClass As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPaymentPoolSupplierPaymentLinesBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderGroups As List(Of PurchaseOrderGroup)
        Get
            Dim domainClass As New PurchaseOrderGroup(mSysArgs, mDbTransaction)
            Return domainClass.ListAsPurchaseOrderGroupsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SeedBatchs As List(Of SeedBatch)
        Get
            Dim domainClass As New SeedBatch(mSysArgs, mDbTransaction)
            Return domainClass.ListAsSeedBatchsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ServiceInvoices As List(Of ServiceInvoice)
        Get
            Dim domainClass As New ServiceInvoice(mSysArgs, mDbTransaction)
            Return domainClass.ListAsServiceInvoicesBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ServiceInvoiceTemplateDefaults As List(Of ServiceInvoiceTemplateDefault)
        Get
            Dim domainClass As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
            Return domainClass.ListAsServiceInvoiceTemplateDefaultsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SupplierModules As List(Of SupplierModule)
        Get
            Dim domainClass As New SupplierModule(mSysArgs, mDbTransaction)
            Return domainClass.ListAsSupplierModulesBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SupplierProductDeductionDefaults As List(Of SupplierProductDeductionDefault)
        Get
            Dim domainClass As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
            Return domainClass.ListAsSupplierProductDeductionDefaultsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SupplierSpecificBrands As List(Of SupplierSpecificBrand)
        Get
            Dim domainClass As New SupplierSpecificBrand(mSysArgs, mDbTransaction)
            Return domainClass.ListAsSupplierSpecificBrandsBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SupplierSpecificVarietys As List(Of SupplierSpecificVariety)
        Get
            Dim domainClass As New SupplierSpecificVariety(mSysArgs, mDbTransaction)
            Return domainClass.ListAsSupplierSpecificVarietysBySupplierId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Like InwardsTranss, this query is filtered only by supplier ID.
    ''' </summary>
    Public ReadOnly Property TransPacks As List(Of TransPack)
        Get
            Dim domainClass As New TransPack(mSysArgs, mDbTransaction)
            Return domainClass.ListAsTransPacksBySupplierId(ID)
        End Get
    End Property

    ''' <summary>
    ''' Unlike PaymentTerms, Marketer, ScaleRebate and AccountingBranch, this key has no Required
    ''' attribute, so validation accepts a supplier with no empty container account set.
    ''' </summary>
    <DisplayName("Empty Container Account")>
    <RadPropertyKey("[dbo].[Supplier]", "EmptyContainerAccountId")>
    <UIHint("DDLEmptyContainerAccounts")>
    <RadListFilter(True, 0)>
    Public Property EmptyContainerAccountId As Integer
        Get
            Return mDataRow.Item("EmptyContainerAccountId")
        End Get
        Set(value As Integer)
            mDataRow.Item("EmptyContainerAccountId") = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same lazy pattern, keyed on EmptyContainerAccountId. An id of -1 gives a blank
    ''' account object instead of a database lookup.
    ''' </summary>
    Public ReadOnly Property EmptyContainerAccount As EmptyContainerAccount
        Get
            If _emptyContainerAccount Is Nothing Then
                _emptyContainerAccount = New EmptyContainerAccount(mSysArgs, mDbTransaction)
                _emptyContainerAccount.AddNew()
            End If
            With _emptyContainerAccount
                If CInt(.ID) <> EmptyContainerAccountId Then
                    If EmptyContainerAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(EmptyContainerAccountId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _emptyContainerAccount = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _emptyContainerAccount
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Resets this object to an unsaved supplier. The flags are cleared before the new row replaces
    ''' the old one, so no state from a previously loaded record carries over.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The row has to exist before any column is written; every property accessor reads
        ' mDataRow, so they all need this row.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        ' DeletedDate gets the library's empty-date constant instead of a database null, so a new
        ' record starts out not deleted. CreatedDateTime is set to the local clock time.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but marks the object as new and sets SupplierId to 0,
    ''' so the next save is handled as a new record. CreatedDateTime and the other columns keep the
    ''' values copied from the source record.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SupplierId") = 0
    End Sub

    ''' <summary>
    ''' Defers to the base class, which runs the existence check for the given filter.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks whether a supplier with the given id exists, by building an equality filter on Id and
    ''' passing it to the filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id returns False straight away, without building a filter or running a query.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Fills the caller's row from a blank Supplier row, so it gets this table's column defaults
    ''' for the listed fields. The row is passed ByRef, so the base overload may replace it
    ''' entirely.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim vNewRow As DataRow
        ' A throwaway Supplier is created only to get a NewRow from its data table, which carries
        ' the table's schema. It shares this object's system arguments and transaction.
        vNewRow = New Supplier(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, vNewRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks up a supplier's id from its code by calling the generic base lookup with Integer as
    ''' the id type.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns a new array built from FieldNames; callers that change it do not change FieldNames
    ''' itself.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Defers to the base class, which opens the record matching the filter. The supplier-code
    ''' helper below goes through this method.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the supplier whose code exactly equals supplierCode. The result is returned as an
    ''' IMethodResult instead of thrown, so callers must check its status before reading any
    ''' properties.
    ''' </summary>
    Public Function OpenRecordBySupplierCode(supplierCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The filter object is new, so clearing it only makes certain that the supplier-code
            ' equality is the only condition applied.
            .ClearFilterParameters()
            .SupplierCode("=") = supplierCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Builds the same exact-match supplier-code filter as OpenRecordBySupplierCode, but only asks
    ''' whether such a record exists, without loading it into this object.
    ''' </summary>
    Public Function RecordExistsForSupplierCode(supplierCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SupplierCode("=") = supplierCode
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Saving is left entirely to the base class; this supplier adds no checks or extra steps of
    ''' its own before or after the save.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

#End Region

End Class
