' Tracks how units and weights from despatched stock are spread across an order's lines, using a
' shared OrderLineAllocator that keys lines by product and facility. Init must run first to set
' OrderId and Options. Derived classes then register existing lines through InitOrderLines, and
' CreateOrderLineIfRequired adds zero-quantity lines for products the order lacks.
' AssignUnitsToOrderLine and UnassignUnits move quantities on and off those lines. GetErrors and
' GetWarnings afterwards report over- and under-allocated lines according to Options.
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Public Class BaseProductOrderLineAllocator
    Private _sysArgs As ISystemArguments
    Private _tran As DbTransaction
    Private _order As Order
    Private _Allocator As OrderLineAllocator
    Private _Options As OrderAllocationOptions
    Private _OrderId As Integer

    Public ReadOnly Property Allocator As OrderLineAllocator
        Get
            Return _Allocator
        End Get
    End Property

    Public Property Options As OrderAllocationOptions
        Get
            Return _Options
        End Get
        Set(ByVal value As OrderAllocationOptions)
            _Options = value
        End Set
    End Property

    Protected Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            _OrderId = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds an Order on the shared transaction and keeps it in step with OrderId on every
    ''' read. OrderId 0 yields a fresh AddNew record, and any other value reopens that record when
    ''' the cached ID differs. If the open fails, the cache is cleared before throwing, so the next
    ''' read starts again from a new Order instead of reusing a half-loaded one.
    ''' </summary>
    Protected ReadOnly Property Order As Order
        Get
            If _order Is Nothing Then
                _order = New Order(_sysArgs, _tran)
                _order.AddNew()
            End If

            With _order
                _order.SetDbTransaction(_tran)
                If Not CInt(.ID) = OrderId Then
                    If OrderId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(OrderId)
                        If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                            _order = Nothing
                            Throw New SystemException("Unable to open Order record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _order
        End Get
    End Property

    Public Sub New(sysArgs As ISystemArguments, tran As DbTransaction)
        _sysArgs = sysArgs
        _tran = tran
        _Allocator = New OrderLineAllocator(sysArgs, tran)
    End Sub

    ''' <summary>
    ''' The interface is cast to the concrete OrderAllocationOptions, so any other implementation
    ''' passed here raises an InvalidCastException.
    ''' </summary>
    Public Overridable Sub Init(options As IOrderAllocationOptions)
        OrderId = options.OrderId
        Me.Options = CType(options, OrderAllocationOptions)
    End Sub

    ''' <summary>
    ''' Registers the line as a valid target for every product in productIdClosure at the line's own
    ''' facility, then adds it with its outstanding quantity. For example, Quantity 100 with 30
    ''' despatched is added with 70.
    ''' </summary>
    Protected Sub InitOrderLines(line As IAllocationOrderLine, productIdClosure As IEnumerable(Of Integer), despatchedQuantity As Integer)
        For Each productId In productIdClosure
            Allocator.AddValidOrderLineForProduct(New OrderAllocationKey(productId, line.FacilityId), CInt(line.ID))
        Next
        Allocator.AddOrderLine(line, line.Quantity - despatchedQuantity)
    End Sub

    ''' <summary>
    ''' Returns without creating a line when validation forbids extra lines. A facility that
    ''' specifies transfer validation blocks only strict transfer orders. Otherwise, the
    ''' StrictValidation option blocks creation unless the registry override applies and the order
    ''' is a transfer. This reads _order directly, so the Order property must have been read
    ''' beforehand.
    ''' </summary>
    Public Sub CreateOrderLineIfRequired(productId As Integer, facilityId As Integer)
        If _order.Facility.SpecifyTransferValidation Then
            If _order.Facility.StrictTransferValidation AndAlso _order.OrderTypeId = OrderType.OrderTypeIndex.Transfer Then Return
        Else
            If _Options.StrictValidation Then
                If Not (Registry.AppReg(_sysArgs).OverrideStrictDespatchModeForTransfers AndAlso _
                        _order.OrderTypeId = OrderType.OrderTypeIndex.Transfer) Then Return
            End If
        End If
        ' A line is created only when no line is yet registered for this product and facility, so
        ' repeated calls for the same pair create one line.
        If Not Allocator.Contains(New OrderAllocationKey(productId, facilityId)) Then
            Dim orderLine As IAllocationOrderLine
            orderLine = CreateOrderLine(productId, facilityId)
            Allocator.AddValidOrderLineForProduct(New OrderAllocationKey(productId, facilityId), CInt(orderLine.ID))
            Allocator.AddOrderLine(orderLine, 0)
        End If
    End Sub

    ''' <summary>
    ''' Saves a zero-quantity line with DespatchId -1 on the shared transaction. It copies the
    ''' product's order unit type so that later allocation counts it in kg or in units correctly.
    ''' Failure to open the product or to save the line throws.
    ''' </summary>
    Private Function CreateOrderLine(productId As Integer, facilityId As Integer) As IAllocationOrderLine
        Dim orderline As New OrderLine(_sysArgs, _tran)
        Dim rslt As IMethodResult

        Dim product As New Product(_sysArgs, _tran)
        rslt = product.OpenRecord(productId)
        If Not rslt.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(String.Format("Unable to open product record: {0}", rslt.ErrorMessage))
        rslt = Nothing
        orderline.OrderId = CInt(_order.ID)
        orderline.ProductId = productId
        orderline.OrderUnitTypeId = product.OrderUnitTypeId
        orderline.Quantity = 0
        orderline.DespatchId = -1
        orderline.LineNumber = _order.GetNextLineNumber
        orderline.FacilityId = facilityId
        rslt = orderline.SaveRecord
        If Not rslt.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(String.Format("Failed to create order line for product {0} on order {1}: {2}", product.ProductCode, _order.OrderNumber, rslt.ErrorMessage))
        rslt = Nothing

        Return orderline
    End Function

    ''' <summary>
    ''' After the normal pass, any units and weight still left over are forced onto the first
    ''' possible line. This happens only when both units and weight are still positive.
    ''' </summary>
    Public Sub AssignUnitsToOrderLine(productId As Integer, facilityId As Integer, ByRef units As Integer, ByRef weight As Decimal)
        Dim key As OrderAllocationKey
        key = New OrderAllocationKey(productId, facilityId)

        AssignUnits(key, units, weight)

        If units > 0 AndAlso weight > 0 Then
            OverAllocateRemainingUnits(key, units, weight)
        End If
    End Sub

    ''' <summary>
    ''' Walks the possible lines for the key and takes from weight for kg lines and from units for
    ''' the others. Under StrictValidation, lines with no remaining quantity are skipped. For
    ''' example, with units 10, if AllocateUnits returns 4 for a unit line, units becomes 6 and the
    ''' loop continues. The loop stops as soon as either units or weight reaches zero.
    ''' </summary>
    Private Sub AssignUnits(key As OrderAllocationKey, ByRef units As Integer, ByRef weight As Decimal)
        For Each orderLine As IAllocationOrderLine In Allocator.PossibleOrderLines(key)
            Dim remainingUnits As Decimal = If(orderLine.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Kg, weight, units)
            Dim orderLineId As Integer = CInt(orderLine.ID)

            If Not _Options.StrictValidation OrElse Allocator.RemainingQuantity(orderLineId) > 0 Then
                Dim allocatedUnits As Decimal = Allocator.AllocateUnits(key, orderLineId, remainingUnits, False)
                Select Case orderLine.OrderUnitTypeId
                    Case OrderUnitType.OrderUnitTypeIndex.Kg
                        weight -= allocatedUnits
                    Case Else
                        units = Convert.ToInt32(units - allocatedUnits)
                End Select
                If units = 0 OrElse weight = 0 Then
                    'Quantity has been allocated, no more action required
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passing True to AllocateUnits lets the first matching line take the remainder beyond its
    ''' quantity. The call throws when no line matches the key.
    ''' </summary>
    Private Sub OverAllocateRemainingUnits(key As OrderAllocationKey, units As Integer, weight As Decimal)
        Dim line As IAllocationOrderLine = Allocator.PossibleOrderLines(key).FirstOrDefault
        If line Is Nothing Then Throw New ApplicationException("No matching order lines")

        ' Weight keeps its fraction: a remaining 0.4 kg is allocated as 0.4.
        Dim availableUnits As Decimal = If(line.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Kg, weight, units)
        Allocator.AllocateUnits(key, CInt(line.ID), availableUnits, True)
    End Sub

    ''' <summary>
    ''' Mirrors AssignUnits over the lines already holding allocations for the key. It reduces
    ''' weight or units by what UnallocateUnits returns and stops once either reaches zero.
    ''' </summary>
    Protected Sub UnassignUnits(key As OrderAllocationKey, ByRef units As Integer, ByRef weight As Decimal)
        For Each allocatedLine As IAllocationOrderLine In Allocator.AllocatedOrderLines(key)
            Dim remainingUnits As Decimal = If(allocatedLine.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Kg, weight, units)
            Dim deallocatedUnits As Decimal = Allocator.UnallocateUnits(key, CInt(allocatedLine.ID), remainingUnits)
            Select Case allocatedLine.OrderUnitTypeId
                Case OrderUnitType.OrderUnitTypeIndex.Kg
                    weight -= deallocatedUnits
                Case Else
                    units = Convert.ToInt32(units - deallocatedUnits)
            End Select
            If units = 0 Then
                'Quantity has been unallocated, no more action required
                Exit For
            ElseIf weight = 0 Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns one CRLF-terminated message per over-allocated line, and only under
    ''' StrictValidation. One OrderLine object is reopened for each ID to read its line number. The
    ''' result is empty when nothing applies.
    ''' </summary>
    Public Function GetErrors() As String
        Dim errors As String = String.Empty
        Dim orderline As New OrderLine(_sysArgs, _tran)
        If Options.StrictValidation Then
            For Each orderLineId As Integer In Allocator.GetOverAllocatedOrderLineIds()
                orderline.OpenRecord(orderLineId)
                errors += String.Format("Order line {0} has been over allocated.{1}", orderline.LineNumber, vbCrLf)
            Next
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Builds under-allocation messages in the same way as GetErrors, but only when
    ''' UnderAllocationWarning is set.
    ''' </summary>
    Public Function GetWarnings() As String
        Dim warnings As String = String.Empty
        Dim orderline As New OrderLine(_sysArgs, _tran)
        If Options.UnderAllocationWarning Then
            For Each orderLineId As Integer In Allocator.GetUnderAllocatedOrderLineIds()
                orderline.OpenRecord(orderLineId)
                warnings += String.Format("Order line {0} has been under allocated.{1}", orderline.LineNumber, vbCrLf)
            Next
        End If
        Return warnings
    End Function
End Class
