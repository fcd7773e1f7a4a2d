' Turns a table of selected documents into comma-separated files for an accounting import, with
' separate passes for sales invoices, credit notes and debit notes. Export stores the target
' folder and the input table in fields, then runs the three passes in a fixed order. Each pass
' picks its rows by TypeId, loads header and line data from the database, works out GST per line,
' and writes an H record followed by its L records for every document. Each pass turns its own
' exceptions into a result, so later passes still run and their messages are merged into one
' warning.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Implements the accounting export contract; callers only see Export, and everything else here is
''' called from it.
''' </summary>
Public Class ExchequerExport
    Implements IAccountingExport
    ''' <summary>
    ''' System settings given at construction; every query and registry lookup below passes it on.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' GST mode is resolved once in the constructor and reused for every line, so this instance
    ''' keeps the mode it was built with.
    ''' </summary>
    Private _gstMode As GSTModeHelper.GSTMode
    ''' <summary>
    ''' Input table for the current Export call; the three selection passes read it, so it must be
    ''' set before they run.
    ''' </summary>
    Private _exportData As DataTable
    ''' <summary>
    ''' Target folder looked up at the start of each Export call; each file-building pass creates it
    ''' if it is missing.
    ''' </summary>
    Private _exportFolder As String

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        _gstMode = GSTModeHelper.GetGstMode(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Runs sales invoices, then credits, then debits, and never stops early: a failed pass only
    ''' adds its message to the warning text.
    ''' </summary>
    Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export
        Dim rtnValue As IMethodResult
        Dim blnWarning As Boolean = False
        Dim strWarning As String = ""
        ' The folder is looked up on each call rather than in the constructor, and both fields are
        ' assigned before any pass runs because the passes read them.
        _exportFolder = Registry.AppReg(_sysArgs).InvoiceExportFolder
        _exportData = exportData
        ' rtnValue is overwritten by each pass, so its status is checked straight away and only
        ' the error text is kept.
        rtnValue = ExportSalesInvoices()
        If rtnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            blnWarning = True
            strWarning &= String.Format("{0}{1}", rtnValue.ErrorMessage, vbCrLf)
        End If
        rtnValue = ExportCredits()
        If rtnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            blnWarning = True
            strWarning &= String.Format("{0}{1}", rtnValue.ErrorMessage, vbCrLf)
        End If
        rtnValue = ExportDebits()
        If rtnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            blnWarning = True
            strWarning &= String.Format("{0}{1}", rtnValue.ErrorMessage, vbCrLf)
        End If

        ' Example: if the credit pass fails with message A and the other two succeed, the caller
        ' gets Warning with text A plus a CRLF. With no failures it gets plain Success, even when
        ' no file was written.
        If blnWarning = True Then
            rtnValue = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Warning, strWarning)
        Else
            rtnValue = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Return rtnValue
    End Function


    ''' <summary>
    ''' Picks the sales invoice rows from the input table and passes their Id values to the overload
    ''' that builds the file. An input with no such rows counts as success.
    ''' </summary>
    Private Function ExportSalesInvoices() As IMethodResult
        Dim rtnValue As IMethodResult
        ' The query is deferred, so Count and the Id projection below each scan the table again.
        Dim rows = From row In _exportData
                    Where row("TypeId") = BusinessObjects.Util.InvoiceType.SalesInvoice
                   Select row

        If rows.Count > 0 Then
            ' CInt fails on a DBNull or non-numeric Id. This call sits outside any Try, so that
            ' exception leaves Export uncaught.
            Dim ids As List(Of Integer) = (From row In rows Select CInt(row("Id"))).ToList
            rtnValue = ExportSalesInvoices(ids)
        Else
            rtnValue = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' Same selection as for sales invoices, filtered on the credit invoice type and passed to the
    ''' credit overload.
    ''' </summary>
    Private Function ExportCredits() As IMethodResult
        Dim rtnValue As IMethodResult
        Dim rows = From row In _exportData
                    Where row("TypeId") = BusinessObjects.Util.InvoiceType.CreditInvoice
                   Select row

        If rows.Count > 0 Then
            Dim ids As List(Of Integer) = (From row In rows Select CInt(row("Id"))).ToList
            rtnValue = ExportCredits(ids)
        Else
            rtnValue = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' Same selection again, for the debit invoice type.
    ''' </summary>
    Private Function ExportDebits() As IMethodResult
        Dim rtnValue As IMethodResult
        Dim rows = From row In _exportData
                    Where row("TypeId") = BusinessObjects.Util.InvoiceType.DebitInvoice
                   Select row

        If rows.Count > 0 Then
            Dim ids As List(Of Integer) = (From row In rows Select CInt(row("Id"))).ToList
            rtnValue = ExportDebits(ids)
        Else
            rtnValue = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' Builds one file with an H record and its L records for each despatch found for the given
    ''' sales invoice ids. It returns Success when there is nothing to write.
    ''' </summary>
    Private Function ExportSalesInvoices(invoiceIds As List(Of Integer)) As IMethodResult
        Dim invoiceLines As DataTable
        Try
            ' Making sure the folder exists before any work means the final write does not fail
            ' for a missing directory. CreateDirectory also creates any missing parent folders.
            If Directory.Exists(_exportFolder) = False Then
                Directory.CreateDirectory(_exportFolder)
            End If

            Dim despatches = GetDespatchExports(invoiceIds)
            ' If no header rows come back, for example because every invoice is already exported,
            ' it returns Success without creating a file.
            If despatches Is Nothing OrElse despatches.Rows.Count < 1 Then
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            Dim lstOutput As New List(Of String)
            ' The name is the prefix, then day-month-two-digit-year, a dot, then hours, minutes,
            ' seconds and hundredths of the current local time. Two runs within the same hundredth
            ' of a second give the same name.
            Dim strFileName As String = Path.Combine(_exportFolder, String.Format("IN{0:dd-MM-yy.HHmmssff}.csv", Now))

            For Each invoice As DataRow In despatches.Rows
                Dim netTotal As Decimal = 0.0
                Dim gstTotal As Decimal = 0.0
                ' Lines are loaded per despatch. A despatch whose line query is empty writes no H
                ' record at all.
                invoiceLines = GetSalesInvoiceLines(CInt(invoice("DespatchID")))
                If invoiceLines IsNot Nothing AndAlso invoiceLines.Rows.Count >= 1 Then
                    For Each row As DataRow In invoiceLines.Rows
                        ' The computed GST is written back into the placeholder column so that the
                        ' total and the L records below use the same figure.
                        row("GstAmount") = AccountingExportHelper.CalculateGst(_sysArgs, _gstMode, BusinessObjects.Util.InvoiceType.CreditInvoice, row)
                    Next
                    ' Example: line amounts 10.00 and 5.50 with GST 1.50 and 0.825 give net 15.50,
                    ' GST 2.325 and gross 17.825. In "f3" form these are 15.500, 2.325 and 17.825.
                    netTotal = (From x In invoiceLines.AsEnumerable() Select CDec(x("Amount"))).Sum
                    gstTotal = (From x In invoiceLines.AsEnumerable() Select CDec(x("GstAmount"))).Sum
                    ' The H record has eleven fields after the tag: reference, date, two order and
                    ' code fields, net, GST and gross totals, then the GL code, PO number,
                    ' customer GL code and customer description. None of the fields is quoted, so
                    ' a comma inside a value splits the field.
                    lstOutput.Add(String.Format("H,{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", invoice("DespatchRef"), CDate(invoice("DespatchDate")).ToString("dd/MM/yyy"),
                                                invoice("OrderNumber"), invoice("ExchequerCode"), netTotal.ToString("f3"), gstTotal.ToString("f3"), (netTotal + gstTotal).ToString("f3"),
                                                invoice("GLCode"), invoice("PONumber"), invoice("CustomerGLCode"), invoice("CustomerDescription")))
                    If (CBool(invoice("PackagingChargesApplicable"))) Then
                    End If

                    If invoiceLines IsNot Nothing AndAlso invoiceLines.Rows.Count > 0 Then
                        For Each line As DataRow In invoiceLines.Rows
                            Dim gst As Decimal = CDec(line("GstAmount"))
                            Dim outputChargeLine = ""
                            ' Only rows from the handling-unit and pallet summaries have
                            ' OutputChargeGL set. They get a trailing GL field: the row's own
                            ' GlCode when the customer has packaging charges applicable, otherwise
                            ' the GL code from the registry. A null flag counts as not applicable.
                            If CBool(line("OutputChargeGL")) Then
                                If invoice.Nz(Of Boolean)("PackagingChargesApplicable", False) Then
                                    outputChargeLine = "," & line.NzStr("GlCode")
                                Else
                                    outputChargeLine = "," & Registry.AppReg(_sysArgs).PackagingChargeGLCodeDorleZa
                                End If
                            End If
                            ' The L record holds product, quantity, unit price, net amount, GST
                            ' and gross amount, each to three decimals, plus the optional GL
                            ' field. Ordinary product lines therefore have one field fewer than
                            ' charge lines.
                            lstOutput.Add(String.Format("L,{0},{1},{2},{3},{4},{5}{6}", line("Product"), CDec(line("Quantity")).ToString("f3"), CDec(line("UnitPrice")).ToString("f3"),
                                                        CDec(line("Amount")).ToString("f3"), gst.ToString("F3"), (CDec(line("Amount")) + gst).ToString("F3"), outputChargeLine))
                        Next
                    End If
                End If
            Next
            ' A file is written only if at least one H record was produced.
            If lstOutput.Count > 0 Then
                WriteExportFile(lstOutput, strFileName)
            End If
        Catch ex As Exception
            ' Any database or file error becomes a failed result carrying the exception. Records
            ' collected so far are not written.
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Credit-note version of the file builder: it has the same flow, a CR file prefix and a Rate
    ''' column in place of the unit price.
    ''' </summary>
    Private Function ExportCredits(creditIds As List(Of Integer)) As IMethodResult
        Dim creditLines As DataTable
        Try
            If Directory.Exists(_exportFolder) = False Then
                Directory.CreateDirectory(_exportFolder)
            End If
            Dim credits = GetCreditExports(creditIds)
            If credits Is Nothing OrElse credits.Rows.Count < 1 Then
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            Dim lstOutput As New List(Of String)
            ' Uses the same time stamp format as the invoice file, with the CR prefix.
            Dim strFileName As String = Path.Combine(_exportFolder, String.Format("CR{0:dd-MM-yy.HHmmssff}.csv", Now))

            For Each credit As DataRow In credits.Rows
                Dim netTotal As Decimal = 0.0
                Dim gstTotal As Decimal = 0.0
                ' Header rows are keyed by CreditNoteID, and their lines come from the credit
                ' export view.
                creditLines = GetCreditLines(CInt(credit("CreditNoteID")))
                If creditLines IsNot Nothing AndAlso creditLines.Rows.Count >= 1 Then
                    For Each row As DataRow In creditLines.Rows
                        ' GST is computed in place for each credit line before the totals are
                        ' summed, as in the invoice pass.
                        row("GstAmount") = AccountingExportHelper.CalculateGst(_sysArgs, _gstMode, BusinessObjects.Util.InvoiceType.CreditInvoice, row)
                    Next
                    netTotal = (From x In creditLines.AsEnumerable() Select CDec(x("Amount"))).Sum
                    gstTotal = (From x In creditLines.AsEnumerable() Select CDec(x("GstAmount"))).Sum
                    ' The header layout matches the invoice H record, with the credit reference
                    ' and credit date in the first two fields and a four-digit year.
                    lstOutput.Add(String.Format("H,{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", credit("CreditRef"), CDate(credit("CreditDate")).ToString("dd/MM/yyyy"), credit("ExchequerCode"),
                                                credit("OrderNumber"), netTotal.ToString("f3"), gstTotal.ToString("f3"), (netTotal + gstTotal).ToString("f3"), credit("GLCode"),
                                                credit("PONumber"), credit("CustomerGLCode"), credit("CustomerDescription")))
                    If creditLines IsNot Nothing AndAlso creditLines.Rows.Count > 0 Then
                        For Each line As DataRow In creditLines.Rows
                            Dim gst As Decimal = CDec(line("GstAmount"))
                            ' Credit L records have no trailing GL field, so each one has exactly
                            ' six fields after the tag.
                            lstOutput.Add(String.Format("L,{0},{1},{2},{3},{4},{5}", line("Product"), CDec(line("Quantity")).ToString("f3"), CDec(line("Rate")).ToString("f3"),
                                CDec(line("Amount")).ToString("f3"), gst.ToString("F3"), (CDec(line("Amount")) + gst).ToString("F3")))
                        Next
                    End If
                End If
            Next
            If lstOutput.Count > 0 Then
                WriteExportFile(lstOutput, strFileName)
            End If
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Debit-note version of the file builder, taking its header rows from the debit query and its
    ''' lines from the debit export view.
    ''' </summary>
    Private Function ExportDebits(debitIds As List(Of Integer)) As IMethodResult
        Dim debitLines As DataTable
        Try
            If Directory.Exists(_exportFolder) = False Then
                Directory.CreateDirectory(_exportFolder)
            End If
            Dim debits = GetDebitExports(debitIds)
            If debits Is Nothing OrElse debits.Rows.Count < 1 Then
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            Dim lstOutput As New List(Of String)
            Dim strFileName As String = Path.Combine(_exportFolder, String.Format("CR{0:dd-MM-yy.HHmmssff}.csv", Now))

            For Each debit As DataRow In debits.Rows
                Dim netTotal As Decimal = 0.0
                Dim gstTotal As Decimal = 0.0
                ' Header rows are keyed by DebitNoteID.
                debitLines = GetDebitLines(CInt(debit("DebitNoteID")))
                If debitLines IsNot Nothing AndAlso debitLines.Rows.Count >= 1 Then
                    For Each row As DataRow In debitLines.Rows
                        row("GstAmount") = AccountingExportHelper.CalculateGst(_sysArgs, _gstMode, BusinessObjects.Util.InvoiceType.CreditInvoice, row)
                    Next
                    netTotal = (From x In debitLines.AsEnumerable() Select CDec(x("Amount"))).Sum
                    gstTotal = (From x In debitLines.AsEnumerable() Select CDec(x("GstAmount"))).Sum
                    ' The header layout matches the credit H record, using the debit reference and
                    ' debit date.
                    lstOutput.Add(String.Format("H,{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", debit("DebitRef"), CDate(debit("DebitDate")).ToString("dd/MM/yyyy"), debit("ExchequerCode"),
                                                debit("OrderNumber"), netTotal.ToString("f3"), gstTotal.ToString("f3"), (netTotal + gstTotal).ToString("f3"), debit("GLCode"),
                                                debit("PONumber"), debit("CustomerGLCode"), debit("CustomerDescription")))
                    If debitLines IsNot Nothing AndAlso debitLines.Rows.Count > 0 Then
                        For Each line As DataRow In debitLines.Rows
                            Dim gst As Decimal = CDec(line("GstAmount"))
                            lstOutput.Add(String.Format("L,{0},{1},{2},{3},{4},{5}", line("Product"), CDec(line("Quantity")).ToString("f3"), CDec(line("Rate")).ToString("f3"),
                                CDec(line("Amount")).ToString("f3"), gst.ToString("F3"), (CDec(line("Amount")) + gst).ToString("F3")))
                        Next
                    End If
                End If
            Next
            If lstOutput.Count > 0 Then
                WriteExportFile(lstOutput, strFileName)
            End If
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try

        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Writes each collected record as one line. A StreamWriter opened with only a path overwrites
    ''' any existing file and writes UTF-8 without a byte order mark.
    ''' </summary>
    Private Sub WriteExportFile(lstOutput As List(Of String), strFileName As String)
        ' Leaving the Using block flushes and disposes the writer; the explicit Close inside it
        ' has the same effect.
        Using writer As StreamWriter = New StreamWriter(strFileName)
            For Each line In lstOutput
                writer.WriteLine(line)
            Next
            writer.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Loads one header row per despatch that has a sales invoice, joined to its order, order type,
    ''' customer and entity. The inner joins drop despatches that have no invoice or no matching
    ''' customer, entity or order type.
    ''' </summary>
    Private Function GetDespatchExports(invoiceIds As List(Of Integer)) As DataTable
        Dim strSql As String =
            "SELECT Despatch.DespatchID, Despatch.DespatchRef, Despatch.DespatchDate, Despatch.OrderID, [Order].PONumber, " &
            "[Order].OrderNumber, OrderType.GLCode, Customer.PackagingChargesApplicable, Entity.ExchequerCode, " &
            "Customer.GLCode AS CustomerGLCode, Customer.CustomerDescription " &
            "FROM Customer INNER JOIN " &
            "[Order] ON Customer.CustomerID = [Order].CustomerID INNER JOIN " &
            "Entity ON Customer.EntityID = Entity.EntityId INNER JOIN " &
            "Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN " &
            "OrderType ON [Order].OrderTypeID = OrderType.OrderTypeID INNER JOIN " &
            "SalesInvoice ON Despatch.DespatchID = SalesInvoice.DespatchID"

        Dim filterParameters As New List(Of IFilterParameter)
        ' The filters keep despatches whose DeletedDate equals the empty-date constant, invoices
        ' not yet exported, priced orders, and only the requested invoice ids.
        filterParameters.Add(New FilterParameter("Despatch", "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        filterParameters.Add(New FilterParameter("SalesInvoice", "Exported", DbType.Int32, 0))
        filterParameters.Add(New FilterParameter("[Order]", "Priced", DbType.Int32, 1))
        filterParameters.Add(New FilterParameter("[dbo].[SalesInvoice]", "SalesInvioceID", DbType.Int32, invoiceIds))
        Dim filterString As String = Data.CreateWhereFromArrayList(filterParameters)

        ' The same parameter list builds both the WHERE text and the command, so the placeholders
        ' and their values stay in step.
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, filterParameters, strSql, filterString, "")
            Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Returns the lines of one despatch from three sources: product lines, handling-unit charges
    ''' and pallet charges. Their quantities and totals are summed per product, price and GST flags.
    ''' </summary>
    Private Function GetSalesInvoiceLines(dispatchId As Integer) As DataTable
        Dim values As New List(Of IFilterParameter)
        values.Add(New FilterParameter("DespatchID", DbType.Int32, dispatchId))
        Dim whereClause = Data.CreateWhereFromArrayList(values)
        ' Product lines come out with OutputChargeGL 0 and an empty GlCode. GstAmount starts at
        ' zero as a writable placeholder that the caller fills in.
        Dim strSql As String = "SELECT DespatchDate AS InvoiceDate, CustomerProductDescription AS Product, SUM(Quantity) AS Quantity, UnitPrice, " &
                "SUM(TotalPrice) AS Amount, GSTApplicableProduct, GSTApplicable, CAST(0 AS DECIMAL) AS GstAmount, 0 AS OutputChargeGL, " &
                "'' AS GlCode " &
                "FROM vw_DespatchSalesInvoice" & whereClause & " " &
                "GROUP BY DespatchDate, CustomerProductDescription, UnitPrice, GSTApplicable, GSTApplicableProduct"
        ' Handling-unit charges are marked with OutputChargeGL 1 and carry their own GlCode. Their
        ' column order must match the first select for UNION ALL.
        strSql &= " UNION ALL " &
            "SELECT DespatchDate AS InvoiceDate, CustomerProductDescription AS Product, SUM(Quantity) AS Quantity, UnitPrice, " &
            "SUM(TotalPrice) AS Amount, GSTApplicableProduct, GSTApplicable, CAST(0 AS DECIMAL) AS GstAmount, 1 AS OutputChargeGL, " &
            "GlCode " &
            "FROM vw_DespatchSalesInvoiceHandlingUnitSummary" & whereClause & " " &
            "GROUP BY DespatchDate, CustomerProductDescription, UnitPrice, GSTApplicable, GSTApplicableProduct, GlCode"
        ' Pallet charges are marked the same way as handling-unit charges.
        strSql &= " UNION ALL " &
            "SELECT DespatchDate AS InvoiceDate, CustomerProductDescription AS Product, SUM(Quantity) AS Quantity, UnitPrice, " &
            "SUM(TotalPrice) AS Amount, GSTApplicableProduct, GSTApplicable, CAST(0 AS DECIMAL) AS GstAmount, 1 AS OutputChargeGL, " &
            "GlCode " &
            "FROM vw_DespatchSalesInvoicePalletSummary" & whereClause & " " &
            "GROUP BY DespatchDate, CustomerProductDescription, UnitPrice, GSTApplicable, GSTApplicableProduct, GlCode"

        ' The WHERE clause is already embedded in each of the three selects, so an empty filter
        ' string is passed. The single DespatchID parameter is referenced three times.
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, values, strSql, "", "")
            Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Loads one header row per credit note and despatch reference. Credit lines lead to order
    ''' lines and the order, and credit pallets lead through despatch pallets to a despatch of that
    ''' same order.
    ''' </summary>
    Private Function GetCreditExports(creditNoteIds As List(Of Integer)) As DataTable
        Dim strSql As String =
            "SELECT CreditNote.CreditNoteID, Despatch.DespatchRef, CreditNote.CreditRef, CreditNote.CreditDate, [Order].OrderNumber, [Order].PONumber, Entity.ExchequerCode, " & _
            "OrderType.GLCode, Customer.GLCode AS CustomerGLCode, Customer.CustomerDescription " & _
            "FROM OrderLine INNER JOIN " & _
            "[Order] ON OrderLine.OrderID = [Order].OrderID INNER JOIN " & _
            "CreditNote INNER JOIN CreditNoteLine ON CreditNote.CreditNoteID = CreditNoteLine.CreditNoteId ON " & _
            "OrderLine.OrderLineID = CreditNoteLine.OrderLineId INNER JOIN " & _
            "OrderType ON [Order].OrderTypeID = OrderType.OrderTypeID INNER JOIN " &
            "Customer ON [Order].CustomerID = Customer.CustomerID INNER JOIN " &
            "Entity ON Customer.EntityID = Entity.EntityId INNER JOIN " &
            "CreditPallet ON CreditNote.CreditNoteID = CreditPallet.CreditNoteId INNER JOIN " &
            "Pallet ON CreditPallet.PalletId = Pallet.PalletId INNER JOIN " &
            "DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId INNER JOIN " &
            "Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID " &
            "AND [Order].OrderID = Despatch.OrderID"

        ' Grouping collapses the many line and pallet combinations that the joins produce into one
        ' row per distinct set of header values.
        Dim group As String = "GROUP BY CreditNote.CreditNoteID, Despatch.DespatchRef, CreditNote.CreditDate, [Order].OrderNumber, " &
            "[Order].PONumber, Entity.ExchequerCode, OrderType.GLCode, CreditNote.CreditRef, Customer.GLCode, Customer.CustomerDescription"

        Dim filterParameters As New List(Of IFilterParameter)
        ' Unlike the despatch query, DeletedDate is compared to the empty-date constant with ">="
        ' here. Only unexported credit notes on priced orders with the requested ids are kept.
        filterParameters.Add(New FilterParameter("CreditNote", "DeletedDate", DbType.Date, Constants.EmptyDateValue, ">="))
        filterParameters.Add(New FilterParameter("CreditNote", "Exported", DbType.Int32, 0))
        filterParameters.Add(New FilterParameter("[Order]", "Priced", DbType.Int32, 1))
        filterParameters.Add(New FilterParameter("CreditNote", "CreditNoteId", DbType.Int32, creditNoteIds))
        Dim filterString As String = Data.CreateWhereFromArrayList(filterParameters)
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, filterParameters, strSql, filterString, group)
            Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Returns every column of the credit export view for one note. The caller needs Product,
    ''' Quantity, Rate, Amount and a writable GstAmount column.
    ''' </summary>
    Private Function GetCreditLines(CreditNoteId As Integer) As DataTable
        Dim strSql = "Select * From vw_ExcheuqerExportCredits"

        Dim filterParameters As New List(Of IFilterParameter)
        filterParameters.Add(New FilterParameter("CreditNoteId", DbType.Int32, CreditNoteId))
        Dim filterString As String = Data.CreateWhereFromArrayList(filterParameters)
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, filterParameters, strSql, filterString, "")
            Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Debit-note counterpart of the credit header query, joined the same way through debit lines
    ''' and debit pallets.
    ''' </summary>
    Private Function GetDebitExports(debitNoteIds As List(Of Integer)) As DataTable
        Dim strSql As String =
            "SELECT DebitNote.DebitNoteID, Despatch.DespatchRef, DebitNote.DebitRef, DebitNote.DebitDate, [Order].OrderNumber, [Order].PONumber, Entity.ExchequerCode, " &
            "OrderType.GLCode, Customer.GLCode AS CustomerGLCode, Customer.CustomerDescription " &
            "FROM OrderLine INNER JOIN " &
            "[Order] ON OrderLine.OrderID = [Order].OrderID INNER JOIN " &
            "DebitNote INNER JOIN DebitNoteLine ON DebitNote.DebitNoteID = DebitNoteLine.DebitNoteId ON " &
            "OrderLine.OrderLineID = DebitNoteLine.OrderLineId INNER JOIN " &
            "OrderType ON [Order].OrderTypeID = OrderType.OrderTypeID INNER JOIN " &
            "Customer ON [Order].CustomerID = Customer.CustomerID INNER JOIN " &
            "Entity ON Customer.EntityID = Entity.EntityId INNER JOIN " &
            "DebitPallet ON DebitNote.DebitNoteID = DebitPallet.DebitNoteId INNER JOIN " &
            "Pallet ON DebitPallet.PalletId = Pallet.PalletId INNER JOIN " &
            "DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId INNER JOIN " &
            "Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID " &
            "AND [Order].OrderID = Despatch.OrderID"

        Dim group As String = "GROUP BY DebitNote.DebitNoteID, Despatch.DespatchRef, DebitNote.DebitDate, [Order].OrderNumber, " &
            "[Order].PONumber, Entity.ExchequerCode, OrderType.GLCode, DebitNote.DebitRef, Customer.GLCode, Customer.CustomerDescription"

        Dim filterParameters As New List(Of IFilterParameter)
        ' The filters mirror the credit query: the ">=" DeletedDate comparison, unexported notes,
        ' priced orders and the requested ids.
        filterParameters.Add(New FilterParameter("DebitNote", "DeletedDate", DbType.Date, Constants.EmptyDateValue, ">="))
        filterParameters.Add(New FilterParameter("DebitNote", "Exported", DbType.Int32, 0))
        filterParameters.Add(New FilterParameter("[Order]", "Priced", DbType.Int32, 1))
        filterParameters.Add(New FilterParameter("DebitNote", "DebitNoteId", DbType.Int32, debitNoteIds))
        Dim filterString As String = Data.CreateWhereFromArrayList(filterParameters)
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, filterParameters, strSql, filterString, group)
            Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Returns every column of the debit export view for one note. The same columns are required as
    ''' for credit lines.
    ''' </summary>
    Private Function GetDebitLines(DebitNoteId As Integer) As DataTable
        Dim strSql = "Select * From vw_ExcheuqerExportDebits"

        Dim filterParameters As New List(Of IFilterParameter)
        filterParameters.Add(New FilterParameter("DebitNoteId", DbType.Int32, DebitNoteId))
        Dim filterString As String = Data.CreateWhereFromArrayList(filterParameters)
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, filterParameters, strSql, filterString, "")
            Return Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
    End Function

End Class
