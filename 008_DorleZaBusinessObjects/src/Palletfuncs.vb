' Moves packs onto pallets and despatches them against an order, with each operation done inside
' one database transaction. CreateAndDespatchPartPallet builds a new pallet from rows of source
' pallets using GetPartPalletPacks. CreateAndDespatchRollUpPallet does the same for whole existing
' pallets, or reverses their despatch, depending on the transaction type. Both record the movement
' as a transaction header with pallet and pack entries, then link packs to order lines, process
' the header with a TransactionManager, and recalculate order lines. The object-events cache scope
' opens before any work and is committed only after the database commit. It is dropped together
' with the rollback on failure. Callers get an IMethodResult instead of an exception.
Imports System.Windows.Forms
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.FreshPlatformApiCommunication
Imports Newtonsoft.Json
Imports System.ComponentModel.DataAnnotations
Imports System.Drawing.Printing
Imports DorleZa.Models
Imports System.Data.Common
Imports System.Runtime.Caching
Imports System.Text.RegularExpressions
Imports DorleZa.RegistryWrappers
Imports System.Web
Imports DorleZa.MYOBApiCommunication
Imports MYOBModels = DorleZa.MYOBApiCommunication.Models
Imports DorleZa.FreshPlatformApiCommunication.models
Imports Torvovia.CoolstoreMap
Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Creates a new in-store pallet, fills it with packs taken from the rows of newPalletDt, and
    ''' despatches it against validator.DespatchId in one transaction. palletId is ByRef and
    ''' receives the ID of the newly created pallet. Rows give source pallet, product and quantity
    ''' through the index arguments. Supplier-level allocation also reads SupplierID, PackedDate and
    ''' OrderLineID by column name, and split pricing reads Price as well.
    ''' </summary>
    Public Function CreateAndDespatchPartPallet(ByVal newPalletDt As DataTable,
                                                ByRef palletId As Integer,
                                                ByVal palletTypeId As Integer,
                                                facilityId As Integer,
                                                ByVal palletIdIndex As Integer,
                                                ByVal productIdIndex As Integer,
                                                ByVal quantityIndex As Integer,
                                                weightIndex As Integer,
                                                ByVal validator As IOrderPalletValidator,
                                                overAllocationFunction As InventoryHelper.VerifyOverallocationDelegate,
                                                supplierLevelAllocation As Boolean,
                                                Optional useSplitPricing As Boolean = False,
                                                Optional ByVal alternatePalletNumber As String = "") As IMethodResult
        Dim result As IMethodResult
        Dim oConn As DbConnection = Nothing
        Dim oTran As DbTransaction = Nothing
        Dim DespatchOrderLineId As Integer
        ' Used only with split pricing: maps a matched order line ID to the quantity total of its
        ' row group, which the pack loop later counts down by one per pack.
        Dim updateOrderLines As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Try
            Dim errorString As String = String.Empty

            ' The cache scope starts before any record is touched, so cached object changes follow
            ' the transaction: committed after oTran.Commit, dropped on rollback.
            mSysArgs.ObjectEvents.CacheStart()

            oConn = mSysArgs.Db.CreateConnection()
            oConn.Open()
            oTran = oConn.BeginTransaction
            Dim oTransMngr As TransactionManager = New TransactionManager(mSysArgs, oTran)

            ' One MoveStock header collects the pallet entry and all pack entries. Nothing is
            ' applied through it until oTransMngr.Process runs near the end.
            Dim transHead As TransHeader = oTransMngr.CreateTransHeader(TransTypeIndex.MoveStock, "")

            ' The pallet is created inside oTran with status Instore, so it disappears if any
            ' later step rolls back. CreateNewPallet sets palletId here, before it is passed on.
            If Not CreateNewPallet(palletTypeId, errorString, palletId, PalletStatus.PalletStatusIndex.Instore, -1, oTran, facilityId, "", "", "", alternatePalletNumber, -1, "", False) Then
                Throw New ApplicationException(errorString)
            End If
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Dim partPacks As New List(Of Pack)
            ' Fills partPacks with copied box packs or selected existing packs from the source
            ' pallets. This result replaces the Success set on the line above.
            result = GetPartPalletPacks(newPalletDt, palletId, palletTypeId, facilityId, palletIdIndex, productIdIndex, quantityIndex, partPacks, oTran, supplierLevelAllocation)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ' Decides below whether purchase and transfer despatches mark the pallet InTransit at
            ' its current facility, or move it straight to the order's facility with its present
            ' status.
            Dim reg = Registry.AppReg(mSysArgs, oTran)
            Dim useTransitStatus As Boolean = reg.UseTransitStatus

            Dim palletRecord As Pallet = New Pallet(mSysArgs, oTran)
            Dim despatchRecord As New Despatch(mSysArgs, oTran)
            ' Both records are opened on oTran, so the pallet created above is visible to them.
            despatchRecord.OpenRecord(validator.DespatchId)
            palletRecord.OpenRecord(palletId)

            With transHead.CreateTransPallet
                .palletId = palletId
                .PalletTypeId = palletRecord.PalletTypeId
                .lookupfield = palletRecord.LookupField
                .FullPalletNumber = palletRecord.FullPalletNumber
                .DespatchId = validator.DespatchId
                ' The source pallet comes from the first row only. An empty newPalletDt throws
                ' here, which rolls back the whole transaction and returns a failure result.
                .SourcePalletId = newPalletDt.Rows(0).Item(palletIdIndex)

                Dim orderTypeId As Integer = despatchRecord.Order.OrderTypeId

                ' Only stock, purchase and transfer orders set status, facility and customer. For
                ' any other order type those fields stay as CreateTransPallet left them.
                Select Case orderTypeId

                    Case Is = OrderType.OrderTypeIndex.stock
                        'For Stock the pallet moves to the despatch location
                        .FacilityId = -1
                        .PalletStatusId = PalletStatus.PalletStatusIndex.Instore
                        .CustomerId = despatchRecord.Order.CustomerId

                    Case Is = OrderType.OrderTypeIndex.Purchase
                        .customerId = -1
                        ' Example: with UseTransitStatus on, a purchase pallet keeps its own
                        ' facility and becomes InTransit. With it off, it takes the order's
                        ' facility and keeps its current status. A purchase always clears the
                        ' customer.
                        If useTransitStatus Then
                            .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                            .FacilityId = palletRecord.FacilityId
                        Else
                            .FacilityId = despatchRecord.Order.FacilityId
                            .PalletStatusId = palletRecord.PalletStatusId
                        End If
                    Case Is = OrderType.OrderTypeIndex.Transfer
                        If useTransitStatus Then
                            .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                            .FacilityId = palletRecord.FacilityId
                        Else
                            .FacilityId = despatchRecord.Order.FacilityId
                            .PalletStatusId = palletRecord.PalletStatusId
                        End If
                        .customerId = despatchRecord.Order.CustomerId
                End Select
            End With
            ' Without supplier-level allocation, order lines are resolved per pack in the loop
            ' further down. The over-allocation check runs only when a delegate is given, and an
            ' error from it aborts the transaction.
            If supplierLevelAllocation = False Then
                If Not (overAllocationFunction Is Nothing) Then
                    Dim overallocationResult = InventoryHelper.VerifyOverAllocation(validator, newPalletDt, facilityId, productIdIndex, quantityIndex, weightIndex, overAllocationFunction)
                    overallocationResult.ThrowIfError()
                End If
            Else
                'Need to link orderlines with pack/pallet records as normal
                Dim orderLines = despatchRecord.Order.OrderLines
                ' Split pricing also groups by Price. So the same product, supplier and pack date
                ' at two prices forms two groups, each linked to its own order line.
                If useSplitPricing Then
                    'Need to match original orderline and then move remainder into new orderline
                    For Each sameLinesGroup In newPalletDt.AsEnumerable.GroupBy(Function(p) New With {.ProductId = CInt(p.Item(productIdIndex)), .SupplierId = CInt(p.Item("SupplierID")), .PackDate = CDate(p.Item("PackedDate")), .Price = p.NzDec("Price")})

                        Dim hasMatchedOrderLine As Boolean = False
                        Dim matchedOrderLine As IAllocationOrderLine = Nothing

                        'Version 2.0.53 Release 4 Change
                        'Changed to look for matching orderline using orderlineid
                        For Each candidateLine In orderLines
                            ' Only the first row of the group is consulted, so all rows in the
                            ' group take that row's order line. The loop does not stop at a match,
                            ' so the last matching line is the one kept.
                            If CInt(candidateLine.ID) = sameLinesGroup.ElementAtOrDefault(0).NzInt("OrderLineID") Then
                                matchedOrderLine = candidateLine
                                hasMatchedOrderLine = True
                            End If
                        Next

                        ' If the first row's OrderLineID names no line on the order, a new order
                        ' line is created on the despatch's order for the group's product,
                        ' supplier and pack date.
                        If Not hasMatchedOrderLine Then
                            'going to have to create a new orderline to match the pack details
                            matchedOrderLine = despatchRecord.Order.CreateOrderLine(sameLinesGroup.Key.ProductId, sameLinesGroup.Key.SupplierId, sameLinesGroup.Key.PackDate)
                        End If

                        For Each orderLineRow In sameLinesGroup
                            If Not updateOrderLines.ContainsKey(matchedOrderLine.ID) Then
                                ' The total is stored once per order line. For example, rows of 3
                                ' and 5 in one group store 8. If a later group maps to the same
                                ' order line, its total is not added because the key already
                                ' exists.
                                updateOrderLines.Add(matchedOrderLine.ID, sameLinesGroup.Sum(Function(p) CInt(p(quantityIndex))))
                            End If

                            'Change to add to column as the order dt should be allocated then why not this one and then there is no need for later processing
                            orderLineRow("OrderLineID") = matchedOrderLine.ID
                        Next

                    Next
                Else

                    ' The column is added when missing so that rows can carry the chosen order
                    ' line ID into the pack loop below.
                    If Not newPalletDt.Columns.Contains("OrderLineID") Then
                        newPalletDt.Columns.Add("OrderLineID", GetType(Integer))
                    End If
                    'New Code to allocate
                    For Each sameLinesGroup In newPalletDt.AsEnumerable.GroupBy(Function(p) New With {.ProductId = CInt(p.Item(productIdIndex)), .SupplierId = CInt(p.Item("SupplierID")), .PackDate = CDate(p.Item("PackedDate"))})

                        Dim hasMatchedOrderLine As Boolean = False
                        Dim matchedOrderLine As IAllocationOrderLine = Nothing

                        For Each candidateLine In orderLines
                            ' Here a line matches on product, supplier and pack date. Later
                            ' matches overwrite earlier ones, so the last matching line on the
                            ' order wins.
                            If candidateLine.ProductId = sameLinesGroup.Key.ProductId AndAlso candidateLine.SupplierId = sameLinesGroup.Key.SupplierId AndAlso candidateLine.PackDate = sameLinesGroup.Key.PackDate Then
                                matchedOrderLine = candidateLine
                                hasMatchedOrderLine = True
                            End If
                        Next

                        If Not hasMatchedOrderLine Then
                            'going to have to create a new orderline to match the pack details
                            matchedOrderLine = despatchRecord.Order.CreateOrderLine(sameLinesGroup.Key.ProductId, sameLinesGroup.Key.SupplierId, sameLinesGroup.Key.PackDate)
                        End If

                        For Each orderLineRow In sameLinesGroup
                            orderLineRow("OrderLineID") = matchedOrderLine.ID
                        Next
                    Next

                End If

            End If


            ' Shared across packs. Once a pallet-level handling-unit product resolves to a non-box
            ' order line, that line ID is reused for later pallet-level packs without asking the
            ' validator again.
            Dim unitsAtPalletLevelConfigured As Boolean = False

            'Create Within Line
            For Each partPack In partPacks
                ' Each part pack gets an entry pointing at the new pallet and the despatch, with
                ' status InPallet and the pack's own facility and dates.
                Dim newTransPack As TransPack = transHead.CreateTransPack
                newTransPack.PackId = partPack.ID
                newTransPack.lookupfield = partPack.LookupField
                newTransPack.PlantingId = partPack.PlantingId
                newTransPack.packrunId = partPack.PackJob.PackrunId
                newTransPack.PackedOnDate = partPack.PackedOnDate
                newTransPack.BestBeforeDate = partPack.BestBeforeDate
                newTransPack.productid = partPack.ProductId

                newTransPack.palletid = palletId

                newTransPack.PackStatusId = PackStatus.PackStatusIndex.InPallet
                newTransPack.PackedOrderLineId = partPack.PackedOrderLineId
                If supplierLevelAllocation Then
                    Dim matchedRow As DataRow = Nothing
                    If useSplitPricing Then
                        ' The pack is matched back to a row by product, quantity, supplier and
                        ' packed date, plus price with split pricing. FirstOrDefault takes the
                        ' first such row, so identical rows resolve to the same order line.
                        matchedRow = (From ndr In newPalletDt Where ndr.Item(productIdIndex) = partPack.ProductId AndAlso ndr.Item(quantityIndex) = partPack.Quantity AndAlso ndr.Item("SupplierID") = partPack.Batch.Planting.SupplierModule.SupplierId AndAlso ndr.Item("PackedDate") = partPack.PackedOnDate AndAlso ndr.NzDec("Price") = partPack.Price).FirstOrDefault
                    Else
                        matchedRow = (From ndr In newPalletDt Where ndr.Item(productIdIndex) = partPack.ProductId AndAlso ndr.Item(quantityIndex) = partPack.Quantity AndAlso ndr.Item("SupplierID") = partPack.Batch.Planting.SupplierModule.SupplierId AndAlso ndr.Item("PackedDate") = partPack.PackedOnDate).FirstOrDefault
                    End If

                    ' Throwing here rolls back the whole despatch, including the pallet created at
                    ' the start.
                    If matchedRow Is Nothing Then
                        Throw New Exception("Unable to find matching orderline")
                    End If
                    newTransPack.DespatchOrderLineId = matchedRow.Item("OrderLineID")
                    If useSplitPricing Then
                        ' Counts down, one per pack, the group total recorded when the order line
                        ' was matched.
                        updateOrderLines(matchedRow.Item("OrderLineID")) -= 1
                    End If
                Else
                    If partPack.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                        'A pallet by handling unit line might exist in the despatch row
                        If unitsAtPalletLevelConfigured = False Then
                            ' The validator is asked for a box line for the pack's weight. If it
                            ' returns a line whose unit type is not Box, the flag is set and this
                            ' line ID is reused. While it returns box lines, each pallet-level
                            ' pack asks again.
                            Dim allocationOrderLine = validator.GetValidatedOrderLine(partPack.ProductId, palletRecord.FacilityId, OrderUnitType.OrderUnitTypeIndex.Box, partPack.Weight)
                            DespatchOrderLineId = allocationOrderLine.ID
                            unitsAtPalletLevelConfigured = allocationOrderLine.OrderUnitTypeId <> OrderUnitType.OrderUnitTypeIndex.Box
                        End If
                        newTransPack.DespatchOrderLineId = DespatchOrderLineId
                    Else
                        ' Packs without pallet-level counting resolve their own order line per
                        ' pack, using the pack's weight.
                        newTransPack.DespatchOrderLineId = validator.GetValidatedOrderLine(partPack.ProductId, palletRecord.FacilityId, OrderUnitType.OrderUnitTypeIndex.Box, partPack.Weight).ID
                    End If

                End If
                newTransPack.DespatchDate = despatchRecord.DespatchDate
                newTransPack.PackJobId = partPack.PackJobId
                newTransPack.despatchid = validator.DespatchId
                newTransPack.BatchId = partPack.BatchId
                newTransPack.FacilityId = partPack.FacilityId
                newTransPack.DisplayUntilDate = partPack.DisplayUntilDate
                newTransPack.PickRateId = partPack.PickRateId
                newTransPack.FieldPackQualityId = partPack.FieldPackQualityId
            Next

            Dim processObj As New TransactionManagerProcessObjects(mSysArgs, oTran, transHead)

            ' Applies the collected pallet and pack entries within oTran. The recalculations below
            ' depend on these entries already being written.
            oTransMngr.Process(processObj)

            'The below isnt necessary as and overall statement will check for all notregistered but it is a  quicker check for such
            For Each palletRow As DataRow In newPalletDt.Rows
                'Below calculates if the orderline was fully allocated now
                result = RecalculatePalletLines(palletRow.Item(palletIdIndex), oTran)
                ' Runs once per row, so a source pallet named on several rows is recalculated
                ' several times. Any failure aborts the transaction.
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(result.ErrorMessage)
                End If
            Next

            ' Order lines are recalculated after packs are linked, passing the same allocation
            ' mode used for linking above.
            If despatchRecord.RecalculateOrderlines(errorString, validator.DespatchId, oTran, supplierLevelAllocation, "") = False Then
                Throw New ApplicationException(errorString)
            End If


            ' The database commits first and the cache second, so cached changes are published
            ' only once the data is stored.
            oTran.Commit()
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' oTran is Nothing only when opening the connection or starting the transaction
            ' failed, and then there is nothing to roll back.
            If Not oTran Is Nothing Then
                oTran.Rollback()
            End If
            mSysArgs.ObjectEvents.CacheDrop()
            ' The exception is wrapped in the result, so callers check result.Result rather than
            ' catching.
            result = New MethodResult(ex)
        Finally
            ' Closing in Finally releases the connection on both the success path and the failure
            ' path.
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        Return result

    End Function


    ''' <summary>
    ''' Despatches whole existing pallets listed in rolledUpPalletData under one header of type
    ''' transtype, or reverses such a despatch. Columns are read by name: ProductId, SupplierId,
    ''' PackedDate, Price, PalletId, SelectedQuantity and OrderLineID. Only TrolleyDespatch and
    ''' TrolleyDespatchReversal set pallet and pack status. Other types produce entries with just
    ''' the identifying fields.
    ''' </summary>
    Public Function CreateAndDespatchRollUpPallet(ByVal rolledUpPalletData As DataTable, ByVal despatchid As Integer, transtype As DorleZaConstants.TransTypeIndex) As IMethodResult

        Dim result As IMethodResult

        Dim oConn As DbConnection = Nothing
        Dim oTran As DbTransaction = Nothing

        Try
            Dim errorString As String = String.Empty

            mSysArgs.ObjectEvents.CacheStart()

            oConn = mSysArgs.Db.CreateConnection()
            oConn.Open()
            oTran = oConn.BeginTransaction
            Dim oTransMngr As TransactionManager = New TransactionManager(mSysArgs, oTran)

            Dim transHead As TransHeader = oTransMngr.CreateTransHeader(transtype, "")
            Dim despatchRecord As New Despatch(mSysArgs, oTran)
            despatchRecord.OpenRecord(despatchid)

            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Dim reg = Registry.AppReg(mSysArgs, oTran)

            Dim useTransitStatus As Boolean = reg.UseTransitStatus

            ' The column is added when missing so the grouping below can read and write an order
            ' line ID per row.
            If Not rolledUpPalletData.Columns.Contains("OrderLineID") Then
                rolledUpPalletData.Columns.Add("OrderLineID", GetType(Integer))
            End If

            ' Rows are grouped by product, supplier, pack date and price. Each group is linked to
            ' the order line named in its first row, or to a newly created one, and that ID is
            ' written back to the group's rows.
            For Each sameLinesGroup In rolledUpPalletData.AsEnumerable.GroupBy(Function(g) New With {.product = CInt(g.Item("ProductId")), .supplier = CInt(g.Item("SupplierId")), .packdate = CDate(g.Item("PackedDate")), .price = g.NzDec("Price")})

                Dim orderLines = despatchRecord.Order.OrderLines

                Dim hasMatchedOrderLine As Boolean = False
                Dim matchedOrderLine As IAllocationOrderLine = Nothing

                For Each candidateLine In orderLines
                    If CInt(candidateLine.ID) = sameLinesGroup.ElementAtOrDefault(0).NzInt("OrderLineID") Then
                        matchedOrderLine = candidateLine
                        hasMatchedOrderLine = True
                    End If
                Next

                If Not hasMatchedOrderLine Then
                    'going to have to create a new orderline to match the pack details
                    matchedOrderLine = despatchRecord.Order.CreateOrderLine(sameLinesGroup.Key.product, sameLinesGroup.Key.supplier, sameLinesGroup.Key.packdate)
                End If

                For Each orderLineRow In sameLinesGroup
                    orderLineRow("OrderLineID") = matchedOrderLine.ID
                Next
            Next

            'Create Within Line
            For Each palletGroup In rolledUpPalletData.AsEnumerable.GroupBy(Function(g) CInt(g.Item("PalletId")))

                ' One pallet entry is made per distinct PalletId. Rows for the same pallet add
                ' nothing more here, because the packs come from palletRecord.Packs.
                Dim palletId As Integer = palletGroup.Key

                Dim palletRecord As Pallet = New Pallet(mSysArgs, oTran)
                palletRecord.OpenRecord(palletId)

                With transHead.CreateTransPallet
                    .palletId = palletId
                    .PalletTypeId = palletRecord.PalletTypeId
                    .lookupfield = palletRecord.LookupField
                    .FullPalletNumber = palletRecord.FullPalletNumber


                    ' Despatch follows the same order-type rules as the part pallet. A reversal
                    ' puts the pallet back in store at the despatch's source facility, while still
                    ' carrying DespatchId.
                    Select Case transtype
                        Case TransTypeIndex.TrolleyDespatch
                            .DespatchId = despatchid

                            Select Case despatchRecord.Order.OrderTypeId

                                Case Is = OrderType.OrderTypeIndex.Stock
                                    'For Stock the pallet moves to the despatch location
                                    .FacilityId = -1
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.Instore
                                    .CustomerId = despatchRecord.Order.CustomerId

                                Case Is = OrderType.OrderTypeIndex.Purchase

                                    .customerId = -1
                                    If useTransitStatus Then
                                        .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                                        .FacilityId = palletRecord.FacilityId
                                    Else
                                        .FacilityId = despatchRecord.Order.FacilityId
                                        .PalletStatusId = palletRecord.PalletStatusId
                                    End If
                                Case Is = OrderType.OrderTypeIndex.Transfer
                                    If useTransitStatus Then
                                        .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                                        .FacilityId = palletRecord.FacilityId
                                    Else
                                        .FacilityId = despatchRecord.Order.FacilityId
                                        .PalletStatusId = palletRecord.PalletStatusId
                                    End If
                                    .customerId = despatchRecord.Order.CustomerId
                            End Select

                        Case Is = TransTypeIndex.TrolleyDespatchReversal

                            .PalletStatusId = PalletStatus.PalletStatusIndex.Instore
                            .FacilityId = despatchRecord.SourceFacilityId
                            .DespatchId = despatchid
                    End Select
                End With


                ' All packs currently on the pallet are included, whatever the rows listed for it.
                For Each palletPack In palletRecord.Packs
                    Dim newTransPack As TransPack = transHead.CreateTransPack
                    newTransPack.PackId = palletPack.ID
                    newTransPack.lookupfield = palletPack.LookupField
                    newTransPack.PlantingId = palletPack.PlantingId
                    newTransPack.packrunId = palletPack.PackJob.PackrunId
                    newTransPack.PackedOnDate = palletPack.PackedOnDate
                    newTransPack.BestBeforeDate = palletPack.BestBeforeDate
                    newTransPack.productid = palletPack.ProductId

                    newTransPack.palletid = palletId
                    newTransPack.DespatchId = despatchid
                    newTransPack.DespatchRef = despatchRecord.DespatchRef
                    newTransPack.DespatchDate = despatchRecord.DespatchDate

                    Select Case transtype

                        Case TransTypeIndex.TrolleyDespatch
                            newTransPack.PackStatusId = PackStatus.PackStatusIndex.InPallet
                            newTransPack.FacilityId = palletPack.FacilityId
                            If palletPack.Product.HandlingUnit.CountUnitsAtPalletLevel Then

                                ' Only pallet-level handling-unit packs get an order line. They
                                ' are matched by product, SelectedQuantity and supplier, without
                                ' pack date or price, and the first such row wins. Other packs are
                                ' left without DespatchOrderLineId.
                                Dim matchedRow As DataRow = (From ndr In rolledUpPalletData Where ndr.Item("ProductId") = palletPack.ProductId AndAlso ndr.Item("SelectedQuantity") = palletPack.Quantity AndAlso ndr.Item("SupplierId") = palletPack.Batch.Planting.SupplierModule.SupplierId).FirstOrDefault

                                If matchedRow Is Nothing Then
                                    Throw New Exception("Unable to find matching orderline")
                                End If
                                newTransPack.DespatchOrderLineId = matchedRow.Item("OrderLineID")
                            End If
                        ' On reversal, packs become Active again at the despatch's source
                        ' facility.
                        Case TransTypeIndex.TrolleyDespatchReversal
                            newTransPack.PackStatusId = PackStatus.PackStatusIndex.Active
                            newTransPack.FacilityId = despatchRecord.SourceFacilityId
                    End Select

                    newTransPack.PackedOrderLineId = palletPack.PackedOrderLineId
                    newTransPack.PackJobId = palletPack.PackJobId
                    newTransPack.BatchId = palletPack.BatchId
                    newTransPack.DisplayUntilDate = palletPack.DisplayUntilDate
                    newTransPack.PickRateId = palletPack.PickRateId
                    newTransPack.FieldPackQualityId = palletPack.FieldPackQualityId

                Next
            Next

            Dim processObj As New TransactionManagerProcessObjects(mSysArgs, oTran, transHead)

            oTransMngr.Process(processObj)

            ' True is passed as the allocation mode, matching the OrderLineID-based linking done
            ' above.
            If despatchRecord.RecalculateOrderlines(errorString, despatchid, oTran, True, "") = False Then
                Throw New ApplicationException(errorString)
            End If

            oTran.Commit()
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If Not oTran Is Nothing Then
                oTran.Rollback()
            End If
            mSysArgs.ObjectEvents.CacheDrop()
            ' Only the exception message is kept in the result, not the exception object.
            result = New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        Finally
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Collects the packs that make up a part pallet from the source pallets named in newPalletDt,
    ''' appending them to packs. Box rows copy one pack of the product at the requested quantity.
    ''' Other rows take whole existing packs. A failure from opening a source pallet is returned as
    ''' is, and any exception becomes a failure result.
    ''' </summary>
    Public Function GetPartPalletPacks(newPalletDt As DataTable, ByRef palletId As Integer, palletTypeId As Integer, facilityId As Integer, palletIdIndex As Integer, productIdIndex As Integer, quantityIndex As Integer, ByRef packs As List(Of Pack), tran As DbTransaction, supplierLevelAllocation As Boolean) As IMethodResult

        Dim result As IMethodResult
        Try
            Dim errorString As String = String.Empty
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Dim sourcePallet As Pallet = New Pallet(mSysArgs, tran)

            ' Pack IDs already taken across all rows. Two rows for the same product on the same
            ' pallet therefore never select the same pack twice.
            Dim allocatedPacks As New List(Of Integer)

            For Each palletrow As DataRow In newPalletDt.Rows
                Dim originalPalletId As Integer = palletrow.Item(palletIdIndex)
                Dim rowProductId As Integer = palletrow.Item(productIdIndex)
                Dim quantity As Integer = palletrow.Item(quantityIndex)
                ' OrderUnitTypeId and CountUnitsAtPalletLevel are read by column name, whatever
                ' the index arguments are.
                Dim QuantityUnitId As Integer = palletrow.Item("OrderUnitTypeId")
                Dim handlingUnitAtPallet As Boolean = palletrow.Item("CountUnitsAtPalletLevel")
                Dim supplierId As Integer = 0
                ' Supplier and pack date filter packs only with supplier-level allocation.
                ' Otherwise these defaults are never compared.
                Dim packdate As Date = Torvovia.Interfaces.Constants.EmptyDateValue
                If supplierLevelAllocation Then
                    supplierId = palletrow.Item("SupplierID")
                    packdate = palletrow.Item("PackedDate")
                End If

                ' sourcePallet is reopened for each row, so its Packs reflect the current row's
                ' pallet.
                result = sourcePallet.OpenRecord(originalPalletId)

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return result
                End If
                'For box
                If QuantityUnitId = OrderUnitType.OrderUnitTypeIndex.Box Then
                    Dim copiedPack As New Pack(mSysArgs, tran)
                    ' The first pack of the product is copied. First throws if the pallet has
                    ' none, and the Catch turns that into a failure result.
                    Dim originalPack As Pack = (From ndr In sourcePallet.Packs Where ndr.ProductId = rowProductId).First

                    Dim newPackNumber = String.Empty
                    ' CopyPack creates the new pack at the given quantity and returns its number,
                    ' which then loads it into copiedPack.
                    If Not copiedPack.CopyPack(originalPack, newPackNumber, errorString, quantity, tran) Then
                        Throw New ApplicationException(errorString)
                    End If
                    copiedPack.OpenRecordByPackNumber(newPackNumber)
                    packs.Add(copiedPack)

                    ' The requested quantity is taken off the original pack's Weight and saved
                    ' within tran. Example: a weight of 20 with quantity 5 leaves 15.
                    originalPack.Weight -= quantity
                    originalPack.SaveRecord()
                Else
                    Dim packsCheckedCount As Integer = 0
                    For Each sourcePack In sourcePallet.Packs

                        If sourcePack.ProductId = rowProductId Then
                            ' The pack's packed date is cut to the start of the day before
                            ' comparing. So it matches only when the PackedDate column holds that
                            ' day at midnight.
                            If Not supplierLevelAllocation OrElse (sourcePack.Batch.Planting.SupplierModule.SupplierId = supplierId AndAlso sourcePack.PackedOnDate.StartOfDay = packdate) Then
                                If allocatedPacks.Contains(sourcePack.ID) = False Then
                                    packsCheckedCount += 1

                                    packs.Add(sourcePack)
                                    allocatedPacks.Add(sourcePack.ID)
                                End If
                            End If
                        End If
                        ' Without pallet-level counting, selection stops once quantity packs are
                        ' taken. For example, quantity 3 with 5 matching packs takes the first 3.
                        ' With pallet-level counting, all matching packs are taken.
                        If handlingUnitAtPallet = False AndAlso packsCheckedCount = quantity Then
                            'We need to find all the individual packs
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Success here means all rows were processed. The ByRef packs list holds the result
            ' for the caller.
            Return result
        Catch ex As Exception
            result = New MethodResult(ex)
            Return result
        End Try
    End Function

End Class
