' Loads grower payment-invoice data for export, taking the invoice ids in batches of 200 and
' merging every batch's result into one DataTable. FetchGrowerInvoices reads rows through the
' vw_BcGrowerInvoices object and filters out zero rates. FetchGrowerInvoiceCosts runs a grouped
' SQL query over cost lines, joined through the packrun and planting up to the supplier module and
' accounting branch. Both functions pass the caller's system arguments and transaction to every
' query, so all batches are read inside that transaction.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class BcGrowerInvoiceDataFetch
    ''' <summary>
    ''' Fetches the Grower Invoice Data for export
    ''' </summary>
    Public Shared Function FetchGrowerInvoices(sysArgs As ISystemArguments, dbTrans As DbTransaction, invoiceIds As List(Of Integer)) As DataTable

        ' Created with no columns; the first Merge adds the columns of the first batch's table, so
        ' if no batch is produced the caller gets a table with no columns and no rows.
        Dim final = New DataTable

        ' Splitting the ids keeps each query's id filter bounded; for example, 450 ids give three
        ' queries of 200, 200 and 50 ids.
        For Each batchIds As IEnumerable(Of Integer) In invoiceIds.InBatches(200)
            Dim args As New vw_BcGrowerInvoices.FilterArguments
            args.PaymentInvoiceIds("=") = batchIds.ToList
            ' Rows whose Rate is zero are left out of the export.
            args.Rate("<>") = 0

            final.Merge(New vw_BcGrowerInvoices(sysArgs, dbTrans).ListAsDataTable(args))
        Next

        Return final
    End Function

    ''' <summary>
    ''' Returns one row per combination of invoice, rate, cost type, supplier module and branch,
    ''' with Quantity summed across the matching cost lines.
    ''' </summary>
    Public Shared Function FetchGrowerInvoiceCosts(sysArgs As ISystemArguments, dbTrans As DbTransaction, invoiceIds As List(Of Integer)) As DataTable
        Dim sql = "
            SELECT
                PaymentInvoiceCostLine.PaymentInvoiceId,
                PaymentInvoiceCostLine.Rate,
                SUM(PaymentInvoiceCostLine.Quantity) AS Quantity,
                SundryCostType.AccountingCode,
                SundryCostType.AccountingDescription,
                SundryCostType.SundryCostTypeCode,
                SundryCostType.SundryCostTypeDescription,
                SupplierModuleCode,
                AccountingBranch.AccountingBranchCode,
                SundryCostType.UnitOfMeasure
            FROM
                PaymentInvoiceCostLine
            INNER JOIN SundryCostType ON SundryCostType.SundryCostTypeId = PaymentInvoiceCostLine.SundryCostTypeId
            INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceCostLine.PaymentInvoiceId
            INNER JOIN Packrun ON Packrun.PackrunId = PaymentInvoice.PackrunId
            INNER JOIN Planting ON Planting.PlantingId = Packrun.PlantingId
            INNER JOIN SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
            INNER JOIN Facility ON Facility.FacilityId = Packrun.FacilityId
            INNER JOIN AccountingBranch ON AccountingBranch.AccountingBranchId = Facility.AccountingBranchId
        "

        Dim orderBy = "ORDER BY PaymentInvoiceCostLine.PaymentInvoiceId ASC"

        ' Every non-aggregated SELECT column is listed here so that only Quantity is summed; for
        ' example, two lines of one cost type at rate 5 with quantities 3 and 4 come back as one
        ' row with Quantity 7.
        Dim groups = "
            GROUP BY
                PaymentInvoiceCostLine.PaymentInvoiceId,
                PaymentInvoiceCostLine.Rate,
                SundryCostType.AccountingCode,
                SundryCostType.AccountingDescription,
                SundryCostType.SundryCostTypeCode,
                SundryCostType.SundryCostTypeDescription,
                SupplierModule.SupplierModuleCode,
                AccountingBranch.AccountingBranchCode,
                SundryCostType.UnitOfMeasure
        "

        Dim final = New DataTable

        For Each batchIds As IEnumerable(Of Integer) In invoiceIds.InBatches(200)
            Dim args As New PaymentInvoiceCostLine.FilterArguments
            args.PaymentInvoiceIds("=") = batchIds.ToList
            ' Only cost lines with a positive SundryCostTypeId are included.
            args.SundryCostTypeId(">") = 0

            ' The command combines the base SELECT, the WHERE text generated from args, the ORDER
            ' BY and the GROUP BY; Using disposes each batch's command once its rows are merged.
            Using cmd As DbCommand = Data.CreateCommand(sysArgs, dbTrans, args, sql,
                    Data.CreateWhereFromArrayList(args), orderBy, groups
            )
                ' Rows are ordered by invoice id within each batch, and the batches are appended
                ' in the order they were produced.
                final.Merge(Data.ExecuteDataTable(sysArgs, dbTrans, cmd))
            End Using
        Next

        Return final
    End Function
End Class
