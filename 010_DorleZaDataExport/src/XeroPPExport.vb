' Exports selected service invoices to a CSV for Xero as an IAccountingExport. Export checks the
' selection and the folder, loads the report rows for the invoice ids, drops the id column and
' rounds amounts, writes the file, and only then marks each invoice as exported. Any exception
' becomes an Error result with the exception message.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

Public Class XeroPPExport
    Implements IAccountingExport

    Private _sysArgs As ISystemArguments
    Private _exportFolder As String
    Public Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        ' The folder is read once here, so a registry change made after construction is not seen
        ' by this instance.
        _exportFolder = appReg.PackrunInvoiceExportFolder
    End Sub

    Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export
        Try
            If exportData.Rows.Count <= 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "No service invoices selected to export, make a selection and try again.")
            End If
            ' A folder setting of just a backslash is treated as unset, as is a path that does not
            ' exist.
            If _exportFolder = "\" OrElse Not (IO.Directory.Exists(_exportFolder)) Then
                'Here we will take validation on settings
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to export to Xero PP, packrun invoice export path not valid")
            End If
            ' The timestamp uses a 24-hour clock to the second, so two exports within the same
            ' second would target the same file name.
            Dim exportFile As String = IO.Path.Combine(_exportFolder, $"PACKRUN_{Now.ToString("yy-MM-dd-HH-mm-ss")}.csv")
            Dim serviceInvoiceIds As List(Of Integer) = (From row In exportData.AsEnumerable()
                                                         Select row.NzInt("Id")
                                                         ).ToList()
            ' The rows passed in supply only the invoice ids. The exported content comes from the
            ' report query.
            Dim dt As DataTable = GetPackrunInvoiceData(serviceInvoiceIds)
            PrepareInvoiceDataForCSV(dt)

            DataTableToCSV(dt, exportFile, Nothing) 'There is not ? for nulls here. We assume there are no nulls.

            'And then update serviceinvoice.exported flag
            ExportServiceInvoices(serviceInvoiceIds)
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    Private Function GetPackrunInvoiceData(invoiceIds As IEnumerable(Of Integer)) As DataTable
        Dim filters As New vw_ServiceInvoiceReport.FilterArguments
        filters.ServiceInvoiceIds("=") = invoiceIds.ToList()
        Return New vw_ServiceInvoiceReport(_sysArgs, Nothing).ListAsDataTableForXeroPPExport(filters)
    End Function

    Private Sub PrepareInvoiceDataForCSV(ByRef dt As DataTable)
        'We won't send serviceinvoiceId up to Xero but pass in the rest of the DataTable
        dt.Columns.Remove("ServiceInvoiceId")

        'Let's round the taxrate and amount
        For Each dr As DataRow In dt.Rows
            ' Decimal.Round defaults to banker's rounding, so 2.345 becomes 2.34 and 2.355 becomes
            ' 2.36.
            dr("*TaxRate") = Decimal.Round(dr("*TaxRate"), 2)
            dr("*Amount") = Decimal.Round(dr("*Amount"), 2)
        Next
    End Sub

    Private Sub ExportServiceInvoices(invoiceIds As IEnumerable(Of Integer))
        ' One record object is reused, opening and saving each id in turn.
        Dim serviceInvoice As New ServiceInvoice(_sysArgs)
        For Each invoiceId As Integer In invoiceIds
            serviceInvoice.OpenRecord(invoiceId)
            serviceInvoice.Exported = True
            serviceInvoice.SaveRecord()
        Next
    End Sub
End Class
