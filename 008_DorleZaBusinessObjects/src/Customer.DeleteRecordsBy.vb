' Implements the delete side of the customer business object: it checks whether a customer may be
' removed, deletes its dependent child records, deletes customers matching a single foreign-key
' value, and reactivates a soft-deleted customer. System and Torvovia clients get their delete
' verdict from the data provider; every other client gets it from record counts against the
' related tables, each counted through its own business object. The counts and child deletes run
' on this object's mSysArgs and mDbTransaction, so they share the caller's transaction. Each
' DeleteRecordsBy* method builds one equality filter and hands it to the inherited
' DeleteRecordsByFilterArguments, which does the actual deletion.
#Region " Imports "

Imports System.Data.Common
Imports Microsoft.VisualBasic
Imports Torvovia.Core
Imports Torvovia.Interfaces


#End Region

Partial Public Class Customer
    Inherits Torvovia.Core.BaseBusinessClass
    Implements Interfaces.ICharacteristicType


#Region " Private Interface Methods "

    ''' <summary>
    ''' Checks whether the customer in value can be deleted. System and Torvovia clients leave the
    ''' check to the data provider. Every other client counts each linked table and adds one error
    ''' line per blocking table. The user therefore sees every blocking link at once, not just the
    ''' first.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Fail, so every path that returns mr without setting Okay reports a
        ' failed check.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        ' For these client types, the outcome and the messages come from
        ' DalvaVanProvider.DeleteRecordOK, and none of the counts below run.
        If (mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.System _
                OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Torvovia) Then
            ' Only the provider's Boolean decides the status here; mr's error and warning strings
            ' and ignoreWarnings are passed to it, and the count checks below are skipped.
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                mr.Result = IMethodResult.MethodResultStatus.Okay
            Else
                mr.Result = IMethodResult.MethodResultStatus.Fail
            End If
            Return mr
        End If

        ' Read once and used as the subject of every blocking message below.
        Dim ClassName As String = Me.ClassNameAsWords
        Dim CreditLimit As New CreditLimit(mSysArgs, mDbTransaction)
        ' CInt requires value to convert to an integer: a non-numeric string throws
        ' InvalidCastException, and Nothing converts to 0. Now, the current local date and time,
        ' is passed with the id. Each check below follows the same pattern: build the related
        ' object on the shared transaction, count rows for this customer, and append one line if
        ' the count is above zero.
        Dim CreditLimitCount As Integer = CreditLimit.RecordCountByCustomerId(CInt(value), Now)
        If CreditLimitCount > 0 Then
            ' Each line ends in vbCrLf, so messages stack one per line. Example: 2 credit limits
            ' and 1 order give two lines, "<ClassName> is currently assigned to 2 <CreditLimit
            ' words> record(s), cannot delete" followed by the order line, and the status stays
            ' Fail.
            mr.ErrorMessage += ClassName & " is currently assigned to " & CreditLimitCount & " " & CreditLimit.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim CustomerMobileProduct As New CustomerMobileProduct(mSysArgs, mDbTransaction)
        Dim CustomerMobileProductCount As Integer = CustomerMobileProduct.RecordCountByCustomerId(CInt(value), Now)
        If CustomerMobileProductCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & CustomerMobileProductCount & " " & CustomerMobileProduct.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim CustomerMobileProductAttribute As New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
        Dim CustomerMobileProductAttributeCount As Integer = CustomerMobileProductAttribute.RecordCountByCustomerId(CInt(value), Now)
        If CustomerMobileProductAttributeCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & CustomerMobileProductAttributeCount & " " & CustomerMobileProductAttribute.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim CustomerPackagingMaterialSummary As New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
        Dim CustomerPackagingMaterialSummaryCount As Integer = CustomerPackagingMaterialSummary.RecordCountByCustomerId(CInt(value), Now)
        If CustomerPackagingMaterialSummaryCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & CustomerPackagingMaterialSummaryCount & " " & CustomerPackagingMaterialSummary.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim CustomerPlanLine As New CustomerPlanLine(mSysArgs, mDbTransaction)
        Dim CustomerPlanLineCount As Integer = CustomerPlanLine.RecordCountByCustomerId(CInt(value), Now)
        If CustomerPlanLineCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & CustomerPlanLineCount & " " & CustomerPlanLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim CustomerProductPricing As New CustomerProductPricing(mSysArgs, mDbTransaction)
        Dim CustomerProductPricingCount As Integer = CustomerProductPricing.RecordCountByCustomerId(CInt(value), Now)
        If CustomerProductPricingCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & CustomerProductPricingCount & " " & CustomerProductPricing.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim CustomerToSubCustomer As New CustomerToSubCustomer(mSysArgs, mDbTransaction)
        Dim CustomerToSubCustomerCount As Integer = CustomerToSubCustomer.RecordCountByCustomerId(CInt(value), Now)
        If CustomerToSubCustomerCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & CustomerToSubCustomerCount & " " & CustomerToSubCustomer.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim DefaultTransportCost As New DefaultTransportCost(mSysArgs, mDbTransaction)
        Dim DefaultTransportCostCount As Integer = DefaultTransportCost.RecordCountByCustomerId(CInt(value), Now)
        If DefaultTransportCostCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & DefaultTransportCostCount & " " & DefaultTransportCost.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim EntityAddress As New EntityAddress(mSysArgs, mDbTransaction)
        Dim EntityAddressCount As Integer = EntityAddress.RecordCountByCustomerId(CInt(value), Now)
        If EntityAddressCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & EntityAddressCount & " " & EntityAddress.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim FreightLeg As New FreightLeg(mSysArgs, mDbTransaction)
        Dim FreightLegCount As Integer = FreightLeg.RecordCountByCustomerId(CInt(value), Now)
        If FreightLegCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & FreightLegCount & " " & FreightLeg.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim FreightLegTemplate As New FreightLegTemplate(mSysArgs, mDbTransaction)
        Dim FreightLegTemplateCount As Integer = FreightLegTemplate.RecordCountByCustomerId(CInt(value), Now)
        If FreightLegTemplateCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & FreightLegTemplateCount & " " & FreightLegTemplate.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim MarketVarietyDocs As New MarketVarietyDocs(mSysArgs, mDbTransaction)
        Dim MarketVarietyDocsCount As Integer = MarketVarietyDocs.RecordCountByCustomerId(CInt(value), Now)
        If MarketVarietyDocsCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & MarketVarietyDocsCount & " " & MarketVarietyDocs.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim Order As New Order(mSysArgs, mDbTransaction)
        Dim OrderCount As Integer = Order.RecordCountByCustomerId(CInt(value), Now)
        If OrderCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & OrderCount & " " & Order.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim OrderTemplate As New OrderTemplate(mSysArgs, mDbTransaction)
        Dim OrderTemplateCount As Integer = OrderTemplate.RecordCountByCustomerId(CInt(value), Now)
        If OrderTemplateCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & OrderTemplateCount & " " & OrderTemplate.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim OrderVersion As New OrderVersion(mSysArgs, mDbTransaction)
        Dim OrderVersionCount As Integer = OrderVersion.RecordCountByCustomerId(CInt(value), Now)
        If OrderVersionCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & OrderVersionCount & " " & OrderVersion.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim PaymentPoolCustomer As New PaymentPoolCustomer(mSysArgs, mDbTransaction)
        Dim PaymentPoolCustomerCount As Integer = PaymentPoolCustomer.RecordCountByCustomerId(CInt(value), Now)
        If PaymentPoolCustomerCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & PaymentPoolCustomerCount & " " & PaymentPoolCustomer.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim ProductToCustomer As New ProductToCustomer(mSysArgs, mDbTransaction)
        Dim ProductToCustomerCount As Integer = ProductToCustomer.RecordCountByCustomerId(CInt(value), Now)
        If ProductToCustomerCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & ProductToCustomerCount & " " & ProductToCustomer.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim PurchaseOrderImportFile As New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
        Dim PurchaseOrderImportFileCount As Integer = PurchaseOrderImportFile.RecordCountByCustomerId(CInt(value), Now)
        If PurchaseOrderImportFileCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & PurchaseOrderImportFileCount & " " & PurchaseOrderImportFile.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim ServiceInvoice As New ServiceInvoice(mSysArgs, mDbTransaction)
        Dim ServiceInvoiceCount As Integer = ServiceInvoice.RecordCountByCustomerId(CInt(value), Now)
        If ServiceInvoiceCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & ServiceInvoiceCount & " " & ServiceInvoice.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim ServiceInvoiceTemplateDefault As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
        Dim ServiceInvoiceTemplateDefaultCount As Integer = ServiceInvoiceTemplateDefault.RecordCountByCustomerId(CInt(value), Now)
        If ServiceInvoiceTemplateDefaultCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & ServiceInvoiceTemplateDefaultCount & " " & ServiceInvoiceTemplateDefault.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim TransPack As New TransPack(mSysArgs, mDbTransaction)
        ' TransPack and TransPallet are counted with the customer id alone, without the Now
        ' argument the other counts receive.
        Dim TransPackCount As Integer = TransPack.RecordCountByCustomerId(CInt(value))
        If TransPackCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & TransPackCount & " " & TransPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim TransPallet As New TransPallet(mSysArgs, mDbTransaction)
        Dim TransPalletCount As Integer = TransPallet.RecordCountByCustomerId(CInt(value))
        If TransPalletCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & TransPalletCount & " " & TransPallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        Dim TwoIcCustomerPackagingSupplierAccount As New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction)
        Dim TwoIcCustomerPackagingSupplierAccountCount As Integer = TwoIcCustomerPackagingSupplierAccount.RecordCountByCustomerId(CInt(value), Now)
        If TwoIcCustomerPackagingSupplierAccountCount > 0 Then
            mr.ErrorMessage += ClassName & " is currently assigned to " & TwoIcCustomerPackagingSupplierAccountCount & " " & TwoIcCustomerPackagingSupplierAccount.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        ' Len returns 0 for Nothing as well as for an empty string, so any non-empty error text
        ' blocks the delete and mr is returned with its Fail status.
        If Len(mr.ErrorMessage) > 0 Then
            Return mr
        ElseIf ignoreWarnings Then
            ' A new result is returned, so any warning text collected in mr is not passed back to
            ' the caller.
            Return New MethodResult(IMethodResult.MethodResultStatus.Okay)
        Else
            ' Warning text with no errors still returns Fail. The delete only proceeds once the
            ' caller repeats the call with ignoreWarnings set. None of the count checks above
            ' writes to WarningMessage.
            If Len(mr.WarningMessage) > 0 Then
                Return mr
            Else
                mr.Result = IMethodResult.MethodResultStatus.Okay
                Return mr
            End If
        End If

    End Function

    ''' <summary>
    ''' Passes a fresh Customer built from mSysArgs alone, without mDbTransaction, to the inherited
    ''' overload, along with all the flags unchanged.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New BusinessObjects.Customer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A newly built FilterArguments is used as is, without the clearing that
        ' GetDeleteFilterArguments applies when EnforceDelete is set. Events are not broadcast and
        ' warnings are not ignored.
        Dim fa As New Customer.FilterArguments()
        Return DeleteRecordsByFilterArguments(fa, False, False)
    End Function

