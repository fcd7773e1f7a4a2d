Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

Public Class GreentreeExport
    Implements IAccountingExport

    Private _sysArgs As ISystemArguments
    Private _exportFolder As String
    Private _exportData As DataTable
    Private _useForex As Boolean

    Sub New(sysArgs As ISystemArguments)
        Me._sysArgs = sysArgs

        Dim appReg As AppRegistryWraper = Registry.AppReg(Me._sysArgs)
        ' The forex setting is read once per instance, so a change to it only affects exports
        ' made through a new instance.
        Me._useForex = appReg.UseForex
        appReg = Nothing
    End Sub

    Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export
        Dim hasErrors As Boolean 'Flag to indicate if one or more exports failed
        ' Every failed export appends its message here. The three exports run independently,
        ' so a failure in one does not stop the others.
        Dim userError As String = String.Format("Export completed with errors:{0}{0}", vbCrLf) 'Setup generic error response
        Dim mthResult As IMethodResult

        ' The export folder is reread on every call, unlike the forex setting.
        Me._exportFolder = Registry.AppReg(Me._sysArgs).InvoiceExportFolder
        Me._exportData = exportData

        Try
            'First export sales invoices
            mthResult = Me.ExportSalesInvoices()
            If mthResult.Result <> IMethodResult.MethodResultStatus.Success Then
                hasErrors = True
                userError &= String.Format("{0}{1}", mthResult.ErrorMessage, vbCrLf)
            End If
            mthResult = Nothing

            'Second export any credit notes
            mthResult = Me.ExportCreditInvoices()
            If mthResult.Result <> IMethodResult.MethodResultStatus.Success Then
                hasErrors = True
                userError &= String.Format("{0}{1}", mthResult.ErrorMessage, vbCrLf)
            End If
            mthResult = Nothing

            'Third export any debit notes
            mthResult = Me.ExportDebitInvoices()
            If mthResult.Result <> IMethodResult.MethodResultStatus.Success Then
                hasErrors = True
                userError &= String.Format("{0}{1}", mthResult.ErrorMessage, vbCrLf)
            End If
            mthResult = Nothing

            ' Throwing here turns the collected messages into a single Failed result in the
            ' handler below.
            If hasErrors Then Throw New Exception(userError)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function


