' Builds a Market Store CSV export from a table of invoice rows and can mark those rows'
' despatches as exported. CreateCSV checks the configured export path, then fills one dataset with
' a header table, a detail table and a footer table before handing it to CsvFileWriter. The three
' builders run in a fixed order because the body accumulates the running total that the footer
' prints. Each builder adds its table only when the export format setting is 1. SetExportedField
' is called separately and saves a flag on each order's first despatch.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class MarketStoreHelper
    Private _sysArgs As ISystemArguments
    Private _exportDt As DataTable
    ''' <summary>
    ''' Receives the header, detail and footer tables in that order, and the writer gets this single
    ''' dataset; use one instance per export, since a second CreateCSV would add tables with names
    ''' already present and would keep the old total.
    ''' </summary>
    Private _csvDs As DataSet = New DataSet
    ''' <summary>
    ''' CreateBody adds each invoice amount and subtracts each credit note, and CreateTransaction
    ''' reads the result for the footer.
    ''' </summary>
    Private _runningTotal As Decimal

    Public Sub New(sysArgs As ISystemArguments, dt As DataTable)
        _sysArgs = sysArgs
        _exportDt = dt
    End Sub

    Public Function CreateCSV() As IMethodResult

        ' The path is checked before any table is built, so a blank setting fails without building
        ' anything.
        Dim path As String = Registry.AppReg(_sysArgs).MarketStoreExportPath
        If String.IsNullOrEmpty(path) Then
            Throw New Exception("The Market Store export path cannot be blank")
        End If

        ' CreateTransaction depends on CreateBody having filled _runningTotal, so this order must
        ' stay.
        CreateHeader()
        CreateBody()
        CreateTransaction()

        ' The name is EXO, then day, month and four-digit year, then hour, minute and second,
        ' giving 14 digits before .csv.
        Dim csv As CsvFileWriter = New CsvFileWriter(_csvDs, path, String.Format("EXO{0}{1}.csv", Now.ToString("ddMMyyyy"), Now.ToString("HHmmss")))
        Dim result = csv.CreateCsvFile()

        ' Any status other than OK becomes an exception, so callers only ever receive an OK
        ' result.
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New Exception(result.ErrorMessage)
        End If

        Return result
    End Function

    Private Sub CreateHeader()
        Dim dt As DataTable = New DataTable
        Dim format As Integer = Registry.AppReg(_sysArgs).MarketStoreExportFormat

        ' For any other format value no header table is added, and the dataset stays without it.
        If format = 1 Then
            With dt.Columns
                .Add("Title", GetType(String))
                .Add("InvoiceDate", GetType(String))
            End With

            Dim dr As DataRow = dt.NewRow
            dr("Title") = "Example Orchards Pty Ltd 9341"
            dr("InvoiceDate") = Now.ToString("dd/MM/yyyy")

            dt.Rows.Add(dr)
            dt.TableName = System.Enum.GetName(GetType(CsvFileWriter.CsvTableNames), CsvFileWriter.CsvTableNames.HeaderLines)

            _csvDs.Tables.Add(dt)
        End If

    End Sub

    Private Sub CreateBody()
        Dim dt As DataTable = New DataTable
        Dim format As Integer = Registry.AppReg(_sysArgs).MarketStoreExportFormat

        If format = 1 Then
            With dt.Columns
                .Add("CustomerSMCS", GetType(String))
                .Add("CustomerName", GetType(String))
                .Add("DocumentNumber", GetType(String))
                .Add("DocumentType", GetType(String))
                .Add("DocumentDate", GetType(String))
                .Add("Amount", GetType(String))
            End With

            ' One GST rate object is reused for all rows and reloaded only when needed, so
            ' consecutive invoices in the same rate period share one lookup.
            Dim gst As New GSTRate(_sysArgs)

            For Each dr As DataRow In _exportDt.Rows
                ' Reload when no rate is loaded yet (ID 0) or when the invoice date falls outside
                ' the loaded rate's start and end dates.
                If gst.ID = 0 OrElse ((CDate(dr("InvoiceDate")) > gst.EndDate) Or (CDate(dr("InvoiceDate")) < gst.StartDate)) Then
                    ' The date does not have an associated GST rate, so retrieve the rate          
                    Dim gstArgs = New GSTRate.FilterArguments
                    ' The filter asks for a rate whose start is before the invoice date and whose
                    ' end is after it.
                    gstArgs.StartDate("<") = CDate(dr("InvoiceDate"))
                    gstArgs.EndDate(">") = CDate(dr("InvoiceDate"))
                    gst.OpenRecordByFilterArguments(gstArgs)
                End If

                Dim order = New Order
                Dim siLines As SalesInvoice = New SalesInvoice

                ' Customer and document details come from the order, and the amounts come from the
                ' sales invoice lines.
                order.OpenRecord(dr.NzInt("OrderID"))
                siLines.OpenRecord(dr.NzInt("Id"))


                Dim drX As DataRow = dt.NewRow
                drX("CustomerSMCS") = order.Customer.MarketCreditNumber
                drX("CustomerName") = order.Customer.CustomerDescription
                drX("DocumentNumber") = order.OrderNumber
                drX("DocumentType") = "Inv"
                drX("DocumentDate") = order.OrderDate.ToString("dd/MM/yyyy")

                Dim totalAmount As Decimal = 0

                'Calculate the invoice amount
                If GSTModeHelper.GetGstMode(_sysArgs) = GSTModeHelper.GSTMode.Product Then
                    ' In product GST mode, only lines flagged GST applicable are grossed up; for
                    ' example, 10 × 2.50 at a rate of 10 gives 25 × 1.10 = 27.50.
                    For Each line In siLines.SalesInvoiceLines
                        If line.OrderLine.GstApplicable Then
                            totalAmount += line.Quantity * line.UnitPrice * ((gst.Rate + 100) / 100)
                        Else
                            totalAmount += line.Quantity * line.UnitPrice
                        End If
                    Next

                    ' The total is increased by the amount already rounded to two decimals, so it
                    ' matches the printed figures.
                    _runningTotal += CDbl(String.Format("${0:0.00}", totalAmount))
                    drX("Amount") = String.Format("${0:0.00}", totalAmount)
                Else
                    ' In the other GST mode the amount is the plain sum of quantity × unit price
                    ' with no rate applied.
                    _runningTotal += siLines.SalesInvoiceLines.Sum(Function(line) line.Quantity * line.UnitPrice)
                    drX("Amount") = String.Format("${0:0.00}", siLines.SalesInvoiceLines.Sum(Function(line) line.Quantity * line.UnitPrice))
                End If


                dt.Rows.Add(drX)

                ' Each credit note on the order gets its own row directly after the invoice row.
                For Each cn As CreditNote In order.CreditNotes
                    drX = dt.NewRow
                    drX("CustomerSMCS") = order.Customer.MarketCreditNumber
                    drX("CustomerName") = order.Customer.CustomerDescription
                    drX("DocumentNumber") = cn.CreditRef
                    drX("DocumentType") = "Credit"
                    drX("DocumentDate") = cn.CreditDate.ToString("dd/MM/yyyy")

                    _runningTotal -= cn.CreditNoteLines.Sum(Function(line) line.Quantity * line.Rate)
                    ' Credit amounts are shown negated, so lines totalling 15 print as $-15.00 and
                    ' are subtracted from the running total.
                    drX("Amount") = String.Format("${0:0.00}", cn.CreditNoteLines.Sum(Function(line) line.Quantity * line.Rate) * -1)

                    dt.Rows.Add(drX)
                Next

                order = Nothing
                siLines = Nothing
            Next

            dt.TableName = System.Enum.GetName(GetType(CsvFileWriter.CsvTableNames), CsvFileWriter.CsvTableNames.DetailLines)
            _csvDs.Tables.Add(dt)
        End If

    End Sub

    Private Sub CreateTransaction()
        Dim dt As DataTable = New DataTable
        Dim format As Integer = Registry.AppReg(_sysArgs).MarketStoreExportFormat

        If format = 1 Then
            With dt.Columns
                .Add("TotalSales", GetType(String))
                .Add("Total", GetType(String))
            End With

            Dim dr As DataRow = dt.NewRow
            dr("TotalSales") = "Total Sales"
            dr("Total") = String.Format("${0:0.00}", _runningTotal)

            dt.Rows.Add(dr)
            dt.TableName = System.Enum.GetName(GetType(CsvFileWriter.CsvTableNames), CsvFileWriter.CsvTableNames.FooterLines)

            _csvDs.Tables.Add(dt)
        End If
    End Sub

    ''' <summary>
    ''' Returns Failed at the first row that fails, and rows already saved stay saved.
    ''' </summary>
    Public Function SetExportedField(ByVal export As Boolean) As IMethodResult
        ' Update the MarketStoreExported field of the despatch to show that the data has been exported
        For Each dr As DataRow In _exportDt.Rows
            Dim order = New Order
            If order.OpenRecord(dr.NzInt("OrderID")).Result <> IMethodResult.MethodResultStatus.OK Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Failed opening Order with Id: {0}", dr.NzInt("InvoiceNumber")))
            End If

            ' Only the order's first despatch is flagged, and First throws when the order has no
            ' despatches.
            Dim despatch As Despatch = order.Despatches.First
            despatch.MarketStoreExported = export

            If despatch.SaveRecord.Result <> IMethodResult.MethodResultStatus.OK Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Error when updating Exported state")
            End If
            order = Nothing
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

End Class
