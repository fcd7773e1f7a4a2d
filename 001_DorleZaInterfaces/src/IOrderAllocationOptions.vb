' Bundles the settings that an order allocation run needs. These are flags that switch matching
' and despatch behaviours on or off, the system arguments, an open database transaction, the order
' and despatch ids, and the allocation mode. IOrderPalletValidator.Init takes one of these
' objects, so a single options object configures a validator.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Public Interface IOrderAllocationOptions

    Property StrictValidation As Boolean
    Property UseOrderProducts As Boolean
    Property EnableOrderProductMapping As Boolean
    Property EnableOrderSizeMatching As Boolean
    Property EnableOrderVarietyMatching As Boolean
    Property EnableOrderExternalCodeMatching As Boolean
    Property DespatchProductByWeight As Boolean
    Property OrderlineMatchingExclGrade As Boolean
    Property EnableOrderLineDespatching As Boolean
    Property EnableFacilityOnOrderLine As Boolean
    Property EnableCustomerGroupProductMatching As Boolean
    Property UnderAllocationWarning As Boolean
    Property SysArgs As ISystemArguments
    Property DbTrans As DbTransaction
    Property OrderId As Integer
    Property DespatchId As Integer
    Property Mode As OrderAllocationMode

End Interface
