' Validates pallets and products against one order and its despatch, and records allocations
' against the order's lines. Init must run first: it loads the order and despatch IDs and the
' transaction, settles whether strict or relaxed validation applies, and builds the quantity
' manager that the allocation and error methods rely on. The Order and Despatch properties load
' their records lazily through that transaction. The set of valid IDs depends on the mode. Strict
' mode uses product IDs derived from the order lines, while relaxed mode uses the despatch's
' produce IDs. Pallet checks open each pack's product and test it against both that set and the
' customer's product list.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core

Public Class OrderLineDespatchPalletValidator
    Implements IOrderPalletValidator

    Private _SysArgs As Torvovia.Interfaces.ISystemArguments
    Private _order As Order
    Private _despatch As Despatch
    Private _trans As DbTransaction
    ''' <summary>
    ''' Decided once in Init and then read by ValidIds, IsProductValidForDespatch,
    ''' GetPalletIdsForOrder and ValidateOrderQuantity.
    ''' </summary>
    Private _strictValidation As Boolean
    Private _customerProductIds As IEnumerable(Of Integer)
    Private _productIds As IEnumerable(Of Integer)
    Private _useOrderProductMapping As Boolean
    Private _useOrderSizeMatching As Boolean
    Private _useOrderVarietyMatching As Boolean
    Private _useOrderExternalCodeMatching As Boolean
    Private _despatchProductByWeight As Boolean
    Private _enableOrderLineDespatching As Boolean
    Private _excludegradeAttribute As Boolean
    Private _enableCustomerGroupProductMatching As Boolean

    Private WithEvents objObjectEvents As Torvovia.Interfaces.IObjectEvents

    ''' <summary>
    ''' Created in Init, so AllocateProduct, AllocatePallet, GetValidatedOrderLine and the error and
    ''' warning getters require Init to have run.
    ''' </summary>
    Private _quantityManager As OrderLineDespatchPalletQuantityManager

    Public ReadOnly Property SysArgs() As Torvovia.Interfaces.ISystemArguments Implements IOrderPalletValidator.SysArgs
        Get
            Return _SysArgs
        End Get
    End Property

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        _SysArgs = sysArgs
    End Sub

    Public Property OrderId As Integer Implements IOrderPalletValidator.OrderId

    Public ReadOnly Property Order As Order
        Get
            ' Lazily creates a blank order. It then reloads only when the cached ID differs from
            ' OrderId, so repeated reads reuse one record.
            If _order Is Nothing Then
                _order = New Order(_SysArgs, _trans)
                With _order
                    .AddNew()
                End With
            End If
            With _order
                ' Reapplies the current transaction on every read, because _trans is only set in
                ' Init, after the record may have been created.
                .SetDbTransaction(_trans)
                If CInt(.ID) <> OrderId Then
                    If OrderId = 0 Then
                        .AddNew()
                    Else
                        Dim res As Torvovia.Interfaces.IMethodResult = .OpenRecord(OrderId)
                        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clears the cache before throwing, so the next read starts from a
                            ' fresh object rather than a half-opened one.
                            _order = Nothing
                            Throw New SystemException("Unable to open Order record. " & res.ErrorMessage)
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
            ' Mirrors Order: lazily created, reloaded when DespatchId changes, and blank when
            ' DespatchId is 0.
            If _despatch Is Nothing Then
                _despatch = New Despatch(_SysArgs, _trans)
                With _despatch
                    .AddNew()
                End With
            End If
            With _despatch
                .SetDbTransaction(_trans)
                If CInt(.ID) <> DespatchId Then
                    If DespatchId = 0 Then
                        .AddNew()
                    Else
                        Dim res As Torvovia.Interfaces.IMethodResult = .OpenRecord(DespatchId)
                        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New SystemException("Unable to open Despatch record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    ''' <summary>
    ''' Get the list of ProductIds set up for the order's customer.
    ''' </summary>
    Public ReadOnly Property ValidCustomerProductIds As IEnumerable(Of Integer) Implements IOrderPalletValidator.ValidCustomerProductIds
        Get
            If OrderId = 0 Then
                Throw New Exception("Pallet validator not initialised")
            End If
            ' Queries the customer's products on every read, with no caching between calls.
            _customerProductIds = New ProductToCustomer(_SysArgs, _trans).GetProductIdsForCustomer(Order.CustomerId)
            Return _customerProductIds
        End Get
    End Property

    Public ReadOnly Property ValidIds As IEnumerable(Of Integer) Implements IOrderPalletValidator.ValidIds
        Get
            If OrderId = 0 Then
                Throw New Exception("Pallet validator not initialised")
            End If
            ' Strict mode computes the product closure of the order's lines using by-product
            ' allocation options. Relaxed mode takes the despatch's valid produce IDs instead,
            ' which IsProductValidForDespatch then matches against a product's ProduceId.
            If _strictValidation Then
                'we want to check the specific product that we are trying to allocate
                'We only need to check if the product can be allocated to the order. 
                'We don't care about maping to despatch lines or orderlines
                Dim allocationOrderLines = Order.OrderLines
                Dim options As New OrderAllocationOptions(_SysArgs, _trans, OrderId, DespatchId, OrderAllocationMode.OrderAllocationByProduct)
                _productIds = New Product(_SysArgs, _trans).GetProductIdClosure(allocationOrderLines, options)
            Else
                _productIds = Despatch.ValidProduceIds
            End If
            Return _productIds
        End Get
    End Property

    Public Sub Init(ByVal options As IOrderAllocationOptions) Implements IOrderPalletValidator.Init
        ' These IDs and the transaction must be set before Order is read below, because the Order
        ' property loads from them.
        OrderId = options.OrderId
        DespatchId = options.DespatchId
        _trans = options.DbTrans

        Dim strictValidation As Boolean = False
        Dim appreg As AppRegistryWraper = Registry.AppReg(_SysArgs, _trans)

        strictValidation = appreg.StrictDespatchValidation

        Dim customer As Customer = Order.Customer
        If customer.SpecifyDespatchValidation Then
            strictValidation = customer.StrictDespatchValidation
        End If
        ' Precedence runs: registry, then customer override, then the transfer override, then the
        ' facility override for type-2 orders. For example, with a strict registry, the override
        ' flag set and type 2, this gives True AndAlso (False OrElse False), which is False. A
        ' facility with SpecifyTransferValidation and StrictTransferValidation then sets it back
        ' to True.
        _strictValidation = strictValidation AndAlso (Not appreg.OverrideStrictDespatchModeForTransfers OrElse Order.OrderTypeId <> 2)
        If Order.OrderTypeId = 2 Then
            With Order.Facility
                If .SpecifyTransferValidation Then
                    _strictValidation = .StrictTransferValidation
                End If
            End With
        End If
        _useOrderProductMapping = appreg.EnableOrderProductMapping
        _useOrderSizeMatching = appreg.EnableOrderSizeMatchingV2
        _useOrderVarietyMatching = appreg.EnableOrderVarietyMatchingV2
        _useOrderExternalCodeMatching = appreg.EnableOrderExternalCodeMatching
        _despatchProductByWeight = appreg.DespatchProductByWeight
        _enableOrderLineDespatching = appreg.EnableOrderlineDespatching
        _excludegradeAttribute = appreg.OrderlineMatchingExclGrade
        _enableCustomerGroupProductMatching = appreg.EnableCustomerGroupProductMatching

        objObjectEvents = _SysArgs.ObjectEvents

        ' Built after the order is loaded, because the manager is given the Order instance.
        _quantityManager = New OrderLineDespatchPalletQuantityManager(_SysArgs, _trans, Order)
        _quantityManager.Init(options)
    End Sub

    Public Function GetPalletIdsForOrder() As IList(Of Integer) Implements IOrderPalletValidator.GetPalletIdsForOrder
        ' Passes the mode along with the IDs, because the IDs are product IDs in strict mode and
        ' produce IDs otherwise.
        Return New Pallet(_SysArgs, _trans).GetPalletsIdsFromOrderProducts(ValidIds, _strictValidation)
    End Function

    Public Function IsPalletValidForDespatch(ByVal palletId As Integer, ByRef errMsg As String, Optional ByVal isAllocating As Boolean = False) As Boolean Implements IOrderPalletValidator.IsPalletValidForDespatch
        'Do following:
        '  1. Check we have a pallet
        '  2. Check if the pallet is open
        '  3. Check if customer matches
        '  4. Check if enough quantity available to despatch pallet
        If palletId <= 0 Then
            errMsg = "Pallet not set"
            Return False
        End If

        ' Opens the pallet fresh on every call, so the check reflects its current packs rather
        ' than any cached state.
        Dim pallet As New Pallet(_SysArgs, _trans)
        Dim res As Torvovia.Interfaces.IMethodResult = pallet.OpenRecord(palletId)
        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = "Could not find pallet"
            Return False
        End If

        ' Shared pallet checks run first. Their error message is passed back unchanged.
        res = OrderPalletValidatorCommon.IsPalletValidForDespatch(_SysArgs, _trans, Order, DespatchId, pallet, isAllocating)
        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = res.ErrorMessage
            Return False
        End If

        ' Each distinct product on the pallet must pass. -1 is passed as the facility, and the
        ' first failure's message is returned.
        For Each prdId In pallet.Packs.Select(Function(p) p.ProductId).Distinct
            If Not IsProductValidForDespatch(prdId, -1, errMsg) Then
                Return False
            End If
        Next

        ' For example, a pallet of 12 packs counts as 12 units, or as 1 when its product's
        ' handling unit counts units at pallet level.
        Dim palletProductQty As Integer = If(pallet.Product.HandlingUnit.CountUnitsAtPalletLevel,
                                         1,
                                         pallet.Packs.Count)
        If Not ValidateOrderQuantity(OrderId, DespatchId, palletProductQty) Then
            errMsg = "Order will be over allocated."
            Return False
        End If

        Return True
    End Function

    Public Function AllocateProduct(productId As Integer, facilityId As Integer, quantity As Integer, weight As Decimal) As Boolean Implements IOrderPalletValidator.AllocateProduct
        _quantityManager.AllocateProduct(productId, -1, quantity, weight)
        Return True
    End Function

    Public Function AllocatePallet(palletId As Integer) As Boolean Implements IOrderPalletValidator.AllocatePallet
        'a pallet can contain packs for more than one product
        'we need to group the packs together and subtract the quantities accordingly
        Dim pallet As New Pallet(_SysArgs, _trans)
        pallet.OpenRecord(palletId)
        Dim countUnitsAtPalletLevel As Boolean = pallet.Product.HandlingUnit.CountUnitsAtPalletLevel

        'distinct product ids on pallet
        pallet.Packs.Select(Function(p) p.ProductId).Distinct

        ' Loads sub-product rows for every pack on the pallet in one query, then filters them per
        ' product group below.
        Dim pps As New PackToSubProduct(_SysArgs, _trans)
        Dim psArgs As New PackToSubProduct.FilterArguments
        psArgs.PackIds("=") = pallet.Packs.Select(Function(p) CInt(p.ID)).ToList
        Dim packLookup As DataTable = pps.ListAsDataTable(psArgs)


        ' A pallet can hold several products, so allocation runs once per product's pack group.
        For Each packgroup In pallet.Packs.GroupBy(Function(x) x.ProductId)
            Dim packIds = packgroup.Select(Function(p) p.ID)
            Dim dataRows As IEnumerable(Of DataRow) = packLookup.AsEnumerable.Where(Function(dr) packIds.Contains(dr.NzInt("PackId"))).Distinct
            Dim allocation As Integer = 0

            If dataRows.Count > 0 Then
                ' Packs mapped to sub-products allocate to each sub-product instead. For example,
                ' rows for sub-product 7 with quantities 3 and 4 allocate 7 units, or 1 when
                ' counting at pallet level.
                For Each subgroup In dataRows.GroupBy(Function(row) row.NzInt("ProductId"))
                    Dim subProductAllocation As Integer = If(countUnitsAtPalletLevel,
                        1,
                        subgroup.Sum(Function(dr) dr.NzInt("Quantity")))
                    allocation = subProductAllocation
                    _quantityManager.AllocateProduct(subgroup.Key, -1, allocation, 1)
                Next

                ' Skips the plain-product allocation, so a group is never counted as both a
                ' product and its sub-products.
                Continue For
            End If
            'not a sub product
            allocation = If(countUnitsAtPalletLevel,
                1,
                packgroup.Count)

            ' Plain products allocate one unit per pack, with the packs' total weight.
            _quantityManager.AllocateProduct(packgroup.Key, -1, allocation, packgroup.Sum(Function(p) p.Weight))
        Next
        Return True
    End Function

    Public Function GetValidatedOrderLine(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal) As IAllocationOrderLine Implements IOrderPalletValidator.GetValidatedOrderLine
        ' The facility argument is not forwarded; -1 is passed instead, as in AllocateProduct.
        Return _quantityManager.GetAllocatedOrderLineForProduct(productId, -1, units, weight)
    End Function

    Public Function GetAllocationErrors() As String Implements IOrderPalletValidator.GetAllocationErrors
        Return _quantityManager.GetErrors
    End Function

    Public Function GetAllocationWarnings() As String Implements IOrderPalletValidator.GetAllocationWarnings
        Return _quantityManager.GetWarnings
    End Function

    ''' <summary>
    ''' Do we validate that the order does not get over-allocated?
    ''' </summary>
    Public Function ValidateOrderQuantity(ordId As Integer, ByVal despatchId As Integer, allocationQuantity As Integer) As Boolean Implements IOrderPalletValidator.ValidateOrderQuantity
        'Only apply strict order quantity validation if it's defined in the app registry
        Return OrderPalletValidatorCommon.ValidateOrderQuantity(_SysArgs, _trans, _strictValidation, ordId, despatchId, allocationQuantity)
    End Function

    Public Function ValidatePalletDespatchAllocation(palletIds As IEnumerable) As Torvovia.Interfaces.IMethodResult Implements IOrderPalletValidator.ValidatePalletDespatchAllocation
        Return OrderPalletValidatorCommon.ValidatePalletDespatchAllocation(_SysArgs, _trans, palletIds, Despatch)
    End Function

    Public Function IsProductValidForDespatch(productId As Integer, facilityId As Integer, ByRef errMsg As String) As Boolean Implements Interfaces.IOrderPalletValidator.IsProductValidForDespatch
        'check that we have a productId for the pallet
        If productId <= 0 Then
            errMsg = "Product not set"
            Return False
        End If

        Dim prd As New Product(_SysArgs, _trans)
        ' The product must exist before any list checks, so an unknown ID gets "Could not find
        ' product" rather than a matching error.
        Dim res As Torvovia.Interfaces.IMethodResult = prd.OpenRecord(productId)
        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = "Could not find product"
            Return False
        End If

        'check customer has this product specified
        'check the product is valid for the order and despatch
        Dim validProductIds = ValidIds
        ' The customer check applies in both modes and comes before any order-line matching.
        If Not ValidCustomerProductIds.Contains(productId) Then
            errMsg = "Product not set up for this customer"
            Return False
        End If

        ' When the facility sets transfer validation, this order-line check is skipped for
        ' transfer orders that are strictly validated. It is also skipped in relaxed mode.
        If Order.Facility.SpecifyTransferValidation Then
            ' For order type 2 with strict transfer validation, and in relaxed mode (where the
            ' produce check below decides), this order-line check is skipped; otherwise the
            ' product must appear in the valid list.
            If (Order.Facility.StrictTransferValidation AndAlso Order.OrderTypeId = 2) OrElse Not _strictValidation OrElse validProductIds.Contains(productId) Then
            Else
                errMsg = "No matching orderlines"
                Return False
            End If

        ElseIf Not Registry.AppReg(_SysArgs).OverrideStrictDespatchModeForTransfers OrElse Order.OrderTypeId <> 2 Then
            If _strictValidation AndAlso Not validProductIds.Contains(productId) Then
                errMsg = "No matching orderlines"
                Return False
            End If
        End If

        'check that the produce or Product is valid
        Dim productIdToMatch As Integer
        ' Strict mode matches the product itself. Relaxed mode matches the product's ProduceId
        ' against the despatch's produce IDs.
        If _strictValidation Then
            productIdToMatch = productId
        Else
            If validProductIds.Count = 0 Then
                ' In relaxed mode, an empty produce list accepts any product that passed the
                ' customer check.
                Return True
            End If
            productIdToMatch = prd.ProduceId

        End If

        If Not validProductIds.Contains(productIdToMatch) Then
            errMsg = "No matching orderlines"
            Return False
        End If
        Return True

    End Function

End Class
