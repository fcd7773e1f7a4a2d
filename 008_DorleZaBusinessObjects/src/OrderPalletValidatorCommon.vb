' Checks whether pallets may be despatched or allocated against an order, returning a MethodResult
' whose Warning status carries the reason shown to the user. ValidatePalletDespatchAllocation
' checks a batch of pallets. Its strictness comes from the registry, which the customer can
' override, and from the touch-order setting. IsPalletValidForDespatch runs an ordered chain of
' single-pallet checks and hands seed planting orders to ValidatePalletForSeedOrder. That method
' compares the pallet's contents with the despatch's product issue lines. ValidateOrderQuantity
' separately compares ordered line quantities with those already taken plus a new allocation.
Imports Torvovia.Interfaces
Imports System.Text
Imports Torvovia.Core

Public Class OrderPalletValidatorCommon
    ''' <summary>
    ''' The header line is written first and each failing pallet appends its own line, so the
    ''' warning text lists every rejected pallet at once.
    ''' </summary>
    Public Shared Function ValidatePalletDespatchAllocation(ByVal sysArgs As ISystemArguments, ByVal trans As Common.DbTransaction, ByVal palletIds As IEnumerable, despatch As Despatch) As IMethodResult
        Dim sb As New StringBuilder
        sb.Append(String.Format("The following pallets cannot be despatched:{0}", vbCrLf))

        Try
            Dim isInvalid As Boolean
            Dim pallet As Pallet
            Dim rslt As MethodResult

            Dim reg As RegistryWrappers.AppRegistryWraper
            reg = Registry.AppReg(sysArgs, trans)
            Dim strictAllocationValidation As Boolean
            strictAllocationValidation = reg.StrictAllocationValidation
            ' A customer that specifies despatch validation replaces the registry's strictness
            ' setting entirely, in either direction.
            If despatch.Order.Customer.SpecifyDespatchValidation Then
                strictAllocationValidation = despatch.Order.Customer.StrictAllocationValidation
            End If

            ' With neither strict validation nor touch orders in force, no per-pallet check
            ' applies, and the pallets are accepted without being opened.
            If Not strictAllocationValidation And Not reg.UseTouchOrders Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            For Each palletId In palletIds
                pallet = New Pallet(sysArgs, trans)
                rslt = CType(pallet.OpenRecord(palletId), MethodResult)
                ' This throw is caught below and turned into an Exception result carrying the
                ' message.
                If Not rslt.Result = IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Error opening pallet record - {0}", rslt.ErrorMessage))

                If strictAllocationValidation Then
                    ' A pallet that is allocated, but not to this despatch, belongs to another
                    ' order. Under touch orders, an unallocated pallet is accepted for a
                    ' non-export customer when its first pack was packed for this order. In every
                    ' other case, an unallocated pallet is rejected.
                    If Not DespatchAllocatePallet.PalletIsAllocatedToDespatch(sysArgs, CInt(despatch.ID), CInt(palletId), trans, reg.EnableDespatchingFromSameOrder) Then
                        If pallet.PalletStatusId = PalletStatus.Status.Allocated Then
                            sb.Append(String.Format("Pallet {0} is allocated to a different order.{1}", pallet.LookupField, vbCrLf))
                            isInvalid = True

                        ElseIf reg.UseTouchOrders Then
                            If despatch.Order.Customer.ExportCustomer Then
                                sb.Append(String.Format("Pallet {0} is not allocated to this despatch.{1}", pallet.LookupField, vbCrLf))
                                isInvalid = True

                            ElseIf pallet.Packs.Item(0).PackJob.OrderLine.OrderId <> despatch.OrderId Then
                                sb.Append(String.Format("Pallet {0} is packed for order {1}.{2}", pallet.LookupField, pallet.Packs.Item(0).PackJob.OrderLine.Order.OrderNumber, vbCrLf))
                                isInvalid = True
                            End If
                        Else
                            sb.Append(String.Format("Pallet {0} is not allocated to this despatch.{1}", pallet.LookupField, vbCrLf))
                            isInvalid = True
                        End If

                    End If
                Else
                    ' Without strict validation, only the touch-order packing check applies.
                    If reg.UseTouchOrders Then
                        If Not pallet.Packs.Item(0).PackJob.OrderLine.OrderId = despatch.OrderId Then
                            sb.Append(String.Format("Pallet {0} is packed for order {1}.{2}", pallet.LookupField, pallet.Packs.Item(0).PackJob.OrderLine.Order.OrderNumber, vbCrLf))
                            isInvalid = True
                        End If
                    End If
                End If
            Next

            ' Every pallet is checked before this point, so a single bad pallet does not hide
            ' later ones.
            If isInvalid Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning, sb.ToString)
            Else
                reg = Nothing
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True straight away when strictValidation is set. Otherwise it compares two sets of
    ''' order lines whose DeletedDate is at or after now. The first set holds lines with DespatchId
    ''' above zero. The second holds lines with DespatchId -1, the value CreateOrderLine gives new
    ''' lines.
    ''' </summary>
    Public Shared Function ValidateOrderQuantity(ByVal sysArgs As ISystemArguments, ByVal trans As Common.DbTransaction, ByVal strictValidation As Boolean, ByVal orderId As Integer, ByVal despatchId As Integer, ByVal allocationQuantity As Integer) As Boolean
        If strictValidation Then Return True

        Dim orderedQuantity As Decimal = 0
        Dim despatchedQuantity As Decimal = 0

        Dim validLines As New List(Of OrderLine)
        Dim despatchedLines As New List(Of OrderLine)

        'validlines
        Dim orderlineArgs As New OrderLine.FilterArguments
        orderlineArgs.OrderId("=") = orderId
        orderlineArgs.DespatchId(">") = 0
        orderlineArgs.DeletedDate(">=") = Now

        Dim orderline1 As New OrderLine(sysArgs, trans)
        validLines = orderline1.ListAsOrderLines(orderlineArgs, False)

        'Despatched Lines
        orderlineArgs = New OrderLine.FilterArguments
        orderlineArgs.OrderId("=") = orderId
        orderlineArgs.DespatchId("=") = -1
        orderlineArgs.DeletedDate(">=") = Now

        Dim orderline2 As New OrderLine(sysArgs, trans)
        despatchedLines = orderline2.ListAsOrderLines(orderlineArgs, False)
        ' With no lines of the first kind, the check passes. For example, those lines total 80 and
        ' the -1 lines total 20, so an allocation of 70 gives 80 < 90 and the result is False,
        ' while 60 gives 80 < 80, which is false, so the result is True.
        If validLines.Count > 0 Then
            If despatchedLines.Count > 0 Then
                despatchedQuantity += despatchedLines.Sum(Function(line) line.Quantity)
            End If
            orderedQuantity += validLines.Sum(Function(line) line.Quantity)
            If orderedQuantity < (despatchedQuantity + CDec(allocationQuantity)) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The checks run in a fixed order and the first one that fails decides the warning: deleted
    ''' order, blocked customer, pallet already despatched, pallet not in store or allocated, then a
    ''' hold. The hold type tested depends on isAllocating: the allocate-to-despatch hold when
    ''' allocating, and the despatch hold otherwise.
    ''' </summary>
    Public Shared Function IsPalletValidForDespatch(ByVal sysArgs As ISystemArguments, ByVal trans As Common.DbTransaction, ByVal order As Order, ByVal despatchId As Integer, ByVal pallet As Pallet, Optional ByVal isAllocating As Boolean = False) As IMethodResult
        If order.DeletedDate <> Constants.EmptyDateValue Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Order has been deleted, cannot despatch.")

        ElseIf order.Customer.Blocked Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "This customer has been set to Blocked and no further orders can be placed until this block is removed.")

        ElseIf pallet.PalletStatusId = PalletStatus.Status.Done OrElse pallet.PalletStatusId = PalletStatus.Status.Removed Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Pallet is already despatched.")

        ElseIf Not (pallet.PalletStatusId = PalletStatus.Status.Instore OrElse pallet.PalletStatusId = PalletStatus.Status.Allocated) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Pallet must be instore.")

        ElseIf isAllocating AndAlso pallet.IsOnHold(PalletIndicatorType.HoldTypes.HoldAllocateToDespatch) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", pallet.LookupField))

        ElseIf Not isAllocating AndAlso pallet.IsOnHold(PalletIndicatorType.HoldTypes.HoldDespatch) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", pallet.LookupField))

        Else
            Dim reg As RegistryWrappers.AppRegistryWraper = Registry.AppReg(sysArgs)
            ' An allocated pallet passes only if it is allocated to this despatch. The registry
            ' flag for despatching from the same order is passed through to that check.
            If pallet.PalletStatusId = PalletStatus.Status.Allocated AndAlso _
                Not DespatchAllocatePallet.PalletIsAllocatedToDespatch(sysArgs, despatchId, CInt(pallet.ID), trans, reg.EnableDespatchingFromSameOrder) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Pallet is not allocated to the current Despatch.")
            Else
                reg = Nothing

                Dim despatchpallet As DespatchPallet
                Dim args As DespatchPallet.FilterArguments

                If pallet.Packs.Count <= 0 Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Pallet has no packs.")

                Else
                    despatchpallet = New DespatchPallet(sysArgs, trans)
                    args = New DespatchPallet.FilterArguments
                    args.PalletId("=") = CInt(pallet.ID)
                    args.DespatchId("=") = despatchId
                    ' An existing DespatchPallet row for this pallet and despatch means the pallet
                    ' is already on the despatch.
                    If despatchpallet.OpenRecordByFilterArguments(args).Result = IMethodResult.MethodResultStatus.Success Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Pallet is already despatched on this order.")

                    Else
                        ' Only seed planting orders get the extra check against product issue
                        ' quantities.
                        If order.OrderTypeId = OrderType.OrderTypeIndex.SeedPlanting Then
                            Dim rslt As IMethodResult
                            rslt = ValidatePalletForSeedOrder(sysArgs, trans, order, despatchId, pallet)
                            If Not rslt.Result = IMethodResult.MethodResultStatus.Success Then
                                Return rslt
                            End If
                        End If
                    End If
                End If

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
        End If
    End Function

    Public Shared Function ValidatePalletForSeedOrder(ByVal sysArgs As ISystemArguments, ByVal trans As Common.DbTransaction, ByVal order As Order, ByVal despatchId As Integer, pallet As Pallet) As IMethodResult
        Dim despatch As New Despatch(sysArgs, trans)

        Dim productIssue As New ProductIssue(sysArgs, trans)
        Dim args As New ProductIssue.FilterArguments
        ' The Despatch object is used only for its table name, so the issue data is filtered on
        ' that table's DespatchID column.
        args.AddParameter(despatch.TableName, "DespatchID", despatchId, "=")
        Dim dtIssue As DataTable = productIssue.GetValidationData(args)

        Dim dtPallet As DataTable = pallet.GetPalletSummaryForProductIssue(CInt(pallet.ID))
        ' Pallet rows are grouped by planting and product. Each group must match at least one
        ' issue line for the same pair, or a warning is returned.
        For Each grouping In dtPallet.AsEnumerable.GroupBy(Function(x) New With {Key .plantingId = x.NzInt("PlantingId"), Key .productId = x.NzInt("ProductId")})
            Dim issueLines As List(Of DataRow) = dtIssue.AsEnumerable.Where(Function(x) x.NzInt("PlantingId") = grouping.Key.plantingId AndAlso x.NzInt("ProductId") = grouping.Key.productId).ToList
            If issueLines.Count > 0 Then
                'There is at least 1 product issue line
                Dim lineData As DataRow = issueLines(0)
                ' The limit and the weight-or-packs choice come from the first matching issue
                ' line, while the despatched amount is summed over all matching issue lines. For
                ' example, LineQuantity 100, 60 already despatched and 50 on this pallet give 110
                ' > 100, so a warning is returned.
                Dim issueQty As Decimal = lineData.NzDec("LineQuantity")
                Dim despatched As Decimal
                Dim palletQuantity As Decimal
                If CBool(lineData("FillByWeight")) Then
                    despatched = issueLines.Sum(Function(x) x.NzDec("DespatchedWeight"))
                    palletQuantity = grouping.Sum(Function(x) x.NzDec("PackWeight"))
                Else
                    despatched = CDec(issueLines.Sum(Function(x) x.NzInt("DespatchedPacks")))
                    palletQuantity = grouping.Sum(Function(x) x.NzDec("PackCount"))
                End If
                If despatched + palletQuantity > issueQty Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Warning, String.Format("Despatch would exceed quantity for planting: {0} and Product: {1} for this despatch.", grouping.First.NzStr("PlantingCode"), grouping.First.NzStr("ProductCode")))
                End If
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning, String.Format("No product issue line with planting: {0} and Product: {1} valid for this despatch.", grouping.First.NzStr("PlantingCode"), grouping.First.NzStr("ProductCode")))
            End If
        Next

        ' Reached only when every planting and product group on the pallet fits within its issue
        ' line.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
End Class