#Region "Sales Invoice Export"

    Private Function ExportSalesInvoices() As IMethodResult
        Dim salesIds As IEnumerable(Of Integer)

        ' Distinct ensures each invoice is queried and written once, even when it appears on
        ' several selected rows.
        salesIds = (From row As DataRow In Me._exportData Where RadExtensions.NzInt(row, "TypeId") = Torvovia.Interfaces.IInvoice.InvoiceType.Sales Select RadExtensions.NzInt(row, "Id")).Distinct()

        ' With no sales invoices selected this counts as success and no file is written. The
        ' credit and debit exports behave the same way.
        If salesIds.Count > 0 Then
            Return Me.ExportSalesInvoices(salesIds.ToList)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function
    ''' <summary>
    ''' Collapses the despatches of each order onto its primary despatch. Orders with no primary
    ''' despatch pass through unchanged. If the customer wants a single sales invoice, each
    ''' product and price becomes one row on the primary despatch. For example, product A at
    ''' 1.5000 with 10 units on one despatch and 5 on another becomes one 15 unit row carrying
    ''' the primary row's despatch ref, date and customer.
    ''' </summary>
    Private Function MergeDespatches(salesDt As DataTable) As DataTable
        Dim tempDt As DataTable = salesDt.Clone  'Empty structure of the sales invoice details datatable - Used to hold rows
        Dim retTable As DataTable = salesDt.Clone  'Empty structure of the sales invoice details datatable - used to return results

        For Each grp As IGrouping(Of Object, DataRow) In salesDt.AsEnumerable.GroupBy(Function(row As DataRow) row.Item("OrderNumber"))
            Dim ord As New Order()
            Dim filterArg As New Order.FilterArguments
            Dim mthResult As IMethodResult

            'Get the order object
            filterArg.DeletedDate(">") = Now
            ' Combined with the deleted-date filter, this finds the order by number among
            ' orders whose deleted date is later than now.
            filterArg.OrderNumber("=") = CStr(grp(0).Item("OrderNumber"))
            mthResult = ord.OpenRecordByFilterArguments(filterArg)
            ' A failed order lookup aborts the whole sales export. The exception is caught by
            ' the caller, and no sales file is written.
            If mthResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(mthResult.ErrorMessage)

            Dim primaryDs As DataRow = Nothing  'Holds the primary despatch sheet row

            'Loop through each despatch query the despatch for primary
            For Each row As DataRow In grp
                Dim dsp As New Despatch
                dsp.OpenRecordByDespatchRef(CStr(row.Item("DespatchRef")))

                ' The primary row is the first row in group order whose despatch is flagged
                ' primary. Later rows are not checked.
                If dsp.PrimaryDespatch Then
                    primaryDs = row
                    Exit For
                End If
            Next

            If primaryDs Is Nothing Then
                'Haven't found a primary despatch sheet so output all rows for this group
                For Each row As DataRow In grp
                    tempDt.ImportRow(row)
                Next
                retTable.Merge(tempDt)
                ' Clearing keeps tempDt empty so the next batch does not repeat rows already
                ' merged.
                tempDt.Clear()

            Else
                'Found a primary despatch sheet for this order so import this row and any pallet or handling unit summary rows
                For Each gr As IGrouping(Of Object, DataRow) In grp.GroupBy(Function(chargeRow As DataRow) chargeRow.Item("ProductCode"))
                    ' The customer's setting decides whether lines are aggregated onto the
                    ' primary despatch or passed through unchanged.
                    If ord.Customer.GenerateSingleSalesInvoice Then
                        'Need to output all rows on the primary despatch sheet row but aggregate the pallet or handling unit summary rows
                        For Each pgr As IGrouping(Of Object, DataRow) In gr.GroupBy(Function(chargeRow As DataRow) chargeRow.Item("UnitPrice"))
                            ' tempDt is cleared after every merge, so Rows(0) is always the
                            ' copy of the primary row that was just imported.
                            tempDt.ImportRow(primaryDs)

                            ' Only the product, variety, price and unit columns are
                            ' overwritten. Every other column, including Currency when
                            ' present, keeps the primary row's value.
                            tempDt.Rows(0).Item("UnitPrice") = pgr(0).Item("UnitPrice")
                            tempDt.Rows(0).Item("ProductCode") = pgr(0).Item("ProductCode")
                            tempDt.Rows(0).Item("ProductDescription") = pgr(0).Item("ProductDescription")
                            tempDt.Rows(0).Item("VarietyCode") = pgr(0).Item("VarietyCode")
                            tempDt.Rows(0).Item("VarietyDescription") = pgr(0).Item("VarietyDescription")
                            ' Units from every despatch of the order with this product and
                            ' price are summed into the single output row.
                            tempDt.Rows(0).Item("Units") = (From row As DataRow In pgr Select CInt(row.Item("Units"))).Sum()

                            retTable.Merge(tempDt)
                            tempDt.Clear()
                        Next
                    Else
                        'Just output the rows on the primary despatch sheet row
                        For Each row As DataRow In gr
                            tempDt.ImportRow(row)
                        Next
                        retTable.Merge(tempDt)
                        tempDt.Clear()
                    End If
                Next
                ord = Nothing
            End If
        Next

        Return retTable
    End Function
    Private Function ExportSalesInvoices(invoiceIds As List(Of Integer)) As IMethodResult
        Dim fileName As String
        Dim expData As DataTable

        Try
            expData = New DataTable()
            ' The name is built from the current time down to hundredths of a second,
            ' formatted day-month-two digit year, then hours, minutes, seconds and hundredths.
            ' The IN, CIN and DEB prefixes keep the three files of one run apart.
            fileName = String.Format("IN{0:dd-MM-yy.HHmmssff}.csv", Now())

            For Each id As Integer In invoiceIds
                ' The first merge into the empty table gives it the schema of the query
                ' result.
                expData.Merge(Me.GetSalesInvoiceData(id))
            Next

            'Merge the despatches for orders if the primary despatch flag is set
            If Registry.AppReg(Me._sysArgs).UsePrimaryDespatch Then
                ' Merging runs after every selected invoice has been loaded. Despatches of one
                ' order are grouped even when they come from different invoices.
                expData = Me.MergeDespatches(expData)
            End If

            ' An empty result, including one left empty after merging, is reported as a
            ' failure and no file is created.
            If expData.Rows.Count = 0 Then
                Throw New Exception("Error exporting sales invoices - no data returned. Please ensure the unit price is set for the selected invoices.")
            Else
                Me.CreateCsv(expData, fileName)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Gets a sales invoice data from the database
    ''' </summary>
    ''' <param name="invoiceId">The sales invoice id</param>
    ''' <returns>DataTable containing the data</returns>
    ''' <remarks></remarks>
    Private Function GetSalesInvoiceData(invoiceId As Integer) As DataTable
        Dim sql As String = String.Empty
        Dim args As New List(Of IFilterParameter)
        Dim Currency As String = ""  'Default to no currency selected
        Dim GroupBy As String = ""
        Dim whereCmd As String

        args.Add(New FilterParameter("SalesInvioceID", DbType.Int32, invoiceId))

        If Me._useForex Then
            Currency = ", CurrencyCode AS Currency"
            GroupBy = ", CurrencyCode"
        End If

        whereCmd = Data.CreateWhereFromArrayList(args)

        ' All union parts must list the same columns in the same order. Currency and its GROUP
        ' BY column are inserted into every part at the same position. Column names come from
        ' this first SELECT, and they become the CSV header labels. Style 103 renders the date
        ' as dd/mm/yyyy text.
        sql = "SELECT OrderNumber, DespatchRef, CONVERT(VARCHAR(11), DespatchDate, 103) AS DespatchDate, DestinationCode AS CustomerCode, DestinationDescription AS CustomerName, PONumber AS PurchaseOrder, ProductCode, ProductDescription, VarietyCode, VarietyDescription" & Currency & ", CAST(UnitPrice AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
              " FROM vw_DespatchSalesInvoice" & whereCmd & _
              " GROUP BY OrderNumber, DespatchRef, DespatchDate, DestinationCode, DestinationDescription, PONumber, ProductCode, ProductDescription, VarietyCode, VarietyDescription" & GroupBy & ", UnitPrice"

        ' The price filter is added only after the product query's WHERE clause has been
        ' built. The pallet and handling unit summary parts therefore only return rows with
        ' UnitPrice above zero, while the product part returns rows at any price.
        args.Add(New FilterParameter("UnitPrice", DbType.Int32, 0, ">"))
        whereCmd = Data.CreateWhereFromArrayList(args)
        ' Pallet types are reported as products with blank variety columns so their rows line
        ' up with the product rows.
        sql &= " UNION ALL " & _
               " SELECT OrderNumber, DespatchRef, CONVERT(VARCHAR(11), DespatchDate, 103) AS DespatchDate, DestinationCode AS CustomerCode, DestinationDescription AS CustomerName, PONumber AS PurchaseOrder, PalletTypeCode AS ProductCode, PalletTypeDescription AS ProductDescription, '' AS VarietyCode, '' AS VarietyDescription" & Currency & ", CAST(UnitPrice AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
               " FROM vw_DespatchSalesInvoicePalletSummary" & whereCmd & _
               " GROUP BY OrderNumber, DespatchRef, DespatchDate, DestinationCode, DestinationDescription, PONumber, PalletTypeCode, PalletTypeDescription" & GroupBy & ", UnitPrice"

        sql &= " UNION ALL " & _
               " SELECT OrderNumber, DespatchRef, CONVERT(VARCHAR(11), DespatchDate, 103) AS DespatchDate, DestinationCode AS CustomerCode, DestinationDescription AS CustomerName, PONumber AS PurchaseOrder, HandlingUnitCode AS ProductCode, HandlingUnitDescription AS ProductDescription, '' AS VarietyCode, '' AS VarietyDescription" & Currency & ", CAST(UnitPrice AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
               " FROM vw_DespatchSalesInvoiceHandlingUnitSummary" & whereCmd & _
               " GROUP BY OrderNumber, DespatchRef, DespatchDate, DestinationCode, DestinationDescription, PONumber, HandlingUnitCode, HandlingUnitDescription" & GroupBy & ", UnitPrice"

        Return Me.GetExportData(sql, args)
    End Function

#End Region

#Region "Credit Notes Export"

    Private Function ExportCreditInvoices() As IMethodResult
        Dim creditIds As IEnumerable(Of Integer)

        creditIds = (From row As DataRow In Me._exportData Where RadExtensions.NzInt(row, "TypeId") = Torvovia.Interfaces.IInvoice.InvoiceType.CreditNote Select RadExtensions.NzInt(row, "Id")).Distinct()
        If creditIds.Count > 0 Then
            Return Me.ExportCreditInvoices(creditIds.ToList)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function
    Private Function ExportCreditInvoices(creditIds As List(Of Integer)) As IMethodResult
        Dim fileName As String
        Dim expData As DataTable

        Try
            expData = New DataTable()
            fileName = String.Format("CIN{0:dd-MM-yy.HHmmssff}.csv", Now())

            For Each id As Integer In creditIds
                expData.Merge(Me.GetCreditInvoiceData(id))
            Next

            If expData.Rows.Count = 0 Then
                Throw New Exception("Error exporting credit invoices - no data returned. Please ensure the credit rate is set for the selected credits.")
            Else
                Me.CreateCsv(expData, fileName)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Gets a credit note invoice data from the database
    ''' </summary>
    ''' <param name="creditId">The credit note id</param>
    ''' <returns>DataTable containing the data</returns>
    ''' <remarks></remarks>
    Private Function GetCreditInvoiceData(creditId As Integer) As DataTable
        Dim sql As String = String.Empty
        Dim args As New List(Of IFilterParameter)
        Dim Currency As String = ""  'Default to no currency selected
        Dim GroupBy As String = ""
        Dim whereCmd As String

        args.Add(New FilterParameter("CreditNoteID", DbType.Int32, creditId))
        args.Add(New FilterParameter("CreditRate", DbType.Int32, 0, ">"))

        If Me._useForex Then
            Currency = ", CurrencyCode AS Currency"
            GroupBy = ", CurrencyCode"
        End If

        whereCmd = Data.CreateWhereFromArrayList(args)

        ' The CreditRate filter was added before the WHERE clause was built, so it applies to
        ' all three parts of the credit query. Rows with no positive credit rate are never
        ' exported.
        sql = "SELECT OrderNumber, CreditRef, CONVERT(VARCHAR(11), CreditDate, 103) AS CreditDate, SourceCode AS CustomerCode, SourceDescription AS CustomerName, PONumber AS PurchaseOrder, ProductCode, ProductDescription, VarietyCode, VarietyDescription" & Currency & ", CAST(CreditRate AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
              " FROM vw_CreditNoteSale" & whereCmd & _
              " GROUP BY OrderNumber, CreditRef, CreditDate, SourceCode, SourceDescription, PONumber, ProductCode, ProductDescription, VarietyCode, VarietyDescription" & GroupBy & ", CreditRate"

        sql &= " UNION ALL " & _
               " SELECT OrderNumber, CreditRef, CONVERT(VARCHAR(11), CreditDate, 103) AS CreditDate, SourceCode AS CustomerCode, SourceDescription AS CustomerName, PONumber AS PurchaseOrder, ProductNumber AS ProductCode, ProductDescription, '' AS VarietyCode, '' AS VarietyDescription" & Currency & ", CAST(CreditRate AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
               " FROM vw_CreditNotePalletSummary" & whereCmd & _
               " GROUP BY OrderNumber, CreditRef, CreditDate, SourceCode, SourceDescription, PONumber, ProductNumber, ProductDescription" & GroupBy & ", CreditRate"

        sql &= " UNION ALL " & _
               " SELECT OrderNumber, CreditRef, CONVERT(VARCHAR(11), CreditDate, 103) AS CreditDate, SourceCode AS CustomerCode, SourceDescription AS CustomerName, PONumber AS PurchaseOrder, ProductNumber AS ProductCode, ProductDescription, '' AS VarietyCode, '' AS VarietyDescription" & Currency & ", CAST(CreditRate AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
               " FROM vw_CreditNoteHandlingUnitSummary" & whereCmd & _
               " GROUP BY OrderNumber, CreditRef, CreditDate, SourceCode, SourceDescription, PONumber, ProductNumber, ProductDescription" & GroupBy & ", CreditRate"

        Return Me.GetExportData(sql, args)
    End Function

#End Region

#Region "Debit Note Export"

    Private Function ExportDebitInvoices() As IMethodResult
        Dim debitIds As IEnumerable(Of Integer)

        debitIds = (From row As DataRow In Me._exportData Where RadExtensions.NzInt(row, "TypeId") = Torvovia.Interfaces.IInvoice.InvoiceType.DebitNote Select RadExtensions.NzInt(row, "Id")).Distinct()
        If debitIds.Count > 0 Then
            Return Me.ExportDebitInvoices(debitIds.ToList)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function
    Private Function ExportDebitInvoices(debitIds As List(Of Integer)) As IMethodResult
        Dim fileName As String
        Dim expData As DataTable

        Try
            expData = New DataTable()
            fileName = String.Format("DEB{0:dd-MM-yy.HHmmssff}.csv", Now())

            For Each id As Integer In debitIds
                expData.Merge(Me.GetDebitInvoiceData(id))
            Next

            If expData.Rows.Count = 0 Then
                Throw New Exception("Error exporting debit invoices - no data returned. Please ensure the debit rate is set for the selected debits.")
            Else
                Me.CreateCsv(expData, fileName)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Gets a debit note invoice data from the database
    ''' </summary>
    ''' <param name="debitId">The debit note id</param>
    ''' <returns>DataTable containing the data</returns>
    ''' <remarks></remarks>
    Private Function GetDebitInvoiceData(debitId As Integer) As DataTable
        Dim sql As String = String.Empty
        Dim args As New List(Of IFilterParameter)
        Dim Currency As String = ""  'Default to no currency selected
        Dim GroupBy As String = ""
        Dim whereCmd As String

        args.Add(New FilterParameter("DebitNoteID", DbType.Int32, debitId))
        args.Add(New FilterParameter("DebitRate", DbType.Int32, 0, ">"))

        If Me._useForex Then
            Currency = ", CurrencyCode AS Currency"
            GroupBy = ", CurrencyCode"
        End If

        whereCmd = Data.CreateWhereFromArrayList(args)

        ' Debit notes take only product lines. There are no pallet or handling unit parts.
        sql = "SELECT OrderNumber, DebitRef, CONVERT(VARCHAR(11), DebitDate, 103) AS DebitDate, SourceCode AS CustomerCode, SourceDescription AS CustomerName, PONumber AS PurchaseOrder, ProductCode, ProductDescription, VarietyCode, VarietyDescription" & Currency & ", CAST(DebitRate AS Decimal(18,4)) AS UnitPrice, SUM(Quantity) AS Units" & _
              " FROM vw_DebitNoteSale" & whereCmd & _
              " GROUP BY OrderNumber, DebitRef, DebitDate, SourceCode, SourceDescription, PONumber, ProductCode, ProductDescription, VarietyCode, VarietyDescription" & GroupBy & ", DebitRate"

        Return Me.GetExportData(sql, args)
    End Function

#End Region

#Region "Helpers"
    ''' <summary>
    ''' Opens a sql command; executes it and returns the results
    ''' </summary>
    ''' <param name="commandText">String containing command text</param>
    ''' <param name="args">Filter arguments</param>
    ''' <returns>DataTable containing the results</returns>
    ''' <remarks></remarks>
    Private Function GetExportData(commandText As String, args As List(Of IFilterParameter)) As DataTable
        ' The command is disposed once the query has been executed and its results loaded into
        ' the table.
        Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me._sysArgs, Nothing, args, commandText, "", "")
            Return Data.ExecuteDataTable(Me._sysArgs, Nothing, cmd)
        End Using
    End Function
    ''' <summary>
    ''' Creates the CSV file based on the table data supplied
    ''' </summary>
    ''' <param name="dt">DataTable containing the data</param>
    ''' <param name="fileName">String containing the filename</param>
    ''' <remarks></remarks>
    Private Sub CreateCsv(dt As DataTable, fileName As String)
        Dim csvFile As IMethodResult
        Dim exportDs As New DataSet  'Will be used to store the final datatable for the export

        Dim hdrDt As DataTable = Me.CreateHeaderTable(dt)   'Create the header label table to be used as the header when exporting
        hdrDt.TableName = CsvFileWriter.HeaderTableName 'Set the tablename
        ' This renames the caller's table. CsvFileWriter locates the header and detail tables
        ' by these names.
        dt.TableName = CsvFileWriter.DetailTableName    'Set the table name for the details table

        exportDs.Tables.Add(hdrDt) 'Merge the header table into the export dataset
        ' Tables.Add throws if the table already belongs to another DataSet. The tables built
        ' by the export methods are standalone.
        exportDs.Tables.Add(dt) 'Merge the data into the export dataset

        csvFile = (New CsvFileWriter(exportDs, Me._exportFolder, fileName)).CreateCsvFile()

        ' A write failure is raised here so the calling export method reports it as its own
        ' failed result.
        If csvFile.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(csvFile.ErrorMessage)
    End Sub
    ''' <summary>
    ''' Creates an output table and adds the column headings from the export table
    ''' </summary>
    ''' <param name="dt">The export table</param>
    ''' <returns>Datatable containing the column labels attached</returns>
    ''' <remarks></remarks>
    Private Function CreateHeaderTable(dt As DataTable) As DataTable
        ' Builds a one-row table whose columns and single row both hold the detail table's
        ' captions, giving CsvFileWriter a header row.
        Dim aTable As New DataTable
        Dim dr As DataRow

        'Setup the column headings
        For Each cd As DataColumn In dt.Columns
            ' Every column is typed as String so the caption text fits whatever the source
            ' column type is. A duplicate caption would make Columns.Add throw.
            aTable.Columns.Add(cd.Caption).DataType = GetType(String)
        Next

        'Create a new datarow in the datatable to hold the column caption headings
        dr = aTable.NewRow()
        For i = 0 To dt.Columns.Count - 1
            dr(i) = dt.Columns(i).Caption
        Next

        'Add the datarow as the last row in the table
        aTable.Rows.Add(dr)

        'Return the table 
        Return aTable
    End Function
#End Region

End Class
