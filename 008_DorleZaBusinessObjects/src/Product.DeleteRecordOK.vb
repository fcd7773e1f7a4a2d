' Decides whether a product may be deleted by looking for records of other types that still refer
' to it. The client type picks the route. For WCF and WinForms clients the data provider on the
' system arguments gives the answer. For every other client the product id is counted against 51
' record types in turn, each through a new business object that shares this object's system
' arguments and database transaction. Each count that finds references adds one line to the
' result's error message, so a single call reports every blocking type, and the returned
' MethodResult's status and messages tell the caller whether to go ahead with the delete.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct, IFileImportObjectValidator

#Region "Implement Interface"

    ''' <summary>
    ''' Gets the record id as an Object. The counting branch reads only value, not the fields of
    ''' this instance, and converts it with CInt at each check. A non-numeric value therefore throws
    ''' before any message is built. A fractional value is rounded with banker's rounding, so 2.5
    ''' becomes 2. Nothing converts to 0. In the counting branch ignoreWarnings matters only once no
    ''' error text has been found, because error text returns first whatever its value.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Built before the branch and returned from the WCF/WinForms path and from the error and
        ' warning exits. The ignoreWarnings exit returns a different, new result, so anything
        ' gathered in this one is not passed back there.
        Dim lMethodResult As MethodResult
        ' Filled once in the counting branch and put at the start of every message line, so all
        ' lines name the product the same way.
        Dim productLabel As String
        ' Shared by every check. Each check overwrites it before testing it, so no count carries
        ' over from one record type to the next.
        Dim lCount As Integer

        ' The result starts as FatalError, so any path that does not set it explicitly reports
        ' failure. The WCF branch overwrites it from the provider's answer. The counting
        ' branch sets Successful only when nothing blocks.
        lMethodResult = New MethodResult(IMethodResult.MethodResultStatus.FatalError)
        ' The client type selects who performs the check: the data provider for WCF and
        ' WinForms, or the record counts below for every other type.
        Select Case mSysArgs.ClientType
            ' Both client types share one branch. Adding a client type to this Case moves it from
            ' the local counts to the provider's answer.
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WinForms
                ' For WCF and WinForms clients the data provider's Boolean answer alone sets
                ' the status. None of the per-type counts in Case Else run. The provider is handed
                ' this object, the id, both message strings of the result and ignoreWarnings.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, lMethodResult.ErrorMessage, lMethodResult.WarningMessage, ignoreWarnings) Then
                    ' A True answer is taken as the whole verdict; no local count is run to
                    ' confirm it.
                    lMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ' This is the same status the result was created with, so a False answer
                    ' leaves the result a failure whether or not any message text has been set.
                    lMethodResult.Result = IMethodResult.MethodResultStatus.FatalError
                End If

            ' Every client type other than WCF and WinForms is checked here by counting
            ' references record type by record type. Each check runs even after an earlier one has
            ' found references. The caller therefore gets one line per blocking record type in a
            ' single message, not just the first. A check added to this list does not run for
            ' WCF or WinForms clients, which take the provider branch above instead.
            Case Else
                ' Read from this instance once, before the checks. Inside each With block an
                ' unqualified .ClassNameAsWords refers to the referring type instead, so
                ' productLabel names the product and .ClassNameAsWords names the type that blocks
                ' it.
                productLabel = ClassNameAsWords
                ' Each check builds a new business object for the referring type from this
                ' object's system arguments and database transaction, and uses it only until End
                ' With. The 51 checks are kept in alphabetical order of type name, which is also
                ' the order their lines appear in the message.
                With New ContractPackingInvoiceLine(mSysArgs, mDbTransaction)
                    ' Now is evaluated again on each call, so the date-time handed to the counts
                    ' that take one can differ slightly from one check to the next.
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        ' Worked example: a count of 3 appends the label, " is currently assigned
                        ' to 3 ", the referring type's words, " record(s), cannot delete" and a
                        ' newline. Because &= keeps the text from earlier checks, two blocking
                        ' types give two lines. A count of zero or less adds nothing.
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' Every block follows the same pattern, and only the constructed type and the
                ' counting call change. A copied block therefore needs both changed, or it will
                ' repeat another type's count under the same wording.
                With New CustomerProductPricing(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' DespatchAllocatePack and DespatchAllocatePartPallet below are counted as
                ' separate types, so a product held by both gives two message lines, one per type.
                With New DespatchAllocatePack(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New DespatchPack(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New DespatchProductSummary(mSysArgs, mDbTransaction)
                    ' Unlike its neighbours, this check counts through
                    ' RecordCountByInwardsReceiptProductId while still passing the product id and
                    ' Now. The matching is done by that method rather than by
                    ' RecordCountByProductId.
                    lCount = .RecordCountByInwardsReceiptProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' No Try block surrounds these checks. An exception raised by any count ends the
                ' whole method here, before the exits below, and no partial message is returned.
                With New HarvestEvent(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ImportProductMapping(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New InwardsBinLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New InwardsTrans(mSysArgs, mDbTransaction)
                    ' This count takes only the id, with no date-time argument, unlike the checks
                    ' that pass Now.
                    lCount = .RecordCountByProductId(CInt(value))
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New OrderLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New OrderTemplateLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' Pack and PackJob are separate types with separate counts, so a product
                ' referenced by both produces a line for each.
                With New Pack(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackJob(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackrunGroupProductRate(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackrunProductRate(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackrunSummary(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackrunTransferRate(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PackToSubProduct(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' Pallet and PalletLine are counted separately, so a product referenced at both
                ' levels yields two lines.
                With New Pallet(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PalletLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PaymentInvoiceLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PaymentPoolCost(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PaymentRunInternalSales(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductBreakdown(mSysArgs, mDbTransaction)
                    ' The id is converted again at every check instead of once up front. A valid
                    ' id gives the same integer each time. An invalid one throws at the first
                    ' conversion, in the ContractPackingInvoiceLine check.
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductExternalMapping(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' The three production plan checks each count their own type, and any one of them
                ' alone is enough to block the delete.
                With New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductToCustomer(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductToOrderProduct(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductToPalletType(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ProductToSubProduct(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PurchaseOrderLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ReworkRunPack(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' Invoice lines and the invoice file mapping above are different types, so each
                ' one that refers to the product gets its own line.
                With New SalesInvoiceLine(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New TemplatePackJob(mSysArgs, mDbTransaction)
                    lCount = .RecordCountByProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New TransPack(mSysArgs, mDbTransaction)
                    ' Like InwardsTrans, TransPack's count is called with the id alone.
                    lCount = .RecordCountByProductId(CInt(value))
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                With New Variety(mSysArgs, mDbTransaction)
                    ' The last check counts varieties through RecordCountByWasteProductId, so here
                    ' the product id is matched by that method rather than by
                    ' RecordCountByProductId.
                    lCount = .RecordCountByWasteProductId(CInt(value), Now)
                    If lCount > 0 Then
                        lMethodResult.ErrorMessage &= productLabel & " is currently assigned to " & lCount & " " & .ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                    End If
                End With
                ' The exits are tested in order: error text first, then ignoreWarnings, then
                ' warning text. Worked example: 2 order lines and 5 pallets give two lines of
                ' error text, and the result is returned with its status still FatalError. Len
                ' counts a Nothing message as 0, so an unset message passes as empty.
                If Len(lMethodResult.ErrorMessage) > 0 Then
                    Return lMethodResult
                ElseIf ignoreWarnings Then
                    ' A new result is built instead of marking lMethodResult, so the caller gets
                    ' Successful with none of the message text gathered here.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(lMethodResult.WarningMessage) > 0 Then
                    ' No check in this branch writes WarningMessage, so this exit is taken only if
                    ' the result already held warning text when it was created. The status
                    ' returned is then still FatalError.
                    Return lMethodResult
                End If
                ' Reached only with no error text, ignoreWarnings False and no warning text. The
                ' same object is returned, now marked Successful.
                lMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return lMethodResult

            End Select
        ' Only the WCF and WinForms branch reaches this line, because every path through Case
        ' Else returns earlier.
        Return lMethodResult
    End Function

#End Region

End Class
