' Exports packaging-material stock movements as item journal lines, one post per packaging
' material. ExportPackagingConsumption reads unexported transaction rows and preloads dimension
' rows for their packruns into a shared field. It then groups rows by material and builds lines
' through BulkCalculateLines or ManualAdjustmentLines, which share a ByRef line counter. Each post
' wraps the journal payload inside an outer envelope. Only groups that post successfully are
' flagged as exported, and the last export date advances only when every group succeeds.
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport
Imports DorleZa.Interfaces
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class BcPackagingConsumption
    Inherits BcExportBase

    ''' <summary>
    ''' Dimension rows keyed by PackrunId, filled by LoadPackagingLineDetails before any line is
    ''' built and read by BulkCalculateLines; Merge adds to whatever rows the field already holds.
    ''' </summary>
    Private _packagingLineDetails As New DataTable
    Private Const TemplateName As String = "ITEM"
    Private Const BatchName As String = "Freshpack"


#Region " Constructors "

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal invoiceData As DataTable,
                   ByVal token As String,
                   ByVal apiUrl As String,
                   ByVal companyName As String)

        MyBase.New(sysArgs, invoiceData, token, apiUrl, companyName)

    End Sub

#End Region

#Region " Export "

    Public Function ExportPackagingConsumption(fromDate As Date) As IMethodResult

        Dim dt = FetchExportData(fromDate)

        ' With no rows, success is returned without advancing the last export date.
        If dt.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ' Reference holds the packrun id, so CInt requires every non-empty Reference to be
        ' numeric.
        Dim packrunIds = dt.AsEnumerable _
                           .Where(Function(row) Not String.IsNullOrEmpty(row("Reference").ToString)) _
                           .Select(Function(row) CInt(row("Reference"))) _
                           .AsEnumerable _
                           .Distinct
        Dim errorList As New List(Of String)

        ' Must run before the loop, because BulkCalculateLines looks up each packrun's
        ' SubVarietyCode here.
        LoadPackagingLineDetails(packrunIds)

        'group packaging consumption to packaging material
        For Each par In dt.AsEnumerable.GroupBy(Function(row) New With {Key .Id = row.NzInt("PackagingMaterialId")})

            ' The counter restarts at 1 per material but continues across both trans types, e.g.
            ' two bulk lines get 10000 and 20000, then the first manual line gets 30000.
            Dim lineNumber As Integer = 1
            Dim newDt = par.CopyToDataTable
            Dim packagingCode = newDt.AsEnumerable(0).Item("PackagingMaterialCode").ToString
            Dim packagingName = newDt.AsEnumerable(0).Item("PackagingMaterialDescription").ToString


            Dim _packagingLines As New List(Of PackagingConsumptionPayloadLine)
            'grouping them in their line types, where there will be different result
            For Each tt In newDt.AsEnumerable.GroupBy(Function(row) CInt(row("TransTypeId")))

                ' Only these two trans types produce lines; rows of other types produce none, yet
                ' their ids are still included when the group is flagged as exported.
                Select Case tt.Key
                    Case TransType.TransTypeIndex.BulkCalculateAdjustment
                        _packagingLines.AddRange(BulkCalculateLines(tt.CopyToDataTable, lineNumber))
                    Case TransType.TransTypeIndex.ManualAdjustment
                        _packagingLines.AddRange(ManualAdjustmentLines(tt.CopyToDataTable, lineNumber))
                End Select
            Next
            'remove all zero payload lines
            For i = _packagingLines.Count - 1 To 0 Step -1
                ' The loop runs backwards so RemoveAt does not shift entries not yet visited.
                If _packagingLines(i).quantity = 0 Then _packagingLines.RemoveAt(i)
            Next

            'set the payload and api call here
            Dim linePayload = JsonConvert.ToString(JsonConvert.SerializeObject(New PackagingConsumptionPayload With {.templateName = TemplateName, .batchName = BatchName, .itemjournalLines = _packagingLines}))
            Dim consumptionObject As New BcPackagingConsumptionJson With {.type = "Item Journal", .payload = _payloadReplacePlaceholder, .reference = Date.Now.ToString("yyyy MM dd HH:mm:ss")}
            Dim JsonString = JsonConvert.SerializeObject(consumptionObject, Formatting.Indented).Replace(_payloadReplacePlaceholder, linePayload.Substring(1, linePayload.Length - 2))
            Dim postResult = Post(JsonString, "integrationTransactions", "")

            'errors
            If postResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errorList.Add($"{packagingCode} - {postResult.ErrorMessage}")
                Continue For
            End If

            'set the transaction records Exported to true since they have been exported
            SetTransactionsToExported(par.Select(Function(row) row.NzInt("TransPackagingMaterialInventoryId")).Distinct.AsEnumerable)
        Next


        ' Materials that posted before or after a failure stay flagged, but the export date is not
        ' moved.
        If errorList.Any Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Join(vbNewLine, errorList))

        'update the packaging material last export date
        Registry.AppReg(_sysArgs).PackagingMaterialLastExportDate = _sysArgs.GetServerDate

        'returning success
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Builds one line per packrun (Reference); material, trans type and cost come from the first
    ''' row of the table.
    ''' </summary>
    Private Function BulkCalculateLines(dt As DataTable, ByRef lineNumber As Integer) As List(Of PackagingConsumptionPayloadLine)

        Dim lines As New List(Of PackagingConsumptionPayloadLine)

        Dim packagingMaterialCode = dt.AsEnumerable(0).Item("PackagingMaterialCode").ToString
        Dim packagingMaterialDescription = dt.AsEnumerable(0).Item("PackagingMaterialDescription").ToString
        Dim transTypeCode = dt.AsEnumerable(0).Item("TransTypeCode").ToString
        Dim costPerItem = CDec(dt.AsEnumerable(0).Item("CostPerItem"))

        For Each ig In dt.AsEnumerable.GroupBy(Function(row) row.Item("Reference").ToString)
            Dim line As New PackagingConsumptionPayloadLine

            Dim newDt = ig.CopyToDataTable
            Dim stock = PayloadLineAvailableStock(newDt)


            ' Depends on LoadPackagingLineDetails having loaded this packrun, since lineDetails(0)
            ' is read below.
            Dim lineDetails = _packagingLineDetails.AsEnumerable.Where(Function(row) CInt(ig.Key) = CInt(row("PackrunId")))

            Dim facilityCode = ig.First.Item("FacilityCode").ToString
            Dim binCode = ig.First.Item("PackagingLocationCode").ToString
            Dim postingDate = ig.First.NzDate("PostingDate").Value.ToString("yyyy-MM-dd")

            ' "N/A" is sent as an empty bin code.
            If binCode = "N/A" Then binCode = ""

            ' lineNumber 3 gives "30000".
            line.lineNo = $"{lineNumber.ToString}0000"
            ' Code plus the current time to the minute, so lines built in the same minute share a
            ' document number.
            line.documentNo = $"{packagingMaterialCode}{Date.Now.ToString("yyMMddHHmm")}"
            line.postingDate = postingDate
            line.itemNo = packagingMaterialCode
            line.description = packagingMaterialDescription
            line.locationCode = facilityCode
            line.binCode = binCode
            line.entryType = PayloadLineEntryType(stock)
            line.quantity = PayloadLineQuantity(stock)
            line.unitCost = costPerItem
            ' Trans type code followed by the packrun reference, e.g. code plus "1234".
            line.externalDocumentNo = $"{transTypeCode}{ig.Key}"

            'dimensions
            line.dimensions = New List(Of Dimension)
            ' A detached row using the detail table's schema, combining the packrun's
            ' SubVarietyCode with this transaction's AccountingBranchCode for
            ' PayloadLineDimensions.
            Dim dtRow As DataRow = _packagingLineDetails.NewRow
            dtRow("SubVarietyCode") = lineDetails(0)("SubVarietyCode")
            dtRow("AccountingBranchCode") = ig.First.Item("AccountingBranchCode")
            line.dimensions.AddRange(PayloadLineDimensions(dtRow))

            'tracking
            Dim batchNumber = ig.First.Item("BatchNumber").ToString
            line.tracking = PayloadLineTracking(batchNumber, stock)

            lines.Add(line)

            lineNumber += 1
        Next

        Return lines
    End Function

    ''' <summary>
    ''' One line per facility and posting date pair; unlike bulk lines these carry no dimensions and
    ''' an empty external document number.
    ''' </summary>
    Private Function ManualAdjustmentLines(dt As DataTable, ByRef lineNumber As Integer) As List(Of PackagingConsumptionPayloadLine)
        Dim lines As New List(Of PackagingConsumptionPayloadLine)

        Dim packagingMaterialCode = dt.AsEnumerable(0).Item("PackagingMaterialCode").ToString
        Dim packagingMaterialDescription = dt.AsEnumerable(0).Item("PackagingMaterialDescription").ToString
        Dim costPerItem = CDec(dt.AsEnumerable(0).Item("CostPerItem"))

        For Each ig In dt.AsEnumerable.GroupBy(Function(row) New With {Key .facilityCode = row.Item("FacilityCode").ToString, Key .postDate = row.NzDate("PostingDate").Value.ToString("yyyy-MM-dd")})
            Dim line As New PackagingConsumptionPayloadLine

            Dim newDt = ig.CopyToDataTable
            Dim stock = PayloadLineAvailableStock(newDt)

            ' The bin is taken from the group's first row even if later rows differ.
            Dim binCode = ig.First.Item("PackagingLocationCode").ToString
            If binCode = "N/A" Then binCode = ""

            line.lineNo = $"{lineNumber.ToString}0000"
            line.documentNo = $"{packagingMaterialCode}{Date.Now.ToString("yyMMddHHmm")}"
            line.postingDate = ig.Key.postDate
            line.itemNo = packagingMaterialCode
            line.description = packagingMaterialDescription
            line.locationCode = ig.Key.facilityCode
            line.binCode = binCode
            line.entryType = PayloadLineEntryType(stock)
            line.quantity = PayloadLineQuantity(stock)
            line.unitCost = costPerItem
            line.externalDocumentNo = ""
            line.dimensions = New List(Of Dimension)

            'tracking
            Dim batchNumber = ig.First.Item("BatchNumber").ToString
            line.tracking = PayloadLineTracking(batchNumber, stock)


            lines.Add(line)

            lineNumber += 1
        Next

        Return lines
    End Function

    ''' <summary>
    ''' No lot number means no tracking entry; otherwise one entry carries the line's absolute
    ''' quantity.
    ''' </summary>
    Private Function PayloadLineTracking(lotNumber As String, availableStock As Decimal) As List(Of PackagingConsumptionTracking)

        If String.IsNullOrEmpty(lotNumber) Then
            Return New List(Of PackagingConsumptionTracking)
        End If

        Return New List(Of PackagingConsumptionTracking) From {
            New PackagingConsumptionTracking With {
                .lotNo = lotNumber,
                .qtyBase = PayloadLineQuantity(availableStock)
            }
        }
    End Function


    ''' <summary>
    ''' Net movement of the group; positive and negative rows cancel, e.g. 10 and -4 give 6.
    ''' </summary>
    Private Function PayloadLineAvailableStock(dt As DataTable) As Decimal
        Return dt.AsEnumerable.Sum(Function(row) CDec(row("AvailableStock")))
    End Function

    ''' <summary>
    ''' Zero counts as positive; such lines are later removed as zero quantity.
    ''' </summary>
    Private Function PayloadLineEntryType(availableStock As Decimal) As String
        If availableStock < 0 Then Return "Negative Adjmt."
        Return "Positive Adjmt."
    End Function

    ''' <summary>
    ''' Absolute value, because the direction is carried by the entry type: -12.5 becomes 12.5 with
    ''' "Negative Adjmt.".
    ''' </summary>
    Private Function PayloadLineQuantity(availableStock As Decimal) As Decimal
        If availableStock >= 0 Then Return availableStock
        Return availableStock * -1
    End Function

    Private Function FetchExportData(fromDate As Date) As DataTable

        Dim sql As String = String.Empty
        Dim whereClause As String = String.Empty
        Dim orderClause As String = String.Empty
        Dim dt As New DataTable

        Dim paramList As New List(Of IFilterParameter)
        ' Only rows not yet exported with a TransactionDate strictly after fromDate are returned.
        paramList.Add(New FilterParameter("Exported", System.Data.DbType.Boolean, False))
        paramList.Add(New FilterParameter("TransactionDate", System.Data.DbType.DateTime, fromDate, ">"))

        Dim filterArgs As FilterArguments = New FilterArguments(paramList)
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        sql = "SELECT TransHeaderId, TransTypeId, TransTypeCode, Reference, TransPackagingMaterialInventoryId, PackagingMaterialId, PackagingMaterialCode, 
                    PackagingMaterialDescription, PackagingMaterialInventoryId, FacilityId, FacilityCode, FacilityDescription, 
                    PackagingLocationId, PackagingLocationCode, PackagingLocationDescription, AvailableStock, InUse, 
                    CurrentAvailableStock, CurrentInUseStock, BatchNumber, Exported, AccountingBranchCode, CostPerItem, PostingDate FROM vw_BcPackagingConsumptionLine"

        dt = ExecuteQuery(sql, whereClause, filterArgs, "")
        Return dt
    End Function

    Private Sub LoadPackagingLineDetails(packrunIds As IEnumerable(Of Integer))

        Dim sql As String = "SELECT PackrunId, SubVarietyCode, AccountingBranchCode FROM vw_BcPackagingConsumptionLineDimension"

        ' Ids are queried 500 at a time to keep each filter list bounded, and each batch's rows
        ' are merged into the field.
        For Each batch In packrunIds.InBatches(500)
            Dim paramList As New List(Of IFilterParameter)
            paramList.Add(New FilterParameter("vw_BcPackagingConsumptionLineDimension", "PackrunId", DbType.Int32, batch.ToList))

            Dim filterArgs As FilterArguments = New FilterArguments(paramList)
            Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

            _packagingLineDetails.Merge(ExecuteQuery(sql, whereClause, filterArgs, ""))
        Next

    End Sub

    ''' <summary>
    ''' Each record is opened, flagged and saved one at a time; the result is always Successful and
    ''' the caller ignores it.
    ''' </summary>
    Private Function SetTransactionsToExported(transactionIds As IEnumerable(Of Integer)) As IMethodResult
        For Each id In transactionIds

            Dim tpmi = New TransPackagingMaterialInventory(_sysArgs)
            tpmi.OpenRecord(id)
            tpmi.Exported = True
            tpmi.SaveRecord()
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

End Class
