' Provides a base for accounting exports that write the selected sales invoices, credits, debits,
' purchase orders and packaging purchase orders to files. A subclass sets DataSource, implements
' Export and calls the protected helpers it needs. Each helper takes the distinct Ids of its type
' from DataSource and builds the matching custom file export, using the default format for that
' type from the registry. It then hands the export to ExportToFile, which saves the file and
' afterwards completes the export.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Base of the accounting exports that write each selected document type to a file in the type's
''' default custom file format. DataSource holds the selected rows: TypeId (Util.InvoiceType) and Id.
''' </summary>
Public MustInherit Class BaseAccountingExport
    Implements IAccountingExport

    Private _sysArgs As ISystemArguments

    ''' <summary>
    ''' DataSource must be set before any helper runs, because GetIds reads its Rows and throws if
    ''' it is Nothing.
    ''' </summary>
    Public Property DataSource As DataTable

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me._sysArgs = sysArgs
    End Sub

    Public MustOverride Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export

#Region "File exports"

    ''' <summary>
    ''' The registry is read and the export object is built even when no rows have this type. In
    ''' that case ExportToFile returns an empty result.
    ''' </summary>
    Protected Function ExportSaleInvoicesToFile(ByVal fileName As String, ByVal exportFolder As String) As IMethodResult
        Return ExportToFile(New SalesInvoiceCustomFileExport(Me._sysArgs, GetIds(BusinessObjects.Util.InvoiceType.SalesInvoice), Registry.AppReg(Me._sysArgs).DefaultSalesInvoiceCustomFileFormatId) With {.FileName = fileName}, exportFolder)
    End Function

    Protected Function ExportCreditsToFile(ByVal fileName As String, ByVal exportFolder As String) As IMethodResult
        Return ExportToFile(New CreditInvoiceCustomFileExport(Me._sysArgs, GetIds(BusinessObjects.Util.InvoiceType.CreditInvoice), Registry.AppReg(Me._sysArgs).DefaultCreditInvoiceCustomFileFormatId) With {.FileName = fileName}, exportFolder)
    End Function

    Protected Function ExportDebitsToFile(ByVal fileName As String, ByVal exportFolder As String) As IMethodResult
        Return ExportToFile(New DebitInvoiceCustomFileExport(Me._sysArgs, GetIds(BusinessObjects.Util.InvoiceType.DebitInvoice), Registry.AppReg(Me._sysArgs).DefaultDebitInvoiceCustomFileFormatId) With {.FileName = fileName}, exportFolder)
    End Function

    Protected Function ExportPurchaseOrdersToFile(ByVal fileName As String, ByVal exportFolder As String) As IMethodResult
        Return ExportToFile(New PurchaseOrderCustomFileExport(Me._sysArgs, GetIds(BusinessObjects.Util.InvoiceType.PurchaseOrder), Registry.AppReg(Me._sysArgs).DefaultPurchaseOrderCustomFileFormat) With {.FileName = fileName}, exportFolder)
    End Function

    Protected Function ExportPackagingPurchaseOrdersToFile(ByVal fileName As String, ByVal exportFolder As String) As IMethodResult
        Return ExportToFile(New PackagingPurchaseOrderCustomFileExport(Me._sysArgs, GetIds(BusinessObjects.Util.InvoiceType.PackagingPurchaseOrder), Registry.AppReg(Me._sysArgs).DefaultPackagingPurchaseOrderCustomFileFormat) With {.FileName = fileName}, exportFolder)
    End Function

    ''' <summary>
    ''' A type with no selected rows writes no file. Otherwise the file is saved and then the
    ''' export is completed (purchase orders are marked exported).
    ''' </summary>
    Private Function ExportToFile(ByVal instance As BaseCustomFileExport, ByVal exportFolder As String) As IMethodResult
        Using instance
            ' The Using block still disposes the instance on this early return, as it does on
            ' every other path.
            If Not instance.Ids.Any Then Return New MethodResult()
            Dim result As IMethodResult = CustomFileExportHelper.ExportFile(instance, exportFolder)
            If Not result.IsSuccessful Then Return result
            ' CompleteExport runs only after the file has been saved, so a failed save leaves the
            ' records unmarked.
            Return instance.CompleteExport()
        End Using
    End Function

    Private Function GetIds(ByVal invoiceType As BusinessObjects.Util.InvoiceType) As List(Of Integer)
        ' For example, rows (SalesInvoice, 5), (SalesInvoice, 5) and (CreditInvoice, 7) give [5]
        ' for sales invoices, because Distinct keeps one Id per document.
        Return (From row As DataRow In Me.DataSource.Rows Where row.NzInt("TypeId") = invoiceType Select row.NzInt("Id")).Distinct.ToList
    End Function

#End Region

End Class
