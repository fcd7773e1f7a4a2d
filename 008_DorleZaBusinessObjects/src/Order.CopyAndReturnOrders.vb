' The code copies an order with its lines and despatches inside one database transaction,
' reactivates an order's child records, and reprices and requantifies return-order lines from
' packrun data. CopyOrder reads the source order's lines and despatches, then clones and saves the
' header. It then either hands line copying to CopyOrderedProductLines (when UseOrderProductsV2 is
' set) or clones each plain line, and finally clones the despatches. Commit or rollback is paired
' with the object-event cache calls. The child-list properties build a new DAO and list on every
' access, so callers that read them repeatedly get repeated lookups.
Imports System.Data.Common
Imports System.Windows.Forms
Imports DorleZa.BusinessObjects.FreshPlatformApi
Imports DorleZa.BusinessObjects.MYOB
Imports DorleZa.BusinessObjects.Registry
Imports DorleZa.Interfaces
Imports DorleZa.Models.GardeLin.RequestDTOs.Response
Imports Torvovia.Core
Imports Torvovia.Core.[Shared].FilterHelpers
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.IO

Partial Public Class Order
    Inherits BaseBusinessClass

    ''' <summary>
    ''' value is the order's ID. For each child type, the records linked to that order are listed
    ''' and each is reactivated by its own ID. Most lists also take originalDeletedDate, but
    ''' TransPack and TransPallet are listed by order ID alone.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim drDao As New CreditNote(mSysArgs, mDbTransaction)
        For Each dao As CreditNote In drDao.ListAsCreditNotesByOrderId(CInt(value), originalDeletedDate)
            dao.ReActivateRecord(dao.ID)
        Next
        Dim dpDao As New CustomerFile(mSysArgs, mDbTransaction)
        For Each dao As CustomerFile In dpDao.ListAsCustomerFilesByOrderId(CInt(value), originalDeletedDate)
            dao.ReActivateRecord(dao.ID)
        Next
        Dim doDao As New Despatch(mSysArgs, mDbTransaction)
        For Each dao As Despatch In doDao.ListAsDespatchsByOrderId(CInt(value), originalDeletedDate)
            dao.ReActivateRecord(dao.ID)
        Next
        Dim ctDao As New GrowerReturn(mSysArgs, mDbTransaction)
        For Each dao As GrowerReturn In ctDao.ListAsGrowerReturnsByOrderId(CInt(value), originalDeletedDate)
            dao.ReActivateRecord(dao.ID)
        Next
        Dim prDao As New OrderLine(mSysArgs, mDbTransaction)
        For Each dao As OrderLine In prDao.ListAsOrderLinesWithOrderedByOrderId(CInt(value), originalDeletedDate)
            dao.ReActivateRecord(dao.ID)
        Next
        Dim priDao As New Packrun(mSysArgs, mDbTransaction)
        For Each dao As Packrun In priDao.ListAsPackrunsByOrderId(CInt(value), originalDeletedDate)
            dao.ReActivateRecord(dao.ID)
        Next
        Dim tpDao As New TransPack(mSysArgs, mDbTransaction)
        For Each dao As TransPack In tpDao.ListAsTransPacksByOrderId(CInt(value))
            dao.ReActivateRecord(dao.ID)
        Next
        Dim tplDao As New TransPallet(mSysArgs, mDbTransaction)
        For Each dao As TransPallet In tplDao.ListAsTransPalletsByOrderId(CInt(value))
            dao.ReActivateRecord(dao.ID)
        Next
    End Sub

    ''' <summary>
    ''' Uniqueness is judged on the OrderNumber and VersionNo pair together. The names are mapped to
    ''' their actual field names before the DataTable check is delegated.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames As String() = {"OrderNumber", "VersionNo"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    ''' <summary>
    ''' This function will copy an Order including all it's OrderLines and it's Despatches. The ID of the New Order is returned in newOrderId
    ''' </summary>
    ''' <param name="orderId"></param>
    ''' <param name="newOrderId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyOrder(orderId As Integer, ByRef newOrderId As Integer) As IMethodResult
        ' These are declared outside the Try so the Catch can roll back and close them; the
        ' Nothing checks cover a failure before the connection or transaction exists.
        Dim tran As System.Data.Common.DbTransaction = Nothing
        Dim con As System.Data.Common.DbConnection = Nothing
        Dim myResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.OK)
        Try
            con = mSysArgs.Db.CreateConnection()
            con.Open()
            tran = con.BeginTransaction()
            ' CacheStart is paired with CacheObjectTypeCommit after a successful commit or
            ' CacheDrop in the Catch, so every exit ends the cache session.
            mSysArgs.ObjectEvents.CacheStart()
            Dim myOrder As New Order(mSysArgs, tran)
            myResult = myOrder.OpenRecord(CObj(orderId))
            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(myResult.ErrorMessage)
            End If
            ' The empty array default makes the later line loop a no-op under the V2 path. The
            ' lines must be read here, before the header is cloned and saved, because OrderLines
            ' queries by myOrder.ID.
            Dim myOrderlines As IEnumerable(Of OrderLine) = New OrderLine() {}
            If Not AppReg(mSysArgs).UseOrderProductsV2 Then
                myOrderlines = myOrder.OrderLines
            End If
            ' Captured before the Clone and SaveRecord below: after the save myOrder.ID is the new
            ' order's ID, and reading Despatches then would list the copy's despatches, not the
            ' source's.
            Dim myDespatches = myOrder.Despatches

            With myOrder
                ' After Clone and SaveRecord, myOrder.ID holds the new order's ID; the line,
                ' despatch and newOrderId assignments below all rely on that.
                .Clone()
                .OrderNumber = NEW_ORDER
                .OrderStatusId = OrderStatus.OrderStatusIndex.Pending
                ' Clearing the GardeLin IDs keeps
                ' OpenRecordByGardeLinRequestIdAndGardeLinConnectionId from matching both
                ' the source and the copy.
                .GardeLinRequestId = -1
                .GardeLinConnectionId = -1
                ' Marketer and import details are reset so the copy carries no marketer and does
                ' not appear imported from the source's file.
                .MarketerId = -1
                .ImportedFromFile = False
                .ImportFileName = String.Empty
                myResult = .SaveRecord()
            End With
            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(myResult.ErrorMessage)
            End If



            ' Under V2 the source lines are read by the old order ID inside the same transaction,
            ' so rolling back here also discards the header insert.
            If AppReg(mSysArgs, tran).UseOrderProductsV2 Then

                myResult = CopyOrderedProductLines(oldOrderId:=orderId, newOrderid:=CInt(myOrder.ID), tran:=tran)
                ' ThrowIfError turns a failed result into an exception, which sends control to the
                ' rollback in the Catch.
                myResult.ThrowIfError()

            Else

                ' Each source line is cloned, pointed at the new order and saved; any failed save
                ' aborts the whole copy.
                For Each ol As OrderLine In myOrderlines
                    With ol
                        .Clone()
                        .OrderId = CInt(myOrder.ID)
                        myResult = .SaveRecord()
                        If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            Throw New ApplicationException(myResult.ErrorMessage)
                        End If
                    End With
                Next

            End If


            For Each myDespatch As Despatch In myDespatches
                With myDespatch
                    .Clone()
                    .OrderId = CInt(myOrder.ID)
                    ' GetNextDespatchRef is called on the new order, so each copied despatch gets
                    ' a fresh reference instead of the source's.
                    .DespatchRef = myOrder.GetNextDespatchRef(-1)
                    ' Export, invoicing, loading and payment flags are cleared so the copied
                    ' despatch starts unprocessed.
                    .Exported = False
                    .InvoiceEmailed = False
                    .SentToAccounts = False
                    .InProgress = False
                    .LoadingComplete = False
                    .AccountPaid = False
                    .ConsignmentRequiresUpdate = False
                    .MarketStoreExported = False
                    myResult = .SaveRecord()
                    If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Throw New ApplicationException(myResult.ErrorMessage)
                    End If
                End With
            Next
            ' The commit comes before the cache commit, so cached object events are only committed
            ' once the data is stored.
            tran.Commit()
            con.Close()
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            ' newOrderId is only assigned on success; on failure the caller's variable keeps its
            ' prior value.
            newOrderId = CInt(myOrder.ID)
            myResult = New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            If Not tran Is Nothing Then tran.Rollback()
            If Not con Is Nothing Then con.Close()
            mSysArgs.ObjectEvents.CacheDrop()
            ' The exception message is prefixed and returned; the transaction has already been
            ' rolled back and the cache dropped.
            myResult = New MethodResult(IMethodResult.MethodResultStatus.FailCantContinue, "Unable to copy order: " & ex.Message)
        End Try
        Return myResult
    End Function


    Public Function CopyOrderedProductLines(oldOrderId As Integer, newOrderid As Integer, tran As DbTransaction) As IMethodResult

        Try
            Dim dao As New OrderLine(mSysArgs, tran)
            Dim filters As New OrderLine.FilterArguments
            filters.OrderId("=") = oldOrderId
            filters.IsOrderedProduct("=") = True
            Dim myResult As IMethodResult




            Dim orderedProductsList = dao.ListAsOrderLines(filters, True)
            For Each orderedProduct In orderedProductsList

                ' The old ID must be taken before Clone and SaveRecord replace it, because it is
                ' used below to find this header's children.
                Dim oldOrderedProductOrderLineId = CInt(orderedProduct.ID)
                Dim newOrderedProductOrderLineId As Integer = -1
                Dim productLines As List(Of OrderLine)
                'start copying ordered product lines and track original and new lineid of the ordered product line
                With orderedProduct
                    .Clone()
                    .OrderId = newOrderid
                    .IsOrderedProduct = True

                    myResult = .SaveRecord()

                    myResult.ThrowIfError($"An error occured copying ordered product lines: {myResult.ErrorMessage}")
                    ' Read after the save so it holds the new header's ID for re-pointing the
                    ' children.
                    newOrderedProductOrderLineId = CInt(orderedProduct.ID)
                End With

                'then get the corresponding productlines
                Dim daoProductlines As New OrderLine(mSysArgs, tran)
                Dim filtersProductlines As New OrderLine.FilterArguments
                ' Children are found through the source order and the source header ID, not the
                ' new ones.
                filtersProductlines.OrderId("=") = oldOrderId
                filtersProductlines.OrderedProductOrderLineId("=") = oldOrderedProductOrderLineId

                productLines = daoProductlines.ListAsOrderLines(filtersProductlines, False)

                For Each line As OrderLine In productLines
                    With line
                        .Clone()
                        .OrderId = newOrderid
                        .OrderedProductOrderLineId = newOrderedProductOrderLineId

                        myResult = .SaveRecord()
                        myResult.ThrowIfError($"An error occured copying order lines: {myResult.ErrorMessage}")
                    End With
                Next
            Next

            Dim daol = New OrderLine(mSysArgs, tran)
            Dim filterArguments = New OrderLine.FilterArguments
            filterArguments.OrderId("=") = oldOrderId
            filterArguments.IsOrderedProduct("=") = False
            ' A value of -1 marks lines tied to no ordered product; these are copied with only the
            ' order ID changed.
            filterArguments.OrderedProductOrderLineId("=") = -1
            Dim orderedProducts = daol.ListAsOrderLines(filterArguments, False)
            For Each item In orderedProducts

                With item
                    .Clone()
                    .OrderId = newOrderid

                    myResult = .SaveRecord()
                    myResult.ThrowIfError($"An error occured copying order lines: {myResult.ErrorMessage}")
                End With
            Next item

        Catch ex As Exception
            Return New MethodResult(ex)

        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function


    ''' <summary>
    '''     Will open the order record identified by the GardeLin Id and GardeLin Connection Id if exists.
    ''' </summary>
    ''' <returns></returns>
    Public Function OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(gardeLinId As Integer, gardeLinConnectionId As Integer) _
        As IMethodResult

        ' ClearFilterParameters leaves only these two conditions, which must both match.
        Dim filters As New Order.FilterArguments

        With filters
            .ClearFilterParameters()
            .GardeLinRequestId("=") = gardeLinId
            .GardeLinConnectionId("=") = gardeLinConnectionId
        End With
        Return OpenRecordByFilterArguments(filters)
    End Function

    ''' <summary>
    ''' Sums the nonzero tipped-pallet prices for the packrun and adds the despatch's
    ''' service-invoice line totals, then deletes those lines and the invoice under myTran. The
    ''' result is divided by the packed crates and rounded to 2 places, and set as PricePerUnit on
    ''' every order line. Example: pallets 300 + 100, invoice 50, crates 45 gives 450 / 45 = 10.00.
    ''' </summary>
    Public Function CalculateReturnOrderLineTotals(ByRef myPackrun As Packrun, ByRef myDespatch As Despatch, ByRef myTran As DbTransaction) As IMethodResult
        Try
            Dim tps As New vw_PackrunTippedPallets(mSysArgs, myTran)
            Dim fltr As New vw_PackrunTippedPallets.FilterArguments
            fltr.PackrunId("=") = CInt(myPackrun.ID)
            Dim tippedPalletsDatatable = tps.ListAsDataTable(fltr)

            ' With no tipped pallets it fails before any service invoice is touched.
            If tippedPalletsDatatable.Rows.Count <= 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailCantContinue, "No tipped pallets found for this packrun")
            'Sum the returnValues
            Dim totalPrice = tippedPalletsDatatable.AsEnumerable().Where(Function(row) Convert.ToDouble(CDec(row("Price"))) <> 0).Sum(Function(row) CDec(row("Price")))

            'Set and save the OrderLine Price to be the Tipped Pallet total plus the ServiceInvoice total, divided by the Packed Product Quantity.
            Dim myServiceInvoice = New ServiceInvoice(mSysArgs, myTran)
            ' The service invoice lines are totalled and deleted one by one, and then the invoice
            ' itself is deleted. EnforceDelete is set on each before its DeleteRecord call.
            myServiceInvoice.OpenRecordByDespatchId(CInt(myDespatch.ID))
            Dim serviceInvoiceTotal As Decimal
            For Each myServiceInvoiceLine As ServiceInvoiceLine In myServiceInvoice.ServiceInvoiceLines
                serviceInvoiceTotal += myServiceInvoiceLine.Total
                With myServiceInvoiceLine
                    .EnforceDelete = True
                    .DeleteRecord(CInt(.ID))
                End With

            Next
            With myServiceInvoice
                .EnforceDelete = True
                .DeleteRecord(.ID)
            End With

            ' Only nonzero crate rows are summed. No rows gives DBNull, so CDec throws, and a zero
            ' sum makes the division throw; either exception is returned as FailCantContinue by
            ' the Catch.
            Dim packedCases = CDec(myPackrun.GetPackoutPackedProductDs(CInt(myPackrun.ID)).Compute("SUM(Crates)", "Crates <> 0"))
            ' Decimal.Round with two decimals uses banker's rounding, so 10.005 becomes 10.00 and
            ' 10.015 becomes 10.02.
            Dim pricePerUnit = Decimal.Round((totalPrice + serviceInvoiceTotal) / packedCases, 2)


            For Each line In OrderLines
                ' Each line is reopened by ID before saving; a line that fails to open is skipped,
                ' not reported.
                If line.OpenRecord(CInt(line.ID)).Result <> IMethodResult.MethodResultStatus.OK Then Continue For
                line.PricePerUnit = pricePerUnit
                line.SaveRecord().ThrowIfError()
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailCantContinue, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' For each order line whose product appears in packedProduct, Quantity is set to that
    ''' product's Crates and saved only if it differs. Example: quantity 20 and crates 18 saves 18,
    ''' while crates 20 saves nothing. One OrderLine instance is reused, reopened for each line, and
    ''' no transaction is passed.
    ''' </summary>
    Public Function UpdateOrderLinesForReturnOrder(packedProduct As DataTable) As IMethodResult
        Dim myOrderLine As New OrderLine(mSysArgs)
        Try
            For Each originalOrderLine As OrderLine In OrderLines
                Dim ol As OrderLine = myOrderLine
                Dim myResult = ol.OpenRecord(CInt(originalOrderLine.ID))
                If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException($"Unable to open OrderLine records for the Packrun's Order. {vbNewLine}{myResult.ErrorMessage}")

                ' Matching on description is only a first check; the row actually used is the
                ' first one with the line's ProductId, and a line with no such row is skipped.
                If packedProduct.AsEnumerable().Select(Function(x) x("ProductDescription")).Contains(originalOrderLine.Product.ProductDescription.ToString()) Then
                    Dim packedProductRow = (From row As DataRow In packedProduct.Select() Where row("ProductId") = originalOrderLine.Product.ID).ToList().FirstOrDefault()
                    If packedProductRow Is Nothing Then Continue For
                    If CDec(packedProductRow("Crates")) <> ol.Quantity Then
                        ol.Quantity = CDec(packedProductRow("Crates"))
                        myResult = ol.SaveRecord()
                        If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException($"Unable to update OrderLine quantity to Packed quantity. {vbNewLine}{myResult.ErrorMessage}")
                    End If
                End If
            Next
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailCantContinue, ex.Message)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function
    ''' <summary>
    ''' Lists orders that have a despatch referenced by a service invoice of InvoiceTypeId 1. GROUP
    ''' BY collapses the duplicate rows that several despatches or invoices would produce, and the
    ''' results are sorted by OrderNumber.
    ''' </summary>
    Public Function FetchListForComboServiceInvoice() As DataTable

        Dim SelectfieldList As String = ""
        Dim DatabaseFieldList As String = ""

        SelectfieldList = "SELECT dbo.[Order].OrderID, dbo.[Order].OrderNumber FROM dbo.[Order] INNER JOIN dbo.Despatch ON dbo.[Order].OrderID = dbo.Despatch.OrderID INNER JOIN dbo.ServiceInvoice ON dbo.Despatch.DespatchID = dbo.ServiceInvoice.ReferenceId"


        DatabaseFieldList = " ORDER BY [dbo].[Order].OrderNumber ASC"

        Dim GroupByFieldList As String = " GROUP BY dbo.[Order].OrderID, dbo.[Order].OrderNumber"

        Dim FilterFieldList As String = String.Format(" WHERE (dbo.ServiceInvoice.InvoiceTypeId = {0})", 1)
        Return FetchListForComboControl(Nothing, SelectfieldList, FilterFieldList, DatabaseFieldList, GroupByFieldList)

    End Function

    ''' <summary>
    ''' Finalised despatches take precedence over the stored status, so a stored Cancelled or
    ''' Pending order whose despatches are all exported reports Completed. Otherwise Pending and
    ''' Cancelled are kept, and anything else reports Current.
    ''' </summary>
    Public Function GetCurrentStatus(Optional despatchid As Integer = 0) As OrderStatus.OrderStatusIndex
        If AllDespatchesFinalised(despatchid) Then
            Return OrderStatus.OrderStatusIndex.Completed
        End If
        If OrderStatusId = OrderStatus.OrderStatusIndex.Pending Then
            Return OrderStatus.OrderStatusIndex.Pending
        End If
        If OrderStatusId = OrderStatus.OrderStatusIndex.Cancelled Then
            Return OrderStatus.OrderStatusIndex.Cancelled
        End If
        Return OrderStatus.OrderStatusIndex.Current
    End Function
    ''' <summary>
    ''' A positive despatchid leaves that despatch out of the check. Example: despatch 5 exported
    ''' and 6 not, passing 6 gives True. If the excluded despatch is the only one, All over the
    ''' empty rest also gives True.
    ''' </summary>
    Public Function AllDespatchesFinalised(despatchid As Integer) As Boolean
        If Despatches.Count = 0 Then Return False ' no despatches so cannot be completed
        If despatchid <= 0 Then
            Return Despatches.All(Function(d) d.Exported)
        End If
        Return Despatches.AsEnumerable.Where(Function(x) x.ID <> despatchid).All(Function(d) d.Exported)
    End Function

    Public Function GetNextLineNumber() As String

        If OrderLines.Count = 0 Then Return "1"
        Return (OrderLines.Select(Function(ol) CInt(ol.LineNumber)).Max() + 1).ToString()

    End Function

    ''' <summary>
    ''' The list is read once into a local, so the count and the maximum come from a single lookup.
    ''' </summary>
    Public Function GetNextOrderedProductLineNumber() As String
        Dim productLines = Me.OrderedProductLines
        If Not productLines.Count = 0 Then
            Return (productLines.Select(Function(ol) CInt(ol.LineNumber)).Max() + 1).ToString()
        Else
            Return "1"
        End If
    End Function

    ''' <summary>
    ''' Each access creates a new DAO under mDbTransaction and lists with Now as the date, returning
    ''' a fresh list every time.
    ''' </summary>
    Public ReadOnly Property OrderLines As List(Of OrderLine)
        Get
            Dim dao As New OrderLine(mSysArgs, mDbTransaction)
            Return dao.ListAsOrderLinesByOrderId(CInt(Me.ID), Now)
        End Get
    End Property
    Public ReadOnly Property OrderLinesWithOrderedLines As List(Of OrderLine)
        Get
            Dim dao As New OrderLine(mSysArgs, mDbTransaction)
            Return dao.ListAsOrderLinesWithOrderedByOrderId(CInt(Me.ID), Now)
        End Get
    End Property

    Public ReadOnly Property OrderedProductLines As List(Of OrderLine)
        Get
            Dim dao As New OrderLine(mSysArgs, mDbTransaction)
            Return dao.ListAsOrderedLinesByOrderId(CInt(Me.ID), Now)
        End Get
    End Property

    ''' <summary>
    ''' AllDespatchesFinalised reads this property up to three times, so each read repeats the
    ''' lookup.
    ''' </summary>
    Public ReadOnly Property Despatches As List(Of Despatch)
        Get
            Dim dao As New Despatch(mSysArgs, mDbTransaction)
            Return dao.ListAsDespatchsByOrderId(CInt(Me.ID), Now)
        End Get
    End Property

End Class
