' Builds the data tables behind the purchase order payment invoice: one row per product line
' received on the order's inwards receipt, followed by the order's sundry costs.
' FetchPurchaseOrderInvoiceDataSource runs the goods query, adds a GST-inclusive total, merges in
' FetchPurchaseOrderCosts and sorts goods ahead of costs. Both queries get their WHERE from filter
' arguments and their GROUP BY as a separate string passed to Data.CreateCommand. AddGstColumn is
' shared by both, using the GST rate in force on the invoice date, so the cost rows must be
' fetched with the goods' invoice date.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DorleZa.BusinessObjects

Namespace DalrovelDocuments

    Public Class ReportDataProvider

        ''' <summary>
        ''' These are the system arguments given to the constructor and passed to every data command
        ''' and to the GST rate lookup.
        ''' </summary>
        Private _sysArgs As ISystemArguments

        Public Sub New(sysArgs As ISystemArguments)
            _sysArgs = sysArgs

        End Sub

        Public Function FetchPurchaseOrderInvoiceDataSource(purchaseOrderId As Integer) As DataTable
            ' The CTE reduces purchase order lines to one row per product, receipt, unit of
            ' measure and price; GSTApplicable is the MAX of the cast flag, so it is 1 when any
            ' grouped line has it set. Lines for one product at two prices give two CTE rows, and
            ' packs join to both, since the join below matches on receipt and product only.
            Dim sql = "
                WITH cte_price AS (
                    SELECT 
                            pol.ProductId
                            , po.InwardsReceiptId
                            , pol.UnitOfMeasureId
                            , pol.Price AS UnitPrice
                            , pol.Price AS Price
                            , MAX(CAST(pol.GSTApplicable AS INT)) AS GSTApplicable
                    FROM 
                            dbo.PurchaseOrderLine AS pol 
                            INNER JOIN dbo.PurchaseOrder AS po ON pol.PurchaseOrderId = po.PurchaseOrderId
                    GROUP BY 
                            pol.ProductId
                            , po.InwardsReceiptId
                            , pol.UnitOfMeasureId
                            , pol.price
                )"

            ' The format arguments repeat the same three unit-of-measure ids so that Quantity and
            ' Total pick the same branch. Example: for id 4, packs weighing 500 and 1500 give
            ' Quantity 2000 / 1000 = 2, and with price 3 the Total is 6. An id matching none of
            ' the branches gives NULL for both.
            sql &= String.Format("
                SELECT
                    PurchaseOrder.PurchaseOrderId,
                    InwardsReceipt.InwardsReceiptId,
                    InwardsReceipt.SupplierId,
                    PurchaseOrder.InvoiceDate,
                    PurchaseOrder.InvoiceNumber,
                    TransportCompany.TransportCompanyCode,
                    (CASE WHEN PaymentTerms.PaymentTermsId <= 0 THEN '' ELSE PaymentTerms.PaymentTermsText END) AS PaymentTerms,
                    InwardsReceipt.ReceiptedDate,
                    Product.ProductCode,
                    SubVariety.SubVarietyDescription + ' ' + ProductSize.ProductSizeDescription + ' ' + Grade.GradeDescription AS Description,
	                CASE
						WHEN cte_price.UnitOfMeasureId = {0}  THEN SUM(Pack.Weight)
						WHEN cte_price.UnitOfMeasureId = {1} THEN SUM(Pack.Weight) / 1000
						WHEN cte_price.UnitOfMeasureId = {2} THEN COUNT(Pack.PackId)
					END AS Quantity,                 
                    cte_price.Price UnitPrice,
                    Facility.FacilityId AS DestinationFacilityId,
                    CASE
						WHEN cte_price.UnitOfMeasureId = {3}  THEN SUM(Pack.Weight)
						WHEN cte_price.UnitOfMeasureId = {4} THEN SUM(Pack.Weight) / 1000
						WHEN cte_price.UnitOfMeasureId = {5} THEN COUNT(Pack.PackId)
					END
                    * cte_price.Price AS Total,
                    cte_price.GstApplicable,
                    UnitOfMeasure.UnitOfMeasureDescription AS UOM,
                    0 AS IsCost,
                    PurchaseOrder.Comment
                FROM
                    PurchaseOrder
                    INNER JOIN InwardsReceipt ON PurchaseOrder.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
                    INNER JOIN TransportCompany ON InwardsReceipt.TransportCompanyId = TransportCompany.TransportCompanyId
                    INNER JOIN Supplier ON InwardsReceipt.SupplierId = Supplier.SupplierId
                    INNER JOIN PaymentTerms ON Supplier.PaymentTermsId = PaymentTerms.PaymentTermsId
                    INNER JOIN Facility ON InwardsReceipt.DestinationFacilityId = Facility.FacilityId
                    INNER JOIN InwardsReceiptPack ON InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
                    INNER JOIN Pack ON InwardsReceiptPack.PackId = Pack.PackId
                    INNER JOIN Product ON Pack.ProductId = Product.ProductId
                    INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                    INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId
                    INNER JOIN SubVariety ON Planting.SubVarietyId = SubVariety.SubVarietyId
                    INNER JOIN Pallet ON InwardsReceiptPack.PalletID = Pallet.PalletId
                    INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                    INNER JOIN cte_price ON InwardsReceipt.InwardsReceiptId = cte_price.InwardsReceiptId AND cte_price.ProductId = Pack.ProductId
                    INNER JOIN dbo.UnitOfMeasure ON  cte_price.UnitOfMeasureId = UnitOfMeasure.UnitOfMeasureId
            ", 1, 4, 2, 1, 4, 2)

            ' SQL requires every non-aggregated selected expression here, including the
            ' PaymentTerms CASE exactly as selected and each part of the concatenated Description.
            Dim groupBy = "
                GROUP BY
                    PurchaseOrder.PurchaseOrderId,
                    InwardsReceipt.InwardsReceiptId,
                    InwardsReceipt.SupplierId,
                    PurchaseOrder.InvoiceDate,
                    PurchaseOrder.InvoiceNumber,
                    TransportCompany.TransportCompanyCode,
                    (CASE WHEN PaymentTerms.PaymentTermsId <= 0 THEN '' ELSE PaymentTerms.PaymentTermsText END),
                    InwardsReceipt.ReceiptedDate,
                    Product.ProductCode,
                    Product.ProductDescription,
                    Facility.FacilityId,
                    PurchaseOrder.Comment,
                    cte_price.Price,
                    SubVariety.SubVarietyDescription,
                    ProductSize.ProductSizeDescription, 
                    Grade.GradeDescription,
                    cte_price.GSTApplicable,
                    UnitOfMeasure.UnitOfMeasureDescription,
                    cte_price.UnitOfMeasureId,
					cte_price.UnitPrice"

            ' The WHERE combines the order id, a Pallet status condition using "<>" with the
            ' AwaitingShippingInfo and Shipped statuses, SourcePalletId equal to -1, and the
            ' default deleted-date condition on Pack.
            Dim fa As New PurchaseOrder.FilterArguments
            With fa
                .Id("=") = purchaseOrderId
                .AddParameter("[dbo].[Pallet]",
                              "PalletStatusId",
                              DbType.Int32,
                              {PalletStatus.PalletStatusIndex.AwaitingShippingInfo, PalletStatus.PalletStatusIndex.Shipped}.ToList,
                              "<>")
                .AddParameter("[dbo].[Pallet]",
                             "SourcePalletId",
                             -1,
                             "=")
                .AddDefaultDeletedDateParameter("[dbo].[Pack]", "DeletedDate")

                Using cmd As DbCommand = Data.CreateCommand(_sysArgs, Nothing, fa, sql, Data.CreateWhereFromArrayList(fa), String.Empty, groupBy)
                    Dim dataTable As DataTable = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
                    ' With no goods rows, the table is returned before the invoice date is read,
                    ' so neither the GST lookup nor the cost merge runs.
                    If (dataTable.Rows.Count = 0) Then
                        Return dataTable
                    End If

                    Dim invoiceDate = (From dr As DataRow In dataTable
                            Select RadExtensions.NzDate(dr, "InvoiceDate")
                            ).FirstOrDefault
                    ' The invoice date of the first row drives the GST rate for both the goods and
                    ' the cost rows.
                    dataTable = AddGstColumn(dataTable, invoiceDate.Value)
                    ' MissingSchemaAction.Ignore drops cost columns that the goods table lacks,
                    ' such as SundryCostTypeId and SundryCostTypeCode, and keeps the rest.
                    dataTable.Merge(FetchPurchaseOrderCosts(purchaseOrderId, invoiceDate.Value), True, MissingSchemaAction.Ignore)

                    ' Ordering on IsCost puts goods (0) before costs (1); LINQ's OrderBy is
                    ' stable, so rows keep their query order within each group.
                    Return (From dr As DataRow In dataTable
                            Order By RadExtensions.NzInt(dr, "IsCost")
                            Select dr).CopyToDataTableElseClone
                End Using
            End With
        End Function

        ''' <summary>
        ''' Sundry costs for the order are returned as invoice rows with UnitPrice and Total
        ''' negated, so they reduce the invoice, and IsCost set to 1. Example: quantities 2 and 3 of
        ''' one type at 10 per unit group into Quantity 5, UnitPrice -10, Total -50.
        ''' </summary>
        Public Function FetchPurchaseOrderCosts(purchaseOrderId As Integer, invoiceDate As Date) As DataTable
            Dim sql = "
                SELECT
                    SundryCostType.SundryCostTypeId,
                    SundryCostType.SundryCostTypeCode,
                    SundryCostType.SundryCostTypeDescription AS Description,
                    SUM(PurchaseOrderSundryCost.Quantity) AS Quantity,
                    PurchaseOrderSundryCost.PricePerUnit * -1 AS UnitPrice,
                    PurchaseOrderSundryCost.GstApplicable,
                    SUM(
                        PurchaseOrderSundryCost.Quantity * PurchaseOrderSundryCost.PricePerUnit
                    ) * -1 AS Total,
                    '' AS UOM,
                    1 AS IsCost
                FROM
                    PurchaseOrderSundryCost
                    INNER JOIN SundryCostType ON PurchaseOrderSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
                "
            ' Grouping on PricePerUnit and GstApplicable keeps entries of one cost type at
            ' different prices or GST flags in separate rows.
            Dim groupBy = "
                GROUP BY
                    SundryCostType.SundryCostTypeId,
                    SundryCostType.SundryCostTypeCode,
                    SundryCostType.SundryCostTypeDescription,
                    PurchaseOrderSundryCost.PricePerUnit,
                    PurchaseOrderSundryCost.GstApplicable
                "
            Dim fa As New PurchaseOrderSundryCost.FilterArguments
            With fa
                .PurchaseOrderId("=") = purchaseOrderId
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs, Nothing, fa, sql, Data.CreateWhereFromArrayList(fa), String.Empty, groupBy)
                    Dim dt As DataTable = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
                    Return AddGstColumn(dt, invoiceDate)
                End Using
            End With
        End Function

        ''' <summary>
        ''' This changes the given table in place and returns it, adding TotalInclGst to each row.
        ''' </summary>
        Public Function AddGstColumn(inputTable As DataTable, invoiceDate As Date) As DataTable
            inputTable.AddColumn(Of Decimal)("TotalInclGst", 0D)

            Dim grd = New GSTRate(_sysArgs, Nothing)
            ' The stored rate is divided by 100, so a rate of 10 gives a factor of 0.1.
            Dim gstFactor As Decimal = (grd.GetGstRateByDate(invoiceDate) / 100)

            For Each dr As DataRow In inputTable.Rows
                ' A Total of 6 becomes 6.6 when GstApplicable is true at a factor of 0.1; when the
                ' flag is false or missing it stays 6, and negative cost totals gain negative GST.
                dr("TotalInclGst") = dr.NzDec("Total") + If(dr.Nz(Of Boolean)("GstApplicable", False), dr.NzDec("Total") * gstFactor, 0)
            Next
            Return inputTable
        End Function
    End Class

End Namespace
