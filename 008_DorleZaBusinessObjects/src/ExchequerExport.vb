' Builds three CSV export files, one each for despatches (sales invoices), credit notes and
' contract packing invoices, and then flags the exported records so that later runs skip them.
' Each public Export method first ensures the target folder exists. It then runs a header query
' (Get...Exports) and, for each header row, a line query. From these it writes an H row followed
' by its L rows, writes the file, and finally calls the matching Set...Exported method. The
' date-range and ID-list properties are shared inputs to the header queries, so they must be set
' before an Export call. A NoDataException reaches the caller when there is nothing to export,
' while any other error becomes a False return with errmsg filled.
Imports DorleZa.Interfaces
Imports DorleZa.Models

Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class ExchequerExport
    ''' <summary>
    ''' Passed to every data call, to the GST rate lookup, to the registry wrapper and to the
    ''' SalesInvoice and ContractPackingInvoice objects.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mDbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Both bounds start at Date.MinValue. In VB a Date compared with Nothing is compared with
    ''' Date.MinValue, so the "&lt;&gt; Nothing" tests in the query builders treat this default as
    ''' "no bound".
    ''' </summary>
    Dim dtFrom As DateTime = Date.MinValue
    Dim dtTo As DateTime = Date.MinValue

    ''' <summary>
    ''' Inclusive lower bound ("&gt;=") on DespatchDate, CreditDate or Packrun StartDateTime. The
    ''' despatch and credit queries ignore it when their ID list is non-empty.
    ''' </summary>
    Public Property FromExportDate As Date
        Get
            Return Me.dtFrom
        End Get
        Set(value As Date)
            Me.dtFrom = value
        End Set
    End Property
    ''' <summary>
    ''' Inclusive upper bound ("&lt;=", parameter name "ToDate") on the same columns as
    ''' FromExportDate. Unlike the lower bound, it is skipped when only its date part equals
    ''' Constants.EmptyDateValue.
    ''' </summary>
    Public Property ToExportDate As Date
        Get
            Return Me.dtTo
        End Get
        Set(value As Date)
            Me.dtTo = value
        End Set
    End Property

    ''' <summary>
    ''' When this list is non-null and has at least one entry, GetDespatchExports selects by these
    ''' IDs and ignores both date properties. A null or empty list falls back to the date range.
    ''' </summary>
    Private _DespatchIds As List(Of Integer)
    Public Property DespatchIds As List(Of Integer)
        Get
            Return Me._DespatchIds
        End Get
        Set
            Me._DespatchIds = Value
        End Set
    End Property

    ''' <summary>
    ''' Same precedence as DespatchIds, but for GetCreditExports: a non-empty list replaces the
    ''' CreditDate range.
    ''' </summary>
    Private _CreditNoteIds As List(Of Integer)
    Public Property CreditNoteIds As List(Of Integer)
        Get
            Return Me._CreditNoteIds
        End Get
        Set
            Me._CreditNoteIds = Value
        End Set
    End Property

    Public Sub New(ByVal sysargs As ISystemArguments)
        MyBase.New()
        mSysArgs = sysargs
    End Sub


    ''' <summary>
    ''' Returns True after writing the IN file and flagging the despatches' sales invoices as
    ''' exported. It throws NoDataException when no header has lines. For any other error it returns
    ''' False with errmsg set, and errmsg is left untouched on success.
    ''' </summary>
    Public Function ExportDespatches(ByVal exportPath As String, ByRef errmsg As String) As Boolean
        Try
            ' Directory.CreateDirectory also creates any missing parent folders, so a nested path
            ' works on a first run.
            If Not System.IO.Directory.Exists(exportPath) Then
                System.IO.Directory.CreateDirectory(exportPath)
            End If

            Dim dtExports As DataTable = GetDespatchExports()
            If dtExports Is Nothing OrElse dtExports.Rows.Count < 1 Then
                Throw New NoDataException("No despatches to export in the selected time period")
            End If

            Dim despatchIDs As New List(Of Integer)
            Dim lstOutput As New List(Of String)

            ' The file name is "IN" plus a local-time stamp down to hundredths of a second, so
            ' each run writes a separate file in the folder.
            Dim strFileName As String = System.IO.Path.Combine(exportPath, String.Format("IN{0:dd-MM-yy.HHmmssff}.csv", Now))

            For Each dRow As DataRow In dtExports.Rows
                Dim dTotal As Decimal = 0
                Dim dVat As Decimal = 0
                Dim dVatRate As Decimal = 0

                ' GetGSTRate is read as a percentage for the despatch date and turned into a
                ' fraction, so a rate of 15 gives 0.15. Despatches that straddle a rate change
                ' therefore each use the rate of their own date.
                dVatRate = GSTRate.GetGSTRate(CDate(dRow("DespatchDate")), mSysArgs) / 100

                ' The lines come from vw_ExchequerExportFromInvoiceObject via
                ' GetDespatchLinesFromInvoiceObject, not from GetDespatchLines.
                Dim dtLines As DataTable = GetDespatchLinesFromInvoiceObject(CInt(dRow("DespatchID")))
                ' A despatch with no lines produces no rows and is not added to despatchIDs, so it
                ' stays unexported and is picked up again by a later run.
                If Not dtLines Is Nothing AndAlso dtLines.Rows.Count >= 1 Then
                    ' Sum over a column whose values are all DBNull yields DBNull. In that case
                    ' dTotal and dVat stay 0 and the header is still written with zero amounts.
                    If Not IsDBNull(dtLines.Compute("Sum(Total)", "")) Then
                        dTotal = CDec(dtLines.Compute("Sum(Total)", ""))
                        ' Header VAT is the summed net times the rate, not the sum of the rounded
                        ' line VATs. For example, lines of 10.00 and 20.00 at 0.15 give a header
                        ' VAT of 4.500 and line VATs of 1.500 and 3.000, but other amounts can
                        ' differ by a thousandth after "f3" rounding.
                        dVat = dTotal * dVatRate
                    End If

                    ' Header fields in order are: reference, despatch date, order number, customer
                    ' code, net, VAT, gross, GL code and PO number, with amounts to three
                    ' decimals. The credit header puts the customer code before the order number
                    ' instead.
                    lstOutput.Add(String.Format("H,{0},{1},{2},{3},{4},{5},{6},{7},{8}",
                                        dRow("DespatchRef"), CDate(dRow("DespatchDate")).ToString("dd/MM/yyy"), dRow("OrderNumber"), dRow("ExchequerCode"), dTotal.ToString("f3"), dVat.ToString("f3"), (dTotal + dVat).ToString("f3"), dRow("GLCode"), dRow("PONumber")))

                    ' The customer's PackagingChargesApplicable flag chooses which registry GL
                    ' code is appended to this despatch's charge lines.
                    Dim blnCustomerPackingChargesApply As Boolean = CBool(dRow("PackagingChargesApplicable"))
                    Dim strPackingChargeGLCode As String = GetPackingChargeGLCode(blnCustomerPackingChargesApply)

                    If dtLines IsNot Nothing AndAlso dtLines.Rows.Count > 0 Then
                        For Each drLine As DataRow In dtLines.Rows
                            ' Line VAT uses the same despatch-date rate as the header, and line
                            ' gross is net plus that VAT.
                            Dim nlineVat As Decimal = CDec(drLine("Total")) * dVatRate
                            Dim StrPckGl As String = ""
                            ' Only lines with OutputChargeGL true get a seventh field holding the
                            ' packing-charge GL code, so line rows can have six or seven fields
                            ' within one file.
                            If CBool(drLine("OutputChargeGL")) Then
                                StrPckGl = "," & strPackingChargeGLCode
                            End If
                            lstOutput.Add(String.Format("L,{0},{1},{2},{3},{4},{5}{6}",
                                    drLine("Product"), CDec(drLine("Quantity")).ToString("f3"), CDec(drLine("Rate")).ToString("f3"), CDec(drLine("Total")).ToString("f3"), nlineVat.ToString("f3"), (CDec(drLine("Total")) + nlineVat).ToString("f3"), StrPckGl))
                        Next
                    End If
                    ' The ID is recorded only after the header and all its lines are queued, so
                    ' SetDespatchExported flags exactly the despatches that appear in the file.
                    despatchIDs.Add(CInt(dRow("DespatchID")))
                End If
            Next

            ' Every header that produced output adds at least one row, so an empty list here means
            ' every header row was skipped for having no lines.
            If lstOutput.Count < 1 Then
                Throw New NoDataException("No despatches to export in the selected time period")
            End If

            ' The file is written before any record is flagged. If writing throws, the general
            ' handler returns False and nothing is marked exported.
            WriteExportFile(lstOutput, strFileName)
            SetDespatchExported(despatchIDs)

        Catch ex As NoDataException
            ' NoDataException is re-raised with the same message, so "nothing to export" reaches
            ' the caller as an exception rather than a False return.
            Throw New NoDataException(ex.Message)
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Follows the same flow as ExportDespatches, with these differences: a "CR" file prefix,
    ''' header references prefixed "CR", a four-digit-year date, the customer code before the order
    ''' number, and no packing GL field on lines.
    ''' </summary>
    Public Function ExportCredits(ByVal exportPath As String, ByRef errmsg As String) As Boolean
        Try
            If Not System.IO.Directory.Exists(exportPath) Then
                System.IO.Directory.CreateDirectory(exportPath)
            End If

            Dim dtExports As DataTable = GetCreditExports()
            If dtExports Is Nothing OrElse dtExports.Rows.Count < 1 Then
                Throw New NoDataException("No credits to export in the selected time period")
            End If

            ' Despite its name, this list collects CreditNoteID values, which SetCreditsExported
            ' uses in its UPDATE.
            Dim despatchIDs As New List(Of Integer)
            Dim lstOutput As New List(Of String)

            Dim strFileName As String = System.IO.Path.Combine(exportPath, String.Format("CR{0:dd-MM-yy.HHmmssff}.csv", Now))

            For Each dRow As DataRow In dtExports.Rows
                Dim dTotal As Decimal = 0
                Dim dVat As Decimal = 0
                Dim dVatRate As Decimal = 0

                ' The GST rate is taken for the credit date, not the original despatch date, then
                ' divided by 100 as in ExportDespatches.
                dVatRate = GSTRate.GetGSTRate(CDate(dRow("CreditDate")), mSysArgs) / 100

                ' GetCreditLines computes each Total as Quantity × Rate in SQL, so the Sum below
                ' is the credit's net amount.
                Dim dtLines As DataTable = GetCreditLines(CInt(dRow("CreditNoteID")))
                If Not dtLines Is Nothing AndAlso dtLines.Rows.Count >= 1 Then
                    If Not IsDBNull(dtLines.Compute("Sum(Total)", "")) Then
                        dTotal = CDec(dtLines.Compute("Sum(Total)", ""))
                        dVat = dTotal * dVatRate
                    End If

                    lstOutput.Add(String.Format("H,CR{0},{1},{2},{3},{4},{5},{6},{7},{8}",
                                dRow("DespatchRef"), CDate(dRow("CreditDate")).ToString("dd/MM/yyyy"), dRow("ExchequerCode"), dRow("OrderNumber"), dTotal.ToString("f3"), dVat.ToString("f3"), (dTotal + dVat).ToString("f3"), dRow("GLCode"), dRow("PONumber")))

                    If dtLines IsNot Nothing AndAlso dtLines.Rows.Count > 0 Then
                        For Each drLine As DataRow In dtLines.Rows
                            Dim nlineVat As Decimal = CDec(drLine("Total")) * dVatRate
                            lstOutput.Add(String.Format("L,{0},{1},{2},{3},{4},{5}",
                                    drLine("Product"), CDec(drLine("Quantity")).ToString("f3"), CDec(drLine("Rate")).ToString("f3"), CDec(drLine("Total")).ToString("f3"), nlineVat.ToString("f3"), (CDec(drLine("Total")) + nlineVat).ToString("f3")))
                        Next
                    End If
                    despatchIDs.Add(CInt(dRow("CreditNoteID")))
                End If

            Next

            If lstOutput.Count < 1 Then
                Throw New NoDataException("No credits to export in the selected time period")
            End If

            WriteExportFile(lstOutput, strFileName)
            SetCreditsExported(despatchIDs)

        Catch ex As NoDataException
            Throw New NoDataException(ex.Message)
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Unlike the other two exports, GST comes from each stored line rather than from a rate
    ''' lookup. There is no ID-list override, and records are tracked by invoice number rather than
    ''' by ID.
    ''' </summary>
    Public Function ExportContractInvoices(ByVal exportPath As String, ByRef errmsg As String) As Boolean
        Try
            If Not System.IO.Directory.Exists(exportPath) Then
                System.IO.Directory.CreateDirectory(exportPath)
            End If

            Dim dtExports As DataTable = GetContractInvoiceExports()
            If dtExports Is Nothing OrElse dtExports.Rows.Count < 1 Then
                Throw New NoDataException("No contract packing invoices to export in the selected time period")
            End If

            Dim contractPackingInvoiceNumber As New List(Of String)
            Dim lstOutput As New List(Of String)

            Dim strFileName As String = System.IO.Path.Combine(exportPath, String.Format("CPIN{0:dd-MM-yy.HHmmssff}.csv", Now))

            For Each dRow As DataRow In dtExports.Rows
                Dim dTotal As Decimal = 0
                Dim dGST As Decimal = 0

                ' Lines are fetched by the header's ContractPackingInvoiceID; the header's
                ' InvoiceNumber is used later to flag the record.
                Dim dtLines As DataTable = GetContractPackingInvoiceLines(NzInt(dRow, "ContractPackingInvoiceID"))

                If Not dtLines Is Nothing AndAlso dtLines.Rows.Count >= 1 Then
                    If Not IsDBNull(dtLines.Compute("Sum(Total)", "")) Then
                        dTotal = CDec(dtLines.Compute("Sum(Total)", ""))
                        ' GST is summed only when the Total sum is not DBNull. If every Total is
                        ' DBNull, both header amounts stay 0 even when GST values exist.
                        If Not IsDBNull(dtLines.Compute("Sum(GST)", "")) Then dGST = CDec(dtLines.Compute("Sum(GST)", ""))
                    End If

                    ' The contract header has six fields: invoice number, packrun start date,
                    ' supplier code, net, GST and gross, with no order, GL or PO fields.
                    lstOutput.Add(String.Format("H,{0},{1},{2},{3},{4},{5}",
                                            NzStr(dRow, "InvoiceNumber"), CDate(dRow("StartDateTime")).ToString("dd/MM/yyy"), NzStr(dRow, "ExchequerCode"), dTotal.ToString("f3"), dGST.ToString("f3"), (dTotal + dGST).ToString("f3")))

                    If dtLines IsNot Nothing AndAlso dtLines.Rows.Count > 0 Then
                        For Each drLine As DataRow In dtLines.Rows
                            ' Line net and GST are the stored values, and line gross is their sum.
                            Dim lineNet As Decimal = NzDec(drLine, "Total")
                            Dim lineVat As Decimal = NzDec(drLine, "GST")
                            lstOutput.Add(String.Format("L,{0},{1},{2},{3},{4},{5}",
                                    NzStr(drLine, "DeductionTypeDescription"), NzDec(drLine, "Quantity").ToString("f3"), NzDec(drLine, "Rate").ToString("f3"), lineNet.ToString("f3"), lineVat.ToString("f3"), (lineNet + lineVat).ToString("f3")))
                        Next
                    End If
                    ' The invoice number is stored so SetContractInvoicesExported can reopen each
                    ' record by number after the file is written.
                    contractPackingInvoiceNumber.Add(NzStr(dRow, "InvoiceNumber"))
                End If
            Next

            If lstOutput.Count < 1 Then
                Throw New NoDataException("No contract packing invoices to export in the selected time period")
            End If

            WriteExportFile(lstOutput, strFileName)

            SetContractInvoicesExported(contractPackingInvoiceNumber)

        Catch ex As NoDataException
            Throw New NoDataException(ex.Message)
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The inner join to SalesInvoice limits results to despatches that have a sales invoice. The
    ''' filters keep non-deleted despatches (DeletedDate equal to the empty-date constant),
    ''' unexported invoices and priced orders.
    ''' </summary>
    Private Function GetDespatchExports() As DataTable
        Dim strSQL As String = "SELECT dbo.Despatch.DespatchID, dbo.Despatch.DespatchRef, dbo.Despatch.DespatchDate, dbo.Despatch.OrderID, " &
            "dbo.[Order].PONumber, dbo.[Order].OrderNumber, dbo.OrderType.GLCode, " &
                                "dbo.Customer.PackagingChargesApplicable, dbo.Entity.ExchequerCode " &
                                "FROM dbo.Customer INNER JOIN dbo.[Order] ON dbo.Customer.CustomerID = dbo.[Order].CustomerID INNER JOIN " &
                                "dbo.Entity ON dbo.Customer.EntityID = dbo.Entity.EntityId INNER JOIN dbo.Despatch ON dbo.[Order].OrderID = dbo.Despatch.OrderID INNER JOIN " &
                                "dbo.OrderType ON dbo.[Order].OrderTypeID = dbo.OrderType.OrderTypeID INNER JOIN " &
                                "dbo.SalesInvoice ON dbo.Despatch.DespatchID = dbo.SalesInvoice.DespatchID"

        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("Despatch", "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        Filters.Add(New FilterParameter("SalesInvoice", "Exported", DbType.Int32, 0))
        Filters.Add(New FilterParameter("[Order]", "Priced", DbType.Int32, 1))

        ' An explicit ID list takes precedence: when it is set, no date bound is added at all.
        If Not Me.DespatchIds Is Nothing AndAlso Me.DespatchIds.Count > 0 Then
            Filters.Add(New FilterParameter("Despatch", "DespatchId", DbType.Int32, Me.DespatchIds))
        Else
            If Me.FromExportDate <> Nothing AndAlso Me.FromExportDate <> Constants.EmptyDateValue Then
                Filters.Add(New FilterParameter("Despatch", "DespatchDate", DbType.DateTime, Me.FromExportDate, ">="))
            End If
            If Me.ToExportDate <> Nothing Then
                If Me.ToExportDate.Date <> Constants.EmptyDateValue Then
                    Filters.Add(New FilterParameter("Despatch", "DespatchDate", DbType.DateTime, Me.ToExportDate, "<=", "ToDate"))
                End If
            End If
        End If

        ' The same filter list is given to both CreateWhereFromArrayList and CreateCommand.
        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function


    ''' <summary>
    ''' Returns the same five columns as GetDespatchLinesFromInvoiceObject but reads
    ''' vw_ExchequerDespatchLines.
    ''' </summary>
    Private Function GetDespatchLines(ByVal DespatchID As Integer) As DataTable
        Dim strSQL As String = "SELECT Product, Quantity, Rate, Total, OutputChargeGL FROM vw_ExchequerDespatchLines"
        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("DespatchID", DbType.Int32, DespatchID))

        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function

    ''' <summary>
    ''' Supplies Product, Quantity, Rate, Total and OutputChargeGL per line. ExportDespatches sums
    ''' Total and reads OutputChargeGL as a Boolean.
    ''' </summary>
    Private Function GetDespatchLinesFromInvoiceObject(ByVal DespatchID As Integer) As DataTable
        Dim strSQL As String = "SELECT Product, Quantity, Rate, Total, OutputChargeGL FROM vw_ExchequerExportFromInvoiceObject"
        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("DespatchID", DbType.Int32, DespatchID))

        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function

    ''' <summary>
    ''' Finds each credit's despatch reference by going from the credit's pallets through
    ''' DespatchPallet to a Despatch that must belong to the same order as the credited order lines.
    ''' The GROUP BY collapses the many line and pallet join rows into one row per distinct credit
    ''' header.
    ''' </summary>
    Private Function GetCreditExports() As DataTable
        Dim strSQL As String = "Select CreditNote.CreditNoteID, Despatch.DespatchRef, CreditNote.CreditDate, [Order].OrderNumber, [Order].PONumber, Entity.ExchequerCode, OrderType.GLCode " &
                                "FROM OrderLine INNER JOIN [Order] On OrderLine.OrderID = [Order].OrderID INNER JOIN CreditNote INNER JOIN CreditNoteLine On CreditNote.CreditNoteID = CreditNoteLine.CreditNoteId " &
                                "On OrderLine.OrderLineID = CreditNoteLine.OrderLineId INNER JOIN OrderType On [Order].OrderTypeID = OrderType.OrderTypeID INNER JOIN Customer On [Order].CustomerID = Customer.CustomerID " &
                                "INNER JOIN Entity On Customer.EntityID = Entity.EntityId INNER JOIN CreditPallet On CreditNote.CreditNoteID = CreditPallet.CreditNoteId " &
                                "INNER JOIN Pallet On CreditPallet.PalletId = Pallet.PalletId INNER JOIN DespatchPallet On Pallet.PalletId = DespatchPallet.PalletId INNER JOIN Despatch On DespatchPallet.DespatchId = Despatch.DespatchID And [Order].OrderID = Despatch.OrderID"
        ' The grouping lists exactly the selected columns, so a credit whose pallets map to two
        ' despatch references yields two header rows.
        Dim GroupBy As String = "GROUP BY CreditNote.CreditNoteID, Despatch.DespatchRef, CreditNote.CreditDate, [Order].OrderNumber, [Order].PONumber, Entity.ExchequerCode, OrderType.GLCode"

        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("CreditNote", "DeletedDate", DbType.Date, Constants.EmptyDateValue, ">="))
        Filters.Add(New FilterParameter("CreditNote", "Exported", DbType.Int32, 0))
        Filters.Add(New FilterParameter("[Order]", "Priced", DbType.Int32, 1))

        If Not Me.CreditNoteIds Is Nothing AndAlso Me.CreditNoteIds.Count > 0 Then
            Filters.Add(New FilterParameter("CreditNote", "CreditNoteId", DbType.Int32, Me.CreditNoteIds))
        Else
            If Me.FromExportDate <> Nothing AndAlso Me.FromExportDate <> Constants.EmptyDateValue Then
                Filters.Add(New FilterParameter("CreditNote", "CreditDate", DbType.DateTime, Me.FromExportDate, ">="))
            End If
            If Me.ToExportDate <> Nothing Then
                If Me.ToExportDate.Date <> Constants.EmptyDateValue Then
                    Filters.Add(New FilterParameter("CreditNote", "CreditDate", DbType.DateTime, Me.ToExportDate, "<=", "ToDate"))
                End If
            End If
        End If

        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, GroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function

    ''' <summary>
    ''' Total is computed in SQL as Quantity × Rate, for example 4 × 2.50 = 10.00, and the product
    ''' name comes from the original order line.
    ''' </summary>
    Private Function GetCreditLines(ByVal CreditNoteId As Integer) As DataTable
        Dim strSQL As String = "SELECT CreditNote.CreditNoteID, Product.ProductDescription AS Product, CreditNoteLine.Quantity, CreditNoteLine.Rate, CreditNoteLine.Quantity * CreditNoteLine.Rate AS Total FROM CreditNote INNER JOIN CreditNoteLine ON CreditNote.CreditNoteID = CreditNoteLine.CreditNoteId INNER JOIN OrderLine ON CreditNoteLine.OrderLineId = OrderLine.OrderLineID INNER JOIN Product ON OrderLine.ProductID = Product.ProductId"
        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("CreditNote", "CreditNoteId", DbType.Int32, CreditNoteId))

        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function

    ''' <summary>
    ''' The supplier is the packrun's product owner, and the date range is applied to the packrun
    ''' start time. This query ignores both ID-list properties.
    ''' </summary>
    Private Function GetContractInvoiceExports() As DataTable
        Dim strSQL As String = "Select ContractPackingInvoice.ContractPackingInvoiceID, ContractPackingInvoice.InvoiceNumber, Packrun.StartDateTime, Entity.ExchequerCode FROM Supplier INNER JOIN " &
                                "Packrun On Supplier.SupplierId = Packrun.ProductOwnerID INNER JOIN ContractPackingInvoice On Packrun.PackrunId = ContractPackingInvoice.PackrunID " &
                                "INNER JOIN Entity On Supplier.EntityId = Entity.EntityId"

        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("Packrun", "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        Filters.Add(New FilterParameter("ContractPackingInvoice", "Exported", DbType.Int32, 0))

        If Me.FromExportDate <> Nothing AndAlso Me.FromExportDate <> Constants.EmptyDateValue Then
            Filters.Add(New FilterParameter("Packrun", "StartDateTime", DbType.DateTime, Me.FromExportDate, ">="))
        End If
        If Me.ToExportDate <> Nothing Then
            If Me.ToExportDate.Date <> Constants.EmptyDateValue Then
                Filters.Add(New FilterParameter("Packrun", "StartDateTime", DbType.DateTime, Me.ToExportDate, "<=", "ToDate"))
            End If
        End If

        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function

    ''' <summary>
    ''' Returns one row per invoice line with its deduction type description and the stored Total
    ''' and GST, which the caller uses as-is.
    ''' </summary>
    Private Function GetContractPackingInvoiceLines(ByVal nContractPackingInvoiceID As Integer) As DataTable
        Dim strSQL As String = "Select DeductionType.DeductionTypeDescription, ContractPackingInvoiceLine.Quantity, ContractPackingInvoiceLine.Rate, ContractPackingInvoiceLine.Total, ContractPackingInvoiceLine.GST " &
                                "FROM ContractPackingInvoiceLine INNER JOIN DeductionType On ContractPackingInvoiceLine.DeductionTypeID = DeductionType.DeductionTypeID"

        Dim Filters As New List(Of IFilterParameter)
        Filters.Add(New FilterParameter("ContractPackingInvoiceID", DbType.Int32, nContractPackingInvoiceID))

        Dim Where As String = Data.CreateWhereFromArrayList(Filters)
        Using Command As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Filters, strSQL, Where, "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using
    End Function

    ''' <summary>
    ''' A single SalesInvoice object is reused for every ID. Each one is opened by despatch ID among
    ''' non-deleted invoices, and IDs that fail to open are passed over without any error.
    ''' </summary>
    Private Sub SetDespatchExported(ByVal despatchIDs As List(Of Integer))
        Dim si As New SalesInvoice(mSysArgs)
        For Each nDespatchId As Integer In despatchIDs
            If si.OpenRecordByDespatchIdDeletedDate(nDespatchId, Constants.EmptyDateValue).Result = IMethodResult.MethodResultStatus.Success Then
                si.Exported = True
                si.SaveRecord()
            End If
        Next

        si = Nothing
    End Sub

    ''' <summary>
    ''' Joins the IDs into a comma list, for example 5, 9 and 12 become "5,9,12", and flags them
    ''' with a single UPDATE statement.
    ''' </summary>
    Private Sub SetCreditsExported(ByVal despatchIDs As List(Of Integer))
        Try
            Dim strIDs As String = ""
            For Each nDespatchId As Integer In despatchIDs
                If strIDs.Length > 0 Then
                    strIDs &= ","
                End If
                strIDs &= nDespatchId.ToString
            Next

            Dim strSQL As String = String.Format("UPDATE CreditNote Set Exported = 1 WHERE CreditNoteID In ({0})", strIDs)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, strSQL)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each invoice is reopened by number, set to Exported and saved, and numbers that fail to open
    ''' are passed over.
    ''' </summary>
    Private Sub SetContractInvoicesExported(ByVal invoiceNumbers As List(Of String))
        Dim cpi As New ContractPackingInvoice(mSysArgs)
        For Each strInvoiceNumber As String In invoiceNumbers
            If cpi.OpenRecordByInvoiceNumber(strInvoiceNumber).Result = IMethodResult.MethodResultStatus.Success Then
                cpi.Exported = True
                cpi.SaveRecord()
            End If
        Next

        cpi = Nothing
    End Sub

    ''' <summary>
    ''' StreamWriter(path) creates the file or overwrites an existing one, writing one row per list
    ''' entry, each ending with the platform newline.
    ''' </summary>
    Private Sub WriteExportFile(ByVal lstOutput As List(Of String), ByVal strFileName As String)
        Using Writer As New System.IO.StreamWriter(strFileName)
            For Each strLine As String In lstOutput
                Writer.WriteLine(strLine)
            Next
            Writer.Close()
        End Using
    End Sub

    ''' <summary>
    ''' When charges apply, the customer GL code is used, otherwise the DorleZa code.
    ''' Both are read from the application registry on every call.
    ''' </summary>
    Private Function GetPackingChargeGLCode(ByVal chargesApply As Boolean) As String
        Dim strGLCode As String = ""

        ' ExportDespatches calls this once per despatch header with lines, so the registry wrapper
        ' is created once per header.
        Dim AppReg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(mSysArgs)
        If chargesApply Then
            strGLCode = AppReg.PackagingChargeGLCodeCustomer
        Else
            strGLCode = AppReg.PackagingChargeGLCodeDorleZa
        End If
        AppReg = Nothing
        Return strGLCode
    End Function

    ''' <summary>
    ''' Marks an empty result as distinct from a failure: the Export methods re-throw this type
    ''' while converting all other exceptions into a False return.
    ''' </summary>
    Public Class NoDataException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Class
