' Declares a validator that checks pallets and products against one order and despatch, and that
' allocates pallets or product quantities to them. Init receives an IOrderAllocationOptions, which
' carries the same SysArgs, OrderId and DespatchId as this interface's own members. The pallet and
' product checks give a Boolean result and pass the failure text back through a ByRef errMsg.
' Errors and warnings from allocation are read back as single strings.
Imports Torvovia.Interfaces
Public Interface IOrderPalletValidator

    ReadOnly Property SysArgs As ISystemArguments
    Property OrderId As Integer
    Property DespatchId As Integer
    ReadOnly Property ValidIds As IEnumerable(Of Integer)
    ReadOnly Property ValidCustomerProductIds As IEnumerable(Of Integer)

    Sub Init(options As IOrderAllocationOptions)

    Function GetPalletIdsForOrder() As IList(Of Integer)

    ''' <summary>
    ''' isAllocating defaults to False, so a caller that only checks a pallet can leave it out.
    ''' </summary>
    Function IsPalletValidForDespatch(palletId As Integer,
                                      ByRef errMsg As String,
                                      Optional isAllocating As Boolean = False) As Boolean

    Function IsProductValidForDespatch(productId As Integer,
                                       facilityId As Integer,
                                       ByRef errMsg As String) As Boolean

    Function AllocateProduct(productId As Integer, facilityId As Integer, quantity As Integer, weight As Decimal) As Boolean

    Function AllocatePallet(palletId As Integer) As Boolean

    Function GetValidatedOrderLine(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal) As IAllocationOrderLine

    Function GetAllocationErrors() As String

    Function GetAllocationWarnings() As String

    Function ValidateOrderQuantity(ordId As Integer, despatchId As Integer, allocationQuantity As Integer) As Boolean

    Function ValidatePalletDespatchAllocation(palletIds As IEnumerable) As IMethodResult
End Interface
