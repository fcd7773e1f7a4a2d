' Imports a comma-separated sales invoice file into the database in one transaction, matching each
' data row to an order line and recording the outcome as an invoice file line. ImportSalesInvoice
' opens the connection and transaction, then calls PopulateDataTable to read the file,
' CreateImportRecord to find or add the file record, and ProcessLines to match and write the rows.
' CreateImportRecord must run first, because it stores the file record id in
' _newSalesInvoiceFileId, and the later deletes, line saves and the completion message all read
' it. ProcessLines fetches orders, dispatches, order lines, product mappings and handling units in
' batches, then checks each row against those tables in memory through ValidateRow.
Imports System.IO
Imports System.ComponentModel
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class MGSalesInvoiceImporter : Implements ISalesInvoiceImport

    ''' <summary>
    ''' Header names the file's first line must contain exactly, since rows are read by these names
    ''' and a missing column makes the read throw. The properties have no declared type, so each
    ''' holds its string as Object.
    ''' </summary>
    Private Class ImportFileColumnNames
        Public Shared Property Invno = "Invno"
        Public Shared Property Inv_Date = "Inv_Date"
        Public Shared Property Branch = "Branch"
        Public Shared Property Recd_Date = "Recd_Date"
        Public Shared Property YourRef = "YourRef"
        Public Shared Property Description = "Description"
        Public Shared Property OurRef = "OurRef"
        Public Shared Property Pk = "Pk"
        Public Shared Property Unit = "Unit"
        Public Shared Property Qty_Sold = "Qty_Sold"
        Public Shared Property Ave_Price = "Ave_Price"
        Public Shared Property Value = "Value"
        Public Shared Property Crate_Cost = "Crate_Cost"
        Public Shared Property GST = "GST"
        Public Shared Property Comm = "Comm"
        Public Shared Property Levies = "Levies"
        Public Shared Property Freight = "Freight"
        Public Shared Property GST_On_Chgs = "GST_On_Chgs"
        Public Shared Property Net_Amount = "Net_Amount"
        Public Shared Property Pickline = "Pickline"
    End Class

    ''' <summary>
    ''' One product and handling unit pair from the merged pack type table, kept only when its
    ''' handling unit code equals the row's Pk value.
    ''' </summary>
    Private Class ProductHandlingUnitMatch
        Public Property ProductId As Integer
        Public Property HandlingUnitId As Integer
    End Class

    Dim _sysArgs As ISystemArguments
    ''' <summary>
    ''' Id of the file record saved by CreateImportRecord for the current import, shared by every
    ''' later step of the same call.
    ''' </summary>
    Dim _newSalesInvoiceFileId As Integer
    ''' <summary>
    ''' Progress sink for the current import; it is set from the caller's worker and may be Nothing.
    ''' </summary>
    Dim _worker As BackgroundWorker
    ''' <summary>
    ''' When greater than zero, a message carrying the file record id is sent after a successful
    ''' commit.
    ''' </summary>
    Public Property MessageId As Long Implements ISalesInvoiceImport.MessageId


    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' A missing file throws. Any failure before the commit is rolled back and the object
    ''' cache is dropped. Any failure after the transaction starts comes back as a Failed
    ''' result instead of an exception.
    ''' </summary>
    Public Function ImportSalesInvoice(filePath As String, Optional ByRef worker As BackgroundWorker = Nothing) As IMethodResult Implements ISalesInvoiceImport.ImportSalesInvoice
        ' This check sits outside the Try, so a missing file throws to the caller instead of
        ' returning a Failed result.
        If Not File.Exists(filePath) Then
            Throw New Exception("Unable to locate selected file.")
        End If

        Dim importMethodResult As IMethodResult

        Dim salesInvoiceFileData As New DataTable

        Using connection = CType(_sysArgs, SystemArguments).Db.CreateConnection
            connection.Open()

            Dim transaction As Common.DbTransaction = connection.BeginTransaction()
            ' Set just after Commit so the Catch does not roll back or drop the cache for work
            ' that is already committed, such as when SendMessage fails. The result is still
            ' Failed in that case.
            Dim committed As Boolean = False
            Try
                ' Object events are cached for the whole import and are only committed after the
                ' database commit succeeds.
                _sysArgs.ObjectEvents.CacheStart()
                _worker = worker

                salesInvoiceFileData = PopulateDataTable(filePath)

                ' The file record is keyed by the text after the last "/" or "\" in the path.
                CreateImportRecord(filePath.Split("/"c, "\"c).Last, transaction)

                ProcessLines(salesInvoiceFileData, transaction)

                transaction.Commit()
                committed = True
                _sysArgs.ObjectEvents.CacheObjectTypeCommit()
                If MessageId > 0 Then
                    _sysArgs.ObjectEvents.SendMessage(MessageId, _newSalesInvoiceFileId)
                End If
            Catch ex As Exception
                If Not committed Then
                    _sysArgs.ObjectEvents.CacheDrop()
                    transaction.Rollback()
                End If
                importMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
                ' Jumps past the success assignment so the Failed result is the one returned.
                GoTo methodExit
            End Try
        End Using

        importMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

methodExit:
        Return importMethodResult
    End Function

    ''' <summary>
    ''' Builds an untyped table from the file: the first line gives the column names and each later
    ''' line gives one row. Every field is split on each comma with no quote handling, so a comma
    ''' inside a value shifts the later fields.
    ''' </summary>
    Private Function PopulateDataTable(filePath As String) As DataTable
        Using salesImporterStreamReader As New StreamReader(filePath)
        Dim lineFromFile As String = salesImporterStreamReader.ReadLine()
        Dim columnNames As String() = lineFromFile.Split(",")

        Dim dt As New DataTable
        Dim dr As DataRow

        For Each columnName In columnNames
            dt.Columns.Add(New DataColumn(columnName))
        Next

        Do
            lineFromFile = salesImporterStreamReader.ReadLine()

            ' ReadLine returns Nothing at end of file, and VB string comparison treats Nothing as
            ' equal to an empty string. Reading therefore stops at end of file or at the first
            ' blank line, whichever comes first.
            If lineFromFile = String.Empty Then
                Exit Do
            End If

            dr = dt.NewRow()
            ' A line with more fields than header columns makes this assignment throw. With fewer
            ' fields, the remaining columns keep their default value.
            dr.ItemArray = lineFromFile.Split(",")
            ' Lines whose first field is empty are dropped rather than imported.
            If Not dr(0).Equals(String.Empty) Then dt.Rows.Add(dr)

        Loop

        Return dt
        End Using
    End Function

    ''' <summary>
    ''' Reuses the record with the same file name when one opens, so importing a file again replaces
    ''' its lines rather than adding a second file record. Only a new record gets a file name and a
    ''' format id of 1; ImportDate is refreshed on every run. A failed save throws, which rolls back
    ''' the whole import.
    ''' </summary>
    Private Function CreateImportRecord(importFileName As String, trans As Common.DbTransaction) As IMethodResult
        Dim importFile As New SalesInvoiceFile(_sysArgs, trans)
        Dim methodResult = importFile.OpenRecordByFileName(importFileName)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            importFile.AddNew()
            importFile.FileName = importFileName
            importFile.SalesInvoiceFileImportFormatId = 1
        End If

        importFile.ImportDate = Now
        methodResult = importFile.SaveRecord(True)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(methodResult.ErrorMessage)
        Else
            _newSalesInvoiceFileId = importFile.ID
        End If

        importFile = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Fetches all reference data once, from the distinct order numbers, Pickline codes and Pk
    ''' codes in the file, then loops over the rows. Each row is validated, its order line price is
    ''' updated when a single line matches, and an invoice file line is written whether or not
    ''' validation passed.
    ''' </summary>
    Private Function ProcessLines(importData As DataTable, trans As Common.DbTransaction) As IMethodResult
        Dim lineCount As Integer

        Dim orderNumbersList As IEnumerable(Of String) = importData.AsEnumerable _
            .Select(Function(row As DataRow) _
                        ExtractOrderNumber(row.Item(ImportFileColumnNames.YourRef))) _
             .Distinct

        Dim customerProductCodesList As IEnumerable(Of String) = importData.AsEnumerable _
            .Select(Function(row As DataRow) _
                row.NzStr(ImportFileColumnNames.Pickline)) _
             .Distinct

        Dim calfIdentifiersList As IEnumerable(Of String) = importData.AsEnumerable _
            .Select(Function(row As DataRow) _
                        row.NzStr(ImportFileColumnNames.Pk)) _
             .Distinct

        ' If no orders match, this is an empty table, so uniqueOrderIds is empty and every row
        ' fails with "Order number not found".
        Dim orderData As DataTable = FetchOrderData(orderNumbersList)

        Dim uniqueOrderIds As IEnumerable(Of Integer)
        uniqueOrderIds = orderData.AsEnumerable _
            .Select(Function(row As DataRow) _
                        row.NzInt("OrderID")) _
             .Distinct

        Dim dispatchData As DataTable = FetchDispatchData(uniqueOrderIds)
        Dim orderLineData As DataTable = FetchOrderLineData(uniqueOrderIds)

        Dim productMappingData As DataTable = FetchProductMappingData(customerProductCodesList)
        ' Looks up handling units only for the products mapped from the file's Pickline codes.
        ' MergeProductPackTypeData then keeps only the handling units whose code appears in the
        ' file's Pk values.
        Dim productHandlingUnitData As DataTable = FetchProductHandlingUnitData(productMappingData.AsEnumerable.Select(Function(row As DataRow) _
                                                                                         row.NzInt("ProductId")).Distinct)
        Dim productPackTypeData As DataTable = MergeProductPackTypeData(productHandlingUnitData, calfIdentifiersList.ToList)

        ' Runs after the fetches and before any line is written. On a re-import, the file's
        ' earlier lines are removed, so the import leaves exactly one line per kept data row.
        DeleteExistingLines(trans)

        For Each row As DataRow In importData.Rows
            Dim orderNumber As String = ExtractOrderNumber((row.Item(ImportFileColumnNames.YourRef)))
            Dim calfId As Object = row.Item(ImportFileColumnNames.Pickline)
            Dim description As Object = row.Item(ImportFileColumnNames.Description)
            Dim quantity As Object = row.Item(ImportFileColumnNames.Qty_Sold)
            Dim packType As Object = row.Item(ImportFileColumnNames.Pk)

            ''' Get the price
            Dim price As Decimal = row.NzDec(ImportFileColumnNames.Ave_Price)

            Dim errorMessage As String = String.Empty

            Dim productIdsThatMatchProductCode As List(Of Integer)

            ' Product ids whose mapping code equals this row's Pickline value; more than one
            ' product can share a code.
            productIdsThatMatchProductCode = productMappingData.AsEnumerable.
                Where(Function(row_a As DataRow) _
                          row_a.NzStr("MappingCode") = calfId).
                Select(Function(row_a As DataRow) _
                           row_a.NzInt("ProductId")).ToList

            Dim dtMatches As List(Of ProductHandlingUnitMatch)

            dtMatches = productPackTypeData.AsEnumerable.
                Where(Function(row_a As DataRow) _
                          row_a.NzStr("HandlingUnitCode") = packType).
                Select(Function(row_a As DataRow) _
                           New ProductHandlingUnitMatch With
                           {
                            .ProductId = row_a.NzInt("ProductId"),
                            .HandlingUnitId = row_a.NzInt("HandlingUnitId")
                           }).ToList

            ' The -1 values mean no match. orderLineId and handlingUnitId change only when
            ' ValidateRow finds exactly one order line, so a row that fails validation is saved
            ' with -1 in both.
            Dim orderId As Integer = -1
            Dim orderLineId As Integer = -1
            Dim handlingUnitId As Integer = -1

            ValidateRow(orderData, dispatchData, orderLineData, orderNumber, quantity, productIdsThatMatchProductCode, dtMatches,
                        orderId, orderLineId, handlingUnitId, errorMessage)

            If orderLineId <> -1 Then
                ' UpdateOrderLine receives errorMessage ByRef, so a failed price save marks this
                ' row as not processed even though validation passed.
                UpdateOrderLine(orderLineId, price, errorMessage, trans)
            End If

            CreateOrUpdateInvoiceFileLine(trans, row, orderNumber, calfId, description, quantity, price, errorMessage, orderLineId, handlingUnitId)

            lineCount += 1

            '' Update the progress bar
            If _worker IsNot Nothing Then
                ' The percentage is rounded by CInt using banker's rounding. With 3 rows, the
                ' reports are 33, 67 and 100.
                _worker.ReportProgress(CInt((lineCount / importData.Rows.Count) * 100))
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Private Sub DeleteExistingLines(trans As Common.DbTransaction)
        ' EnforceDelete is raised only for this filtered delete, which removes every line
        ' belonging to the current file record.
        Dim soin As New DorleZa.BusinessObjects.SalesInvoiceFileLine(_sysArgs, trans) With {.EnforceDelete = True}
        soin.DeleteRecordsByFilterArguments(New DorleZa.BusinessObjects.SalesInvoiceFileLine.FilterArguments With {.SalesInvoiceFileId = _newSalesInvoiceFileId})
        soin.EnforceDelete = False
    End Sub

    ''' <summary>
    ''' Builds a new line record on each call and never opens an existing one, which is why
    ''' DeleteExistingLines must run first. ProductCode is taken from the row's Description column
    ''' and CustomerProductCode from the Pickline value.
    ''' </summary>
    Private Sub CreateOrUpdateInvoiceFileLine(ByVal trans As System.Data.Common.DbTransaction, rowToProcess As DataRow,
                                              orderNumber As String, mappingCode As Object, productCode As Object, quantity As Object, price As Decimal,
                                              errorMessage As String, orderLineId As Integer, handlingUnitId As Integer)
        Dim soin As New SalesInvoiceFileLine(_sysArgs, trans)
        soin.SalesInvoiceFileId = _newSalesInvoiceFileId
        soin.OrderNumber = orderNumber
        soin.ProductCode = CStr(rowToProcess.Item(ImportFileColumnNames.Description))
        soin.CustomerProductCode = mappingCode
        soin.InvoiceReference = rowToProcess.Item(ImportFileColumnNames.Invno)
        soin.InvoiceDate = rowToProcess.Item(ImportFileColumnNames.Inv_Date)
        soin.Quantity = quantity
        soin.Price = price
        soin.ErrorMessage = errorMessage
        soin.OrderLineId = orderLineId
        soin.HandlingUnitId = handlingUnitId

        ' A line counts as processed only when both validation and the order line price update
        ' left errorMessage empty.
        If errorMessage.Equals(String.Empty) Then
            soin.Processed = True
        Else
            soin.Processed = False
            soin.ErrorMessage = errorMessage
        End If

        '' Save the details
        Dim saveResult = soin.SaveRecord(True)
        If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(saveResult.ErrorMessage)
        End If
        soin = Nothing
    End Sub

    ''' <summary>
    ''' Writes the file's average price to the order line as its per-unit price. A failed save is
    ''' reported through errorMessage rather than thrown, so the import continues.
    ''' </summary>
    Private Sub UpdateOrderLine(orderLineId As Integer, price As Decimal, ByRef errorMessage As String, ByVal trans As System.Data.Common.DbTransaction)
        Dim orLi As New OrderLine(_sysArgs, trans)
        orLi.OpenRecord(orderLineId)
        orLi.PricePerUnit = price
        If orLi.SaveRecord(True).Result <> IMethodResult.MethodResultStatus.Successful Then
            errorMessage = "Error updating Order Line price"
        End If
    End Sub

    ''' <summary>
    ''' Applies the checks in a fixed order and stops at the first failure: order exists, order not
    ''' priced, no exported dispatch for the order, a line for a mapped product, then a unique line
    ''' matching product, pack type and quantity. Only full success sets orderLineId and
    ''' handlingUnitId; orderId is set once the order passes the priced check.
    ''' </summary>
    Private Shared Sub ValidateRow(orderData As DataTable, dispatchData As DataTable, orderLineData As DataTable, orderNumber As String, quantity As Object, productIdsThatMatchProductCode As List(Of Integer), productIdsThatMatchPackTypes As List(Of ProductHandlingUnitMatch), ByRef orderId As Integer, ByRef orderLineId As Integer, ByRef handlingUnitId As Integer, ByRef errorMessage As String)
        Dim orders = orderData.AsEnumerable
        If Not orders.Any(Function(row As DataRow) row("OrderNumber").Equals(orderNumber)) Then
            errorMessage = "Order number not found"
        Else
            If (orders.Where(Function(row As DataRow) row("OrderNumber").Equals(orderNumber)).Any(Function(row As DataRow) row("Priced"))) Then
                errorMessage = "Order has been priced"
            Else
                ' Several order rows may share a number; the first one's id is used for every
                ' later lookup.
                orderId = orders.Where(Function(row As DataRow) row("OrderNumber") = orderNumber).Select(Function(row As DataRow) row("OrderID")).First
                Dim foundOrderId As Integer = orderId
                Dim dispatches = dispatchData.AsEnumerable
                If dispatches.Where(Function(row As DataRow) row.NzInt("OrderID") = foundOrderId).Any(Function(row As DataRow) row("Exported")) Then
                    errorMessage = "Dispatch has already been exported"
                Else
                    Dim orderLines = orderLineData.AsEnumerable
                    If orderLines.Where(Function(row As DataRow) row.NzInt("OrderID") = foundOrderId AndAlso
                                           productIdsThatMatchProductCode.Contains(row.NzInt("ProductID"))).Count = 0 Then
                        errorMessage = "Can't find Product"
                    Else
                        ' Lines on this order whose product matches both the Pickline mapping and
                        ' a handling unit with the row's Pk code, whatever the quantity.
                        Dim ordersWhereSufficientQuantityExists = orderLines.Where(Function(row As DataRow) row.NzInt("OrderID") = foundOrderId AndAlso
                                           productIdsThatMatchProductCode.Contains(row.NzInt("ProductID")) AndAlso
                                           productIdsThatMatchPackTypes.AsEnumerable.Any(Function(packType As ProductHandlingUnitMatch) packType.ProductId = row.NzInt("ProductID")))

                        ' The same lines, further limited to those whose quantity equals the
                        ' file's Qty_Sold value.
                        Dim ordersWhereFollowingQuantitySoldExists = orderLines.Where(Function(row As DataRow) row.NzInt("OrderID") = foundOrderId AndAlso
                                           productIdsThatMatchProductCode.Contains(row.NzInt("ProductID")) AndAlso
                                           productIdsThatMatchPackTypes.AsEnumerable.Any(Function(packType As ProductHandlingUnitMatch) packType.ProductId = row.NzInt("ProductID")) AndAlso
                                           row.Item("Quantity") = quantity)

                        ' Worked cases: product 5 has pack matches and lines with quantities 10
                        ' and 20. A file quantity of 10 gives one match and succeeds. A quantity
                        ' of 15 gives zero quantity matches but two product lines, so it falls
                        ' through to the last message. With only the line of 10 present, a
                        ' quantity of 15 gives "Insufficient Quantity".
                        If ordersWhereFollowingQuantitySoldExists.Count > 1 Then
                            errorMessage = "Cannot match product"
                        Else
                            If ordersWhereFollowingQuantitySoldExists.Count = 0 AndAlso ordersWhereSufficientQuantityExists.Count = 1 Then
                                errorMessage = "Insufficient Quantity"
                            Else
                                If ordersWhereFollowingQuantitySoldExists.Count = 0 Then
                                    errorMessage = "No order lines matching on Product, Pack Type, and Quantity"
                                Else
                                    Dim productId As Integer = ordersWhereFollowingQuantitySoldExists.Select(Function(row As DataRow) row.NzInt("ProductID")).First
                                    orderLineId = ordersWhereFollowingQuantitySoldExists.Select(Function(row As DataRow) row.NzInt("OrderLineID")).First
                                    ' If a product has several handling units with the same code,
                                    ' the first one is used.
                                    handlingUnitId = productIdsThatMatchPackTypes.Where(Function(match As ProductHandlingUnitMatch) match.ProductId = productId).Select(Function(match As ProductHandlingUnitMatch) match.HandlingUnitId).First
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins product and handling unit rows on HandlingUnitId, so the result holds one row per
    ''' product and handling unit whose code is among the file's Pk values. The schema is the
    ''' product table's columns merged with the handling unit columns. Values are written by
    ''' position, so those columns must come in the order ProductId, HandlingUnitId,
    ''' HandlingUnitCode for the by-name reads in ProcessLines to find them.
    ''' </summary>
    Private Function MergeProductPackTypeData(dt As DataTable, distinctHandlingUnitCodes As List(Of String)) As DataTable
        ''' get the pack type ids
        Dim dtPackTypes = FetchHandlingUnitData(distinctHandlingUnitCodes)

        Dim dtJoinedData As DataTable = dt.Clone
        dtJoinedData.Merge(dtPackTypes.Clone)

        Dim listOfMatches = (From dtProducts In dt.AsEnumerable
                             Join dtHandlingUnits In dtPackTypes.AsEnumerable
                             On dtProducts.Item("HandlingUnitId") Equals dtHandlingUnits.Item("HandlingUnitId")
                             Select ProductId = dtProducts.Item("ProductId"), HandlingUnitId = dtProducts.Item("HandlingUnitId"), HandlingUnitCode = dtHandlingUnits.Item("HandlingUnitCode")).ToList

        For Each row In listOfMatches
            Dim rowToAdd As DataRow = dtJoinedData.NewRow
            rowToAdd(0) = row.ProductId
            rowToAdd(1) = row.HandlingUnitId
            rowToAdd(2) = row.HandlingUnitCode
            dtJoinedData.Rows.Add(rowToAdd)
        Next

        Return dtJoinedData
    End Function

    Private Function FetchProductHandlingUnitData(productIds As IEnumerable(Of Integer)) As DataTable
        Dim prod As New Product(_sysArgs)

        Return prod.FetchListWithProperties(New Product.FilterArguments With {.Ids = productIds.ToList},
                                            New String() {"HandlingUnitId"})
    End Function

    ''' <summary>
    ''' The fetch helpers below query one entity filtered by a list of keys. Each returns a new
    ''' empty DataTable, with no columns, when nothing is found, so callers can still enumerate and
    ''' filter it without errors.
    ''' </summary>
    Private Function FetchOrderData(orderNumbers As IEnumerable(Of String)) As DataTable
        Dim orders As New Order(_sysArgs)
        Dim dt As DataTable = orders.FetchListWithProperties(New Order.FilterArguments With {.OrderNumbers = orderNumbers.ToList},
                                       New String() {"OrderNumber", "OrderDate", "Priced"})

        If dt.Rows.Count > 0 Then
            Return dt
        End If

        Return New DataTable
    End Function

    Private Function FetchDispatchData(orderIds As IEnumerable(Of Integer)) As DataTable
        Dim despatchRecord As New Despatch(_sysArgs)
        Dim dt = despatchRecord.FetchListWithProperties(New Despatch.FilterArguments With {.OrderIds = orderIds.ToList},
                                       New String() {"OrderID", "Exported"})

        If dt.Rows.Count > 0 Then
            Return dt
        End If

        Return New DataTable
    End Function

    Private Function FetchOrderLineData(orderIds As IEnumerable(Of Integer)) As DataTable
        Dim orderLines As New OrderLine(_sysArgs)
        Dim dt As DataTable = orderLines.FetchListWithProperties(New OrderLine.FilterArguments With {.OrderIds = orderIds.ToList},
                                              New String() {"OrderID", "ProductID",
                                                            "Quantity", "PricePerUnit"})

        If dt.Rows.Count > 0 Then
            Return dt
        End If

        Return New DataTable
    End Function

    Private Function FetchProductMappingData(customerProductCodes As IEnumerable(Of String)) As DataTable
        Dim mappings As New SalesInvoiceFileProductMapping(_sysArgs)

        Dim dt = mappings.FetchListWithProperties(New SalesInvoiceFileProductMapping.FilterArguments _
                                                    With {.MappingCodes = customerProductCodes.ToList},
                                                  New String() {"ProductId",
                                                                "MappingCode"})
        If dt.Rows.Count > 0 Then
            Return dt
        End If
        Return New DataTable
    End Function

    Private Function FetchHandlingUnitData(handlingUnitCodes As IEnumerable(Of String)) As DataTable
        Dim hu As New HandlingUnit(_sysArgs)

        Dim dt = hu.FetchListWithProperties(New HandlingUnit.FilterArguments With {.HandlingUnitCodes = handlingUnitCodes.ToList},
                                            New String() {"HandlingUnitCode"})
        If dt.Rows.Count > 0 Then
            Return dt
        End If
        Return New DataTable
    End Function


    ''' <summary>
    ''' Removes every double quote, then keeps the text before the first "/". For example, "12345/2"
    ''' in quotes becomes 12345, and a value with no slash is returned unchanged apart from the
    ''' quotes.
    ''' </summary>
    Private Function ExtractOrderNumber(unsanitisedOrderNumber As String) As String
        Dim orderNumber As String = unsanitisedOrderNumber.Replace("""", "")
        If orderNumber.Contains("/") Then
            orderNumber = (orderNumber.Split("/"))(0)
        End If
        Return orderNumber
    End Function
End Class
