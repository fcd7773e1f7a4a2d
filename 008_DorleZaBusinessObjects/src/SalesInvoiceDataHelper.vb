Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SalesInvoiceDataHelper

    Public Shared Function GetPalletInvoiceData(ByVal sysArgs As ISystemArguments, ByVal despatchIds As IEnumerable(Of Integer)) As DataTable

        Dim packPalletSumRows As DataSet

        With New MasterDetailDespatchDataProvider(sysArgs)
            .GroupDataByBatch = True
            Dim fa As New vw_DespatchPackPalletSummary.FilterArguments
            fa.DespatchIds("=") = despatchIds.ToList
            packPalletSumRows = .GetMasterDetailData(fa)
        End With

        Dim ProductToInvoiceDt As DataTable

        ' Clone copies the schema only, so the invoice table starts empty with the detail
        ' columns.
        ProductToInvoiceDt = packPalletSumRows.Tables(1).Clone

        PopulatePalletInvoiceData(sysArgs, packPalletSumRows.Tables(1), ProductToInvoiceDt)
        ' Must run after PopulatePalletInvoiceData; both add rows to the same table through
        ' Merge and LoadDataRow.
        PopulateBinInvoiceData(packPalletSumRows.Tables(1), ProductToInvoiceDt)

        Return ProductToInvoiceDt

    End Function

    Public Shared Sub PopulatePalletInvoiceData(ByVal sysArgs As ISystemArguments, ByVal despatchedProductDs As DataTable, ByRef productToInvoice As DataTable)

        ' Each despatch is handled on its own so that rows are never summed across despatches.
        For Each despatchGroup In despatchedProductDs.AsEnumerable.GroupBy(Function(g) g.NzInt("DespatchId"))

            Dim palletInstanceRowsForInvoicing As IEnumerable(Of DataRow) = despatchGroup.AsEnumerable.Where(Function(row) row.NzInt("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg)
            Dim binInstanceRowsForInvoicing As IEnumerable(Of DataRow) = despatchGroup.AsEnumerable.Where(Function(row) Not row.NzInt("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg)

            'The invoice logic is to count the number of pallets and invoice for this, then count the number of individual items and invoice for this as is appropriate. 
            'There are considerable nuances inordering and price calculation. The upshot seems to be that when weight or the 'count at pallet level' product option is 
            ' set, the sub product count is irrelevant.

            If palletInstanceRowsForInvoicing.Count > 0 Then

                Dim SumOfPalletProgramInstance As DataTable = palletInstanceRowsForInvoicing.CopyToDataTable()
                productToInvoice.Merge(CreateSubProductPalletData(sysArgs, SumOfPalletProgramInstance))

            End If

            If binInstanceRowsForInvoicing.Count > 0 Then

                ' Only rows without the count-at-pallet-level option are summed here;
                ' PopulateBinInvoiceData invoices the others by pallet count.
                Dim bins = From row In binInstanceRowsForInvoicing
                           Where Not row("CountUnitsAtPalletLevel") OrElse row("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg

                For Each simpleBinGroup In bins.GroupBy(Function(row) New With {Key .ProductId = row.NzInt("ProductId"), Key .BatchId = row.NzInt("BatchId"), Key .LineId = row.NzInt("OrderLineId")})

                    Dim invoiceBinRow As DataRow
                    ' A group is never empty, so FirstOrDefault always returns a row. Its
                    ' values seed the invoice line, and PackQuantity is then replaced by the
                    ' group total.
                    invoiceBinRow = productToInvoice.LoadDataRow(simpleBinGroup.FirstOrDefault.ItemArray, True)

                    invoiceBinRow("PackQuantity") = simpleBinGroup.Sum(Function(dr) dr.NzDec("PackQuantity"))
                Next

            End If

        Next

    End Sub
    Public Shared Sub PopulateBinInvoiceData(ByVal despatchedProductDs As DataTable, ByRef productToInvoice As DataTable)

        For Each despatchGroup In despatchedProductDs.AsEnumerable.GroupBy(Function(g) g.NzInt("DespatchId"))
            'Thewse are the simple bins
            Dim binInstanceRowsForInvoicing As IEnumerable(Of DataRow) = despatchGroup.AsEnumerable.Where(Function(row) row("CountUnitsAtPalletLevel") AndAlso row("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg)
            Dim pallets = From gr In binInstanceRowsForInvoicing
                          Select gr("PalletId")

            'The invoice logic is to count the number of pallets and invoice for this, then count the number of individual items and invoice for this as is appropriate. 
            'There are considerable nuances in ordering and price calculation. The upshot seems to be that when weight or the 'count at pallet level' product option is 
            ' set, the sub product count is irrelevant.


            Dim palletCount As Decimal = pallets.Distinct.Count

            Dim palletGroups = binInstanceRowsForInvoicing.GroupBy(Function(row) New With {Key .ProductId = row.NzInt("ProductId"), Key .BatchId = row.NzInt("BatchId"), Key .LineId = row.NzInt("OrderLineId")})

            For Each palletGroup In palletGroups

                Dim invoicePalletRow As DataRow

                invoicePalletRow = productToInvoice.LoadDataRow(palletGroup.FirstOrDefault.ItemArray, True)

                ' The last group absorbs the remainder, so the lines of one despatch always
                ' add up to its number of distinct pallets. For example, with 3 pallets and
                ' groups summing 1.5, 0.75 and 2, the first two keep 1.5 and 0.75 and the last
                ' gets 3 - 1.5 - 0.75 = 0.75.
                If palletGroup.Key.ProductId = palletGroups.Last.Key.ProductId AndAlso palletGroup.Key.BatchId = palletGroups.Last.Key.BatchId AndAlso palletGroup.Key.LineId = palletGroups.Last.Key.LineId Then
                    invoicePalletRow("PackQuantity") = palletCount
                Else
                    Dim invoiceQty = Math.Round(palletGroup.Sum(Function(dr) dr.NzDec("PackQuantity")), 3)
                    invoicePalletRow("PackQuantity") = invoiceQty
                    palletCount -= invoiceQty
                End If


            Next

        Next

    End Sub

    Private Shared Function CreateSubProductPalletData(ByVal sysArgs As ISystemArguments, ProductData As DataTable) As DataTable

        Dim subProductRows As DataTable
        subProductRows = ProductData.Clone
        Dim subProdDa = New vw_DespatchSubProductQuantities(sysArgs, Nothing)
        Dim sfa As New vw_DespatchSubProductQuantities.FilterArguments
        ' All rows here come from one despatch group, so the first row's DespatchId covers the
        ' whole table. The table must hold at least one row.
        sfa.DespatchId("=") = ProductData.Rows(0).NzInt("DespatchId")
        Dim subProductDs As DataTable = subProdDa.ListAsDataTable(sfa)

        For Each parentProductGroup In ProductData.AsEnumerable.GroupBy(Function(row) New With {Key .ProductId = row.NzInt("ProductId"), Key .BatchId = row.NzInt("BatchId")})

            Dim producttId = parentProductGroup(0).NzInt("ProductId")
            Dim batchId = parentProductGroup(0).NzInt("BatchId")
            Dim matchingRows As EnumerableRowCollection(Of DataRow)
            ' Sub products are matched to their parent by product and batch.
            matchingRows = subProductDs.AsEnumerable().Where(Function(row) row.NzInt("ParentProductId") = producttId AndAlso row.NzInt("BatchId") = batchId)

            For Each sgroup In matchingRows.GroupBy(Function(dr) New With {Key .ProductId = dr.NzInt("ProductId")}) 'Group by is superfluous as all the 'group' members are identical.

                Dim invoiceSubProductRow As DataRow = subProductRows.NewRow

                ' Start from the parent row so that despatch and batch columns carry over,
                ' then overwrite the fields that belong to the sub product.
                invoiceSubProductRow.ItemArray = parentProductGroup(0).ItemArray
                'Create Specific Data for  the Sub Product Row
                invoiceSubProductRow("OrderLineID") = sgroup(0).NzInt("OrderLineID")
                invoiceSubProductRow("LineNumber") = sgroup(0).NzStr("LineNumber")
                invoiceSubProductRow("ProductId") = sgroup(0).NzInt("ProductId")
                invoiceSubProductRow("Product") = $"{sgroup(0).NzStr("ProductCode")} - {sgroup(0).NzStr("ProductDescription")}"
                invoiceSubProductRow("PackQuantity") = sgroup.Sum(Function(dr) dr.NzInt("Quantity"))

                'The price on the subproduct is negotiated by the parent prices of the product are the initial prices of the master product in the parent programm.
                'Thus the price per unit should not e picked up from the packing despatch but by the parent order.

                invoiceSubProductRow("PricePerUnit") = sgroup(0).NzDec("PricePerUnit")

                subProductRows.Rows.Add(invoiceSubProductRow)

            Next
        Next
        Return subProductRows
    End Function

End Class