#End Region
#Region " Protected Interface Methods "

    ''' <summary>
    ''' Deletes child records in a fixed order and stops at the first child type whose result is not
    ''' Okay, returning that result unchanged. Child types after the failing one are not touched.
    ''' Children already deleted in this call are not restored here; undoing them depends on whoever
    ''' owns mDbTransaction.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' Customer Plan Line
            Dim CustomerPlanLine As New BusinessObjects.CustomerPlanLine(mSysArgs, mDbTransaction)
            ' The child object gets this object's EnforceDelete flag, so its own delete runs in
            ' the same mode as the parent delete.
            CustomerPlanLine.EnforceDelete = EnforceDelete
            ' The CInt conversion here can throw for a non-numeric value; the Catch below turns
            ' that into a failed result.
            Dim CustomerPlanLineResult As IMethodResult = CustomerPlanLine.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If CustomerPlanLineResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return CustomerPlanLineResult
            End If

            ' Customer Product Pricing
            Dim CustomerProductPricing As New BusinessObjects.CustomerProductPricing(mSysArgs, mDbTransaction)
            CustomerProductPricing.EnforceDelete = EnforceDelete
            Dim CustomerProductPricingResult As IMethodResult = CustomerProductPricing.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If CustomerProductPricingResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return CustomerProductPricingResult
            End If

            ' Default Transport Cost
            Dim DefaultTransportCost As New BusinessObjects.DefaultTransportCost(mSysArgs, mDbTransaction)
            DefaultTransportCost.EnforceDelete = EnforceDelete
            Dim DefaultTransportCostResult As IMethodResult = DefaultTransportCost.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If DefaultTransportCostResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return DefaultTransportCostResult
            End If

            ' Market Variety Docs
            Dim MarketVarietyDocs As New BusinessObjects.MarketVarietyDocs(mSysArgs, mDbTransaction)
            MarketVarietyDocs.EnforceDelete = EnforceDelete
            Dim MarketVarietyDocsResult As IMethodResult = MarketVarietyDocs.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If MarketVarietyDocsResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return MarketVarietyDocsResult
            End If

            ' Order Template
            Dim OrderTemplate As New BusinessObjects.OrderTemplate(mSysArgs, mDbTransaction)
            OrderTemplate.EnforceDelete = EnforceDelete
            Dim OrderTemplateResult As IMethodResult = OrderTemplate.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If OrderTemplateResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return OrderTemplateResult
            End If

            ' Payment Pool Customer
            Dim PaymentPoolCustomer As New BusinessObjects.PaymentPoolCustomer(mSysArgs, mDbTransaction)
            PaymentPoolCustomer.EnforceDelete = EnforceDelete
            Dim PaymentPoolCustomerResult As IMethodResult = PaymentPoolCustomer.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If PaymentPoolCustomerResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return PaymentPoolCustomerResult
            End If

            ' Product To Customer
            Dim ProductToCustomer As New BusinessObjects.ProductToCustomer(mSysArgs, mDbTransaction)
            ProductToCustomer.EnforceDelete = EnforceDelete
            Dim ProductToCustomerResult As IMethodResult = ProductToCustomer.DeleteRecordsByCustomerId(CInt(value), broadCastEvents, ignoreWarnings)
            If ProductToCustomerResult.Result <> IMethodResult.MethodResultStatus.Okay Then
                Return ProductToCustomerResult
            End If

            ' Reached only when every child delete returned Okay.
            Return New MethodResult(IMethodResult.MethodResultStatus.Okay)

        Catch ex As Exception
            ' Any exception from the child objects or from the conversions is wrapped in a failed
            ' result with a fixed message and the original exception, instead of propagating to
            ' the caller.
            Return New MethodResult("Error deleting child records for Customer", ex)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Every DeleteRecordsBy* method below starts from this filter. When EnforceDelete is set, any
    ''' parameters a new FilterArguments starts with are cleared, so only the single condition the
    ''' caller adds next restricts the delete.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim f As New FilterArguments

        If EnforceDelete Then
            ' Without EnforceDelete the new FilterArguments is returned as constructed.
            f.ClearFilterParameters()
        End If

        Return f
    End Function

    ''' <summary>
    ''' The "=" index picks equality as the comparison. Example: value 42 deletes every customer
    ''' whose EntityId equals 42. The broadcast and warning flags pass through unchanged to
    ''' DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByEntityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.EntityId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same pattern as DeleteRecordsByEntityId, with a condition on CustomerGroupId.
    ''' </summary>
    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.CustomerGroupId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByOrderTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.OrderTypeId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByPaymentTermsId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.PaymentTermsId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByOrderImportFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.OrderImportFormatId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same pattern, with a condition on DebtorId. Every customer linked to that debtor matches, so
    ''' several customers can be removed in one call.
    ''' </summary>
    Public Function DeleteRecordsByDebtorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.DebtorId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByFreightForwarderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.FreightForwarderId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByCustomerPaymentMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.CustomerPaymentMethodId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByRegionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.RegionId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByAccountingBranchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.AccountingBranchId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same single-equality pattern, with a condition on DefaultTransportCompanyId.
    ''' </summary>
    Public Function DeleteRecordsByDefaultTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.DefaultTransportCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByDefaultSourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.DefaultSourceFacilityId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByDefaultTraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.DefaultTraderId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByDefaultOperationalCostTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.DefaultOperationalCostTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByFreightChargeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.FreightChargeId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same pattern, with a condition on DeliveryAddressId.
    ''' </summary>
    Public Function DeleteRecordsByDeliveryAddressId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.DeliveryAddressId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same pattern, with a condition on EmptyContainerAccountId. All DeleteRecordsBy* methods take
    ''' an Integer value, so no CInt conversion is needed here.
    ''' </summary>
    Public Function DeleteRecordsByEmptyContainerAccountId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.EmptyContainerAccountId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)

    End Function

#Region " Activate and DeActivate Record Routines "

    ''' <summary>
    ''' Clears the deleted date of one customer, saves it, then reactivates its child records. Any
    ''' failure to open or save throws ApplicationException carrying the result's error message, and
    ''' in that case the children are left as they were.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        Dim DeletedDateName = "DeletedDate"
        If DeletedDateName.Length = 0 Then
            Exit Sub
        End If

        ' Uses a separate instance on the same transaction, so the fields of Me are neither read
        ' nor changed by the reopen and save.
        Dim ZeroDelete As New DorleZa.BusinessObjects.Customer(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = ZeroDelete.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Okay Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Captured before the next line overwrites DeletedDate. Example: a DeletedDate of 10:30
        ' gives 10:29, and that value is passed to ReActivateChildRecords.
        Dim deactiveDate As Date = ZeroDelete.DeletedDate.AddMinutes(-1)
        ' Setting the date to EmptyDateValue is what marks the record active again once it is
        ' saved.
        ZeroDelete.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = ZeroDelete.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Okay Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Runs only after the parent save succeeded, using the date taken from the record before
        ' it was cleared.
        ReActivateChildRecords(value, deactiveDate)

    End Sub

#End Region

End Class
