' Turns orders and order lines sent from a mobile client into stored order records, passing the
' same system arguments and database transaction to every data object it creates so all writes
' share the caller's transaction. New records arrive with negative temporary IDs and existing ones
' with positive IDs. Both the create and update paths save the order header first, then its lines,
' then rebuild despatches for each order and facility. A sync GUID on a new order or line is
' recorded as a sync result, so a resubmitted GUID reopens the record it already produced instead
' of inserting another.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic.Despatching
Imports DorleZa.ApplicationLogic.Interfaces
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class MobileOrderingHelper

    Private Property _sysArgs As ISystemArguments
    Private Property _dbTrans As DbTransaction

    Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

    ''' <summary>
    ''' Only models with negative IDs are created: for IDs -1, 5 and -2, orders -1 and -2 are
    ''' created and 5 is skipped. A failure for one order goes into that model's validation errors,
    ''' and the method still returns success, so callers must check each model.
    ''' </summary>
    Public Function CreateOrders(ByRef mobileOrders As List(Of MobileOrderModel)) As IMethodResult

        'new orders should have negative IDs, could be -1, -2, etc.
        For Each mo As MobileOrderModel In mobileOrders
            If mo.Id < 0 Then
                Dim mResult = CreateOrder(mo)
                mo.AppendValidationErrors(mResult)
            End If
        Next

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Function CreateOrder(ByRef mobileOrder As MobileOrderModel) As IMethodResult

        Try

            ' The temporary negative ID is kept so lines pointing at it can be moved to the real
            ' ID once the header is saved.
            mobileOrder.OldId = mobileOrder.Id

            'create order
            Dim syncResultId As Integer = 0
            Dim orderDal As New Order(_sysArgs, _dbTrans)
            With orderDal

                ' If a sync result for this GUID points at an order ID above zero, that order is
                ' reopened, which makes .ID positive and skips the insert below. Otherwise a sync
                ' result is saved now with the temporary ID and corrected at the end.
                If mobileOrder.SyncGuid <> Nothing AndAlso mobileOrder.SyncGuid <> Guid.Empty Then
                    Dim orderId As Integer = IsOrderProcessed(mobileOrder.SyncGuid)
                    If orderId > 0 Then
                        Dim openResult = .OpenRecord(orderId)
                        If Not openResult.IsSuccessful Then
                            Return openResult
                        End If
                    Else
                        syncResultId = SaveSyncResult(MobileEntityType.MobileEntityTypeIndex.Order, mobileOrder.SyncGuid, mobileOrder.Id)
                    End If
                End If


                ' A fresh header is inserted as a provisional sale with a placeholder number. The
                ' marketer is set only when the configured default is above zero.
                If .ID <= 0 Then
                    .OrderTypeId = OrderType.OrderTypeIndex.Sale
                    .OrderStatusId = OrderStatus.OrderStatusIndex.Provisional
                    .OrderNumber = "***NEW***"
                    .CustomerId = mobileOrder.CustomerId
                    .OrderDate = mobileOrder.OrderDate
                    .RequiredDate = mobileOrder.RequiredDate
                    .PoNumber = mobileOrder.PurchaseOrderNumber
                    .Comment = mobileOrder.Comment
                    If Registry.AppReg(_sysArgs).DefaultFreshPackMarketerId > 0 Then
                        .MarketerId = Registry.AppReg(_sysArgs).DefaultFreshPackMarketerId
                    End If
                    Dim mResult = .SaveRecord()
                    If Not mResult.IsSuccessful Then
                        Return mResult
                    End If
                End If

                mobileOrder.Id = .ID
                mobileOrder.OrderNumber = .OrderNumber

                If mobileOrder.OrderLines IsNot Nothing Then
                    For Each ol As MobileOrderLineModel In mobileOrder.OrderLines
                        ' Only lines that reference the old temporary ID are moved; for example,
                        ' order -1 saved as 812 turns lines with OrderId -1 into 812.
                        If ol.OrderId = mobileOrder.OldId Then
                            ol.OrderId = mobileOrder.Id
                        End If
                    Next
                End If

                ' Lines are processed even when the header was reopened, because each line is
                ' checked against its own sync GUID.
                Dim linesResult = CreateOrderLines(mobileOrder.OrderLines)
                If Not linesResult.IsSuccessful Then
                    Return linesResult
                End If

                ' The sync result gets the real ID only after the lines succeed. An earlier return
                ' leaves it holding the negative temporary ID, which the above-zero check in
                ' IsOrderProcessed treats as unprocessed on resubmission.
                If syncResultId > 0 Then
                    UpdateSyncResult(syncResultId, mobileOrder.Id)
                End If

            End With
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Only positive IDs are updated, each through a new helper that shares these arguments and
    ''' this transaction. Per-order failures become validation errors on that model, and the method
    ''' still reports success.
    ''' </summary>
    Public Function UpdateOrders(ByRef mobileOrders As List(Of MobileOrderModel)) As IMethodResult

        'existing orders should have positive IDs
        For Each mo As MobileOrderModel In mobileOrders
            If mo.Id > 0 Then
                Dim handler As New MobileOrderingHelper(_sysArgs, _dbTrans)
                Dim mResult = handler.UpdateOrder(mo)
                mo.AppendValidationErrors(mResult)
            End If
        Next

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Overwrites customer, dates, PO number and comment, but leaves type, status and number
    ''' unchanged. If opening or saving the header fails, the method returns before any line is
    ''' touched.
    ''' </summary>
    Public Function UpdateOrder(mobileOrder As MobileOrderModel) As IMethodResult

        Try
            Dim orderDal As New Order(_sysArgs, _dbTrans)
            Dim mResult = orderDal.OpenRecord(mobileOrder.Id)
            If Not mResult.IsSuccessful Then
                Return mResult
            End If

            orderDal.CustomerId = mobileOrder.CustomerId
            orderDal.OrderDate = mobileOrder.OrderDate
            orderDal.RequiredDate = mobileOrder.RequiredDate
            orderDal.PoNumber = mobileOrder.PurchaseOrderNumber
            orderDal.Comment = mobileOrder.Comment

            mResult = orderDal.SaveRecord()
            If Not mResult.IsSuccessful Then
                Return mResult
            End If

            mResult = UpdateOrderLines(mobileOrder.OrderLines)
            If Not mResult.IsSuccessful Then
                Return mResult
            End If

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Function CreateOrderLines(ByRef orderLines As List(Of MobileOrderLineModel)) As IMethodResult

        Dim mResult As IMethodResult = Nothing

        ' An empty or missing list returns success without any despatch work.
        If orderLines Is Nothing OrElse orderLines.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' One OrderLine object is reused for every line, and AddNew is called on it before
            ' each line is processed.
            Dim orderLineDal As New OrderLine(_sysArgs, _dbTrans)
            Dim syncResultId As Integer = 0
            With orderLineDal

                For Each ol As MobileOrderLineModel In orderLines

                    'new orders should have negative IDs, could be -1, -2, etc.
                    If ol.Id < 0 Then

                        ol.OldId = ol.Id
                        ' Reset for each line so an earlier line's sync result is never updated
                        ' with this line's ID.
                        syncResultId = 0

                        .AddNew()

                        If ol.SyncGuid <> Nothing AndAlso ol.SyncGuid <> Guid.Empty Then
                            Dim orderLineId As Integer = IsOrderLineProcessed(ol.SyncGuid)
                            If orderLineId > 0 Then
                                mResult = .OpenRecord(orderLineId)
                                If Not mResult.IsSuccessful Then
                                    ol.AppendValidationErrors(mResult)
                                    ' A line whose earlier record cannot be reopened is skipped
                                    ' and keeps its negative ID.
                                    Continue For
                                End If
                            Else
                                syncResultId = SaveSyncResult(MobileEntityType.MobileEntityTypeIndex.OrderLine, ol.SyncGuid, ol.Id)
                            End If
                        End If

                        If .ID <= 0 Then
                            .OrderId = ol.OrderId
                            ' The line number is calculated from the order the line has just been
                            ' assigned to.
                            .LineNumber = .GetNextActualOrderLineNumber(.OrderId)
                            .OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Both
                            .ProductId = ol.ProductId
                            .FacilityId = ol.FacilityId
                            .Quantity = ol.Quantity
                            .PricePerUnit = ol.Price
                            .Comments = ol.Comment
                            mResult = .SaveRecord()
                            If Not mResult.IsSuccessful Then
                                ' A failed save is recorded on the line, but the loop continues
                                ' with the remaining lines.
                                ol.AppendValidationErrors(mResult)
                            End If
                        End If
                        ol.Id = .ID

                        If syncResultId > 0 Then
                            UpdateSyncResult(syncResultId, ol.Id)
                        End If
                    End If
                Next
            End With

            'now update despatches
            For Each g In orderLines.GroupBy(Function(ol) ol.OrderId)
                ' Every line in the list is grouped by order, including lines that were skipped
                ' above, and despatches are rebuilt for each order. The first failing order stops
                ' the processing of the remaining orders.
                mResult = UpdateDespatches(g.Key, g.ToList)
                If Not mResult.IsSuccessful Then
                    Return mResult
                End If
            Next
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Function UpdateOrderLines(ByRef orderLines As List(Of MobileOrderLineModel)) As IMethodResult

        If orderLines Is Nothing OrElse orderLines.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Dim mResult As IMethodResult = Nothing

        Try
            Dim orderLineDal As New OrderLine(_sysArgs, _dbTrans)
            With orderLineDal

                For Each ol As MobileOrderLineModel In orderLines

                    ' Only lines that already exist are changed here; lines with negative IDs are
                    ' left alone.
                    If ol.Id > 0 Then
                        mResult = .OpenRecord(ol.Id)
                        If Not mResult.IsSuccessful Then
                            ol.AppendValidationErrors(mResult)
                            Continue For
                        End If

                        ' A line with packs already despatched is refused and left unchanged, but
                        ' it is still included in the despatch rebuild below.
                        If .DespatchedPackCount > 0 Then
                            ol.AppendValidationError("This order line has product despatched and may not be updated.")
                            Continue For
                        End If

                        .ProductId = ol.ProductId
                        .FacilityId = ol.FacilityId
                        .Quantity = ol.Quantity
                        .PricePerUnit = ol.Price
                        .Comments = ol.Comment
                        mResult = .SaveRecord()
                        ' The save result is attached whether it succeeded or failed, and
                        ' processing continues with the next line.
                        ol.AppendValidationErrors(mResult)
                    End If
                Next
            End With

            'now update despatches
            For Each g In orderLines.GroupBy(Function(ol) ol.OrderId)
                mResult = UpdateDespatches(g.Key, g.ToList)
                If Not mResult.IsSuccessful Then
                    Return mResult
                End If
            Next
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Lines are grouped by facility, and one despatch is built from each group's line IDs;
    ''' facilities 3, 3 and 7 give two calls. A failure is attached to every line in its group, and
    ''' the next facility is still processed. Despatches the order no longer uses are then removed.
    ''' </summary>
    Private Function UpdateDespatches(orderId As Integer, ByRef orderLines As List(Of MobileOrderLineModel)) As IMethodResult

        Try

            Dim despCreator As IDespatchCreator = New SaleDespatchCreator(_sysArgs, _dbTrans)

            For Each g In orderLines.GroupBy(Function(ol) ol.FacilityId)
                Dim result = despCreator.CreateDespatchFromOrderLines(g.Select(Function(l) l.Id))
                If Not result.IsSuccessful Then
                    For Each ol In g
                        ol.AppendValidationErrors(result)
                    Next
                End If
            Next

            despCreator.RemoveUnusedDespatches(orderId)

        Catch mre As MethodResultException
            ' A result carried by the exception is returned as it is rather than wrapped in a new
            ' result.
            Return mre.MethodResult
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Returns the entity ID of the sync result that matches the order type and this GUID. The
    ''' outcome of opening the record is not checked, so callers treat only values above zero as
    ''' already processed.
    ''' </summary>
    Private Function IsOrderProcessed(guid As Guid) As Integer
        Dim filters As New MobileEntitySyncResult.FilterArguments With {
            .MobileEntityTypeId = MobileEntityType.MobileEntityTypeIndex.Order,
            .MobileSyncGuid = guid
            }
        Dim syncRes As New MobileEntitySyncResult(_sysArgs, _dbTrans)
        syncRes.OpenRecordByFilterArguments(filters)
        Return syncRes.EntityId
    End Function

    ''' <summary>
    ''' Works the same way as IsOrderProcessed, but for the order line entity type.
    ''' </summary>
    Private Function IsOrderLineProcessed(guid As Guid) As Integer
        Dim filters As New MobileEntitySyncResult.FilterArguments With {
            .MobileEntityTypeId = MobileEntityType.MobileEntityTypeIndex.OrderLine,
            .MobileSyncGuid = guid
            }
        Dim syncRes As New MobileEntitySyncResult(_sysArgs, _dbTrans)
        syncRes.OpenRecordByFilterArguments(filters)
        Return syncRes.EntityId
    End Function

    ''' <summary>
    ''' A failed save throws through ThrowIfError, so the caller's Catch turns it into a failed
    ''' result and stops creating that order. On success it returns the new sync result's ID.
    ''' </summary>
    Private Function SaveSyncResult(type As MobileEntityType.MobileEntityTypeIndex, guid As Guid, entityId As Integer) As Integer
        Dim syncRes As New MobileEntitySyncResult(_sysArgs, _dbTrans) With {
            .MobileEntityTypeId = type,
            .MobileSyncGuid = guid,
            .EntityId = entityId
        }
        syncRes.SaveRecord.ThrowIfError()
        Return syncRes.ID
    End Function

    ''' <summary>
    ''' If the sync result cannot be opened, nothing happens. If it is opened but the save fails, an
    ''' exception is thrown to the caller.
    ''' </summary>
    Private Sub UpdateSyncResult(syncResultId As Integer, entityId As Integer)
        Dim syncRes As New MobileEntitySyncResult(_sysArgs, _dbTrans)
        Dim mResult = syncRes.OpenRecord(syncResultId)
        If mResult.IsSuccessful Then
            syncRes.EntityId = entityId
            syncRes.SaveRecord.ThrowIfError()
        End If
    End Sub

End Class
