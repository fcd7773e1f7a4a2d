' Writes unexported invoice and purchase-order lines to CSV files in the configured export folder.
' GeniExport splits incoming rows into purchase orders and all other types. It reloads only the
' not-yet-exported lines from the export view and writes two files for each set: a summary file
' with one row per invoice and a detail file with one row per line. It then stamps each record
' with the summary file name and time. CustomExport passes the data to its base class, runs five
' base export methods in turn, and merges their errors into one failed result.
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Util
Imports DorleZa.BusinessObjects.CsvFileWriter
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects.GSTModeHelper

Public Class GeniExport
    Implements IAccountingExport
    
#Region "Private variables"

    Private _sysArgs As ISystemArguments
    Private _gstMode As GSTMode
    ''' <summary>
    ''' Read once in the constructor, so every file one instance writes carries the same batch
    ''' number.
    ''' </summary>
    Private _batchNumber As String
#End Region

    ''' <summary>
    ''' Takes the registry's next batch number for this instance and advances the registry value by
    ''' one, so a second instance gets a different number.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        _gstMode = GetGstMode(sysArgs, Nothing)
        _batchNumber = AppReg(_sysArgs).NextInvoiceExportBatchNo.ToString()
        AppReg(_sysArgs).NextInvoiceExportBatchNo += 1
    End Sub

    ''' <summary>
    ''' Any exception is returned as a failed result instead of being rethrown; files written before
    ''' the failure stay in the folder.
    ''' </summary>
    Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export
        Try
            Dim exportFolder As String = AppReg(_sysArgs).InvoiceExportFolder
            ' Purchase-order rows are reduced to their Ids here because ExportPurchaseOrders
            ' reloads the full lines itself.
            Dim poRows = (From row In exportData Where row("TypeId") = BusinessObjects.Util.InvoiceType.PurchaseOrder Select CInt(row("Id")))
            Dim invoiceRows = (From row In exportData Where row("TypeId") <> BusinessObjects.Util.InvoiceType.PurchaseOrder)
            
            If poRows.Count > 0 Then
                
                ExportPurchaseOrders(poRows.ToList(), exportFolder)
            End If
            If invoiceRows.Count > 0 Then
                Dim dt As New DataTable
                ' Grouped by TypeId because GetExportInvoiceData filters on a single type; each
                ' group's reloaded lines are merged into one table, so all non-PO types share one
                ' pair of files.
                Dim invoiceGRp = invoiceRows.GroupBy(Function(row) row("TypeId"))
                For Each item In invoiceGRp
                    dt.Merge(GetExportInvoiceData(((From x In item Select CInt(x("Id"))).ToList()), exportFolder, CInt(item(0)("TypeId"))))
                Next
                ExportInvoices(dt, exportFolder)

            End If

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(MethodResultStatus.Successful)
    End Function
    ''' <summary>
    ''' Reloads lines for the given Ids, filtered to purchase orders not yet marked exported, so
    ''' already-exported orders drop out even if their Ids were passed.
    ''' </summary>
    Private Sub ExportPurchaseOrders(ids As List(Of Integer), exportFolder As String)
        Dim filter As New vw_InvoiceLinesExport.FilterArguments()
        filter.Ids("=") = ids
        filter.TypeId("=") = BusinessObjects.Util.InvoiceType.PurchaseOrder
        filter.Exported("=") = False
        Dim dt = New vw_InvoiceLinesExport(_sysArgs, Nothing).ListAsDataTable(filter, False)
        ExportPurchaseOrders(dt, exportFolder)
    End Sub
    Private Sub ExportPurchaseOrders(dt As DataTable, exportFolder As String)
        ' The name is the prefix, then day and month as two digits and the year without its
        ' century ("y"), then the batch number; with batch 42 that is "CCX", the date digits, and
        ' "42".
        Dim filenameCCX As String = String.Format("CCX{0}{1}.csv", Now.ToString("ddMMy"), _batchNumber)

        Dim filenameCCXT As String = String.Format("CCXT{0}{1}.csv", Now.ToString("ddMMy"), _batchNumber)

        CreateExport(dt, exportFolder, _batchNumber, filenameCCX, ExportLevel.Summary)
        CreateExport(dt, exportFolder, _batchNumber, filenameCCXT, ExportLevel.Detail)
        ' Lines are grouped by Id so each purchase order is opened and saved once, however many
        ' lines it has.
        Dim poGrp = dt.AsEnumerable().GroupBy(Function(dr) New With {Key .Id = dr("Id")})
        For Each item In poGrp
            Dim order = New PurchaseOrder()
            order.OpenRecord(item(0)("Id"))
            ' The record stores the summary (CCX) name, not the detail (CCXT) name.
            order.ExportedFileName = String.Format("CCX{0}{1}.csv", Now.ToString("ddMMy"), _batchNumber)

            order.ExportedDateTime = Now
            order.SaveRecord()
        Next

    End Sub
    Private Function GetExportInvoiceData(ids As List(Of Integer), exportFolder As String, typeId As Integer) As DataTable
        Dim filter As New vw_InvoiceLinesExport.FilterArguments()
        filter.Ids("=") = ids
        filter.TypeId("=") = typeId
        filter.Exported("=") = False
        Return New vw_InvoiceLinesExport(_sysArgs, Nothing).ListAsDataTable(filter, False)
    End Function
    ''' <summary>
    ''' Same flow as the purchase-order export with CIX/CIXT prefixes; each distinct Id is opened
    ''' and stamped as a ServiceInvoice, whatever its invoice type.
    ''' </summary>
    Private Sub ExportInvoices(dt As DataTable, exportFolder As String)
        Dim filenameCIX As String = String.Format("CIX{0}{1}.csv", Now.ToString("ddMMy"), _batchNumber)
        Dim filenameCIXT As String = String.Format("CIXT{0}{1}.csv", Now.ToString("ddMMy"), _batchNumber)

        CreateExport(dt, exportFolder, _batchNumber, filenameCIX, ExportLevel.Summary)
        CreateExport(dt, exportFolder, _batchNumber, filenameCIXT, ExportLevel.Detail)

        Dim serviceInvoiceGrp = dt.AsEnumerable().GroupBy(Function(dr) New With {Key .Id = dr("Id")})
        For Each item In serviceInvoiceGrp

            Dim invoice = New ServiceInvoice()
            invoice.OpenRecord(item(0)("Id"))
            invoice.ExportedFileName = String.Format("CIX{0}{1}.csv", Now.ToString("ddMMy"), _batchNumber)

            invoice.ExportedDateTime = Now
            invoice.SaveRecord()


        Next
    End Sub
    ''' <summary>
    ''' Builds either the summary or the detail table and places it in a DataSet under the
    ''' DetailLines table name before passing it to CsvFileWriter. A failed write becomes an
    ''' exception, so Export's catch reports it.
    ''' </summary>
    Private Sub CreateExport(dt As DataTable, exportFolder As String, batchNo As String, fileName As String, expLevel As ExportLevel)

        Dim ds As New DataSet()
        Dim csvDt As New DataTable
        If expLevel = ExportLevel.Summary Then
            csvDt = CreateCsvDataTable(batchNo, dt)
        Else
            csvDt = CreateTransactionCsvDt(batchNo, dt)
        End If

        csvDt.TableName = [Enum].GetName(GetType(CsvFileWriter.CsvTableNames), CsvFileWriter.CsvTableNames.DetailLines)
        ds.Tables.Add(csvDt)
        Dim csvFile As IMethodResult = New CsvFileWriter(ds, exportFolder, fileName).CreateCsvFile()
        If csvFile.Result <> MethodResultStatus.Successful Then
            Throw New Exception(csvFile.ErrorMessage)
        End If
    End Sub
    ''' <summary>
    ''' Produces one row per distinct Id and InvoiceNumber pair. Reference, type, date, code and
    ''' description come from the group's first line, while the amounts are summed over all its
    ''' lines.
    ''' </summary>
    Private Function CreateCsvDataTable(nextBatchNo As String, selectedDt As DataTable) As DataTable
        Dim dt As New DataTable
        With dt.Columns
            .Add("TRBATCH")
            .Add("TRREF")
            .Add("TRTYPE")
            .Add("TRDATE")
            .Add("CODE")
            .Add("TRAMT")
            .Add("GST_AMOUNT")
            .Add("TRDET")
            .Add("UNNAMED")

        End With
        ' Both Id and InvoiceNumber form the key; lines with the same Id but different numbers
        ' would give separate rows.
        Dim grpInvoices = selectedDt.AsEnumerable().GroupBy(Function(dr) New With {Key .Id = dr("Id"), Key .InvoiceNumber = dr("InvoiceNumber")})

        For Each supplierGrps In grpInvoices
            Dim grpFirstItem As DataRow = supplierGrps.First()

            Dim supinvTotalAmount As Decimal = 0
            Dim supinvTotalGst As Decimal = 0
            Dim gst As Decimal = 0
            Dim invoiceNumber = CStr(grpFirstItem("InvoiceNumber"))

            ' Slashes are removed from the reference, so "INV/12" is written as "INV12".
            If invoiceNumber.IndexOf("/") > -1 Then
                invoiceNumber = invoiceNumber.Replace("/", "")
            End If
            Dim dr As DataRow = dt.[NewRow]
            dr("TRBATCH") = nextBatchNo
            dr("TRREF") = invoiceNumber
            Dim invTypeId = CInt(grpFirstItem("TypeId"))
            Dim invoiceType As String
            ' A credit is written as "C", a debit note as "D", and every other type as "I".
            ' The detail file uses the same mapping.
            Select Case invTypeId
                Case CInt(BusinessObjects.Util.InvoiceType.CreditInvoice)
                    invoiceType = "C"
                Case CInt(BusinessObjects.Util.InvoiceType.DebitInvoice)
                    invoiceType = "D"
                Case Else
                    invoiceType = "I"
            End Select

            Dim transactionDate As Date = grpFirstItem("InvoiceDate")

            ' GST is worked out per line and summed. Lines with Amount 10.00 and GST 1.50 plus
            ' Amount 5.00 and GST 0.75 give TRAMT 17.25 and GST_AMOUNT 2.25.
            For Each groupItem In supplierGrps
                gst = AccountingExportHelper.CalculateGst(_sysArgs, _gstMode, CType(groupItem("TypeId"), BusinessObjects.Util.InvoiceType), groupItem)

                supinvTotalAmount += CDec(groupItem("Amount")) + gst

                supinvTotalGst += gst
            Next

            dr("TRTYPE") = invoiceType
            dr("TRDATE") = transactionDate.ToString("dd/MM/yyyy")
            dr("CODE") = CStr(grpFirstItem("Code"))
            ' Rounding happens only after summing. Math.Round's default rounds midpoints to the
            ' even digit, so 2.345 becomes 2.34. The results are stored as strings.
            dr("TRAMT") = Math.Round(supinvTotalAmount, 2).ToString()
            dr("GST_AMOUNT") = Math.Round(supinvTotalGst, 2).ToString()
            dr("TRDET") = CStr(grpFirstItem("Type"))
            dr("UNNAMED") = ""
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Produces one row per export line. Lines are still grouped by invoice, so they stay together
    ''' and take the invoice number from the group's first row. The date, code and type, however,
    ''' come from each line.
    ''' </summary>
    Private Function CreateTransactionCsvDt(nextBatchNo As String, selectedDt As DataTable) As DataTable
        Dim dt As New DataTable
        With dt.Columns
            .Add("TRBATCH")
            .Add("TRREF")
            .Add("TRTYPE")
            .Add("TRDATE")
            .Add("CODE")
            .Add("PRODUCTCODE")
            .Add("PRODUCTDESC")
            .Add("TRQTY")
            .Add("TRRATE")
            .Add("TRAMT")
            .Add("GST_AMOUNT")
            .Add("TOTAL")
        End With

        Dim grpInvoices = selectedDt.AsEnumerable().GroupBy(Function(dr) New With {Key .Id = dr("Id"), Key .InvoiceNumber = dr("InvoiceNumber")})

        For Each invGrp In grpInvoices
            For Each groupItem In invGrp
                Dim gst As Decimal = 0
                Dim qty = CDec(groupItem("Quantity"))
                Dim rate = CDec(groupItem("UnitPrice"))
                
                Dim invoiceNo As String = invGrp(0)("InvoiceNumber")
                Dim transactionDate As Date = groupItem("InvoiceDate")
                Dim dr As DataRow = dt.NewRow()
                If invoiceNo.IndexOf("/") > -1 Then

                    invoiceNo = invoiceNo.Replace("/", "")

                End If
                Dim invoiceType As String
                Select Case CInt(groupItem("TypeId"))
                    Case CInt(BusinessObjects.Util.InvoiceType.CreditInvoice)
                        invoiceType = "C"
                    Case CInt(BusinessObjects.Util.InvoiceType.DebitInvoice)
                        invoiceType = "D"
                    Case Else
                        invoiceType = "I"
                End Select
                ' Same GST helper as the summary, so a line's GST here matches its share of the
                ' summary's GST total before rounding.
                gst = AccountingExportHelper.CalculateGst(_sysArgs, _gstMode, CType(groupItem("TypeId"), BusinessObjects.Util.InvoiceType), groupItem)
                Dim lineTotal = CDec(groupItem("Amount"))
                Dim totalAmount As Decimal = lineTotal + gst

               
                dr("TRBATCH") = nextBatchNo
                dr("TRREF") = invoiceNo
                dr("TRTYPE") = invoiceType
                dr("TRDATE") = transactionDate.ToString("dd/MM/yyyy")
                dr("CODE") = CStr(groupItem("Code"))
                dr("PRODUCTCODE") = CStr(groupItem("ProductCode"))
                dr("PRODUCTDESC") = CStr(groupItem("ProductDescription"))
                ' Each value is rounded on its own. With Amount 10.004 and GST 1.004, TRAMT and
                ' GST_AMOUNT show 10.00 and 1.00, while TOTAL is 11.008 rounded to 11.01.
                dr("TRQTY") = Math.Round(qty, 2)
                dr("TRRATE") = Math.Round(rate, 2)
                dr("TRAMT") = Math.Round(lineTotal, 2)
                dr("GST_AMOUNT") = Math.Round(gst, 2)
                dr("TOTAL") = Math.Round(totalAmount, 2)
                dt.Rows.Add(dr)
            Next
        Next

        Return dt
    End Function
    ''' <summary>
    ''' Chooses which table builder CreateExport calls.
    ''' </summary>
    Private Enum ExportLevel
        Summary = 1
        Detail = 2
    End Enum
End Class
Namespace AccountingExport
''' <summary>
''' Delegates the file writing to BaseAccountingExport and only supplies file names, the folder and
''' error gathering.
''' </summary>
Public Class CustomExport
    Inherits BaseAccountingExport

#Region "Private variables"

    Private _sysArgs As ISystemArguments
    Private _exportFolder As String
    Private _exportData As DataTable
#End Region

#Region "Properties"

    ''' <summary>
    ''' Each read builds a fresh name from the current time (year, day, month, hour, minute,
    ''' second); no extension is added here.
    ''' </summary>
    Public ReadOnly Property SaleInvoiceFileName As String
        Get
            Return String.Format("SalesInvoice_{0:yyyyddMMhhmmss}", Now)
        End Get
    End Property

    Public ReadOnly Property CreditFileName As String
        Get
            Return String.Format("Credit_{0:yyyyddMMhhmmss}", Now)
        End Get
    End Property

    Public ReadOnly Property DebitFileName As String
        Get
            Return String.Format("Debit_{0:yyyyddMMhhmmss}", Now)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderFileName As String
        Get
            Return String.Format("PurchaseOrder_{0:yyyyddMMhhmmss}", Now)
        End Get
    End Property

    Public ReadOnly Property PackagingPurchaseOrderFileName As String
        Get
            Return String.Format("Packaging_{0:yyyyddMMhhmmss}", Now)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Starts with the packrun export folder; Export replaces it with InvoiceExportFolder before
    ''' writing anything.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
        With AppReg(_sysArgs)
            _exportFolder = .PackrunInvoiceExportFolder
        End With
    End Sub

    Public Overrides Function Export(exportData As DataTable) As IMethodResult
        ' Assigns the incoming rows to the base class's DataSource before any base export method
        ' is called.
        DataSource = exportData

        ' The message starts with a heading and a blank line; each failing step then adds its own
        ' message on a new line.
        Dim errorMessages As String = String.Format("Export completed with errors:{0}{0}", vbCrLf)
        Dim hasErrors As Boolean

        _exportFolder = AppReg(_sysArgs).InvoiceExportFolder

        Dim selectedData As DataTable = New DataTable

        Try

            ' Every step runs even when an earlier one failed, so one bad category does not stop
            ' the others from being written.
            Dim methodResult As IMethodResult = MyBase.ExportSaleInvoicesToFile(SaleInvoiceFileName, _exportFolder)
            If Not methodResult.IsSuccessful Then
                hasErrors = True
                errorMessages += String.Format("{0}{1}", methodResult.ErrorMessage, vbCrLf)
            End If

            methodResult = MyBase.ExportCreditsToFile(CreditFileName, _exportFolder)
            If Not methodResult.IsSuccessful Then
                hasErrors = True
                errorMessages += String.Format("{0}{1}", methodResult.ErrorMessage, vbCrLf)
            End If

            methodResult = MyBase.ExportDebitsToFile(DebitFileName, _exportFolder)
            If Not methodResult.IsSuccessful Then
                hasErrors = True
                errorMessages += String.Format("{0}{1}", methodResult.ErrorMessage, vbCrLf)
            End If

            methodResult = MyBase.ExportPurchaseOrdersToFile(PurchaseOrderFileName, _exportFolder)
            If Not methodResult.IsSuccessful Then
                hasErrors = True
                errorMessages += String.Format("{0}{1}", methodResult.ErrorMessage, vbCrLf)
            End If

            methodResult = MyBase.ExportPackagingPurchaseOrdersToFile(PackagingPurchaseOrderFileName, _exportFolder)
            If Not methodResult.IsSuccessful Then
                hasErrors = True
                errorMessages += String.Format("{0}{1}", methodResult.ErrorMessage, vbCrLf)
            End If

            ' Throwing here routes the combined message through the catch below, which turns it
            ' into an unsuccessful result.
            If hasErrors Then Throw New Exception(errorMessages)

            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            ' Exceptions from the base methods end up here too; only the message is kept, not the
            ' exception itself.
            Return New MethodResult(MethodResultStatus.UnsuccessfulUnexpected, ex.Message)
        End Try

    End Function

End Class
End Namespace
