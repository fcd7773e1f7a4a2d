Imports DorleZa.Interfaces

''' <summary>
''' This business object deals with the allocation and un-allocation of products onto order lines in despatches
''' </summary>
''' <remarks>This class relies on the pallet quantity to decide how to despatch </remarks>
Public Class OrderLineDespatchPalletQuantityManager
    Inherits BusinessObjects.BaseProductOrderLineAllocator

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _tran As System.Data.Common.DbTransaction

    Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, tran As System.Data.Common.DbTransaction, order As Order)
        MyBase.New(sysArgs, tran)
        _sysArgs = sysArgs
        _tran = tran
    End Sub

    ''' <summary>
    ''' The base Init must run first, because it provides the Order and Options used below.
    ''' </summary>
    Public Overrides Sub Init(options As Interfaces.IOrderAllocationOptions)
        MyBase.Init(options)

        For Each line In Me.Order.OrderLines
            UpdateProductOrderLineMap(line)
        Next
    End Sub

    Private Sub UpdateProductOrderLineMap(line As OrderLine)
        ' Every product in the closure can be allocated to this line, along with its despatch
        ' sub-product count.
        Dim productIdsWhichCanUseThisLine = line.GetProductIdClosure(Options)
        Dim despatchSubProductCount = line.GetDespatchSubProductCount()
        InitOrderLines(line, productIdsWhichCanUseThisLine, despatchSubProductCount)
    End Sub

    Sub AllocateProduct(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal)

        ' Keys use facility -1, so the lookup ignores facility.
        CreateOrderLineIfRequired(productId, -1)


        ' The product is opened only to show its description in the error.
        If Allocator.Contains(New OrderAllocationKey(productId, -1)) = False Then
            Dim product As New Product(_sysArgs, _tran)
            product.OpenRecord(productId)
            Throw New Exception(String.Format("No order line found for product {0}.", product.ProductDescription))
        End If

        AssignUnitsToOrderLine(productId, -1, units, weight)

    End Sub

    ''' <summary>
    ''' Returns an ordering for the given product - it will take into account sub products etc
    ''' </summary>
    ''' <param name="productId">product id</param>
    ''' <param name="facilityId">This is no longer used</param>
    ''' <param name="units">The number of units on the pallet</param>
    ''' <returns></returns>
    Public Function GetAllocatedOrderLineForProduct(productId As Integer,
                                     facilityId As Integer,
                                     units As Integer, weight As Decimal) As IAllocationOrderLine


        Dim product As New Product(_sysArgs, _tran)
        product.OpenRecord(productId)

        Dim line As IAllocationOrderLine
        ' A sub-product whose parent is on this order gets a placeholder line with id -2 and
        ' the sub-product unit type, not a stored order line.
        If product.ProductRelationTypeId = ProductRelationType.SubProduct Then

            Dim fetchTable = New ProductToSubProduct(_sysArgs, _tran).FetchOrderParentSubProducts(productId, Me.Order.ID)
            If fetchTable.Rows.Count > 0 Then

                'Just give back a generic sub product order line
                line = New OrderLine(_sysArgs, _tran)
                line.ID = -2
                line.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.MixCount
            Else
                ' Nothing when no order line matches the product.
                line = Allocator.PossibleOrderLines(New OrderAllocationKey(productId, -1)).FirstOrDefault()
            End If

        Else
            line = Allocator.PossibleOrderLines(New OrderAllocationKey(productId, -1)).FirstOrDefault()
        End If


        Return line

    End Function


End Class
