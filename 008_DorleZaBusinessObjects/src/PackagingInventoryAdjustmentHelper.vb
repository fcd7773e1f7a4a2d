' Adjusts packaging material stock counts (available stock and in-use quantity) for packing,
' palletising, despatch, receipt and rework transactions, and can recompute them in bulk from
' transaction history. AdjustPackagingMaterialInventory is the entry point: it checks the registry
' flag, validates that an inventory row exists, then routes to one Adjust method. That method
' reads the row, derives the deltas, the new totals and a cost, and hands them to
' PackagingMaterialInventory.UpdateInventoryUsingTransactionManager. PalletTypeReworkAdjustment
' and the bulk calculation both call the entry point repeatedly; the bulk calculation does so
' through four private passes that share one transaction and must all succeed before it commits.
' The caller's materialInventoryIds list is passed ByRef down every path to that update call.
Imports Torvovia.Core

''' <summary>
''' All members are Shared and no state is kept between calls, so each result depends only on the
''' arguments and the database rows read through the given transaction.
''' </summary>
Public Class PackagingInventoryAdjustmentHelper

    ''' <summary>
    ''' Selects the validation and arithmetic path in AdjustPackagingMaterialInventory; the declared
    ''' members take the values 0 to 5 in order, and the aliases below reuse them.
    ''' </summary>
    Public Enum AdjustmentType
        PalletType
        HandlingUnit
        InwardPackagingMaterial
        PackrunPackagingMaterial
        PackType
        DespatchPackagingMaterial
        ' Names the callers use; the unit-value types above are routed by transType alone
        Decrement = PalletType
        BalFwd = PalletType
        InputIncrement = HandlingUnit
        PutOut = PackType
        GoodsReceipt = InwardPackagingMaterial
    End Enum

    ''' <summary>
    ''' Returns the same OK status whether or not stock changed: it returns OK with no update when
    ''' tracking is off, and also when validation fails for the unit, despatch and packrun types. A
    ''' FailedValidation result comes from the inward row creation or from the routed Adjust method,
    ''' which catches its own exceptions and returns the message.
    ''' </summary>
    Public Shared Function AdjustPackagingMaterialInventory(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal adjType As AdjustmentType, ByVal qty As Decimal, ByVal facilityId As Integer,
                                                            ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal manualAdjustment As Boolean,
                                                            ByVal trans As Common.DbTransaction, ByVal reference As String, ByVal packagingMaterialId As Integer, ByRef materialInventoryIds As List(Of Integer),
                                                            Optional ByVal packagingPurchaseOrderId As Integer = -1, Optional ByVal batchNumber As String = "", Optional ByVal packagingLocationId As Integer = -1) As Torvovia.Interfaces.IMethodResult
        ' The registry flag is read through the caller's transaction, in the same transaction as
        ' the adjustment that may follow.
        If Not Registry.AppReg(sysArgs, trans).TrackPackagingUsage Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        End If
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim packagingMaterialInventory As PackagingMaterialInventory

        Select Case adjType
            ' These four types share one path, and AdjustUnitValues picks the arithmetic from
            ' transType, so here adjType only decides which validation runs.
            Case AdjustmentType.PackType, AdjustmentType.PalletType, AdjustmentType.HandlingUnit, AdjustmentType.DespatchPackagingMaterial
                result = ValidatePackagingMaterial(sysArgs, packagingMaterialId, facilityId, trans)
                ' A material that fails validation is skipped with OK rather than reported.
                ' Validation fails when the id is not positive, the material record does not open,
                ' or no inventory row matches.
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

                Return AdjustUnitValues(sysArgs, qty, packagingMaterialId, facilityId, transType, manualAdjustment, trans,
                                                reference, materialInventoryIds)
            Case AdjustmentType.InwardPackagingMaterial
                ' Unlike the other paths, this lookup also matches on batch number and location,
                ' so each batch and location pair has its own inventory row.
                result = ValidatePackagingMaterial(sysArgs, packagingMaterialId, facilityId, trans, batchNumber, packagingLocationId)
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                    Try
                        ' The new row is written on its own connection and committed at once,
                        ' independent of the caller's transaction, so it stays even if that
                        ' transaction is later rolled back.
                        Using conn As Common.DbConnection = sysArgs.Db.CreateConnection()
                            conn.Open()
                            Dim tran As Common.DbTransaction = conn.BeginTransaction
                            packagingMaterialInventory = New PackagingMaterialInventory(sysArgs, tran)
                            packagingMaterialInventory.AddNew()
                            packagingMaterialInventory.PackagingMaterialId = packagingMaterialId
                            packagingMaterialInventory.BatchNumber = batchNumber
                            packagingMaterialInventory.PackagingLocationId = packagingLocationId
                            packagingMaterialInventory.FacilityId = facilityId
                            ' Stock and in-use start at zero so the receipt applied next sets the
                            ' whole available quantity.
                            packagingMaterialInventory.AvailableStock = 0
                            packagingMaterialInventory.InUse = 0
                            result = packagingMaterialInventory.SaveRecord()
                            ' Throwing routes a failed save into the catch, which returns
                            ' FailedValidation with the save's message; the transaction is then
                            ' never committed and closes with the connection.
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                            tran.Commit()
                        End Using
                    Catch ex As Exception
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error creating new inventory item: {ex.Message}")
                    End Try
                End If
                ' The receipt lookup below uses the same facility, material, batch and location
                ' filters as the validation above.
                Return AdjustPackagingMaterialReceipt(sysArgs, facilityId, qty, packagingMaterialId, transType, trans,
                                                reference, materialInventoryIds, packagingPurchaseOrderId, batchNumber, packagingLocationId)
            Case AdjustmentType.PackrunPackagingMaterial
                result = ValidatePackagingMaterial(sysArgs, packagingMaterialId, facilityId, trans)
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

                ' Packrun usage applies its own whole-unit conversion for some pallet materials;
                ' see AdjustPackrunPackagingMaterialUsage.
                Return AdjustPackrunPackagingMaterialUsage(sysArgs, facilityId, qty, packagingMaterialId, transType, trans,
                                                reference, materialInventoryIds)
        End Select
        ' Reached only when adjType holds an integer outside the declared members, because every
        ' declared value returns inside the Select.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, "Adjustment type not supported")
    End Function

    ''' <summary>
    ''' Checks, in order, that the id is positive, that the material record opens, and that an
    ''' inventory row matches facility, material, batch and location. It returns OK only when all
    ''' three pass. The FailedValidation results carry no message, and the callers in this class
    ''' read only the status.
    ''' </summary>
    Public Shared Function ValidatePackagingMaterial(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packagingMaterialId As Integer,
                                                     ByVal facilityId As Integer, ByVal trans As Common.DbTransaction, Optional ByVal batchNumber As String = "", Optional ByVal packagingLocationId As Integer = -1) As Torvovia.Interfaces.IMethodResult
        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments

        ' Zero or negative ids fail before any database read.
        If packagingMaterialId <= 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation)

        Dim packagingMaterial As New PackagingMaterial(sysArgs, trans)
        If packagingMaterial.OpenRecord(packagingMaterialId).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation)

        filter.FacilityId("=") = facilityId
        filter.PackagingMaterialId("=") = packagingMaterialId
        filter.BatchNumber("=") = batchNumber
        filter.PackagingLocationId("=") = packagingLocationId
        ' The inventory object is created early but opened only after the material record is
        ' found.
        If packagingMaterialInventory.OpenRecordByFilterArguments(filter).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation)
        End If

        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' Routes unit, despatch and pallet adjustments on transaction type alone; the adjType that led
    ''' here plays no further part. Any other transaction type returns FailedValidation with a
    ''' message, which AdjustPackagingMaterialInventory passes straight back.
    ''' </summary>
    Public Shared Function AdjustUnitValues(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal qty As Decimal, ByVal packagingMaterialId As Integer, ByVal facilityId As Integer,
                                            ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal manualAdjustment As Boolean,
                                            ByVal trans As Common.DbTransaction, ByVal reference As String, ByRef materialInventoryIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult

        Select Case transType
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackagingGoodsInward
                ' Only this branch and the despatch branch receive manualAdjustment; the seed
                ' batch and palletising branches ignore it.
                Return AdjustInwardsReceipt(sysArgs, packagingMaterialId, facilityId, qty, transType, manualAdjustment, trans, reference, materialInventoryIds)

            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackagingDespatch
                Return AdjustDespatch(sysArgs, packagingMaterialId, facilityId, qty, transType, manualAdjustment, trans, reference, materialInventoryIds)

            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackagingSeedBatch
                Return AdjustSeedBatch(sysArgs, packagingMaterialId, facilityId, qty, transType, trans, reference, materialInventoryIds)

            ' All six add and remove-from-pallet types share AdjustPalletisePack, where the sign
            ' of qty alone decides whether material goes onto or comes off pallets.
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitPalletised, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackPalletised, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitRemovedFromPallet,
                DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackRemovedFromPallet, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitAddedRemovedFromPallet, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackAddedRemovedFromPallet
                Return AdjustPalletisePack(sysArgs, packagingMaterialId, facilityId, qty, transType, trans, reference, materialInventoryIds)

        End Select
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, "Transaction Type not supported.")
    End Function

    ''' <summary>
    ''' A manual receipt adds qty to available stock, a non-manual receipt of reusable material adds
    ''' it to in-use, and a non-manual receipt of non-reusable material changes nothing. Example:
    ''' manual, qty 10, cost per item 2.5, available 40 gives adjAvailStock 10, newAvailStock 50 and
    ''' adjCost 25, with in-use unchanged. The lookup matches only facility and material, not batch
    ''' or location.
    ''' </summary>
    Public Shared Function AdjustInwardsReceipt(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packagingMaterialId As Integer, ByVal facilityId As Integer, ByVal qty As Decimal,
                                                ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal manualAdjustment As Boolean,
                                                ByVal trans As Common.DbTransaction, ByVal reference As String, ByRef materialInventoryIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult
        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments
        Dim result As Torvovia.Interfaces.IMethodResult
        ' Deltas start at zero so a branch that sets only one column leaves the other total
        ' unchanged.
        Dim adjInUse As Decimal = 0
        Dim adjAvailStock As Decimal = 0
        Dim adjCost As Decimal = 0
        Dim newInUse As Decimal = 0
        Dim newAvailStock As Decimal = 0

        Try
            ''Get Packaging info, check exists not un-available at location
            filter.FacilityId("=") = facilityId
            filter.PackagingMaterialId("=") = packagingMaterialId
            result = packagingMaterialInventory.OpenRecordByFilterArguments(filter)
            ' Throwing sends a missing row to the catch, so the caller gets FailedValidation
            ' prefixed with the "Error updating packaging inventory" text.
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)

            ' Materials that do not track inventory are accepted with OK and no update call is
            ' made.
            If Not packagingMaterialInventory.PackagingMaterial.TrackInventory Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            ''Set adjustment values
            If manualAdjustment Then
                adjAvailStock = qty
            Else
                If packagingMaterialInventory.PackagingMaterial.ReusableInventory Then
                    adjInUse = qty
                Else ''Silently exit
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                End If
            End If
            ' Cost is priced on the full qty whichever column received it.
            adjCost = qty * packagingMaterialInventory.PackagingMaterial.CostPerItem
            newInUse = packagingMaterialInventory.InUse + adjInUse
            newAvailStock = packagingMaterialInventory.AvailableStock + adjAvailStock

            ' The derived new totals are passed along with the deltas; the inventory record is not
            ' saved directly by this class.
            result = PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(sysArgs, packagingMaterialInventory, adjInUse, adjAvailStock, transType, trans, reference, adjCost, materialInventoryIds, newInUse, newAvailStock)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error updating packaging inventory: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Mirrors AdjustInwardsReceipt but negates qty first, so every delta and the cost are negative
    ''' for a positive despatch. Example: manual despatch, qty 6, cost 2, available 20 gives qty -6,
    ''' adjAvailStock -6, newAvailStock 14 and adjCost -12. A negative qty passed in therefore
    ''' raises stock.
    ''' </summary>
    Public Shared Function AdjustDespatch(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packagingMaterialId As Integer, ByVal facilityId As Integer, ByVal qty As Decimal,
                                          ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal manualAdjustment As Boolean,
                                          ByVal trans As Common.DbTransaction, ByVal reference As String, ByRef materialInventoryIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult
        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim adjInUse As Decimal = 0
        Dim adjAvailStock As Decimal = 0
        Dim adjCost As Decimal
        Dim newInUse As Decimal = 0
        Dim newAvailStock As Decimal = 0

        Try
            ''Get Packaging info, check exists not un-available at location
            filter.FacilityId("=") = facilityId
            filter.PackagingMaterialId("=") = packagingMaterialId
            result = packagingMaterialInventory.OpenRecordByFilterArguments(filter)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)

            If Not packagingMaterialInventory.PackagingMaterial.TrackInventory Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            ''Set adjustment values
            qty = qty * -1
            If manualAdjustment Then
                adjAvailStock = qty
            Else
                ' A non-manual despatch moves only in-use, and only for reusable materials;
                ' non-reusable ones are left unchanged with OK.
                If packagingMaterialInventory.PackagingMaterial.ReusableInventory Then
                    adjInUse = qty
                Else ''Silently exit
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                End If
            End If
            adjCost = qty * packagingMaterialInventory.PackagingMaterial.CostPerItem
            newInUse = packagingMaterialInventory.InUse + adjInUse
            newAvailStock = packagingMaterialInventory.AvailableStock + adjAvailStock

            result = PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(sysArgs, packagingMaterialInventory, adjInUse, adjAvailStock, transType, trans, reference, adjCost, materialInventoryIds, newInUse, newAvailStock)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error updating packaging inventory: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Takes qty out of available stock; for reusable materials the same qty is also moved into
    ''' in-use, so the two totals move in opposite directions. Example: reusable, qty 3, in-use 2,
    ''' available 10 gives newInUse 5 and newAvailStock 7. The cost stays positive (qty times cost
    ''' per item) even though available stock falls.
    ''' </summary>
    Public Shared Function AdjustSeedBatch(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packagingMaterialId As Integer, ByVal facilityId As Integer, ByVal qty As Decimal,
                                           ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal trans As Common.DbTransaction, ByVal reference As String, ByRef materialInventoryIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult
        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim adjInUse As Decimal = 0
        Dim adjAvailStock As Decimal = 0
        Dim adjCost As Decimal
        Dim newInUse As Decimal = 0
        Dim newAvailStock As Decimal = 0
        Try
            ''Get Packaging info, check exists not un-available at location
            filter.FacilityId("=") = facilityId
            filter.PackagingMaterialId("=") = packagingMaterialId
            result = packagingMaterialInventory.OpenRecordByFilterArguments(filter)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)

            If Not packagingMaterialInventory.PackagingMaterial.TrackInventory Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            ''Set adjustment values
            If packagingMaterialInventory.PackagingMaterial.ReusableInventory Then
                adjInUse = qty
                adjAvailStock = qty * -1
            Else
                adjAvailStock = qty * -1
            End If
            adjCost = qty * packagingMaterialInventory.PackagingMaterial.CostPerItem
            newInUse = packagingMaterialInventory.InUse + adjInUse
            newAvailStock = packagingMaterialInventory.AvailableStock + adjAvailStock

            result = PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(sysArgs, packagingMaterialInventory, adjInUse, adjAvailStock, transType, trans, reference, adjCost, materialInventoryIds, newInUse, newAvailStock)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error updating packaging inventory: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Uses the same arithmetic as AdjustSeedBatch and is reached from the add and
    ''' remove-from-pallet types, including those posted by the rework and bulk routines. A positive
    ''' qty moves material out of available stock (and into in-use when reusable); a negative qty
    ''' returns it. Example: reusable, qty -4, in-use 10, available 5 gives adjInUse -4,
    ''' adjAvailStock 4, newInUse 6 and newAvailStock 9.
    ''' </summary>
    Public Shared Function AdjustPalletisePack(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packagingMaterialId As Integer, ByVal facilityId As Integer, ByVal qty As Decimal,
                        ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal trans As Common.DbTransaction, ByVal reference As String, ByRef materialInventoryIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult

        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim adjInUse As Decimal = 0
        Dim adjAvailStock As Decimal = 0
        Dim adjCost As Decimal = 0
        Dim newInUse As Decimal = 0
        Dim newAvailStock As Decimal = 0

        Try
            ''Get Packaging info, check exists not un-available at location
            filter.FacilityId("=") = facilityId
            filter.PackagingMaterialId("=") = packagingMaterialId
            result = packagingMaterialInventory.OpenRecordByFilterArguments(filter)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)

            If Not packagingMaterialInventory.PackagingMaterial.TrackInventory Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            ''Set adjustment values
            If packagingMaterialInventory.PackagingMaterial.ReusableInventory Then
                adjInUse = qty
                adjAvailStock = (qty) * -1

            Else
                adjAvailStock = (qty) * -1
            End If

            ' Cost keeps the sign of qty, so removals post a negative cost.
            adjCost = qty * packagingMaterialInventory.PackagingMaterial.CostPerItem
            newInUse = packagingMaterialInventory.InUse + adjInUse
            newAvailStock = packagingMaterialInventory.AvailableStock + adjAvailStock

            result = PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(sysArgs, packagingMaterialInventory, adjInUse, adjAvailStock, transType, trans, reference, adjCost, materialInventoryIds, newInUse, newAvailStock)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error updating packaging inventory: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Adds qty to available stock on the row matched by facility, material, batch and location,
    ''' and never changes in-use. It is the only path that passes packagingPurchaseOrderId to the
    ''' update; the dispatcher defaults it to -1 when no order is given. Example: qty 100, cost 0.2,
    ''' available 30 gives newAvailStock 130 and adjCost 20.
    ''' </summary>
    Public Shared Function AdjustPackagingMaterialReceipt(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal facilityId As Integer, ByVal qty As Decimal, ByVal packagingMaterialId As Integer,
                                                          ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal trans As Common.DbTransaction, ByVal reference As String,
                                                          ByRef materialInventoryIds As List(Of Integer), ByVal packagingPurchaseOrderId As Integer,
                                                          Optional ByVal batchNumber As String = "", Optional ByVal packagingLocationId As Integer = -1) As Torvovia.Interfaces.IMethodResult

        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim adjInUse As Decimal = 0
        Dim adjAvailStock As Decimal = 0
        Dim adjCost As Decimal = 0
        Dim newInUse As Decimal
        Dim newAvailStock As Decimal

        Try
            filter.FacilityId("=") = facilityId
            filter.PackagingMaterialId("=") = packagingMaterialId
            filter.BatchNumber("=") = batchNumber
            filter.PackagingLocationId("=") = packagingLocationId
            result = packagingMaterialInventory.OpenRecordByFilterArguments(filter)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)

            If Not packagingMaterialInventory.PackagingMaterial.TrackInventory Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            adjAvailStock = qty
            adjCost = qty * packagingMaterialInventory.PackagingMaterial.CostPerItem
            newInUse = packagingMaterialInventory.InUse + adjInUse
            newAvailStock = packagingMaterialInventory.AvailableStock + adjAvailStock

            result = PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(sysArgs, packagingMaterialInventory, adjInUse, adjAvailStock, transType,
                trans, reference, adjCost, materialInventoryIds, newInUse, newAvailStock, packagingPurchaseOrderId)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error updating packaging inventory: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Records packrun consumption: available stock falls by qty and, for reusable materials,
    ''' in-use rises by the same amount. For reusable pallet materials not flagged DeductDecimalQty,
    ''' both deltas are converted to whole units with CType, which rounds half to even: 2.5 becomes
    ''' 2, 3.5 becomes 4 and 2.6 becomes 3.
    ''' </summary>
    Public Shared Function AdjustPackrunPackagingMaterialUsage(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal facilityId As Integer, ByVal qty As Decimal, ByVal packagingMaterialId As Integer,
                                                              ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByVal trans As Common.DbTransaction,
                                                              ByVal reference As String, ByRef materialInventoryIds As List(Of Integer))
        Dim packagingMaterialInventory As New PackagingMaterialInventory(sysArgs, trans)
        Dim filter As New PackagingMaterialInventory.FilterArguments
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim adjInUse As Decimal = 0
        Dim adjAvailStock As Decimal = 0
        Dim adjCost As Decimal = 0
        Dim newInUse As Decimal
        Dim newAvailStock As Decimal

        Try
            ''Get Packaging info, check exists not un-available at location
            filter.FacilityId("=") = facilityId
            filter.PackagingMaterialId("=") = packagingMaterialId
            result = packagingMaterialInventory.OpenRecordByFilterArguments(filter)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)

            If Not packagingMaterialInventory.PackagingMaterial.TrackInventory Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            ''Set adjustment values ''NB >>> Code issue >>> We can't partially deduct packaging that is required at the pallet level in the scenario we are working with, so rounding to whole units to minimize discrepancies <<< NB
            If packagingMaterialInventory.PackagingMaterial.ReusableInventory Then
                ' Only reusable pallet materials can be converted to whole units; reusable
                ' non-pallet material takes the exact decimal qty.
                If packagingMaterialInventory.PackagingMaterial.PalletMaterial Then
                    If packagingMaterialInventory.PackagingMaterial.DeductDecimalQty Then
                        adjInUse = qty
                        adjAvailStock = qty * -1
                    Else
                        ' The conversion applies to the deltas only, and the cost below still uses
                        ' the unconverted qty. Example: qty 2.6, cost per item 1.5 gives adjInUse
                        ' 3, adjAvailStock -3 and adjCost 3.9.
                        adjInUse = CType(qty, Integer)
                        adjAvailStock = CType(qty, Integer) * -1
                    End If
                Else
                    adjInUse = qty
                    adjAvailStock = qty * -1
                End If


            Else
                ' Non-reusable material leaves in-use alone and is never converted to whole units.
                adjAvailStock = qty * -1
            End If
            adjCost = qty * packagingMaterialInventory.PackagingMaterial.CostPerItem
            newInUse = packagingMaterialInventory.InUse + adjInUse
            newAvailStock = packagingMaterialInventory.AvailableStock + adjAvailStock

            result = PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(sysArgs, packagingMaterialInventory, adjInUse, adjAvailStock, transType, trans, reference, adjCost, materialInventoryIds, newInUse, newAvailStock)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, $"Error updating packaging inventory: {ex.Message}")
        End Try

    End Function

    ''' <summary>
    ''' Moves pallet packaging from the old types of reworked pallets to the target pallet type.
    ''' Pallets are grouped by type and facility. Each group not already of the target type is
    ''' removed from its old type's material, and its count is added to a per-facility total that is
    ''' then posted to the target type's material. Example: at facility 1, three pallets of type A
    ''' and two of target type B give -3 to A's material, skip the B pallets, then give +3 to B's
    ''' material. Both steps use HandlingUnitRemovedFromPallet, so AdjustPalletisePack applies them
    ''' and the sign sets the direction.
    ''' </summary>
    Public Shared Function PalletTypeReworkAdjustment(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal reworkPallets As List(Of Pallet), ByVal palletTypeId As Integer,
                                                      ByVal trans As Common.DbTransaction, ByRef materialInventoryIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult
        ' Keyed by facility id, so counts from different old types at one facility merge, since
        ' all of them go to the same new material.
        Dim palletAdjustments As New Dictionary(Of Integer, Decimal)
        Try
            If Not Registry.AppReg(sysArgs, trans).TrackPackagingUsage Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            ' An anonymous type with Key fields compares by both values, so one group forms per
            ' distinct type and facility pair.
            For Each palletGroup In reworkPallets.GroupBy(Function(p) New With {Key .PalletTypeId = p.PalletTypeId, Key .FacilityId = p.FacilityId})
                Dim palletQty As Decimal = palletGroup.Count()
                ' Pallets already of the target type are left out of both steps.
                If palletGroup(0).PalletTypeId <> palletTypeId Then
                    If palletAdjustments.Keys.Contains(palletGroup(0).FacilityId) Then palletAdjustments(palletGroup(0).FacilityId) += palletQty Else palletAdjustments.Add(palletGroup(0).FacilityId, palletQty)
                    ' The count is negated, so AdjustPalletisePack returns the material to
                    ' available stock and, for reusable items, lowers in-use.
                    Dim result As Torvovia.Interfaces.IMethodResult = AdjustPackagingMaterialInventory(sysArgs, AdjustmentType.PalletType, palletQty * -1, palletGroup(0).FacilityId, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitRemovedFromPallet,
                                                                                                                False, trans, "Pallet Type Change", palletGroup(0).PalletType.PackagingMaterialId, materialInventoryIds)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                    result = Nothing
                End If
            Next
            ' The target type is opened only after all removals, so a type that will not open
            ' aborts after those removals were already issued on trans.
            Dim newPalletType As New PalletType(sysArgs, trans)
            Dim methRes As Torvovia.Interfaces.IMethodResult = newPalletType.OpenRecord(palletTypeId)
            If methRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(methRes.ErrorMessage)
            methRes = Nothing
            For Each row In palletAdjustments
                ' Positive per-facility totals take the material out of available stock for the
                ' new type, the reverse of the removal arithmetic.
                Dim result As Torvovia.Interfaces.IMethodResult = AdjustPackagingMaterialInventory(sysArgs, AdjustmentType.PalletType, row.Value, row.Key, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitRemovedFromPallet,
                                                                                                                False, trans, "Pallet Type Change", newPalletType.PackagingMaterialId, materialInventoryIds)
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                result = Nothing
            Next
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            ' Any failure, including one from a nested adjustment, returns FailedValidation with
            ' no message, so the underlying error text is not passed on.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation)
        End Try

    End Function

    ''' <summary>
    ''' Tells the bulk calculation which of its two from-dates to take from startDate instead of the
    ''' last recorded transaction date.
    ''' </summary>
    Public Class MissingTransactionDates
        Public Property PalletisationAdjustment As Boolean
        Public Property BulkCalculateAdjustment As Boolean
    End Class

    ''' <summary>
    ''' Recomputes packaging inventory from pack transactions dated from two from-dates: each is
    ''' startDate where missingTranDates says so, otherwise the last recorded transaction date. It
    ''' loads two tables, runs four passes in a fixed order on one new transaction, records the
    ''' server date in the registry, and commits. Any exception skips the commit and returns
    ''' FailedValidation with the message.
    ''' </summary>
    Public Shared Function PackagingInventoryBulkCalculation(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal startDate As DateTime, ByVal missingTranDates As MissingTransactionDates,
                                                             ByRef materialInventoryIds As List(Of Integer), ByVal packrunId As Integer) As Torvovia.Interfaces.IMethodResult
        Try
            Dim packPalletTypeTransactions As New DataTable
            Dim packPackagingTransactions As New DataTable
            Dim handlingUnitBulkFromDate As DateTime
            Dim palletBulkFromDate As DateTime

            ' The registry is read here without a transaction, unlike the per-adjustment check,
            ' which reads it through the transaction it is given.
            If Not Registry.AppReg(sysArgs).TrackPackagingUsage Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

            Dim transPackagingMaterialInventory As New TransPackagingMaterialInventory(sysArgs)
            If missingTranDates.PalletisationAdjustment Then
                palletBulkFromDate = startDate
            Else
                ' Each from-date comes from the last transaction among its own list of types: the
                ' pallet date from the palletisation types and the handling-unit date from the
                ' packrun material types.
                palletBulkFromDate = transPackagingMaterialInventory.GetLastTransactionDate(PackagingMaterialInventory.ValidTransactionsForPalletisationAdjustment)
            End If
            If missingTranDates.BulkCalculateAdjustment Then
                handlingUnitBulkFromDate = startDate
            Else
                handlingUnitBulkFromDate = transPackagingMaterialInventory.GetLastTransactionDate(PackagingMaterialInventory.ValidTransactionsForPackrunMaterialAdjustment)
            End If
            transPackagingMaterialInventory = Nothing
            Dim transPack As New TransPack(sysArgs)
            ' Fills both tables passed in; packPackagingTransactions feeds the first three passes
            ' and packPalletTypeTransactions the last.
            transPack.ListForInventoryCalculation(palletBulkFromDate, handlingUnitBulkFromDate, packPackagingTransactions, packPalletTypeTransactions, packrunId)
            ' CacheStart is closed by CacheObjectTypeCommit on success or by CacheDrop in the
            ' catch, so any new exit path must end one of those two ways.
            sysArgs.ObjectEvents.CacheStart()

            ' A fresh connection and transaction are used rather than one from the caller, and
            ' every nested adjustment in the four passes receives this tran.
            Using conn As Common.DbConnection = sysArgs.Db.CreateConnection()
                Dim tran As Common.DbTransaction = Nothing
                conn.Open()
                tran = conn.BeginTransaction

                ' The passes run in sequence on the same tran, and each adjustment reads its
                ' inventory row through tran before computing new totals, so a later pass builds
                ' on rows an earlier pass updated.
                BulkCalculationProcessHandlingUnits(sysArgs, tran, packPackagingTransactions, materialInventoryIds)

                BulkCalculationProcessPallets(sysArgs, tran, packPackagingTransactions, materialInventoryIds)

                BulkCalculationProcessTippedPallets(sysArgs, tran, packPackagingTransactions, materialInventoryIds)

                BulkCalculationProcessRemainingPackaging(sysArgs, tran, packPalletTypeTransactions, materialInventoryIds)

                ' Written through tran, so the date is committed only together with the
                ' adjustments.
                Registry.AppReg(sysArgs, tran).PackagingMaterialLastBulkCalculationDate = sysArgs.GetServerDate()

                sysArgs.ObjectEvents.CacheObjectTypeCommit()
                ' Reaching here means every pass completed without throwing; a failure in any pass
                ' skips this commit, so no pass's writes are committed on their own.
                tran.Commit()
            End Using
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            sysArgs.ObjectEvents.CacheDrop()
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' For each packrun, handling-unit packaging material and facility, counts handling units per
    ''' palletising transaction type and posts one HandlingUnit adjustment per nonzero type total.
    ''' Counts are per row, or per pallet when the group's first row has CountUnitsAtPalletLevel
    ''' set. Rework types are mapped to removed-from-pallet types, with the reworked-store types
    ''' counting negative, and a PackagingTransTypeId above zero overrides the mapped type. Groups
    ''' without a positive material id are skipped.
    ''' </summary>
    Private Shared Sub BulkCalculationProcessHandlingUnits(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal trans As Common.DbTransaction, ByVal packTransactions As DataTable,
                                                                 ByRef materialInventoryIds As List(Of Integer))

        For Each TM In packTransactions.AsEnumerable().GroupBy(Function(um) New With {Key .PackrunId = um.NzInt("PackrunID"), Key .Id = um.NzInt("HandlingUnitPackagingMaterialId"), Key .FacilityId = um.NzInt("FacilityId")})
            Dim result As Torvovia.Interfaces.IMethodResult
            ' Seeded with the palletisation types at zero, this dictionary is both the accumulator
            ' and the set of types this pass may post; a fresh one is built for each group.
            Dim transTypes As New Dictionary(Of Integer, Integer)
            For Each tranType In PackagingMaterialInventory.ValidTransactionsForPalletisationAdjustment
                transTypes.Add(tranType, 0)
            Next
            Dim packagingMaterialId As Integer = TM(0).NzInt("HandlingUnitPackagingMaterialId")
            Dim facilityId As Integer = TM(0).NzInt("FacilityId")
            Dim packrunId As Integer = TM(0).NzInt("PackrunID")
            Dim countAtPalletLevel As Boolean = False
            ' A DBNull flag counts as false, and the first row's flag governs the whole group.
            If Not IsDBNull(TM(0)("CountUnitsAtPalletLevel")) Then countAtPalletLevel = TM(0)("CountUnitsAtPalletLevel")

            If packagingMaterialId > 0 Then
                ' Subgroups by source type and packaging type together, so rows with the same
                ' TransTypeId but different packaging overrides are counted separately before
                ' landing in transTypes.
                For Each transaction In TM.AsEnumerable().GroupBy(Function(row) New With {Key .TransTypeId = row.NzInt("TransTypeId"), Key .PackagingTransTypeId = row.NzInt("PackagingTransTypeId")})
                    Dim multiplier As Integer = 0
                    If Not countAtPalletLevel Then
                        multiplier = transaction.Count()

                    Else
                        ' Add and remove-from-pallet packaging rows count only the rows that
                        ' emptied a pallet.
                        If transaction(0).NzInt("PackagingTransTypeId") = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackAddedRemovedFromPallet OrElse transaction(0).NzInt("PackagingTransTypeId") = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitAddedRemovedFromPallet Then
                            multiplier = transaction.Where(Function(row) CType(row("LastPackRemoved"), Boolean)).Count


                        ElseIf transaction(0).NzInt("TransTypeId") = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ProcessingLineSerialProduction OrElse
                            transaction(0).NzInt("TransTypeId") = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ProcessingLineScaleProduction OrElse
                            transaction(0).NzInt("TransTypeId") = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.RepackHandlingUnitStore Then
                            ' Production and repack rows count each distinct pallet once, however
                            ' many units it holds: five rows on pallets 7, 7, 8, 8, 8 count 2.
                            multiplier = transaction.Select(Function(p) p.NzInt("PalletId")).Distinct().Count
                        Else
                            ' Other rows count distinct pallets among the rows that started a
                            ' pallet.
                            multiplier = transaction.Where(Function(row) CType(row("FirstPackAdded"), Boolean)).Select(Function(p) p.NzInt("PalletId")).Distinct().Count
                        End If
                    End If

                    Dim palletisingTransType As Integer
                    ' The source type sets the default palletising type and the sign. Example:
                    ' without pallet-level counting, four PackReworkedStore rows give -4 under
                    ' PackRemovedFromPallet.
                    Select Case transaction(0).NzInt("TransTypeId")
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitStoreReworked, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PoolHandlingUnitStoreReworked, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PoolPackReworkedOnPallet
                            palletisingTransType = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitRemovedFromPallet
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitReworkedStore
                            multiplier = -multiplier
                            palletisingTransType = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitRemovedFromPallet
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackReworkedStore, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PoolPackReworkedStore
                            multiplier = -multiplier
                            palletisingTransType = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackRemovedFromPallet
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackReworkedOnPallet
                            palletisingTransType = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackRemovedFromPallet
                        Case Else
                            ' Unlisted source types are skipped even after a multiplier was
                            ' computed; Continue For moves to the next subgroup of the inner loop,
                            ' not the next material group.
                            Continue For
                    End Select
                    ' The override keeps the sign set above, so a reworked-store subgroup with a
                    ' packaging type still subtracts.
                    If Not IsDBNull(transaction(0)("PackagingTransTypeId")) AndAlso CInt(transaction(0)("PackagingTransTypeId")) > 0 Then
                        palletisingTransType = CInt(transaction(0)("PackagingTransTypeId"))
                    End If

                    ' An override outside the seeded types throws, which aborts the whole bulk run
                    ' before its commit.
                    If Not transTypes.ContainsKey(palletisingTransType) Then
                        Throw New Exception(String.Format("Transaction type {0} not supported in bulk calculation", CType(palletisingTransType, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex).ToString()))
                    End If
                    transTypes(palletisingTransType) += multiplier
                Next
                For Each row In transTypes
                    ' A zero net total makes no adjustment call.
                    If row.Value = 0 Then Continue For
                    ' The dictionary key is passed as the transaction type, so AdjustUnitValues
                    ' routes on it; packrunId becomes the reference text through implicit
                    ' conversion.
                    result = AdjustPackagingMaterialInventory(sysArgs, AdjustmentType.HandlingUnit, row.Value, facilityId, row.Key, False, trans, packrunId, packagingMaterialId, materialInventoryIds)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Nets pallets started against pallets emptied for each packrun, pallet-type packaging
    ''' material, facility and packaging transaction type, then posts the difference as a PalletType
    ''' adjustment. Example: five rows with FirstPackAdded and two with LastPackRemoved give 3,
    ''' which AdjustPalletisePack takes out of available stock. A row flagged both ways counts +1
    ''' and -1, which cancel.
    ''' </summary>
    Private Shared Sub BulkCalculationProcessPallets(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal trans As Common.DbTransaction, ByVal packTransactions As DataTable, ByRef materialInventoryIds As List(Of Integer))
        ' Only rows that open or close a pallet matter here, so all other rows are dropped before
        ' grouping.
        Dim palletingTransactions = packTransactions.AsEnumerable().Where(Function(row) CType(row("FirstPackAdded"), Boolean) Or CType(row("LastPackRemoved"), Boolean))
        For Each transGroup In palletingTransactions.GroupBy(Function(tm) New With {Key .RunId = tm.NzInt("PackrunID"), Key .Id = tm.NzInt("PalletTypePackagingMaterialId"), Key .FacilityId = tm.NzInt("FacilityId"), Key .PackagingTransTypeId = tm.NzInt("PackagingTransTypeId")})
            Dim result As Torvovia.Interfaces.IMethodResult
            Dim multiplier As Decimal = 0
            Dim packagingMaterialId As Integer = transGroup(0).NzInt("PalletTypePackagingMaterialId")
            Dim facilityId As Integer = transGroup(0).NzInt("FacilityId")
            Dim packrunId As Integer = transGroup(0).NzInt("PackrunID")
            ' Defaults to HandlingUnitRemovedFromPallet; PackagingTransTypeId is a grouping key,
            ' so the override read from the first row holds for the whole group.
            Dim palletingTransType = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitRemovedFromPallet
            If Not IsDBNull(transGroup(0)("PackagingTransTypeId")) AndAlso CInt(transGroup(0)("PackagingTransTypeId")) > 0 Then
                palletingTransType = CInt(transGroup(0)("PackagingTransTypeId"))
            End If

            If packagingMaterialId > 0 Then
                multiplier = transGroup.AsEnumerable().Count(Function(x) CType(x("FirstPackAdded"), Boolean)) - transGroup.AsEnumerable().Count(Function(x) CType(x("LastPackRemoved"), Boolean))
                If multiplier <> 0 Then
                    result = AdjustPackagingMaterialInventory(sysArgs, AdjustmentType.PalletType, multiplier, facilityId, palletingTransType, False, trans, packrunId, packagingMaterialId, materialInventoryIds)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Nets tipped pallets against undone tips per packrun, pallet-type material and facility: each
    ''' PalletTipped row subtracts one and each PaletteUndo row adds one. Example: four tips and one
    ''' undo give -3, posted under PackRemovedFromPallet, which AdjustPalletisePack turns into +3
    ''' available stock (and -3 in-use for reusable material). A zero net posts nothing.
    ''' </summary>
    Private Shared Sub BulkCalculationProcessTippedPallets(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal trans As Common.DbTransaction, ByVal packTransactions As DataTable, ByRef materialInventoryIds As List(Of Integer))
        Dim tippedTransTypes As New List(Of Integer) From {DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PalletTipped, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PaletteUndo}
        Dim palletingTransactions = packTransactions.AsEnumerable().Where(Function(row) tippedTransTypes.Contains(row.NzInt("TransTypeId")))
        For Each transGroup In palletingTransactions.GroupBy(Function(tm) New With {Key .RunId = tm.NzInt("PackrunID"), Key .Id = tm.NzInt("PalletTypePackagingMaterialId"), Key .FacilityId = tm.NzInt("FacilityId")})
            Dim result As Torvovia.Interfaces.IMethodResult
            Dim multiplier As Decimal = 0
            Dim packagingMaterialId As Integer = transGroup(0).NzInt("PalletTypePackagingMaterialId")
            Dim facilityId As Integer = transGroup(0).NzInt("FacilityId")
            Dim packrunId As Integer = transGroup(0).NzInt("PackrunID")
            If packagingMaterialId > 0 Then
                ' The filter above admits only these two types, so the Select below covers every
                ' subgroup.
                For Each transaction In transGroup.GroupBy(Function(row) row.NzInt("TransTypeId"))
                    Select Case transaction(0).NzInt("TransTypeId")
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PalletTipped
                            multiplier -= transaction.Count()
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PaletteUndo
                            multiplier += transaction.Count()
                    End Select
                Next
                If multiplier <> 0 Then
                    result = AdjustPackagingMaterialInventory(sysArgs, AdjustmentType.PalletType, multiplier, facilityId, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackRemovedFromPallet, False, trans, packrunId, packagingMaterialId, materialInventoryIds)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Posts net rework quantities of general packaging per packrun, material and facility as
    ''' packrun usage. Quantities on rework-onto-pallet rows are added, quantities on reworked-store
    ''' rows are subtracted, and other transaction types in the table are ignored. Example: rows of
    ''' 12.5 onto a pallet and 4 to store give 8.5. For a reusable pallet material without decimal
    ''' deduction, AdjustPackrunPackagingMaterialUsage converts that to 8 units, while the cost uses
    ''' 8.5.
    ''' </summary>
    Private Shared Sub BulkCalculationProcessRemainingPackaging(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal trans As Common.DbTransaction, ByVal packrunPackTransactions As DataTable, ByRef materialInventoryIds As List(Of Integer))
        For Each TM In packrunPackTransactions.AsEnumerable().GroupBy(Function(rm) New With {Key .RunId = rm.NzInt("PackrunID"), Key .Id = rm.NzInt("PackagingMaterialId"), Key .FacilityId = rm.NzInt("FacilityId")})
            Dim result As Torvovia.Interfaces.IMethodResult
            Dim multiplier As Decimal = 0
            Dim packagingMaterialId As Integer = TM(0).NzInt("PackagingMaterialId")
            Dim facilityId As Integer = TM(0).NzInt("FacilityId")
            Dim packrunId As Integer = TM(0).NzInt("PackrunID")
            If packagingMaterialId > 0 Then
                For Each transaction In TM.GroupBy(Function(row) row.NzInt("TransTypeId"))
                    Select Case CType(transaction(0).NzInt("TransTypeId"), DorleZa.Interfaces.DorleZaConstants.TransTypeIndex)
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitStoreReworked, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackReworkedOnPallet,
                            DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PoolHandlingUnitStoreReworked, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PoolPackReworkedOnPallet
                            multiplier += transaction.Sum(Function(row) row.NzDec("Quantity"))
                        Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.HandlingUnitReworkedStore, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackReworkedStore,
                            DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PoolPackReworkedStore
                            multiplier -= transaction.Sum(Function(row) row.NzDec("Quantity"))
                    End Select
                Next
                If multiplier <> 0 Then
                    ' The PackrunPackagingMaterial type routes on adjType straight to
                    ' AdjustPackrunPackagingMaterialUsage, and PackagingPackrunUsage is passed
                    ' through to the update as the transaction type.
                    result = AdjustPackagingMaterialInventory(sysArgs, AdjustmentType.PackrunPackagingMaterial, multiplier, facilityId, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackagingPackrunUsage, False, trans, packrunId, packagingMaterialId, materialInventoryIds)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New Exception(result.ErrorMessage)
                End If
            End If

        Next

    End Sub

End Class
