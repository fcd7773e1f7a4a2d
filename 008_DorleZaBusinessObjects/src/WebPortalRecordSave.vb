' Saves an order edited in the web portal, together with the delivery details on its first
' despatch, inside one database transaction, and then sends a creation email for new orders. The
' caller's order only supplies values. A fresh Order bound to the transaction is created or
' opened, filled and saved, and its id and number are copied back to the ByRef parameter. Any
' failure becomes a Fail result carrying the exception message instead of an exception.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebPortalRecordSave
    ''' <summary>
    ''' An order whose ID is 0 is treated as new. Type, status and portal user are written only when
    ''' creating, so edits to an existing order never change them.
    ''' </summary>
    Public Shared Function SaveOrder(sysArgs As Torvovia.Interfaces.ISystemArguments, ByRef order As BusinessObjects.Order, sourceFacilityId As Integer, deliveryAddressId As Integer) As Torvovia.Interfaces.IMethodResult
        Dim returnResult As Torvovia.Interfaces.IMethodResult
        Dim isNewOrder As Boolean = CType(order.ID, Integer) = 0
        Dim autoCreateFirstDespatch As Boolean = Registry.AppReg(sysArgs).AutomaticallyCreateFirstDespatchForOrder

        Try
            Using cn = sysArgs.Db.CreateConnection()
                Dim cm As System.Data.Common.DbTransaction = Nothing
                cn.Open()
                ' The transaction is passed to each business object built below, so the order and
                ' its despatch are saved as one unit.
                cm = cn.BeginTransaction()
                Dim dbOrder = New BusinessObjects.Order(sysArgs, cm)

                If isNewOrder Then
                    dbOrder.AddNew()
                    dbOrder.OrderTypeId = order.OrderTypeId
                    dbOrder.OrderStatusId = order.OrderStatusId
                    dbOrder.WebPortalUserId = order.WebPortalUserId
                Else
                    returnResult = dbOrder.OpenRecord(order.ID)
                    ' Each failed step throws, so Commit is reached only after every open and save
                    ' has passed. The catch turns the message into the returned result.
                    If returnResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                        Throw New Exception(returnResult.ErrorMessage)
                    End If
                End If

                dbOrder.OrderNumber = order.OrderNumber
                dbOrder.CustomerId = order.CustomerId
                dbOrder.MarketerId = order.MarketerId
                dbOrder.MarketId = order.MarketId
                dbOrder.PoNumber = order.PoNumber
                dbOrder.DeliveryDocketNumber = order.DeliveryDocketNumber

                dbOrder.Comment = order.Comment
                dbOrder.OrderDate = order.OrderDate
                dbOrder.RequiredDate = order.RequiredDate

                returnResult = dbOrder.SaveRecord()
                If returnResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                    Throw New Exception(returnResult.ErrorMessage)
                End If

                ' Copied back so the caller, which holds the order ByRef, sees the id and number
                ' of a newly created record.
                order.ID = dbOrder.ID
                order.OrderNumber = dbOrder.OrderNumber

                If autoCreateFirstDespatch Then
                    ' The first despatch is created only for new orders. It needs the order id
                    ' from the save above, so it must follow that save.
                    If isNewOrder Then
                        'add a despatch record to the order
                        Dim dbDespatch As New BusinessObjects.Despatch(sysArgs, cm)
                        dbDespatch.AddNew()
                        dbDespatch.DespatchRef = dbOrder.GetNextDespatchRef(-1)
                        dbDespatch.OrderId = CType(dbOrder.ID, Integer)
                        dbDespatch.SourceFacilityId = sourceFacilityId
                        dbDespatch.EntityAddressId = deliveryAddressId
                        returnResult = dbDespatch.SaveRecord()
                        If returnResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                            Throw New Exception(returnResult.ErrorMessage)
                        End If
                    Else
                        ' For existing orders only the first despatch in Despatches is updated,
                        ' and only if there is one. An order with no despatch is left without one.
                        If dbOrder.Despatches.Count > 0 Then
                            Dim dbDespatch = dbOrder.Despatches(0)
                            ' Reopened by its id before editing, so the new facility and address
                            ' are saved through a loaded record.
                            returnResult = dbDespatch.OpenRecord(CType(dbDespatch.ID, Integer))
                            If returnResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                                Throw New Exception(returnResult.ErrorMessage)
                            End If
                            dbDespatch.SourceFacilityId = sourceFacilityId
                            dbDespatch.EntityAddressId = deliveryAddressId
                            returnResult = dbDespatch.SaveRecord()
                            If returnResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                                Throw New Exception(returnResult.ErrorMessage)
                            End If
                        End If
                    End If
                End If

                cm.Commit()
                ' The email is sent after Commit, so it concerns a stored order. It is skipped for
                ' updates and whenever the EnableGardeLin setting is on.
                If isNewOrder AndAlso Not Registry.AppReg(sysArgs).EnableGardeLin Then
                    Dim emailManager As New WebPortalEmailManager(sysArgs)
                    emailManager.SendOrderEmail(CType(order.ID, Integer), WebPortalEmailManager.OrderEmailType.Created)
                End If
                dbOrder = Nothing
            End Using
            returnResult = New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            returnResult = New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
        End Try

        Return returnResult
    End Function

End Class
