' Rebuilds the batch quantity records of every sales invoice line whose product matches one
' attribute value, inside one transaction. ProcessUpdate lists the matching rows from a view,
' deletes a line's existing batch quantities the first time that line appears, then adds one
' record per row holding its batch and pack count. Errors roll back the transaction, close the
' connection and are reported through ShowErr rather than rethrown.
Imports System.Data.Common
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SalesInvoiceBatchQuantitiesUpdater
    Private _sysargs As ISystemArguments

    ''' <summary>
    ''' Member names double as view column names, because the enum name is used as the filtered
    ''' column.
    ''' </summary>
    Public Enum ProductAttribute
        VarietyId
        ProduceId
        GradeId
        HandlingUnitId
        ProductSizeId
    End Enum


    Public Sub New(sysargs As ISystemArguments)
        _sysargs = sysargs
    End Sub

    Public Sub ProcessUpdate(attribute As ProductAttribute, value As Integer)
        Dim dbConnection As DbConnection
        Dim dbTransaction As DbTransaction

        dbConnection = _sysargs.Db.CreateConnection
        dbConnection.Open()
        dbTransaction = dbConnection.BeginTransaction()
        Try
            Dim vwSalesInvoiceLines As New vw_SalesInvoiceLineByProductAttribute(_sysargs, dbTransaction)
            Dim FA As New FilterArguments
            ' Filters on the column named after the attribute, for example GradeId = value.
            FA.FilterParameters.Add(New FilterParameter("vw_SalesInvoiceLineByProductAttribute", System.Enum.GetName(GetType(ProductAttribute), attribute), DbType.Int32, value, "="))
            Dim Data As DataTable = vwSalesInvoiceLines.ListAsDataTable(FA)
            ' With -99 as the starting value, the first row triggers a delete unless a line id is
            ' -99. Deletes happen only when the id changes, so rows for one line are expected to
            ' be consecutive; a line id that reappears after another line would have its earlier
            ' records deleted again.
            Dim prevsalesInvoiceLineId As Integer = -99
            For Each row As DataRow In Data.Rows
                Dim invoiceLineId As Integer = row("SalesInvoiceLineID")
                Dim InvoiceLineBatchQuantities As New SalesInvoiceLineBatchQuantities(_sysargs)
                If prevsalesInvoiceLineId <> invoiceLineId Then
                    InvoiceLineBatchQuantities.EnforceDelete = True
                    InvoiceLineBatchQuantities.DeleteRecordsBySalesInvoiceLineId(invoiceLineId, False, True)
                End If
                InvoiceLineBatchQuantities.AddNew()
                InvoiceLineBatchQuantities.SalesInvoiceLineId = invoiceLineId
                InvoiceLineBatchQuantities.BatchId = row("BatchId")
                InvoiceLineBatchQuantities.Quantity = row("Packs")
                InvoiceLineBatchQuantities.SaveRecord()
                InvoiceLineBatchQuantities = Nothing
                prevsalesInvoiceLineId = invoiceLineId
            Next
            dbTransaction.Commit()
            dbConnection.Close()
        Catch ex As Exception
            ' On error the transaction is rolled back and the connection closed.
            dbTransaction.Rollback()
            dbConnection.Close()
            _sysargs.ShowErr(Me, ex.Message)
        End Try
    End Sub

End Class
