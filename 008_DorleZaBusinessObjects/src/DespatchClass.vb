' Reads and updates despatch data. It summarises the pallets allocated to this despatch and totals
' packs, weight and pallets per supplier from reporting views. It works out transport cost per
' kilogram for many despatches in batches, and recalculates order line quantities from what has
' been despatched or allocated. It also builds the web portal grid queries. Methods filtering on
' ID need the current record loaded first. Queries run through mSysArgs and mDbTransaction, except
' RecalculateOrderlines, which uses the transaction it is given.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.GlobalDelegates
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

Partial Public Class Despatch
    Inherits BaseBusinessClass

#Region " Class Methods "

    ''' <summary>
    ''' Builds one summary row per pallet from the allocate-pack view rows of this despatch, then
    ''' merges them into the caller's table. The caller must pass an existing table, since Merge is
    ''' called on it directly.
    ''' </summary>
    Public Sub GetAllocatedPalletsData(ByRef allocatedPallets As DataTable, Optional tran As DbTransaction = Nothing)

        Dim filterArgs As New vw_DespatchAllocatePackPalletSummary.FilterArguments
        ' Filters on the loaded record's ID, so this only returns pallets once a despatch has been
        ' opened.
        filterArgs.DespatchId("=") = ID
        Dim vw As New vw_DespatchAllocatePackPalletSummary(mSysArgs, tran)

        Dim alloc As New DataTable
        ' Every column is an untyped string column except Despatched, which is Boolean, so numbers
        ' end up stored as text.
        Dim dt = New DataTable
        With dt.Columns
            .Add("PalletId")
            .Add("Pallet")
            .Add("Packs")
            .Add("Product")
            .Add("LineNo")
            .Add("Location")
            .Add("PalletStatus")
            .Add("Despatched", GetType(Boolean))
        End With
        alloc = vw.ListAsDataTable(filterArgs)
        ' Each group holds all view rows sharing a PalletId, which are treated as the pallet's
        ' individual packs.
        Dim groupedByPallet = From row In alloc Group By Pallet = row.NzInt("PalletId") Into g = Group
        For Each pallet In groupedByPallet
            Dim newRow = dt.NewRow
            ' Pallet-level fields are taken from the group's first row, on the basis that they
            ' match across every row of one pallet.
            newRow("PalletId") = pallet.g(0).NzInt("PalletId")
            newRow("Pallet") = pallet.g(0).NzInt("Pallet")
            newRow("Packs") = pallet.g.Count
            ' A pallet counts as one pack only when every row is flagged CountUnitsAtPalletLevel.
            ' For example, 40 flagged rows give 1, while 40 rows with one unflagged give 40.
            If (From gr In pallet.g Where CBool(gr("CountUnitsAtPalletLevel"))).Count >= pallet.g.Count Then
                newRow("Packs") = 1
            Else
                newRow("Packs") = pallet.g.Count
            End If
            newRow("Product") = pallet.g(0).NzStr("PalletProduct")
            newRow("LineNo") = pallet.g(0).NzInt("LineNumber")
            newRow("Location") = pallet.g(0).NzStr("Location")
            newRow("Despatched") = pallet.g(0).Item("Despatched")
            newRow("PalletStatus") = pallet.g(0).Item("PalletStatusDescription")
            dt.Rows.Add(newRow)
        Next
        ' Merge appends the rows to whatever the caller's table already holds. It adds any columns
        ' that table lacks.
        allocatedPallets.Merge(dt)

    End Sub

    ''' <summary>
    ''' Sums the Packs column over every view row for the despatch and supplier, returning 0 when
    ''' nothing matches.
    ''' </summary>
    Public Function GetPacksOnDespatch(despatchId As Integer, supplierId As Integer) As Integer

        Dim retVal As Integer = 0

        Dim s As String = "SELECT  Packs FROM vw_ServiceInvoiceDespatchDetails"

        ' Both filters are always applied, unlike GetProductDespatched, where the supplier filter
        ' is optional.
        Dim filterParameters As New List(Of IFilterParameter) From {
                        New FilterParameter("DespatchID", DbType.Int32, despatchId),
                        New FilterParameter("SupplierId", DbType.Int32, supplierId)
        }
        Dim w As String = Data.CreateWhereFromArrayList(filterParameters)

        Dim ord As String = ""

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, s, w, ord)
                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                If dt.Rows.Count > 0 Then
                    retVal = (From row In dt Select row.NzInt("Packs")).Sum
                End If
            End Using
            Return retVal
        Catch ex1 As Exception
            Throw ex1
        End Try

    End Function

    ''' <summary>
    ''' Sums Weight for the despatch and supplier, skipping null weights. For example, rows of 10.5,
    ''' null and 4 give 14.5, and no rows give 0.
    ''' </summary>
    Public Function GetProductWeightDespatched(despatchId As Integer, supplierId As Integer) As Decimal

        Dim retVal As Decimal = 0

        Dim s As String = "SELECT  Weight FROM vw_ServiceInvoiceDespatchDetails"

        Dim filterParameters As New List(Of IFilterParameter) From {
                        New FilterParameter("DespatchID", DbType.Int32, despatchId),
                        New FilterParameter("SupplierId", DbType.Int32, supplierId)
        }
        Dim w As String = Data.CreateWhereFromArrayList(filterParameters)

        Dim ord As String = ""

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, s, w, ord)
                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                If dt.Rows.Count > 0 Then
                    retVal = (From row In dt Where Not row.IsNull("Weight") Select CDec(row("Weight"))).Sum
                End If
            End Using
            Return retVal
        Catch ex1 As Exception
            Throw ex1
        End Try
    End Function
    ''' <summary>
    ''' Returns the raw product rows for the despatch. A supplierId of zero or less drops the
    ''' supplier filter, so rows for all suppliers on the despatch come back.
    ''' </summary>
    Public Function GetProductDespatched(despatchId As Integer, supplierId As Integer) As DataTable

        Dim s As String = "SELECT ProductId, ProductDescription, Packs, Weight FROM vw_ServiceInvoiceDespatchDetails"

        Dim filterParameters As New List(Of IFilterParameter) From {
                        New FilterParameter("DespatchID", DbType.Int32, despatchId)
        }

        If supplierId > 0 Then
            filterParameters.Add(New FilterParameter("SupplierId", DbType.Int32, supplierId))
        End If

        Dim w As String = Data.CreateWhereFromArrayList(filterParameters)

        Dim ord As String = ""

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, s, w, ord)
                ' Returning inside Using still disposes the command once the table has been read.
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex1 As Exception
            Throw ex1
        End Try

    End Function

    ''' <summary>
    ''' Returns one row per despatch with CostPerKg as TransportCost divided by total pack weight,
    ''' or 0 when that weight sums to zero. For example, a cost of 500 over 200 kg gives 2.5. An
    ''' empty list returns a table with no columns. Despatches without packs are absent because of
    ''' the inner joins.
    ''' </summary>
    Public Function GetTransportCostPerKgByDispatch(despatchIds As List(Of Integer)) As DataTable

        If despatchIds.Count = 0 Then Return New DataTable

        ' Create filter arguments object
        Dim filterArgs As New FilterArguments

        ' Construct the SQL query
        Dim baseSQL As String = "SELECT Despatch.DespatchID, CASE WHEN SUM(Pack.Weight) = 0 THEN 0 ELSE Despatch.TransportCost / SUM(Pack.Weight) END AS CostPerKg FROM Despatch INNER JOIN DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN Pack ON DespatchPack.PackId = Pack.PackID"

        ' Group by clause
        Dim groupBy As String = " GROUP BY Despatch.DespatchID, Despatch.TransportCost"

        ' Initialize dtResult as a DataTable
        Dim dtResult As DataTable = Nothing

        ' Process the IDs in batches of 2000
        For Each batch In despatchIds.InBatches(2000)
            ' Add the current batch as a filter parameter
            filterArgs = New FilterArguments
            ' A fresh FilterArguments per batch keeps each query to at most 2000 despatch IDs.
            filterArgs.AddParameter(TableName, "DespatchID", DbType.Int32, batch.ToList, "=")

            ' Create WHERE clause for the current batch
            Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
            Dim orderSQL As String = ""

            ' Execute the query for the current batch
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, baseSQL, whereSQL, orderSQL, groupBy)
                ' Execute and get DataTable from the current batch
                If dtResult Is Nothing Then
                    ' The first batch's table becomes the result, and later batches are merged
                    ' into it.
                    dtResult = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                Else
                    dtResult.Merge(Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd))
                End If
            End Using
        Next

        ' The key lets callers look rows up by despatch ID. If the input repeats an ID and the
        ' copies fall into different batches, the merged table holds two rows for it, and setting
        ' the key then fails.
        dtResult.PrimaryKey = {dtResult.Columns("DespatchID")}
        Return dtResult
    End Function

    ''' <summary>
    ''' Sums the Pallets column for the despatch, optionally narrowed to one supplier when
    ''' supplierId is above zero. Returns 0 when no rows match.
    ''' </summary>
    Public Function GetSupplierPalletsDespatched(despatchId As Integer, supplierId As Integer) As Integer
        Dim s As String = "SELECT Pallets FROM vw_SupplierDespatchPallets"

        Dim filterParameters As New List(Of IFilterParameter) From {
                        New FilterParameter("DespatchID", DbType.Int32, despatchId)
        }

        If supplierId > 0 Then
            filterParameters.Add(New FilterParameter("SupplierId", DbType.Int32, supplierId))
        End If

        Dim w As String = Data.CreateWhereFromArrayList(filterParameters)

        Dim ord As String = ""

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, s, w, ord)
                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                If dt.Rows.Count > 0 Then
                    Return (From row In dt Select row.NzInt("Pallets")).Sum
                End If
                Return 0
            End Using
        Catch ex1 As Exception
            Throw ex1
        End Try
    End Function

    ''' <summary>
    ''' Reopens the despatch by nDespatchId inside trans and decides whether strict validation
    ''' blocks recalculation. When it does not, each non-order-product line is set to its allocated
    ''' or despatched quantity, zeroed, or deleted. It stops at the first failure, returning False
    ''' with errMsg set. Saves already made stay in trans.
    ''' </summary>
    Friend Function RecalculateOrderlines(ByRef errMsg As String, nDespatchId As Integer, trans As DbTransaction, overrideStrictMode As Boolean, Optional ByRef loggingString As String = "") As Boolean
        loggingString &= "RecalculateOrderlines: " & "Can Recalculate." & vbCrLf
        Dim currentDespatch As New Despatch(mSysArgs, trans)
        loggingString &= "RecalculateOrderlines: " & "Opening Dispatch." & vbCrLf
        ' A separate Despatch instance is opened so the work runs in the supplied transaction and
        ' not this object's state.
        Dim result As IMethodResult = currentDespatch.OpenRecord(nDespatchId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return False
        End If
        result = Nothing
        Dim reg As AppRegistryWraper = Registry.AppReg(mSysArgs, trans)
        ' Strict mode is bypassed when the caller asks, or when the registry allows transfers to
        ' bypass it and the order is a transfer.
        overrideStrictMode = overrideStrictMode OrElse (reg.OverrideStrictDespatchModeForTransfers AndAlso currentDespatch.Order.OrderTypeId = OrderType.OrderTypeIndex.Transfer)
        Dim facility = currentDespatch.Order.Facility
        ' For transfers, a facility that specifies its own validation replaces the value outright
        ' with StrictTransferValidation, overriding even a caller's request.
        If facility.SpecifyTransferValidation AndAlso currentDespatch.Order.OrderTypeId = OrderType.OrderTypeIndex.Transfer Then
            overrideStrictMode = facility.StrictTransferValidation
        End If
        facility = Nothing
        ' The registry default applies unless the customer specifies its own despatch validation.
        Dim despatchStrictMode = reg.StrictDespatchValidation
        Dim cust = currentDespatch.Order.Customer
        If cust.SpecifyDespatchValidation Then
            despatchStrictMode = cust.StrictDespatchValidation
        End If
        cust = Nothing
        ' Lines are only recalculated when strict mode is overridden or off. Otherwise the method
        ' returns True without touching any line.
        If overrideStrictMode OrElse Not despatchStrictMode Then
            loggingString &= "RecalculateOrderlines: " & "Successfully Opened Dispatch." & vbCrLf
            loggingString &= "RecalculateOrderlines: " & "Order Lines:" & currentDespatch.Order.OrderLines.Count & "." & vbCrLf
            For Each orderline In currentDespatch.Order.OrderLines
                loggingString &= "RecalculateOrderlines: " & "Starting Order Line:" & orderline.ID & "." & vbCrLf
                ' Order-product lines are skipped and keep their quantity.
                If (orderline.Product.OrderProduct OrElse orderline.IsOrderedProduct) Then
                    loggingString &= "RecalculateOrderlines: " & "Finishing Order Line:" & orderline.ID & ". Skipped as Order Line was an Order Product." & vbCrLf
                Else
                    Dim despatchedQty As Decimal = 0
                    Dim allocatedQty As Decimal = 0
                    loggingString &= "RecalculateOrderlines: " & "Not using Use Allocated Pallet Status." & vbCrLf

                    ' The despatched quantity is measured by unit type. Pack lines sum pack
                    ' weights and Kg lines use the sub-product helper. Pallet lines counted at
                    ' pallet level count distinct pallets, and all other lines count despatch pack
                    ' records.
                    If orderline.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pack Then
                        Dim pCol As List(Of DespatchPack) = New DespatchPack(mSysArgs, trans).ListAsDespatchPacksByDispatchedOrderLineId(orderline.ID, Now)
                        despatchedQty = (From p As DespatchPack In pCol Select p.Pack.Weight).Sum
                    ElseIf orderline.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Kg Then
                        despatchedQty = SubProductQuantityHelper.OrderLineTotalDespatchedQuantity(mSysArgs, trans, orderline.ID)
                    ElseIf orderline.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pallet AndAlso orderline.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                        despatchedQty = New DespatchPack(mSysArgs, trans).DistinctPalletsByOrderLineId(orderline.ID)
                    Else
                        despatchedQty = New DespatchPack(mSysArgs, trans).RecordCountByDispatchedOrderLineId(orderline.ID, Now)
                    End If
                    ' The allocated quantity is only computed when the registry enables allocated
                    ' pallet status; otherwise it stays 0. Kg lines have no branch of their own
                    ' here, so they fall through to the record count.
                    If reg.UseAllocatedPalletStatus Then
                        loggingString &= "RecalculateOrderlines: " & "Using Use Allocated Pallet Status." & vbCrLf
                        If orderline.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pack Then
                            Dim pCol As List(Of DespatchAllocatePack) = New DespatchAllocatePack(mSysArgs, trans).ListAsDespatchAllocatePacksByDespatchedOrderLineId(orderline.ID, Now)
                            allocatedQty = (From p As DespatchAllocatePack In pCol Select p.Pack.Weight).Sum
                        ElseIf orderline.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pallet AndAlso orderline.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                            allocatedQty = New DespatchAllocatePack(mSysArgs, trans).DistinctPalletsByOrderLineId(orderline.ID)
                        Else
                            allocatedQty = New DespatchAllocatePack(mSysArgs, trans).RecordCountByDespatchedOrderLineId(orderline.ID, Now)
                        End If
                    End If
                    ' With nothing despatched or allocated, a line with no pack jobs is deleted. A
                    ' line that still has pack jobs is kept with quantity 0.
                    If despatchedQty = 0 AndAlso allocatedQty = 0 Then
                        loggingString &= "RecalculateOrderlines: " & "No Allocated or Dispatched Pallets." & vbCrLf
                        If orderline.PackJobs.Count <= 0 Then
                            ' EnforceDelete is set before DeleteRecord, which is then called with
                            ' the line's own ID.
                            orderline.EnforceDelete = True
                            loggingString &= "RecalculateOrderlines: " & "Orderline deleting." & vbCrLf
                            result = orderline.DeleteRecord(orderline.ID, True, False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                loggingString &= "RecalculateOrderlines: " & "Orderline delete failed." & result.ErrorMessage & vbCrLf
                                errMsg = result.ErrorMessage
                                Return False
                            Else
                                loggingString &= "RecalculateOrderlines: " & "Orderline delete success." & vbCrLf
                            End If
                            result = Nothing
                        Else
                            orderline.Quantity = 0
                            result = orderline.SaveRecord()
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                errMsg = result.ErrorMessage
                                Return False
                            End If
                            result = Nothing
                        End If
                    Else
                        loggingString &= "RecalculateOrderlines: " & "Has Allocated or Dispatched Pallets." & vbCrLf
                        ' An allocated quantity above zero takes precedence. For example,
                        ' allocated 12 with despatched 8 gives 12, and allocated 0 with despatched
                        ' 8 gives 8.
                        orderline.Quantity = If(allocatedQty > 0, allocatedQty, despatchedQty)
                        loggingString &= "RecalculateOrderlines: " & "Orderline saving." & vbCrLf
                        result = orderline.SaveRecord()
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            loggingString &= "RecalculateOrderlines: " & "Orderline save failed." & result.ErrorMessage & vbCrLf
                            errMsg = result.ErrorMessage
                            Return False
                        End If
                        result = Nothing
                    End If
                    loggingString &= "RecalculateOrderlines: " & "Finishing Order Line:" & orderline.ID & "." & vbCrLf
                End If
            Next
        End If
        reg = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Lists despatched and allocated pallets for the loaded record's ID within the current
    ''' transaction.
    ''' </summary>
    Public Function GetPalletsOnDespatchIncludingAllocated() As DataTable

        Dim vw As New vw_PalletsDespatchedAndAllocated(mSysArgs, mDbTransaction)
        Dim filterArgs As New vw_PalletsDespatchedAndAllocated.FilterArguments
        filterArgs.DespatchId("=") = ID

        Return vw.ListAsDataTable(filterArgs)

    End Function

#Region " Fetch Data "

    ''' <summary>
    ''' Runs the portal grid query through FetchList, then fills the empty DeliveryAddress column of
    ''' each returned row in place. It returns the same table.
    ''' </summary>
    Public Function FetchWebPortalGridData(filterArgs As Despatch.FilterArguments)
        If filterArgs Is Nothing Then filterArgs = New Despatch.FilterArguments()

        Dim strMainSql As String = ""
        Dim strGroupby As String = ""
        Dim strOrderby As String = ""

        strMainSql = "SELECT dbo.Despatch.DespatchID, dbo.Despatch.DespatchRef, convert(VARCHAR(20),dbo.Despatch.DespatchDate,103) as DespatchDate, convert(VARCHAR(20),dbo.Despatch.EstimatedArrivalDate,103) as EstimatedArrivalDate, dbo.EntityAddress.GardeLinAddress, dbo.EntityAddress.StreetNumber, dbo.EntityAddress.StreetRoad, dbo.EntityAddress.Suburb, dbo.EntityAddress.CityTown, dbo.EntityAddress.Country, '' as DeliveryAddress FROM dbo.Despatch INNER JOIN dbo.EntityAddress ON dbo.Despatch.EntityAddressID = dbo.EntityAddress.EntityAddressId"
        Dim strWhereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim list As Object = FetchList(filterArgs, strMainSql, strWhereClause, strOrderby, strGroupby)

        For Each row As DataRow In CType(list, DataTable).Rows
            Dim DelAddr As String = ""
            ' When GardeLinAddress is filled it is used instead of the separate address
            ' fields, with its lines joined by single spaces. For example, "12 High St" and
            ' "Town" on two lines give "12 High St Town ".
            If Not String.IsNullOrEmpty(row.NzStr("GardeLinAddress")) Then

                ' A trailing space is appended before splitting, so the last line keeps it after
                ' joining.
                Dim address As String = $"{row.NzStr("GardeLinAddress")} "
                ' Only Environment.NewLine separates lines, so text broken by a bare line feed
                ' stays as one line.
                Dim lines As String() = address.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                Dim index = 0
                lines = lines.Where(Function(l, i)
                                        If Not String.IsNullOrWhiteSpace(l) Then
                                            ' Commas are trimmed from each line's ends. Lines that
                                            ' are blank, or blank once the commas are removed, are
                                            ' dropped.
                                            lines(i) = lines(i).Trim(",")
                                            If Not String.IsNullOrWhiteSpace(lines(i)) Then
                                                index += 1
                                                Return True
                                            End If
                                        End If
                                        Return False
                                    End Function).ToArray

                DelAddr = String.Join(" ", lines)
                row("DeliveryAddress") = DelAddr
            Else
                ' Each non-empty part is followed by one space. For example, "12", "High St", an
                ' empty suburb, "Town" and an empty country give "12 High St Town ".
                If Not String.IsNullOrEmpty(row.NzStr("StreetNumber")) Then DelAddr += $"{row.NzStr("StreetNumber")} "
                If Not String.IsNullOrEmpty(row.NzStr("StreetRoad")) Then DelAddr += $"{row.NzStr("StreetRoad")} "
                If Not String.IsNullOrEmpty(row.NzStr("Suburb")) Then DelAddr += $"{row.NzStr("Suburb")} "
                If Not String.IsNullOrEmpty(row.NzStr("CityTown")) Then DelAddr += $"{row.NzStr("CityTown")} "
                If Not String.IsNullOrEmpty(row.NzStr("Country")) Then DelAddr += $"{row.NzStr("Country")} "

                row("DeliveryAddress") = DelAddr
            End If
        Next

        Return list

    End Function

    ''' <summary>
    ''' Lists the pallets on despatches that match filterArgs, with Quantity as the number of packs
    ''' in each grouped row.
    ''' </summary>
    Public Function FetchWebPortalDespatchPallets(filterArgs As Despatch.FilterArguments)

        If filterArgs Is Nothing Then filterArgs = New Despatch.FilterArguments()

        Dim strOrderby As String = ""
        Dim strGroupby As String = ""
        Dim strMainSql As String = ""
        strMainSql = "SELECT Despatch.DespatchID, Pallet.PalletNumber, " &
                     "Produce.ProduceDescription, " &
                     "Product.ProductCode + ' - ' + Product.ProductDescription AS Product, " &
                     "Variety.VarietyDescription, Brand.BrandDescription, " &
                     "ProductSize.ProductSizeCode, Grade.GradeCode, Product.FruitPerPack, OrderUnitType.OrderUnitTypeCode, " &
                     "COUNT(Pack.PackID) AS Quantity " &
                     "FROM Pallet " &
                     "INNER JOIN Product ON Pallet.ProductId = Product.ProductId " &
                     "INNER JOIN DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId " &
                     "INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID " &
                     "INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId " &
                     "INNER JOIN Brand ON Product.BrandID = Brand.BrandID " &
                     "INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId " &
                     "INNER JOIN Grade ON Product.GradeId = Grade.GradeId " &
                     "INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId AND Variety.ProduceId = Produce.ProduceId AND ProductSize.ProduceId = Produce.ProduceId " &
                     "INNER JOIN OrderUnitType ON Product.OrderUnitTypeID = OrderUnitType.OrderUnitTypeID " &
                     "INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID "
        ' DespatchID is part of the grouping, so a pallet appearing on two despatches yields a
        ' separate row for each despatch.
        strGroupby = " GROUP BY Pallet.PalletNumber, Produce.ProduceDescription, Product.ProductDescription, Variety.VarietyDescription, Brand.BrandDescription, Product.ProductCode, ProductSize.ProductSizeCode, Grade.GradeCode, Product.FruitPerPack, OrderUnitType.OrderUnitTypeCode, Despatch.DespatchID"

        Dim strWhereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strMainSql, strWhereClause, strOrderby, strGroupby)

    End Function

#End Region

#End Region

End Class
