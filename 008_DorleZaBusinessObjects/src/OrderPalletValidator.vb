' Validates and allocates pallets and products against an order and its despatch, sharing one
' database transaction supplied by Init. Init copies the transaction, the order and despatch IDs
' and the options, and builds the ProductOrderLineAllocator that the allocation methods delegate
' to. The Order and Despatch properties each cache one record and reload it whenever the requested
' ID changes; validation reads them for customer, order-line and produce checks.
' IsPalletValidForDespatch runs the shared pallet check, then checks each distinct product on the
' pallet, then checks order quantity, while AllocatePallet feeds grouped packs to the allocator.
' StrictValidation switches matching between order-line product closures and the despatch's
' produce IDs.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System.Data.Common

Public Class OrderPalletValidator
    Implements IOrderPalletValidator

    Public ReadOnly Property SysArgs As ISystemArguments Implements IOrderPalletValidator.SysArgs
    Private _order As Order
    Private _despatch As Despatch
    Private _productIds As IEnumerable(Of Integer)
    Private _customerProductIds As IEnumerable(Of Integer)
    ''' <summary>
    ''' Built by Init with the same transaction and options; AllocateProduct, both
    ''' GetValidatedOrderLine overloads and the warning and error getters all delegate to it.
    ''' </summary>
    Private _productAllocator As ProductOrderLineAllocator
    ''' <summary>
    ''' Taken from the options in Init, passed to every record object created here, and re-applied
    ''' to the cached Order and Despatch on each read.
    ''' </summary>
    Private _trans As DbTransaction


    ''' <summary>
    ''' Set by Init; its StrictValidation flag decides how products are matched in ValidIds,
    ''' IsProductValidForDespatch, GetPalletIdsForOrder and ValidateOrderQuantity.
    ''' </summary>
    Private Property Options As IOrderAllocationOptions

    Public Sub New(sysArgs As ISystemArguments)
        _SysArgs = sysArgs
    End Sub


    Public Property OrderId As Integer Implements IOrderPalletValidator.OrderId
    Public ReadOnly Property Order As Order
        Get
            ' On first access a blank record is created so the ID comparison below has an object
            ' to read.
            If _order Is Nothing Then
                _order = New Order(_SysArgs, _trans)
                _order.AddNew()
            End If
            With _order
                .SetDbTransaction(_trans)
                ' Reloads only when the cached ID differs from OrderId: cached 5 with OrderId 7
                ' opens record 7, while OrderId 0 gives a new blank record instead of a lookup.
                If CInt(.ID) <> OrderId Then
                    If OrderId = 0 Then
                        .AddNew()
                    Else
                        Dim res = .OpenRecord(OrderId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Clearing the cache before throwing means the next read starts from a
                            ' new record rather than reusing the one that failed to open.
                            _order = Nothing
                            Throw New SystemException($"Unable to open Order record. {res.ErrorMessage}")
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property

    Public Property DespatchId As Integer Implements IOrderPalletValidator.DespatchId

    Public ReadOnly Property Despatch As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(_SysArgs, _trans)
                _despatch.AddNew()
            End If
            With _despatch
                .SetDbTransaction(_trans)
                ' Same reload rule as Order, keyed on DespatchId.
                If CInt(.ID) <> DespatchId Then
                    If DespatchId = 0 Then
                        .AddNew()
                    Else
                        Dim res = .OpenRecord(DespatchId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _despatch = Nothing
                            Throw New SystemException($"Unable to open Despatch record. {res.ErrorMessage}")
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    Public Property ProductsUpdated As Boolean
    Public ReadOnly Property ValidIds As IEnumerable(Of Integer) Implements IOrderPalletValidator.ValidIds
        Get
            ' OrderId 0 is treated as not initialised, since Init copies the ID from the options.
            If OrderId = 0 Then
                Throw New Exception("Pallet validator not initialised")
            End If
            ' Recomputed on every read: strict mode takes the product ID closure of the order
            ' lines, otherwise the produce IDs listed on the despatch.
            If Options.StrictValidation Then
                Dim orderLines As IEnumerable(Of IAllocationOrderLine) = Order.OrderLines

                _productIds = (New Product(_SysArgs, _trans)).GetProductIdClosure(orderLines, Options)
                Return _productIds
            End If
            _productIds = Despatch.ValidProduceIds
            Return _productIds
        End Get
    End Property

    Public ReadOnly Property ValidCustomerProductIds As IEnumerable(Of Integer) Implements IOrderPalletValidator.ValidCustomerProductIds
        Get
            If OrderId = 0 Then
                Throw New Exception("Pallet validator not initialised")
            End If
            ' Queried afresh on each read for the current order's customer;
            ' IsProductValidForDespatch tests membership against it.
            _customerProductIds = (New ProductToCustomer(_SysArgs, _trans)).GetProductIdsForCustomer(Order.CustomerId)
            Return _customerProductIds
        End Get
    End Property

    ''' <summary>
    ''' Must run before the other members, because it supplies the transaction for record reads, the
    ''' IDs the Order and Despatch properties key on, and the options the strict checks read.
    ''' </summary>
    Public Sub Init(options As IOrderAllocationOptions) Implements IOrderPalletValidator.Init
        _trans = options.DbTrans
        OrderId = options.OrderId
        DespatchId = options.DespatchId
        _productAllocator = New ProductOrderLineAllocator(_SysArgs, _trans, options)
        Me.Options = options
    End Sub

    Public Function GetPalletIdsForOrder() As IList(Of Integer) Implements IOrderPalletValidator.GetPalletIdsForOrder
        ' ValidIds picks the ID set to match according to StrictValidation, and the same flag is
        ' passed on to the pallet lookup.
        Return (New Pallet(_SysArgs, _trans)).GetPalletsIdsFromOrderProducts(ValidIds, Options.StrictValidation)
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which sets errMsg: pallet ID, pallet
    ''' record, the shared despatch check, each product, then order quantity.
    ''' </summary>
    Public Function IsPalletValidForDespatch(palletId As Integer, ByRef errMsg As String, Optional isAllocating As Boolean = False) As Boolean _
        Implements IOrderPalletValidator.IsPalletValidForDespatch

        If palletId <= 0 Then
            errMsg = "Pallet not set"
            Return False
        End If
        Dim P As New Pallet(_SysArgs, _trans)
        With P
            If .OpenRecord(palletId).Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = "Could not find pallet"
                Return False
            End If
        End With

        Dim res = OrderPalletValidatorCommon.IsPalletValidForDespatch(_SysArgs, _trans, Order, DespatchId, P, isAllocating)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = res.ErrorMessage
            Return False
        End If

        ' Distinct means a pallet holding many packs of one product checks that product once.
        For Each prodId As Integer In (From pck In P.Packs Select pck.ProductId).Distinct()
            If Not IsProductValidForDespatch(prodId, P.FacilityId, errMsg) Then
                Return False
            End If
        Next

        ' If the pallet product's handling unit counts units at pallet level, the whole pallet
        ' counts as 1; otherwise each pack counts, so 40 packs give 40.
        Dim allocationQuantity As Integer = If(P.Product.HandlingUnit.CountUnitsAtPalletLevel, 1, P.Packs.Count)

        If Not ValidateOrderQuantity(OrderId, DespatchId, allocationQuantity) Then
            errMsg = "Order will be over allocated."
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns True without touching errMsg; any failure sets errMsg and returns False.
    ''' </summary>
    Public Function IsProductValidForDespatch(productId As Integer, facilityId As Integer, ByRef errMsg As String) As Boolean _
                                        Implements IOrderPalletValidator.IsProductValidForDespatch
        If productId <= 0 Then
            errMsg = "Product not set"
            Return False
        End If
        Dim P As New Product(_SysArgs, _trans)
        With P
            If .OpenRecord(productId).Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = "Could not find product"
                Return False
            End If
        End With

        Dim F As New Facility(_SysArgs, _trans)
        If Not F.OpenRecord(facilityId).IsSuccessful Then
            errMsg = "Could not find facility"
            Return False
        End If

        If OrderId = 0 Then
            Throw New Exception("Pallet validator not initialised")
        End If

        If Not ValidCustomerProductIds.Contains(productId) Then
            errMsg = "Product not set up for this customer"
            Return False
        End If

        Dim allocationInOrder As Boolean = False

        If Options.StrictValidation Then
            Dim orderLines As IEnumerable(Of IAllocationOrderLine) = Order.OrderLines
            For Each ol As IAllocationOrderLine In orderLines
                If ol.GetProductIdClosure(Options).Contains(productId) Then
                    ' An order-line facility of -1 matches any facility.
                    If ol.FacilityId = facilityId OrElse ol.FacilityId = -1 Then
                        allocationInOrder = True
                        Exit For
                    End If
                End If
            Next

        Else
            Dim validProduceIds As IEnumerable(Of Integer) = Despatch.ValidProduceIds
            ' When the despatch lists no produce IDs, the product is accepted without matching any
            ' order line.
            If validProduceIds.Count = 0 Then ' Empty order
                Return True
            End If
            ' Compares the product's ProduceId rather than its own ID, so any product of an
            ' allowed produce passes.
            If validProduceIds.Contains(P.ProduceId) Then
                allocationInOrder = True
            End If
        End If
        If Not allocationInOrder Then
            errMsg = "No matching order lines"
            Return False
        End If
        Return True
    End Function
    Public Function AllocateProduct(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal) As Boolean _
                                        Implements IOrderPalletValidator.AllocateProduct
        Return _productAllocator.AllocateProduct(productId, facilityId, units, weight)
    End Function
    Public Function GetValidatedOrderLine(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal) As IAllocationOrderLine _
        Implements IOrderPalletValidator.GetValidatedOrderLine

        Return _productAllocator.GetAllocatedOrderLineForProduct(productId, facilityId, units, weight)
    End Function

    Public Function GetValidatedOrderLine(productId As Integer, facilityId As Integer) As IAllocationOrderLine
        Return _productAllocator.GetAllocatedOrderLineForProduct(productId, facilityId)
    End Function

    Public Function GetAllocationWarnings() As String Implements IOrderPalletValidator.GetAllocationWarnings
        Return _productAllocator.GetWarnings
    End Function
    Public Function GetAllocationErrors() As String Implements IOrderPalletValidator.GetAllocationErrors
        Return _productAllocator.GetErrors
    End Function
    Public Function ValidateOrderQuantity(ordId As Integer, despId As Integer, allocationQuantity As Integer) As Boolean _
                                        Implements IOrderPalletValidator.ValidateOrderQuantity
        ' The strict flag comes from the options set by Init.
        Return OrderPalletValidatorCommon.ValidateOrderQuantity(_SysArgs, _trans, Options.StrictValidation, ordId, despId, allocationQuantity)
    End Function

    Public Function AllocatePallet(palletId As Integer) As Boolean Implements IOrderPalletValidator.AllocatePallet
        Dim P As New Pallet(_SysArgs, _trans)
        P.OpenRecord(palletId)
        Dim countUnitsAtPalletLevel = P.Product.HandlingUnit.CountUnitsAtPalletLevel
        ' Groups packs by product and facility so each pair is allocated once with summed weight:
        ' 10 packs of one product at one facility weighing 2 each become one call with 10 units
        ' (or 1 at pallet level) and weight 20.
        For Each pack In P.Packs.GroupBy(Function(x) New With {Key x.ProductId, Key x.FacilityId})
            Dim allocationQuantity As Integer = If(countUnitsAtPalletLevel, 1, pack.Count)
            If Not AllocateProduct(pack.Key.ProductId, pack.Key.FacilityId, allocationQuantity, pack.Sum(Function(x) x.Weight)) Then
                Return False
            End If
            ' The line the allocator matched for this product and facility; an ID of 0 is treated
            ' as no match and fails the whole pallet.
            Dim orderLine = GetValidatedOrderLine(pack.Key.ProductId, pack.Key.FacilityId)
            If orderLine.ID = 0 Then
                Return False
            End If
            ' When units are counted at pallet level and the matched line is not ordered in packs,
            ' the pallet has already been allocated as one unit, so the loop ends after the first
            ' group.
            If orderLine.OrderUnitTypeId <> OrderUnitType.OrderUnitTypeIndex.Pack Then
                If countUnitsAtPalletLevel Then
                    Exit For ' Only allocate single pack if we are not allocating units 
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The Despatch property loads the record for DespatchId before the shared check receives it.
    ''' </summary>
    Public Function ValidatePalletDespatchAllocation(palletIds As IEnumerable) As IMethodResult Implements IOrderPalletValidator.ValidatePalletDespatchAllocation
        Return OrderPalletValidatorCommon.ValidatePalletDespatchAllocation(_SysArgs, _trans, palletIds, Despatch)
    End Function

End Class
