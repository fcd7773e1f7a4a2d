''' <summary>
''' Collects the settings that control how despatched product is allocated to an order's lines, for
''' one order and despatch. The constructor loads the order and the application registry within the
''' given transaction. It decides strict validation in layers: the registry default, then a customer
''' override, then the transfer override, then a facility override for transfers. The other matching
''' and despatch flags are copied directly from the registry.
''' </summary>
Public Structure OrderAllocationOptions
    Implements DorleZa.Interfaces.IOrderAllocationOptions


    Public Property SysArgs As Torvovia.Interfaces.ISystemArguments Implements Interfaces.IOrderAllocationOptions.SysArgs

    Public Property DbTrans As System.Data.Common.DbTransaction Implements Interfaces.IOrderAllocationOptions.DbTrans

    Public Property StrictValidation As Boolean Implements Interfaces.IOrderAllocationOptions.StrictValidation

    Public Property UseOrderProducts As Boolean Implements Interfaces.IOrderAllocationOptions.UseOrderProducts

    Public Property EnableOrderProductMapping As Boolean Implements Interfaces.IOrderAllocationOptions.EnableOrderProductMapping

    Public Property EnableOrderSizeMatching As Boolean Implements Interfaces.IOrderAllocationOptions.EnableOrderSizeMatching

    Public Property EnableOrderVarietyMatching As Boolean Implements Interfaces.IOrderAllocationOptions.EnableOrderVarietyMatching

    Public Property EnableOrderExternalCodeMatching As Boolean Implements Interfaces.IOrderAllocationOptions.EnableOrderExternalCodeMatching

    Public Property DespatchProductByWeight As Boolean Implements Interfaces.IOrderAllocationOptions.DespatchProductByWeight

    Public Property OrderlineMatchingExclGrade As Boolean Implements Interfaces.IOrderAllocationOptions.OrderlineMatchingExclGrade

    Public Property EnableOrderLineDespatching As Boolean Implements Interfaces.IOrderAllocationOptions.EnableOrderLineDespatching
    Public Property EnableFacilityOnOrderLine As Boolean Implements Interfaces.IOrderAllocationOptions.EnableFacilityOnOrderLine
    Public Property EnableCustomerGroupProductMatching As Boolean Implements Interfaces.IOrderAllocationOptions.EnableCustomerGroupProductMatching
    Public Property UnderAllocationWarning As Boolean Implements Interfaces.IOrderAllocationOptions.UnderAllocationWarning

    Public Property OrderId As Integer Implements Interfaces.IOrderAllocationOptions.OrderId

    Public Property DespatchId As Integer Implements Interfaces.IOrderAllocationOptions.DespatchId

    Public Property Mode As Interfaces.OrderAllocationMode Implements Interfaces.IOrderAllocationOptions.Mode

    Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments,
            dbTrans As System.Data.Common.DbTransaction,
            orderId As Integer, despatchId As Integer,
            Optional mode As Interfaces.OrderAllocationMode = Interfaces.OrderAllocationMode.Orders)
        Dim order As New BusinessObjects.Order(sysArgs, dbTrans)
        order.OpenRecord(orderId)
        Dim reg = Registry.AppReg(sysArgs, dbTrans)

        ' The registry value is the baseline and is the final result when the loaded order has no
        ' positive ID.
        StrictValidation = reg.StrictDespatchValidation

        If CInt(order.ID) > 0 Then
            With order.Customer
                ' The customer's value replaces the registry default only when the customer has
                ' SpecifyDespatchValidation set.
                If .SpecifyDespatchValidation Then
                    StrictValidation = .StrictDespatchValidation
                End If
            End With

            ' This step can only turn strict validation off. For example, with StrictValidation
            ' True, OverrideStrictDespatchModeForTransfers True and a Transfer order, the result
            ' is False; a non-transfer order keeps True.
            StrictValidation = StrictValidation AndAlso
                               (Not reg.OverrideStrictDespatchModeForTransfers OrElse
                               (order.OrderTypeId <> BusinessObjects.OrderType.OrderTypeIndex.Transfer))

            ' The facility override runs last, so for a transfer it can turn strict validation
            ' back on after the registry transfer override cleared it.
            If order.OrderTypeId = BusinessObjects.OrderType.OrderTypeIndex.Transfer Then
                With order.Facility
                    If .SpecifyTransferValidation Then
                        StrictValidation = .StrictTransferValidation
                    End If
                End With
            End If
        End If

        UseOrderProducts = reg.UseOrderProducts
        EnableOrderProductMapping = reg.EnableOrderProductMapping
        ' The V2 registry settings feed the size and variety matching flags.
        EnableOrderSizeMatching = reg.EnableOrderSizeMatchingV2
        EnableOrderVarietyMatching = reg.EnableOrderVarietyMatchingV2
        ' Either registry flag, single or multiple external code matching, turns this option on.
        EnableOrderExternalCodeMatching = reg.EnableOrderExternalCodeMatching OrElse reg.EnableOrderMultiExternalCodeMatching
        DespatchProductByWeight = reg.DespatchProductByWeight
        OrderlineMatchingExclGrade = reg.OrderlineMatchingExclGrade
        EnableOrderLineDespatching = reg.EnableOrderlineDespatching
        EnableFacilityOnOrderLine = reg.EnableFacilityOnOrderLine
        EnableCustomerGroupProductMatching = reg.EnableCustomerGroupProductMatching
        UnderAllocationWarning = reg.UnderAllocationWarning

        ' Me. is needed because VB names are case-insensitive, so the constructor parameters share
        ' their names with these properties.
        Me.SysArgs = sysArgs
        Me.DbTrans = dbTrans
        ' Mode is Orders when the caller omits it.
        Me.Mode = mode

        Me.OrderId = orderId
        Me.DespatchId = despatchId

    End Sub

End Structure
