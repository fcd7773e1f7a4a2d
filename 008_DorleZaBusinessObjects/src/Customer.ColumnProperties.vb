' Exposes the customer's database columns as typed properties that read and write `mDataRow`
' directly, with data-annotation attributes supplying labels, length limits, required messages and
' editor hints. Each foreign-key integer that has a matching related-object property backs a
' lazily built business object. That object is created on first read, reused while its `ID`
' matches the key, reopened when the key changes, and reset to a new record when the key is -1.
' Every related object is built with the customer's own `mSysArgs` and `mDbTransaction`, so its
' reads run in the same context and transaction as the customer.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Partial Public Class Customer
    Inherits BaseBusinessClass
    Implements ICharacteristicType

    ''' <summary>
    ''' `DisplayName` gives the label, and `RadPropertyKey` pairs the property with the Customer
    ''' table's OrderTypeID column. `Required` carries the validation message, and `UIHint` names
    ''' the "DDLOrderTypes" editor template for drop-down editing. The same attribute set is
    ''' repeated on the other lookup keys below.
    ''' </summary>
    <DisplayName("Order Type"),
     RadPropertyKey("[dbo].[Customer]", "OrderTypeID"),
     Required(ErrorMessage:="Order Type is required"),
     UIHint("DDLOrderTypes"),
     RadListFilter(True, 0)>
    Public Property OrderTypeId() As Integer
        Get
            ' The row value is an Object that is implicitly converted to Integer here, so a DBNull
            ' in this column raises an InvalidCastException rather than returning 0.
            Return mDataRow("OrderTypeID")
        End Get
        Set(value As Integer)
            ' Only the row is changed here; the cached OrderType object is not touched until
            ' OrderType is next read and notices the new key.
            mDataRow("OrderTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the OrderType record that OrderTypeId points at, loading it on demand and caching it
    ''' in `_orderType` for later reads.
    ''' </summary>
    Public ReadOnly Property OrderType() As OrderType
        Get
            ' On first access a blank record is created so that `.ID` can be read safely in the
            ' comparison below.
            If _orderType Is Nothing Then
                _orderType = New OrderType(mSysArgs, mDbTransaction)
                _orderType.AddNew()
            End If
            With _orderType
                ' The cache is hit only when the loaded record's ID equals the key. For example,
                ' with `.ID` = 3 and OrderTypeId = 3 nothing is loaded, while OrderTypeId = 8
                ' triggers OpenRecord(8).
                If CInt(.ID) <> OrderTypeId Then
                    ' A key of -1 means no order type is chosen, so the cached object is reset to
                    ' a new blank record instead of being looked up.
                    If OrderTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        ' OpenRecord reports failure through the returned `IMethodResult` rather
                        ' than by throwing, so the status has to be checked explicitly.
                        objResult = .OpenRecord(OrderTypeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the field means the next read starts again from a fresh
                            ' object instead of reusing one left in a half-opened state.
                            _orderType = Nothing
                            ' `With` evaluated `_orderType` once at its start, so
                            ' `.ClassNameAsWords` still reads from the failed object even though
                            ' the field has just been set to Nothing.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' The same instance is returned on each read while the key is unchanged, so callers
            ' holding it see it reloaded in place when the key later changes.
            Return _orderType
        End Get
    End Property

    ''' <summary>
    ''' Boolean flag stored in its own column. The "CheckBox" hint selects a check-box editor, and
    ''' no `Required` attribute is needed because a Boolean always has a value.
    ''' </summary>
    <DisplayName("Packaging Charges Applicable"),
     RadPropertyKey("[dbo].[Customer]", "PackagingChargesApplicable"),
     UIHint("CheckBox")>
    Public Property PackagingChargesApplicable() As Boolean
        Get
            ' As with the integer keys, a DBNull here would fail the implicit conversion to
            ' Boolean.
            Return mDataRow("PackagingChargesApplicable")
        End Get
        Set(value As Boolean)
            mDataRow("PackagingChargesApplicable") = value
        End Set
    End Property

    <DisplayName("Hide GST"),
     RadPropertyKey("[dbo].[Customer]", "HideGST"),
     UIHint("CheckBox")>
    Public Property HideGst() As Boolean
        Get
            Return mDataRow("HideGST")
        End Get
        Set(value As Boolean)
            mDataRow("HideGST") = value
        End Set
    End Property

    ''' <summary>
    ''' `StringLength(10)` declares the maximum length for validation. The setter itself does not
    ''' check it; it only trims the value.
    ''' </summary>
    <DisplayName("Freight Payee Code"),
     RadPropertyKey("[dbo].[Customer]", "FreightPayeeCode"),
     StringLength(10),
     Required(ErrorMessage:="Freight Payee Code is required")>
    Public Property FreightPayeeCode() As String
        Get
            Return mDataRow("FreightPayeeCode")
        End Get
        Set(value As String)
            ' Trim strips leading and trailing spaces, so " AB12 " is stored as "AB12", and VB's
            ' Trim turns Nothing into an empty string rather than failing.
            mDataRow("FreightPayeeCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Plain integer column with no lookup editor or related-object property, stored exactly as
    ''' given.
    ''' </summary>
    <DisplayName("Load Priority"),
     RadPropertyKey("[dbo].[Customer]", "LoadPriority"),
     Required(ErrorMessage:="Load Priority is required")>
    Public Property LoadPriority() As Integer
        Get
            Return mDataRow("LoadPriority")
        End Get
        Set(value As Integer)
            mDataRow("LoadPriority") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for the PaymentTerms record. Its `UIHint` names the "DDLPaymentTermss" template, which
    ''' is the spelling the editor lookup will use.
    ''' </summary>
    <DisplayName("Payment Terms"),
    RadPropertyKey("[dbo].[Customer]", "PaymentTermsId"),
    Required(ErrorMessage:="Payment Terms is required"),
    UIHint("DDLPaymentTermss"),
    RadListFilter(True, 0)>
    Public Property PaymentTermsId() As Integer
        Get
            Return mDataRow("PaymentTermsId")
        End Get
        Set(value As Integer)
            mDataRow("PaymentTermsId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same load-on-demand pattern as OrderType, caching the loaded record in
    ''' `_paymentTerms`.
    ''' </summary>
    Public ReadOnly Property PaymentTerms() As PaymentTerms
        Get
            If _paymentTerms Is Nothing Then
                _paymentTerms = New PaymentTerms(mSysArgs, mDbTransaction)
                _paymentTerms.AddNew()
            End If
            With _paymentTerms
                ' If PaymentTermsId was set to 12 while the cached record holds ID 4, this
                ' mismatch forces OpenRecord(12) on the next read.
                If CInt(.ID) <> PaymentTermsId Then
                    If PaymentTermsId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(PaymentTermsId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The failed object is dropped so that a later read does not return
                            ' stale or partly loaded payment terms.
                            _paymentTerms = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentTerms
        End Get
    End Property

    ''' <summary>
    ''' Required, trimmed text column limited to 10 characters by its annotation.
    ''' </summary>
    <DisplayName("Branch Code"),
     RadPropertyKey("[dbo].[Customer]", "BranchCode"),
     StringLength(10),
     Required(ErrorMessage:="Branch Code is required")>
    Public Property BranchCode() As String
        Get
            Return mDataRow("BranchCode")
        End Get
        Set(value As String)
            ' Trimming before storing means values that differ only in padding end up identical in
            ' the row.
            mDataRow("BranchCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The general ledger code allows up to 50 characters, five times the limit on BranchCode.
    ''' </summary>
    <DisplayName("GLCode"),
    RadPropertyKey("[dbo].[Customer]", "GLCode"),
    StringLength(50),
    Required(ErrorMessage:="GLCode is required")>
    Public Property GlCode() As String
        Get
            Return mDataRow("GLCode")
        End Get
        Set(value As String)
            ' Same trimming rule as the other text setters; a Nothing value is stored as an empty
            ' string.
            mDataRow("GLCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Flag held on the customer row; nothing in this class reads it.
    ''' </summary>
    <DisplayName("Generate Single Sales Invoice"),
     RadPropertyKey("[dbo].[Customer]", "GenerateSingleSalesInvoice"),
     UIHint("CheckBox")>
    Public Property GenerateSingleSalesInvoice() As Boolean
        Get
            Return mDataRow("GenerateSingleSalesInvoice")
        End Get
        Set(value As Boolean)
            mDataRow("GenerateSingleSalesInvoice") = value
        End Set
    End Property

    <DisplayName("Generate Single Delivery Docket"),
     RadPropertyKey("[dbo].[Customer]", "GenerateSingleDeliveryDocket"),
     UIHint("CheckBox")>
    Public Property GenerateSingleDeliveryDocket() As Boolean
        Get
            Return mDataRow("GenerateSingleDeliveryDocket")
        End Get
        Set(value As Boolean)
            mDataRow("GenerateSingleDeliveryDocket") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for the order import format. It is edited through the "DDLOrderImportFormats" drop-down
    ''' and resolved by OrderImportFormat below.
    ''' </summary>
    <DisplayName("Order Import Format"),
     RadPropertyKey("[dbo].[Customer]", "OrderImportFormatId"),
     Required(ErrorMessage:="Order Import Format is required"),
     UIHint("DDLOrderImportFormats"),
     RadListFilter(True, 0)>
    Public Property OrderImportFormatId() As Integer
        Get
            Return mDataRow("OrderImportFormatId")
        End Get
        Set(value As Integer)
            mDataRow("OrderImportFormatId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the OrderImportFormat record matching OrderImportFormatId, cached in
    ''' `_orderImportFormat`.
    ''' </summary>
    Public ReadOnly Property OrderImportFormat() As OrderImportFormat
        Get
            If _orderImportFormat Is Nothing Then
                _orderImportFormat = New OrderImportFormat(mSysArgs, mDbTransaction)
                _orderImportFormat.AddNew()
            End If
            With _orderImportFormat
                ' `CInt` is applied to `.ID` so the comparison is numeric whatever type the ID
                ' property exposes.
                If CInt(.ID) <> OrderImportFormatId Then
                    If OrderImportFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(OrderImportFormatId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Resetting before the throw keeps the cache consistent with the rule
                            ' that a non-Nothing field holds either a blank or a successfully
                            ' opened record.
                            _orderImportFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderImportFormat
        End Get
    End Property

    ''' <summary>
    ''' The display label is "Export", while the underlying column is ExportCustomer.
    ''' </summary>
    <DisplayName("Export"),
     RadPropertyKey("[dbo].[Customer]", "ExportCustomer"),
     UIHint("CheckBox")>
    Public Property ExportCustomer() As Boolean
        Get
            Return mDataRow("ExportCustomer")
        End Get
        Set(value As Boolean)
            mDataRow("ExportCustomer") = value
        End Set
    End Property

    <DisplayName("Levy Exempt"),
     RadPropertyKey("[dbo].[Customer]", "LevyExempt"),
     UIHint("CheckBox")>
    Public Property LevyExempt() As Boolean
        Get
            Return mDataRow("LevyExempt")
        End Get
        Set(value As Boolean)
            mDataRow("LevyExempt") = value
        End Set
    End Property

    ''' <summary>
    ''' Optional multi-line text. It is the only getter in this file that guards against DBNull.
    ''' </summary>
    <DisplayName("Order Comment"),
     RadPropertyKey("[dbo].[Customer]", "OrderComment"),
     DataType(DataType.MultilineText)>
    Public Property OrderComment() As String
        Get
            ' A NULL column is reported as an empty string, so callers never receive DBNull or an
            ' exception for a missing comment.
            If IsDBNull(mDataRow("OrderComment")) Then
                Return String.Empty
            Else
                Return mDataRow("OrderComment")
            End If
        End Get
        Set(value As String)
            ' An empty or all-space comment is stored as "", not as DBNull, so a comment once
            ' written never reads back as NULL through this setter.
            mDataRow("OrderComment") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Key of the debtor record, edited through the "DDLDebtors" drop-down.
    ''' </summary>
    <DisplayName("Debtor"),
    RadPropertyKey("[dbo].[Customer]", "DebtorId"),
    Required(ErrorMessage:="Debtor is required"),
    UIHint("DDLDebtors"),
    RadListFilter(True, 0)>
    Public Property DebtorId() As Integer
        Get
            Return mDataRow("DebtorId")
        End Get
        Set(value As Integer)
            mDataRow("DebtorId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads and caches the Debtor record for DebtorId, inside the customer's transaction.
    ''' </summary>
    Public ReadOnly Property Debtor() As Debtor
        Get
            If _debtor Is Nothing Then
                _debtor = New Debtor(mSysArgs, mDbTransaction)
                _debtor.AddNew()
            End If
            With _debtor
                ' For example, with DebtorId = 7 and a cached debtor at ID 5, OpenRecord(7) is
                ' called. If DebtorId is then set back to 5, the object is reopened again, because
                ' only the most recent record is kept.
                If CInt(.ID) <> DebtorId Then
                    If DebtorId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(DebtorId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' After this reset, the exception carries the debtor's readable class
                            ' name together with the `ErrorMessage` from OpenRecord.
                            _debtor = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _debtor
        End Get
    End Property

    ''' <summary>
    ''' Key of the freight forwarder, edited through the "DDLFreightForwarders" list.
    ''' </summary>
    <DisplayName("Freight Forwarder"),
     RadPropertyKey("[dbo].[Customer]", "FreightForwarderId"),
     Required(ErrorMessage:="Freight Forwarder is required"),
     UIHint("DDLFreightForwarders"),
     RadListFilter(True, 0)>
    Public Property FreightForwarderId() As Integer
        Get
            Return mDataRow("FreightForwarderId")
        End Get
        Set(value As Integer)
            mDataRow("FreightForwarderId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rules as the other related records: blank on first use, reopened on a key
    ''' change, and reset on -1.
    ''' </summary>
    Public ReadOnly Property FreightForwarder() As FreightForwarder
        Get
            If _freightForwarder Is Nothing Then
                _freightForwarder = New FreightForwarder(mSysArgs, mDbTransaction)
                _freightForwarder.AddNew()
            End If
            With _freightForwarder
                ' A matching ID skips the database entirely, so repeated reads of FreightForwarder
                ' within one request cost nothing extra.
                If CInt(.ID) <> FreightForwarderId Then
                    If FreightForwarderId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(FreightForwarderId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _freightForwarder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightForwarder
        End Get
    End Property

    ''' <summary>
    ''' The property is labelled "Payment Method" but maps to the CustomerPaymentMethodId column.
    ''' </summary>
    <DisplayName("Payment Method"),
     RadPropertyKey("[dbo].[Customer]", "CustomerPaymentMethodId"),
     Required(ErrorMessage:="Payment Method is required"),
     UIHint("DDLCustomerPaymentMethods"),
     RadListFilter(True, 0)>
    Public Property CustomerPaymentMethodId() As Integer
        Get
            Return mDataRow("CustomerPaymentMethodId")
        End Get
        Set(value As Integer)
            mDataRow("CustomerPaymentMethodId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves CustomerPaymentMethodId into its business object, caching it in
    ''' `_customerPaymentMethod`.
    ''' </summary>
    Public ReadOnly Property CustomerPaymentMethod() As CustomerPaymentMethod
        Get
            If _customerPaymentMethod Is Nothing Then
                _customerPaymentMethod = New CustomerPaymentMethod(mSysArgs, mDbTransaction)
                _customerPaymentMethod.AddNew()
            End If
            With _customerPaymentMethod
                ' When the key is -1, the branch below calls AddNew even if the cached object is
                ' already blank, so the object is reset on each read while its ID differs from -1.
                If CInt(.ID) <> CustomerPaymentMethodId Then
                    If CustomerPaymentMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(CustomerPaymentMethodId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customerPaymentMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerPaymentMethod
        End Get
    End Property

    ''' <summary>
    ''' Required text of up to 50 characters, trimmed on write.
    ''' </summary>
    <DisplayName("Market Credit Number"),
    RadPropertyKey("[dbo].[Customer]", "MarketCreditNumber"),
    StringLength(50),
    Required(ErrorMessage:="Market Credit Number is required")>
    Public Property MarketCreditNumber() As String
        Get
            Return mDataRow("MarketCreditNumber")
        End Get
        Set(value As String)
            ' Padding is removed before storage, so "  X1 " is kept as "X1".
            mDataRow("MarketCreditNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The label "External Code" maps to the ExternalCustomerCode column.
    ''' </summary>
    <DisplayName("External Code"),
    RadPropertyKey("[dbo].[Customer]", "ExternalCustomerCode"),
    StringLength(50),
    Required(ErrorMessage:="External Code is required")>
    Public Property ExternalCustomerCode() As String
        Get
            Return mDataRow("ExternalCustomerCode")
        End Get
        Set(value As String)
            ' Same trimming rule as the other text setters.
            mDataRow("ExternalCustomerCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Region key, chosen from the "DDLRegions" drop-down and resolved by Region below.
    ''' </summary>
    <DisplayName("Region"),
     RadPropertyKey("[dbo].[Customer]", "RegionId"),
     Required(ErrorMessage:="Region is required"),
     UIHint("DDLRegions"),
     RadListFilter(True, 0)>
    Public Property RegionId() As Integer
        Get
            Return mDataRow("RegionId")
        End Get
        Set(value As Integer)
            mDataRow("RegionId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opened Region record, sharing the customer's transaction through `mDbTransaction`.
    ''' </summary>
    Public ReadOnly Property Region() As Region
        Get
            If _region Is Nothing Then
                _region = New Region(mSysArgs, mDbTransaction)
                _region.AddNew()
            End If
            With _region
                ' Setting RegionId from 2 to 9 and then reading Region reloads the cached object
                ' with record 9.
                If CInt(.ID) <> RegionId Then
                    If RegionId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(RegionId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _region = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _region
        End Get
    End Property

    ''' <summary>
    ''' Accounting branch key; its editor template is named "DDLAccountingBranchs".
    ''' </summary>
    <DisplayName("Accounting Branch"),
    RadPropertyKey("[dbo].[Customer]", "AccountingBranchId"),
    Required(ErrorMessage:="Accounting Branch is required"),
    UIHint("DDLAccountingBranchs"),
    RadListFilter(True, 0)>
    Public Property AccountingBranchId() As Integer
        Get
            Return mDataRow("AccountingBranchId")
        End Get
        Set(value As Integer)
            mDataRow("AccountingBranchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the AccountingBranch record on demand using the same open-or-reset logic as the other
    ''' lookups.
    ''' </summary>
    Public ReadOnly Property AccountingBranch() As AccountingBranch
        Get
            If _accountingBranch Is Nothing Then
                _accountingBranch = New AccountingBranch(mSysArgs, mDbTransaction)
                _accountingBranch.AddNew()
            End If
            With _accountingBranch
                ' A failing OpenRecord for this key leaves `_accountingBranch` as Nothing and
                ' throws `ApplicationException`, so callers must expect an exception rather than a
                ' null result.
                If CInt(.ID) <> AccountingBranchId Then
                    If AccountingBranchId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(AccountingBranchId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _accountingBranch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _accountingBranch
        End Get
    End Property

    ''' <summary>
    ''' An integer key with no drop-down hint and no related-object property here, so it is read and
    ''' written only as a raw number.
    ''' </summary>
    <DisplayName("Default Transport Company"),
     RadPropertyKey("[dbo].[Customer]", "DefaultTransportCompanyId"),
     Required(ErrorMessage:="Default Transport Company is required")>
    Public Property DefaultTransportCompanyId() As Integer
        Get
            Return mDataRow("DefaultTransportCompanyId")
        End Get
        Set(value As Integer)
            mDataRow("DefaultTransportCompanyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean default copied from the customer row, with no conversion beyond the implicit cast.
    ''' </summary>
    <DisplayName("Default Chargeable Freight"),
     RadPropertyKey("[dbo].[Customer]", "DefaultChargeableFreight"),
     UIHint("CheckBox")>
    Public Property DefaultChargeableFreight() As Boolean
        Get
            Return mDataRow("DefaultChargeableFreight")
        End Get
        Set(value As Boolean)
            mDataRow("DefaultChargeableFreight") = value
        End Set
    End Property

    ''' <summary>
    ''' Despatch validation settings are held as separate flags, and this class applies no rule
    ''' linking them together.
    ''' </summary>
    <DisplayName("Specify Despatch Validation"),
     RadPropertyKey("[dbo].[Customer]", "SpecifyDespatchValidation"),
     UIHint("CheckBox")>
    Public Property SpecifyDespatchValidation() As Boolean
        Get
            Return mDataRow("SpecifyDespatchValidation")
        End Get
        Set(value As Boolean)
            mDataRow("SpecifyDespatchValidation") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of SpecifyDespatchValidation; either can be true without the other.
    ''' </summary>
    <DisplayName("Strict Despatch Validation"),
     RadPropertyKey("[dbo].[Customer]", "StrictDespatchValidation"),
     UIHint("CheckBox")>
    Public Property StrictDespatchValidation() As Boolean
        Get
            Return mDataRow("StrictDespatchValidation")
        End Get
        Set(value As Boolean)
            mDataRow("StrictDespatchValidation") = value
        End Set
    End Property

    ''' <summary>
    ''' Independent flag for allocation validation.
    ''' </summary>
    <DisplayName("Strict Allocation Validation"),
     RadPropertyKey("[dbo].[Customer]", "StrictAllocationValidation"),
     UIHint("CheckBox")>
    Public Property StrictAllocationValidation() As Boolean
        Get
            Return mDataRow("StrictAllocationValidation")
        End Get
        Set(value As Boolean)
            mDataRow("StrictAllocationValidation") = value
        End Set
    End Property

    ''' <summary>
    ''' Raw facility key, with no lookup editor or cached related object in this file.
    ''' </summary>
    <DisplayName("Default Source Facility"),
     RadPropertyKey("[dbo].[Customer]", "DefaultSourceFacilityId"),
     Required(ErrorMessage:="Default Source Facility is required")>
    Public Property DefaultSourceFacilityId() As Integer
        Get
            Return mDataRow("DefaultSourceFacilityId")
        End Get
        Set(value As Integer)
            mDataRow("DefaultSourceFacilityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Plain flag; setting it has no side effects on other properties.
    ''' </summary>
    <DisplayName("Market Orders Only"),
     RadPropertyKey("[dbo].[Customer]", "MarketOrdersOnly"),
     UIHint("CheckBox")>
    Public Property MarketOrdersOnly() As Boolean
        Get
            Return mDataRow("MarketOrdersOnly")
        End Get
        Set(value As Boolean)
            mDataRow("MarketOrdersOnly") = value
        End Set
    End Property

    ''' <summary>
    ''' Default trader key, chosen from the "DDLTraders" list.
    ''' </summary>
    <DisplayName("Default Trader"),
     RadPropertyKey("[dbo].[Customer]", "DefaultTraderId"),
     Required(ErrorMessage:="Default Trader is required"),
     UIHint("DDLTraders"),
     RadListFilter(True, 0)>
    Public Property DefaultTraderId() As Integer
        Get
            Return mDataRow("DefaultTraderId")
        End Get
        Set(value As Integer)
            mDataRow("DefaultTraderId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a Trader object even though the property and its key are named DefaultTrader, and
    ''' caches it in `_defaultTrader`.
    ''' </summary>
    Public ReadOnly Property DefaultTrader() As Trader
        Get
            If _defaultTrader Is Nothing Then
                _defaultTrader = New Trader(mSysArgs, mDbTransaction)
                _defaultTrader.AddNew()
            End If
            With _defaultTrader
                ' When the cached ID matches DefaultTraderId, the existing object is returned
                ' without a database call.
                If CInt(.ID) <> DefaultTraderId Then
                    If DefaultTraderId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(DefaultTraderId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The trader cache is cleared before the throw so that the next read
                            ' retries the open from scratch.
                            _defaultTrader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _defaultTrader
        End Get
    End Property

    ''' <summary>
    ''' Required multi-line text. Unlike OrderComment, its getter has no DBNull check.
    ''' </summary>
    <DisplayName("Default Order Notification Text"),
     RadPropertyKey("[dbo].[Customer]", "DefaultOrderNotificationText"),
     DataType(DataType.MultilineText),
    Required(ErrorMessage:="Default Order Notification Text is required")>
    Public Property DefaultOrderNotificationText() As String
        Get
            ' A NULL in this column therefore fails the implicit conversion to String instead of
            ' returning an empty string.
            Return mDataRow("DefaultOrderNotificationText")
        End Get
        Set(value As String)
            ' Surrounding spaces are trimmed from the notification text, and line breaks inside it
            ' are left unchanged.
            mDataRow("DefaultOrderNotificationText") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Flag stored straight on the customer row.
    ''' </summary>
    <DisplayName("Print Pallet Tags"),
     RadPropertyKey("[dbo].[Customer]", "PrintPalletTags"),
     UIHint("CheckBox")>
    Public Property PrintPalletTags() As Boolean
        Get
            Return mDataRow("PrintPalletTags")
        End Get
        Set(value As Boolean)
            mDataRow("PrintPalletTags") = value
        End Set
    End Property

    ''' <summary>
    ''' Flag stored straight on the customer row.
    ''' </summary>
    <DisplayName("Charge Operational Costs"),
     RadPropertyKey("[dbo].[Customer]", "ChargeOperationalCosts"),
     UIHint("CheckBox")>
    Public Property ChargeOperationalCosts() As Boolean
        Get
            Return mDataRow("ChargeOperationalCosts")
        End Get
        Set(value As Boolean)
            mDataRow("ChargeOperationalCosts") = value
        End Set
    End Property

    ''' <summary>
    ''' Raw template key with no editor hint or related-object property here.
    ''' </summary>
    <DisplayName("Default Operational Cost Template"),
     RadPropertyKey("[dbo].[Customer]", "DefaultOperationalCostTemplateId"),
     Required(ErrorMessage:="Default Operational Cost Template is required")>
    Public Property DefaultOperationalCostTemplateId() As Integer
        Get
            Return mDataRow("DefaultOperationalCostTemplateId")
        End Get
        Set(value As Integer)
            mDataRow("DefaultOperationalCostTemplateId") = value
        End Set
    End Property

    ''' <summary>
    ''' Flag stored straight on the customer row.
    ''' </summary>
    <DisplayName("Charge Fair Trade"),
     RadPropertyKey("[dbo].[Customer]", "ChargeFairTrade"),
     UIHint("CheckBox")>
    Public Property ChargeFairTrade() As Boolean
        Get
            Return mDataRow("ChargeFairTrade")
        End Get
        Set(value As Boolean)
            mDataRow("ChargeFairTrade") = value
        End Set
    End Property

    ''' <summary>
    ''' Freight charge key, chosen from the "DDLFreightCharges" list.
    ''' </summary>
    <DisplayName("Freight Charge"),
     RadPropertyKey("[dbo].[Customer]", "FreightChargeId"),
     Required(ErrorMessage:="Freight Charge is required"),
     UIHint("DDLFreightCharges"),
     RadListFilter(True, 0)>
    Public Property FreightChargeId() As Integer
        Get
            Return mDataRow("FreightChargeId")
        End Get
        Set(value As Integer)
            mDataRow("FreightChargeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the FreightCharge record, following the same open-or-reset rules as the lookups
    ''' above.
    ''' </summary>
    Public ReadOnly Property FreightCharge() As FreightCharge
        Get
            If _freightCharge Is Nothing Then
                _freightCharge = New FreightCharge(mSysArgs, mDbTransaction)
                _freightCharge.AddNew()
            End If
            With _freightCharge
                ' A key of -1 resets the object to a blank record; any other mismatch reopens it
                ' by ID.
                If CInt(.ID) <> FreightChargeId Then
                    If FreightChargeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(FreightChargeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _freightCharge = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightCharge
        End Get
    End Property

    ''' <summary>
    ''' Key of the delivery address. It has no drop-down hint, but DeliveryAddress resolves it
    ''' below.
    ''' </summary>
    <DisplayName("Delivery Address"),
     RadPropertyKey("[dbo].[Customer]", "DeliveryAddressId"),
     Required(ErrorMessage:="Delivery Address is required")>
    Public Property DeliveryAddressId() As Integer
        Get
            Return mDataRow("DeliveryAddressId")
        End Get
        Set(value As Integer)
            mDataRow("DeliveryAddressId") = value
        End Set
    End Property

    ''' <summary>
    ''' The related type is the general EntityAddress class, so the delivery address is opened
    ''' through the same OpenRecord call as any other address.
    ''' </summary>
    Public ReadOnly Property DeliveryAddress() As EntityAddress
        Get
            If _deliveryAddress Is Nothing Then
                _deliveryAddress = New EntityAddress(mSysArgs, mDbTransaction)
                _deliveryAddress.AddNew()
            End If
            With _deliveryAddress
                ' With DeliveryAddressId = 15 and the cached address at ID 15, the cached object
                ' is returned as is.
                If CInt(.ID) <> DeliveryAddressId Then
                    If DeliveryAddressId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(DeliveryAddressId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The address cache is cleared before the exception, matching every
                            ' other related-record property in this class.
                            _deliveryAddress = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _deliveryAddress
        End Get
    End Property

End Class
