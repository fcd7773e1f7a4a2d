Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

''' <summary>
''' Production plan order lines business logic helper
''' </summary>
Public Class ProductionPlanOrderLineHelper

#Region "Business Logic Helpers"

    Private Class FieldNames
        Public Const OrderLineId As String = "OrderLineID"
        Public Const ProductId As String = "ProductId"
        Public Const QtyToRequest As String = "QtyToRequest"
        Public Const ProductionPlanToOrderLineId As String = "ProductionPlanToOrderLineId"
        Public Const MatchingLines As String = "MatchingLines"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const LineNumber As String = "LineNumber"
    End Class

    Public Shared Function ProcessProductionPlanOrderLines(sysArgs As ISystemArguments, productionPlanId As Integer, lines As IEnumerable(Of DataRow)) As IMethodResult

        Try
            Using connection As DbConnection = sysArgs.Db.CreateConnection()
                connection.Open()
                ' The transaction is committed only after every row has been processed. If
                ' anything throws, leaving the Using block disposes the connection without a
                ' commit, so the whole batch is undone.
                Dim tran = connection.BeginTransaction()
                sysArgs.ObjectEvents.CacheStart()

                Dim result As IMethodResult = ProcessProductionPlanOrderLines(sysArgs, productionPlanId, lines, tran)

                ' The inner overload catches its own exceptions and returns a Failed result,
                ' so it is rethrown here to skip the commit and reach CacheDrop.
                If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                    Throw New Exception(result.ErrorMessage)
                End If
                result = Nothing

                tran.Commit()
                ' Cached object events are published only after the commit has succeeded. On
                ' failure CacheDrop discards them instead.
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            sysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Works inside the caller's transaction and never commits it. A Failed result leaves the
    ''' caller to roll back.
    ''' </summary>
    Public Shared Function ProcessProductionPlanOrderLines(sysArgs As ISystemArguments, productionPlanId As Integer, lines As IEnumerable(Of DataRow), tran As DbTransaction) As IMethodResult
        Try

            ' 26/03/13
            ' We need to take into account situations where all the products for an order line
            ' are placed on the same line on the production plan.  An error usually occurs when
            ' trying to save the production plan, because of duplicate binding details or invalid
            ' bin quantities.  Therefore, we can check if there are any matching lines in the grid 
            ' that were dragged over, and update their quantities as necessary.
            ' 24/03/2017 - this will be checking for >1 not =2 as previously to allow for possibly
            ' 3 products on one line on the despatch manifest
            UpdateQuantityForMatchingLines(sysArgs, productionPlanId, tran, lines)

            ' Create production plan order lines
            Dim _planOrderLine As New ProductionPlanToOrderLine(sysArgs, tran)

            ' This may include the zero-quantity rows that UpdateQuantityForMatchingLines
            ' appended for the other products on a matched order line.
            For Each row As DataRow In lines

                'quantity is no longer a maximum, it's now a set quantity to be requested, so can be mupliple times on the plan with different quantities to request each time
                ' 28/09/11 - reverse logic, we now start requested at a quantity of zero
                Dim requestedQty As Integer = row.NzInt(FieldNames.QtyToRequest)

                ' Zero is a valid value: it skips a new line or deletes an existing one. Only
                ' negative quantities are rejected.
                If requestedQty < 0 Then
                    Throw New Exception("Error processing production plan lines, requested quantities must be greater than zero.")
                Else
                    Dim orderLineId As Integer = row.NzInt(FieldNames.OrderLineId)
                    Dim productId As Integer = row.NzInt(FieldNames.ProductId)

                    'First see if the line exists already on the production plan
                    Dim filterArgs As New ProductionPlanToOrderLine.FilterArguments()
                    filterArgs.ProductionPlanId("=") = productionPlanId
                    filterArgs.OrderLineId("=") = orderLineId
                    filterArgs.ProductId("=") = productId
                    ' Any result other than Complete is treated as "not on the plan". When a
                    ' record is found it stays loaded in _planOrderLine, so the SaveRecord
                    ' below writes the update to that record.
                    Dim recExistsResult = _planOrderLine.OpenRecordByFilterArguments(filterArgs)
                    If recExistsResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                        'doesn't exist
                        If (requestedQty > 0) Then
                            ' No records found, create new production plan order line based on row data
                            CreateProductionPlanOrderLine(_planOrderLine, productionPlanId, orderLineId, productId, requestedQty)
                        Else
                            ' A zero quantity for a line not yet on the plan needs no record,
                            ' so there is nothing to save.
                            Continue For
                        End If

                    Else
                        'if we get to here then it already exists on the production plan
                        If (requestedQty = 0) Then
                            'the quantity to request has been zero'd
                            'Delete the order line
                            Dim deleteResult = DeleteProductionPlanOrderLine(sysArgs, CInt(_planOrderLine.ID), tran)

                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                                'Something went wrong in deletion
                                Throw New Exception(deleteResult.ErrorMessage)
                            Else
                                Continue For
                            End If
                        Else
                            'quantity is not zero, so update the requested quantity for this line - could have changed
                            UpdateProductionPlanOrderLine(_planOrderLine, requestedQty)
                        End If

                    End If

                    ' Save record
                    Dim saveResult As IMethodResult = _planOrderLine.SaveRecord()

                    If saveResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Throw New Exception(saveResult.ErrorMessage)
                    End If

                    saveResult = Nothing
                End If

            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' For rows whose MatchingLines is above 1, the requested quantity is reduced by what the
    ''' other products already request on the same plan and order line, or the other products'
    ''' lines are queued for deletion. Rows are changed in place, so the caller's DataRows
    ''' change too. Appended rows come back through the ByRef lines.
    ''' </summary>
    Private Shared Sub UpdateQuantityForMatchingLines(sysArgs As ISystemArguments, productionPlanId As Integer, tran As DbTransaction, ByRef lines As IEnumerable(Of DataRow))
        ' Create table to contain additional rows to merge with existing rows
        If Not lines.Any() Then Exit Sub
        Dim _additionalRows As DataTable = lines.First().Table.Clone()
        Dim _planOrderLine As New ProductionPlanToOrderLine(sysArgs, tran)

        For Each row As DataRow In lines
            ' If this line has more than one matching line on the production plan...
            Dim matchingLinesCount = row.NzInt(FieldNames.MatchingLines)

            If matchingLinesCount > 1 Then
                ' ...get matching line quantity on production plan and update row with new quantity requested
                ' before saving
                Dim quantityToRequest As Int32 = row.NzInt(FieldNames.QtyToRequest)
                Dim orderLineId As Integer = row.NzInt(FieldNames.OrderLineId)
                Dim productId As Integer = row.NzInt(FieldNames.ProductId)

                ' Create filter to get any matching products on order line
                Dim filter = New ProductionPlanToOrderLine.FilterArguments()
                filter.ProductionPlanId("=") = productionPlanId
                filter.OrderLineId("=") = orderLineId
                ' Matches the other products filling the same order line on this plan, not the
                ' row's own product.
                filter.ProductId("<>") = productId

                ' A zero request on a matched line adds a zero-quantity row for each other
                ' product, so the main loop deletes their existing plan lines as well.
                If quantityToRequest = 0 Then
                    ' ...get matching product ids on production plan
                    Dim productIds As DataTable = _planOrderLine.GetProductIds(filter)

                    For Each productRow As DataRow In productIds.Rows
                        Dim productRowToAdd = _additionalRows.NewRow()
                        ' ItemArray copies every value, including OrderLineID, before
                        ' ProductId, QtyToRequest and MatchingLines are overwritten.
                        productRowToAdd.ItemArray = row.ItemArray
                        productRowToAdd(FieldNames.ProductId) = productRow.NzInt(FieldNames.ProductId)
                        'these siguations there are no requested quantities
                        productRowToAdd(FieldNames.QtyToRequest) = 0
                        ' MatchingLines is set to 0 so the copy is not treated as a matched
                        ' line itself.
                        productRowToAdd(FieldNames.MatchingLines) = 0

                        ' Add this matching product row to dataTable
                        _additionalRows.Rows.Add(productRowToAdd)
                    Next

                Else
                    ' ...get matching line(s) sum quantity on production plan
                    Dim totalMatchingQuantityRequested As Int32 = _planOrderLine.GetRequestedQuantity(filter)

                    ' If the other products request nothing, the row's own quantity is kept as
                    ' entered.
                    If totalMatchingQuantityRequested > 0 Then
                        ' ..and set new quantity for current line before saving.
                        ' If total quantity for other lines = or > than quantity for current line, throw
                        ' exception advising the user to update each line individually
                        Dim newQuantity As Integer = row.NzInt(FieldNames.QtyToRequest) - totalMatchingQuantityRequested

                        If newQuantity <= 0 Then
                            ' Reads the OrderNumber and LineNumber columns, so rows with
                            ' matching lines must carry them.
                            Throw New Exception($"Quantity requested for order {row("OrderNumber")}, line {row("LineNumber")}, is less than the total quantity for all other matching products. Please update the required quantities individually.")
                        Else
                            row(FieldNames.QtyToRequest) = newQuantity
                        End If
                    End If
                End If
            End If
        Next

        ' Merge any new rows into the dataset
        If _additionalRows.Rows.Count > 0 Then
            ' Union is deferred and compares DataRows by reference. The new row objects are
            ' therefore all kept, after the original rows.
            lines = lines.Union(_additionalRows.AsEnumerable())
        End If
    End Sub

    ''' <summary>
    ''' Each row names an existing plan order line by ProductionPlanToOrderLineId. The first
    ''' failing row rolls back every change in the batch.
    ''' </summary>
    Public Shared Function UpdateProductionPlanOrderLines(sysArgs As ISystemArguments, lines As IEnumerable(Of DataRow)) As IMethodResult
        Try
            Using connection As DbConnection = sysArgs.Db.CreateConnection()
                connection.Open()
                Dim tran = connection.BeginTransaction()
                sysArgs.ObjectEvents.CacheStart()

                For Each row As DataRow In lines
                    Dim productionPlanToOrderLineId As Integer = row.NzInt(FieldNames.ProductionPlanToOrderLineId)
                    Dim requestedQty As Integer = row.NzInt(FieldNames.QtyToRequest)
                    Dim _planOrderLine As New ProductionPlanToOrderLine(sysArgs, tran)

                    If requestedQty < 0 Then
                        Throw New Exception("Error processing production plan lines, requested quantities must be greater than zero.")
                    Else
                        ' Open record for edit
                        Dim openResult As IMethodResult = _planOrderLine.OpenRecord(productionPlanToOrderLineId)

                        If openResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                            Throw New Exception(String.Format("Error opening production plan order line - {0}", openResult.ErrorMessage))
                        Else
                            openResult = Nothing

                            If requestedQty = 0 Then
                                ' Quantity set to zero, user means to delete from production plan
                                Dim deleteResult = DeleteProductionPlanOrderLine(sysArgs, productionPlanToOrderLineId, tran)

                                If deleteResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                                    Throw New Exception(String.Format("Error deleting production plan order line - {0}", deleteResult.ErrorMessage))
                                End If
                            Else
                                ' Set new quantity on record
                                _planOrderLine.RequestedQuantity = requestedQty

                                ' Save record
                                Dim saveResult As IMethodResult = _planOrderLine.SaveRecord()

                                If saveResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                                    Throw New Exception(String.Format("Error updating production plan order line - {0}", saveResult.ErrorMessage))
                                End If

                                saveResult = Nothing
                            End If
                        End If
                    End If
                Next

                tran.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            sysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

    Private Shared Sub CreateProductionPlanOrderLine(planOrderLine As ProductionPlanToOrderLine, productionPlanId As Integer, orderLineId As Integer, productId As Integer, quantity As Integer)
        With planOrderLine
            .AddNew()
            .ProductionPlanId = productionPlanId
            .OrderLineId = orderLineId
            .ProductId = productId
            .RequestedQuantity = quantity
        End With
    End Sub

    Public Shared Function DeleteProductionPlanOrderLine(sysArgs As ISystemArguments, planOrderLineId As Integer, tran As DbTransaction) As IMethodResult
        ' EnforceDelete is set on a fresh object bound to the caller's transaction, so the
        ' delete commits or rolls back with the rest of the batch.
        Return (New ProductionPlanToOrderLine(sysArgs, tran) With {.EnforceDelete = True}).DeleteRecord(planOrderLineId)
    End Function

    Private Shared Sub UpdateProductionPlanOrderLine(planOrderLine As ProductionPlanToOrderLine, quantity As Integer)
        planOrderLine.RequestedQuantity = quantity
    End Sub

    ' Get new order line match with selected order line
    Public Shared Function GetOrderLineMatchingProducts(sysArgs As ISystemArguments, orderLineId As Integer, productionPlanId As Integer) As DataTable
        Try
            Dim result As New DataTable
            Dim orderLine As New OrderLine(sysArgs)
            Dim planOrderLine As New ProductionPlanToOrderLine(sysArgs)

            Dim openResult As IMethodResult = orderLine.OpenRecord(orderLineId)

            If openResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                Throw New Exception(String.Format("Error opening selected order line - {0}", openResult.ErrorMessage))
            Else
                openResult = Nothing

                Dim appReg As AppRegistryWraper = Registry.AppReg(sysArgs)
                Dim enableOrderSizeMatching As Boolean = appReg.EnableOrderSizeMatchingV2
                Dim enableOrderVarietyMatching As Boolean = appReg.EnableOrderVarietyMatchingV2
                Dim enableOrderExternalCodeMatching = appReg.EnableOrderExternalCodeMatching 'used for the Coeliac produce code which is stored as the ExternalCode
                'as part of this automation process data can map to multiple product codes that need to be ignored => grade needs to be ignored
                Dim excludeGradeDuringOrderlineMatching As Boolean = appReg.OrderlineMatchingExclGrade
                ' Mapping, by-weight and order-line despatching are switched off so the
                ' product closure comes from the order line alone.
                Dim orderAllocationOptions As New OrderAllocationOptions(sysArgs, Nothing, orderLine.OrderId, orderLine.DespatchId, OrderAllocationMode.OrderToDespatch)
                orderAllocationOptions.EnableOrderProductMapping = False
                orderAllocationOptions.DespatchProductByWeight = False
                orderAllocationOptions.EnableOrderLineDespatching = False
                Dim integerEnumerable As IEnumerable(Of Integer) = orderLine.GetProductIdClosure(orderAllocationOptions)
                result = New Product(sysArgs).FetchProductionPlanOrderLineProducts(integerEnumerable)
                ' Only OrderLineID is added. The QtyToRequest column must already come from
                ' FetchProductionPlanOrderLineProducts, or the assignment below throws and
                ' Nothing is returned.
                result.Columns.Add("OrderLineID", GetType(Integer))

                For Each row As DataRow In result.Rows
                    Dim productId As Integer = CInt(row("ProductId"))
                    row("OrderLineID") = orderLineId
                    ' Add current order line requested quantity to appropriate row
                    Dim filterArgs As New ProductionPlanToOrderLine.FilterArguments()
                    filterArgs.ProductionPlanId("=") = productionPlanId
                    filterArgs.OrderLineId("=") = orderLineId
                    filterArgs.ProductId("=") = productId
                    ' Shows the quantity this plan already requests for each product, so the
                    ' grid opens with the current values.
                    row(FieldNames.QtyToRequest) = planOrderLine.GetRequestedQuantity(filterArgs)
                Next
            End If
            Return result
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Class
