' Builds a MYOB sales-invoice CSV from a table of invoice line ids. Export reads the export folder
' from the application registry and validates the folder and the input. GetMyobExportData then
' loads the matching invoice lines and enriches them in a fixed order: GL codes replace codes,
' despatch freight rows are added, pallet and handling-unit lines are moved to their GL accounts,
' and each line gets GST, a date and credit or debit details. The rows are trimmed to MYOB
' columns, renamed and summed per invoice and account before one timestamped file is written.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class MyobExport
    Implements IAccountingExport

    ''' <summary>
    ''' Passed to every business object and registry lookup this export creates.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Set from the registry on each Export call; validateData appends a trailing backslash and
    ''' checks the folder exists before any file is written.
    ''' </summary>
    Private _exportFolder As String
    Private _exportData As DataTable
    Private _filename As String


    Public Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs

    End Sub


    ''' <summary>
    ''' Returns Success only after the CSV is written; validation failures and any exception from
    ''' lookups or writing come back as a SystemError result carrying the exception message. The
    ''' folder is read before the Try block.
    ''' </summary>
    Public Function Export(ByVal exportData As DataTable) As Torvovia.Interfaces.IMethodResult Implements IAccountingExport.Export

        _exportFolder = Registry.AppReg(_sysArgs).InvoiceExportFolder

        Try

            ' Has to follow the registry read, because it checks and normalises _exportFolder.
            validateData(exportData)

            Dim myobData As DataTable = Me.GetMyobExportData(exportData)

            Me.ExportSalesInvoice(myobData)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception

            Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, ex.Message)
        End Try

    End Function


    Private Function GetMyobExportData(ByVal exportData As DataTable) As DataTable

        Dim args As New CreditNote.FilterArguments
        ' DeletedDate > Now keeps only notes not yet deleted; this filter and debitArgs are built
        ' once and only their reference is changed for each row below.
        args.DeletedDate(">") = Now

        Dim debitArgs As New DebitNote.FilterArguments
        debitArgs.DeletedDate(">") = Now

        Dim filterArgs As New vw_InvoiceLinesExport.FilterArguments
        ' One Id per input row; lines with zero or negative quantity are left out.
        filterArgs.Ids("=") = exportData.AsEnumerable.Select(Function(s) s.NzInt("Id")).ToList
        filterArgs.Quantity(">") = 0


        Dim data As DataTable = New vw_InvoiceLinesExport(_sysArgs, Nothing).ListAsDataTable(filterArgs, False)

        ' A single GSTRate object is reloaded for every taxed line in the loop below.
        Dim gSTRate As New GSTRate()

        'Add gst details
        UpdateCodes(data)

        ' Added before the freight rows are created, so rows copied from existing lines already
        ' carry these columns.
        data.Columns.AddRange({New DataColumn("GST Code") With {.DefaultValue = ""},
                               New DataColumn("Inc-GST Amount") With {.DefaultValue = ""},
                               New DataColumn("Date") With {.DefaultValue = ""}})

        ' Runs before the GST loop, so the added freight rows also get GST, a date and credit
        ' handling.
        AddDispatchFreightPalletHUnitCostData(data)

        For Each row As DataRow In data.Rows

            If row.Item("GSTApplicable") Then

                Dim gstRateArgs As New GSTRate.FilterArguments
                ' The rate period matches when StartDate <= InvoiceDate <= EndDate, the same
                ' inclusive bounds as GSTRate.GetGstRateByDate.
                gstRateArgs.StartDate("<=") = row.Item("InvoiceDate")
                gstRateArgs.EndDate(">=") = row.Item("InvoiceDate")

                ' Loads the rate period covering this invoice date into the shared gSTRate object.
                gSTRate.OpenRecordByFilterArguments(gstRateArgs)

                'Amount exc gst
                row.Item("GstAmount") = CDec(row.Item("Amount")) * (gSTRate.Rate / 100)

                ' Example: Amount 250 at Rate 10 gives GstAmount 25 and GST Code S10. Inc-GST
                ' Amount holds 1 for taxed lines and 0 otherwise. Convert.ToInt32 rounds halves to
                ' even, so a rate of 12.5 gives S12.
                row.Item("Inc-GST Amount") = 1
                row.Item("GST Code") = $"S{Convert.ToInt32(gSTRate.Rate)}"

            Else
                row.Item("GstAmount") = 0.0
                row.Item("Inc-GST Amount") = 0
            End If

            ' An empty order date stays as EmptyDateValue; any other date becomes a short date
            ' string in the current culture. The credit and debit branches may overwrite it.
            row("Date") = If(CDate(row.Item("OrderDate")) = Torvovia.Interfaces.Constants.EmptyDateValue, Torvovia.Interfaces.Constants.EmptyDateValue, CDate(row.Item("OrderDate")).ToShortDateString)

            ' Result = 1 means a matching undeleted credit note was opened; otherwise OrderNumber
            ' and Date keep the values from the view.
            If row.Item("TypeId") = BusinessObjects.Util.InvoiceType.CreditInvoice Then 'Credit
                args.CreditRef("=") = row("InvoiceNumber")
                Dim credit As New CreditNote(_sysArgs)
                If credit.OpenRecordByFilterArguments(args).Result = 1 Then
                    row("OrderNumber") = credit.Order.OrderNumber
                    row("Date") = credit.CreditDate
                End If
                credit = Nothing

                ' Negated after the lookup. Example: Amount 100 with GST 10 becomes -100 and -10,
                ' so credit lines subtract when SeparateInvoiceData sums per account.
                row.Item("Amount") *= -1
                row.Item("GSTAmount") *= -1


            End If

            ' Same lookup as for credits, by DebitRef, but debit amounts keep their sign.
            If row.Item("TypeId") = BusinessObjects.Util.InvoiceType.DebitInvoice Then 'Debit
                debitArgs.DebitRef("=") = row("InvoiceNumber")
                Dim debit As New DebitNote(_sysArgs)
                If debit.OpenRecordByFilterArguments(debitArgs).Result = 1 Then
                    row("OrderNumber") = debit.Order.OrderNumber
                    row("Date") = debit.DebitDate
                End If
                debit = Nothing

                row.Item("Amount") = row.Item("Amount")
                row.Item("GSTAmount") = row.Item("GSTAmount")


            End If

        Next


        ' MYOB columns that nothing below fills, so they stay empty.
        data.Columns.AddRange({New DataColumn("Name on Card") With {.DefaultValue = ""},
                                New DataColumn("Card Number") With {.DefaultValue = ""},
                                New DataColumn("Record ID") With {.DefaultValue = ""}})

        'select only required columns
        Dim view As New DataView(data)
        ' Sorting keeps each order number's rows together, and SeparateInvoiceData emits invoices
        ' in the order their first row appears.
        view.Sort = "OrderNumber asc, typeId asc"
        data = view.ToTable(False, {"Account", "Amount", "AccountDescription", "Code", "Name on Card", "Card Number", "Record Id", "OrderNumber", "GstAmount", "Customer", "GST Code", "Inc-GST Amount", "Date", "TypeId"})

        ' Has to run before SeparateInvoiceData, which reads only the renamed columns.
        RenameColumns(data)

        data = SeparateInvoiceData(data)

        Return data

    End Function


    ''' <summary>
    ''' Code takes GLCode when GLCode is neither DBNull nor empty; otherwise Code keeps its value
    ''' from the view.
    ''' </summary>
    Private Sub UpdateCodes(ByRef data As DataTable)
        For Each row As DataRow In data.Rows

            row.Item("Code") = If(Not IsDBNull(row.Item("GLCode")) AndAlso row.Item("GLCode") <> "", row.Item("GLCode"), row.Item("Code"))

        Next

    End Sub

    ''' <summary>
    ''' Adds a freight row per despatch with a transport cost, then moves lines whose ProductCode
    ''' matches a pallet or handling-unit code onto the configured GL accounts.
    ''' </summary>
    Private Sub AddDispatchFreightPalletHUnitCostData(ByRef data As DataTable)

        'Dispatch, frieght, palletty & Handling units
        'These extra costs occur during credits but for the sake of less code we are sharing the same cost accounts as the despatches
        'The only diffrent will be tahy the amounts calc for credits are taken from the credit table and added to the pallet and handling unit merge tables to be calculated in the below loop


        'LoadSettings
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        ' Empty registry settings fall back to "N/A", so the affected rows carry that account text
        ' instead of a blank.
        Dim huCode As String = If(String.IsNullOrEmpty(appReg.HandlingUnitGLCode), "N/A", appReg.HandlingUnitGLCode)
        Dim huDescription As String = If(String.IsNullOrEmpty(appReg.HandlingUnitGLDescription), "N/A", appReg.HandlingUnitGLDescription)
        Dim palletCode As String = If(String.IsNullOrEmpty(appReg.PalletGLCode), "N/A", appReg.PalletGLCode)
        Dim palletDescription As String = If(String.IsNullOrEmpty(appReg.PalletGLDescription), "N/A", appReg.PalletGLDescription)
        Dim freightCode As String = If(String.IsNullOrEmpty(appReg.FreightGLCode), "N/A", appReg.FreightGLCode)
        Dim freightDescription As String = If(String.IsNullOrEmpty(appReg.FreightGLDescription), "N/A", appReg.FreightGLDescription)
        appReg = Nothing

        Dim palletTable As DataTable = Nothing
        Dim handlingUnitTable As DataTable = Nothing

        ' GroupBy buffers the whole table before the first group is returned, so freight rows
        ' added inside the loop are neither grouped nor break the enumeration. Only Reference is a
        ' Key property, so rows group by InvoiceNumber alone and Type is the TypeId of the first
        ' row seen.
        For Each group In data.AsEnumerable.GroupBy(Function(g) New With {Key .Reference = g.Item("InvoiceNumber"),
                                                            .Type = g.Item("TypeId")})

            Select Case group.Key.Type

                ' TypeId is compared with the string "1", not a number.
                Case "1" 'Despatch

                    Dim dispatch As New Despatch(_sysArgs)

                    If dispatch.OpenRecordByDespatchRef(group.Key.Reference).Result = 1 Then


                        Dim palletTableL As DataTable = dispatch.GetDespatchPalletDatasource(dispatch.ID)
                        Dim handlingUnitTableL As DataTable = dispatch.GetDespatchHandlingUnitDatasource(dispatch.ID)

                        ' The first table found supplies the schema; every later table, including
                        ' the first, is merged into it.
                        If palletTable Is Nothing Then palletTable = palletTableL.Clone
                        If handlingUnitTable Is Nothing Then handlingUnitTable = handlingUnitTableL.Clone

                        palletTable.Merge(palletTableL)
                        handlingUnitTable.Merge(handlingUnitTableL)

                    End If

                    ' TransportCost is read whether or not the despatch was opened.
                    Dim transportCost As Decimal = dispatch.TransportCost

                    dispatch = Nothing

                    If transportCost > 0 Then
                        Dim row As DataRow = data.NewRow
                        ' The freight row copies the group's first line. A blank ProductCode keeps
                        ' the matching loop below from moving it to a pallet or handling-unit
                        ' account.
                        row.ItemArray = group.First.ItemArray.Clone
                        row.Item("ProductCode") = ""

                        row.Item("Account") = freightCode
                        row.Item("AccountDescription") = freightDescription

                        row.Item("Amount") = transportCost

                        data.Rows.Add(row)

                    End If


                ' For credits, pallet and handling-unit lines come from the credit note summary
                ' views rather than a despatch.
                Case "2" 'Credit

                    Dim args As New vw_CreditNoteHandlingUnitSummary.FilterArguments
                    args.CreditRef("=") = group.Key.Reference
                    args.DeletedDate(">") = Now


                    Dim palletArgs As New vw_CreditNotePalletSummary.FilterArguments
                    palletArgs.CreditRef("=") = group.Key.Reference
                    palletArgs.DeletedDate(">") = Now

                    Dim huTable As DataTable = New vw_CreditNoteHandlingUnitSummary(_sysArgs, Nothing).ListAsDataTable(args)
                    Dim palTable As DataTable = New vw_CreditNotePalletSummary(_sysArgs, Nothing).ListAsDataTable(palletArgs)

                    If palletTable Is Nothing Then
                        palletTable = palTable.Clone
                        ' The rename lets the matching loop find credit codes under the same
                        ' column name as despatch pallet codes.
                        palTable.Columns("ProductNumber").ColumnName = "PalletTypeCode"
                    Else
                        palTable.Columns("ProductNumber").ColumnName = "PalletTypeCode"
                    End If

                    If handlingUnitTable Is Nothing Then
                        handlingUnitTable = huTable.Clone
                        huTable.Columns("ProductNumber").ColumnName = "HandlingUnitCode"
                    Else
                        huTable.Columns("ProductNumber").ColumnName = "HandlingUnitCode"
                    End If

                    palletTable.Merge(palTable)
                    handlingUnitTable.Merge(huTable)

            End Select

        Next

        ' Covers every line, including the added freight rows. The handling-unit check runs after
        ' the pallet check, so a code found in both tables ends on the handling-unit account.
        For Each drDispatchDetail In data.Rows

            If palletTable IsNot Nothing AndAlso palletTable.Rows.Count > 0 Then
                For Each drPallet In palletTable.Rows
                    If CStr(drDispatchDetail("ProductCode")) = CStr(drPallet("PalletTypeCode")) Then
                        drDispatchDetail("Account") = palletCode
                        drDispatchDetail("AccountDescription") = palletDescription
                    End If
                Next
            End If

            If handlingUnitTable IsNot Nothing AndAlso handlingUnitTable.Rows.Count > 0 Then
                For Each drHU In handlingUnitTable.Rows
                    If CStr(drDispatchDetail("ProductCode")) = CStr(drHU("HandlingUnitCode")) Then
                        drDispatchDetail("Account") = huCode
                        drDispatchDetail("AccountDescription") = huDescription
                    End If

                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Gives the MYOB header names; every source column named here must have been kept by the
    ''' ToTable call.
    ''' </summary>
    Private Sub RenameColumns(ByRef data As DataTable)

        data.Columns("Account").ColumnName = "Account No."

        data.Columns("AccountDescription").ColumnName = "Description"

        data.Columns("Code").ColumnName = "Card ID"

        data.Columns("OrderNumber").ColumnName = "Invoice No."
        data.Columns("GstAmount").ColumnName = "GST Amount"
        data.Columns("Customer").ColumnName = "Co./Last Name"

    End Sub

    ''' <summary>
    ''' Collapses lines into one row per invoice number and account, with Amount and GST Amount
    ''' summed, and a blank row after each invoice.
    ''' </summary>
    Private Function SeparateInvoiceData(ByVal data As DataTable) As DataTable

        Dim myobTable As DataTable = data.Clone

        For Each inv In data.AsEnumerable.GroupBy(Function(g) g.Item("Invoice No."))

            ' Only Account is a Key property, so within an invoice the lines group by account
            ' alone. Example: lines of 50 and 30 on one account give one row of 80.
            For Each group In inv.AsEnumerable.GroupBy(Function(g) New With {Key .Account = g.Item("Account No."),
                                                        .TypeId = g.Item("TypeId")})

                Dim row As DataRow = myobTable.NewRow
                ' Starts from the first row of the whole table, so columns not set below, such as
                ' TypeId and the card columns, take that row's values.
                row.ItemArray = data.Rows(0).ItemArray.Clone

                row.Item("Account No.") = group.Key.Account

                row.Item("Amount") = group.AsEnumerable.Sum(Function(s) s.NzDec("Amount"))

                row.Item("Description") = group(0).Item("Description")

                row.Item("Card ID") = group(0).Item("Card ID")
                row.Item("Invoice No.") = inv.Key

                row.Item("GST Amount") = group.AsEnumerable.Sum(Function(s) s.NzDec("GST Amount"))
                row.Item("Co./Last Name") = group(0).Item("Co./Last Name")

                row.Item("GST Code") = group(0).Item("GST Code")
                row.Item("Inc-GST Amount") = group(0).Item("Inc-GST Amount")

                ' Date is parsed again with CDate, so it must hold a value CDate can read.
                row.Item("Date") = CDate(group(0).Item("Date")).ToShortDateString

                myobTable.Rows.Add(row)

            Next

            ' The all-empty row marks the end of each invoice's lines in the CSV.
            myobTable.Rows.Add()

        Next

        Return myobTable

    End Function


    Private Sub ExportSalesInvoice(ByVal salesData As DataTable)

        ' The name is stamped to the second, so two exports in the same second target the same
        ' file.
        Dim file As String = IO.Path.Combine(_exportFolder, $"Sales Invoice - INV{Now:yyMMddHHmmss}.csv")

        ' TypeId is used only for grouping and is dropped before writing.
        salesData.Columns.Remove("TypeId")
        DataTableToCSV(salesData, file, Nothing)

    End Sub

    ''' <summary>
    ''' Negates Amount and GST Amount for every row before writing, then drops TypeId as the sales
    ''' export does.
    ''' </summary>
    Private Sub ExportCreditInvoice(ByVal creditData As DataTable)
        Dim file As String = IO.Path.Combine(_exportFolder, $"Sales Invoice Credit - INV{Now:yyMMddHHmmss}.csv")

        For Each row In creditData.Rows
            row("Amount") *= -1
            row("GST Amount") *= -1
        Next

        creditData.Columns.Remove("TypeId")
        DataTableToCSV(creditData, file, Nothing)

    End Sub

    ''' <summary>
    ''' Same steps as the credit export, with a separate file name.
    ''' </summary>
    Private Sub ExportDebitInvoice(ByVal debitData As DataTable)
        Dim file As String = IO.Path.Combine(_exportFolder, $"Sales Invoice Debit - INV{Now:yyMMddHHmmss}.csv")

        For Each row In debitData.Rows
            row("Amount") *= -1
            row("GST Amount") *= -1
        Next

        debitData.Columns.Remove("TypeId")
        DataTableToCSV(debitData, file, Nothing)

    End Sub

    ''' <summary>
    ''' Checks run in this order: folder set, backslash appended, folder exists, data present, data
    ''' non-empty. Each failure throws a message that Export returns as its error.
    ''' </summary>
    Private Sub validateData(ByVal exportData As DataTable)

        Dim err As String = $"Export completed with errors:{vbCrLf}{vbCrLf}"

        If String.IsNullOrEmpty(_exportFolder) Then Throw New Exception("Please set the MYOB export file path")
        ' Compares only the last character, so a folder already ending in "\" is left unchanged.
        If Right(_exportFolder, 1) <> "\" Then _exportFolder &= "\"
        If Not IO.Directory.Exists(_exportFolder) Then Throw New Exception($"Unable to locate file path {_exportFolder}")

        If exportData Is Nothing Then Throw New Exception($"Error fetching data: {err}")

        If exportData.Rows.Count = 0 Then Throw New Exception("No data returned for export.")

    End Sub

    ''' <summary>
    ''' Builds a DataSet with a schema-only header table and a full copy of the rows, named with
    ''' CsvFileWriter's table names, then writes to _exportFolder under _filename and throws the
    ''' writer's message on failure.
    ''' </summary>
    Private Sub CreateCsvFile(ByVal dt As DataTable)

        Dim ds As New DataSet

        Dim headers As DataTable
        Dim details As DataTable

        headers = dt.Clone
        details = dt.Copy

        headers.TableName = DorleZa.BusinessObjects.CsvFileWriter.HeaderTableName
        details.TableName = DorleZa.BusinessObjects.CsvFileWriter.DetailTableName

        ds.Tables.Add(headers)
        ds.Tables.Add(details)

        'create csv file
        Dim result As IMethodResult = New DorleZa.BusinessObjects.CsvFileWriter(ds, _exportFolder, _filename).CreateCsvFile()

        If result.Result <> IMethodResult.MethodResultStatus.Success Then

            Throw New Exception(result.ErrorMessage)

        End If

    End Sub

    Sub thing()

    End Sub

End Class
