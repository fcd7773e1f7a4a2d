' Builds the charge lines of a packrun invoice, either for an invoice period (filtered by a start
' date-time range taken from the period record) or for a single packrun. Each public entry point
' opens one connection and transaction and binds every record object to it. It then deletes the
' target's existing throughput and packaging lines and regenerates them from the invoicing views,
' so a rerun replaces lines rather than duplicating them. Helpers report failure through
' IMethodResult, and the entry points turn a non-OK result into a thrown exception so the catch
' rolls everything back while keeping that result and its message. _calculationMethod, _packrunId
' and PackrunInvoicePeriodId must be set before the helpers run, because they choose the data
' filter.
Imports System.Data.Common
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PackrunInvoiceCreator
    Private _sysArgs As ISystemArguments
    Private _packrunInvoicePeriod As PackrunInvoicePeriod
    Private _throughputLine As PackrunInvoiceThroughputLine
    Private _throughputLineComponent As PackrunInvoiceThroughputLineComponent
    Private _packagingLine As PackrunInvoicePackagingLine
    Private _packrunId As Integer
    Private _calculationMethod As CalculationMethod
    ''' <summary>
    ''' True only when the application settings enable both throughput components and calculating
    ''' the throughput rate from components; when False no component rate data is fetched and no
    ''' component lines are written.
    ''' </summary>
    Private _createThroughputComponentRecords As Boolean
    ''' <summary>
    ''' Component rate rows, loaded once per CreateThroughputLines call and matched in memory
    ''' against each throughput row; stays Nothing while component records are disabled.
    ''' </summary>
    Private _throughputComponentData As DataTable = Nothing
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        With AppReg(sysArgs)
            _createThroughputComponentRecords = .UseThroughputComponents AndAlso .CalculateThroughputRateFromComponents
        End With
    End Sub
    ''' <summary>
    ''' Regenerates all lines of one invoice period and stamps the period's InvoiceDate with the
    ''' current time, all in one transaction; returns the first failing result, or a result built
    ''' from an unexpected exception.
    ''' </summary>
    Public Function ProcessInvoice(invoiceId As Integer) As IMethodResult
        PackrunInvoicePeriodId = invoiceId
        _calculationMethod = CalculationMethod.InvoicePeriod
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success_OK)
        _sysArgs.ObjectEvents.CacheStart()
        Using dbConnection As DbConnection = _sysArgs.Db.CreateConnection
            dbConnection.Open()
            Dim dbTransaction As DbTransaction = dbConnection.BeginTransaction
            Try
                _packrunInvoicePeriod = New PackrunInvoicePeriod(_sysArgs, dbTransaction)
                _throughputLine = New PackrunInvoiceThroughputLine(_sysArgs, dbTransaction)
                _throughputLineComponent = New PackrunInvoiceThroughputLineComponent(_sysArgs, dbTransaction)
                _packagingLine = New PackrunInvoicePackagingLine(_sysArgs, dbTransaction)
                ' The period record must be open before any lines are created, because
                ' GetThroughputLineArgs and CreatePackagingLines read its StartDate and EndDate.
                result = _packrunInvoicePeriod.OpenRecord(PackrunInvoicePeriodId)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                    result.ErrorMessage = "Could not open packrun invoice period record"
                    ' The bare exception only jumps to the rollback; result already carries a
                    ' non-OK status and the message set above, so the catch keeps it instead of
                    ' replacing it.
                    Throw New Exception()
                End If
                With _throughputLine
                    .EnforceDelete = True
                    ' Removing the period's existing lines first makes a rerun replace earlier
                    ' output instead of adding to it.
                    result = .DeleteRecordsByPackrunInvoicePeriodId(PackrunInvoicePeriodId, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                        result.ErrorMessage = $"Error deleting existing invoice throughput line(s) : {result.ErrorMessage}"
                        Throw New Exception()
                    End If
                End With
                With _packagingLine
                    .EnforceDelete = True
                    result = .DeleteRecordsByPackrunInvoicePeriodId(PackrunInvoicePeriodId, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                        result.ErrorMessage = $"Error deleting existing invoice packaging line(s) : {result.ErrorMessage}"
                        Throw New Exception()
                    End If
                End With
                result = CreateThroughputLines(dbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                    result.ErrorMessage = $"Error creating throughput charge records : {result.ErrorMessage}"
                    Throw New Exception()
                End If
                result = CreatePackagingLines(dbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                    result.ErrorMessage = $"Error creating packaging charge records : {result.ErrorMessage}"
                    Throw New Exception
                End If
                With _packrunInvoicePeriod
                    ' The period is saved last, so its InvoiceDate changes only when every line
                    ' was written.
                    .InvoiceDate = Now
                    result = .SaveRecord
                    If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                        result.ErrorMessage = $"Error updating packrun invoice period record : {result.ErrorMessage}"
                        Throw New Exception()
                    End If
                End With
                dbTransaction.Commit()
            Catch ex As Exception
                dbTransaction.Rollback()
                ' A still-OK result means the exception did not come from a checked step (for
                ' example the unsupported-method error a helper throws), so the exception itself
                ' becomes the result.
                If result.Result = IMethodResult.MethodResultStatus.Success_OK Then
                    result = New MethodResult(ex)
                End If
            End Try
        End Using
        ' Runs after the connection is disposed, on success and on failure alike.
        _sysArgs.ObjectEvents.CacheDrop()
        Return result
    End Function

    ''' <summary>
    ''' Regenerates the lines of one packrun without an invoice period: new lines are stamped with
    ''' PackrunInvoicePeriodId -1, and existing lines are found and deleted by packrun id instead of
    ''' period id.
    ''' </summary>
    Public Function ProcessPackrunInvoice(packrunId As Integer) As IMethodResult
        _packrunId = packrunId
        PackrunInvoicePeriodId = -1
        _calculationMethod = CalculationMethod.Packrun
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success_OK)
        _sysArgs.ObjectEvents.CacheStart()
        ' The cast requires the supplied arguments to be the concrete SystemArguments type.
        Using dbConnection As DbConnection = CType(_sysArgs, SystemArguments).Db.CreateConnection
            dbConnection.Open()
            Dim dbTransaction As DbTransaction = dbConnection.BeginTransaction
            Try
                _throughputLine = New PackrunInvoiceThroughputLine(_sysArgs, dbTransaction)
                _throughputLineComponent = New PackrunInvoiceThroughputLineComponent(_sysArgs, dbTransaction)
                _packagingLine = New PackrunInvoicePackagingLine(_sysArgs, dbTransaction)
                With _throughputLine
                    .EnforceDelete = True
                    result = .DeleteRecordsByPackrunId(_packrunId, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                        result.ErrorMessage = $"Error deleting existing invoice throughput line(s) : {result.ErrorMessage}"
                        Throw New Exception()
                    End If
                End With
                With _packagingLine
                    .EnforceDelete = True
                    result = .DeleteRecordsByPackrunId(_packrunId, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                        result.ErrorMessage = $"Error deleting existing invoice packaging line(s) : {result.ErrorMessage}"
                        Throw New Exception()
                    End If
                End With
                result = CreateThroughputLines(dbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                    result.ErrorMessage = $"Error creating throughput charge records : {result.ErrorMessage}"
                    Throw New Exception()
                End If
                result = CreatePackagingLines(dbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                    result.ErrorMessage = $"Error creating packaging charge records : {result.ErrorMessage}"
                    Throw New Exception
                End If
                dbTransaction.Commit()
                ' Here the cached object events are committed on success and dropped only in the
                ' catch, unlike ProcessInvoice, which drops them on both paths.
                _sysArgs.ObjectEvents.CacheObjectTypeCommit()
            Catch ex As Exception
                dbTransaction.Rollback()
                If result.Result = IMethodResult.MethodResultStatus.Success_OK Then
                    result = New MethodResult(ex)
                End If
                _sysArgs.ObjectEvents.CacheDrop()
            End Try
        End Using
        Return result
    End Function
    Public Property PackrunInvoicePeriodId As Integer

    ''' <summary>
    ''' Writes one throughput line per view row with a non-zero Rate, each followed by its component
    ''' lines; stops at the first failed save and returns that result, leaving the rollback to the
    ''' caller.
    ''' </summary>
    Private Function CreateThroughputLines(dbTransaction As DbTransaction) As IMethodResult
        Dim tpArgs As vw_PackrunInvoiceThroughput.FilterArguments = GetThroughputLineArgs()
        Dim tpData As DataTable = New vw_PackrunInvoiceThroughput(_sysArgs, dbTransaction).FetchDataForInvoicing(tpArgs, True)
        ' Component rates are fetched once here and then filtered per row, rather than queried
        ' once per line.
        If _createThroughputComponentRecords Then _throughputComponentData = New ThroughputTypeComponentRate(_sysArgs, dbTransaction).FetchDataForInvoicing()
        For Each row As DataRow In tpData.AsEnumerable.Where(Function(x) x.NzDec("Rate") <> 0)
            With _throughputLine
                .AddNew()
                .PackrunInvoicePeriodId = PackrunInvoicePeriodId
                .PackrunId = row.NzInt("PackrunId")
                .ProductId = row.NzInt("ProductId")
                .PackrunChargeTypeId = row.NzInt("PackrunChargeTypeId")
                .UnitOfMeasureId = row.NzInt("UnitOfMeasureId")
                .Quantity = row.NzDec("Quantity")
                .Rate = row.NzDec("Rate")
                Dim result As IMethodResult = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then Return result
                ' Called after the save while _throughputLine still holds the saved line, whose ID
                ' the component lines point to.
                result = CreateThroughputComponentRecords(row)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then Return result
            End With
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success_OK)
    End Function

    Private Function CreateThroughputComponentRecords(row As DataRow) As IMethodResult
        ' Returns OK without writing anything when components are disabled or no rate data was
        ' loaded.
        If Not _createThroughputComponentRecords OrElse _throughputComponentData Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Success_OK)
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success_OK)
        ' A component rate row applies when ThroughputTypeId, VarietyId and GradeId all equal
        ' those of the throughput row. For example, a row with type 3, variety 7 and grade 2 gets
        ' one component line per rate row carrying exactly 3, 7 and 2, and none if nothing
        ' matches, which still returns OK.
        For Each r As DataRow In _throughputComponentData.AsEnumerable.Where(Function(x) CBool(x.Item("ThroughputTypeId") = row.Item("ThroughputTypeId")) AndAlso CBool(x.Item("VarietyId") = row.Item("VarietyId")) AndAlso CBool(x.Item("GradeId") = row.Item("GradeId")))
            With _throughputLineComponent
                .AddNew()
                .PackrunInvoiceThroughputLineId = _throughputLine.ID
                .ThroughputComponentId = r.NzInt("ThroughputComponentId")
                .ChargeRate = r.NzDec("ChargeRate")
                .CostRate = r.NzDec("CostRate")
                result = .SaveRecord
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then Return result
            End With
        Next
        Return result
    End Function

    ''' <summary>
    ''' Builds the view filter for the current mode: a start date-time range bounded by the open
    ''' period's dates, or equality on the packrun id.
    ''' </summary>
    Private Function GetThroughputLineArgs() As vw_PackrunInvoiceThroughput.FilterArguments
        Dim args As vw_PackrunInvoiceThroughput.FilterArguments = New vw_PackrunInvoiceThroughput.FilterArguments()
        Select Case _calculationMethod
            Case CalculationMethod.InvoicePeriod
                args.StartDateTimeRangeSet(_packrunInvoicePeriod.StartDate, _packrunInvoicePeriod.EndDate)
            Case CalculationMethod.Packrun
                args.PackrunId("=") = _packrunId
            Case Else
                Throw New Exception("Calculation method not supported.")
        End Select
        Return args
    End Function

    ''' <summary>
    ''' Writes packaging lines, merging view rows that share packrun, product, packaging material,
    ''' material set, handling unit, pallet type and rate into one line whose Quantity, PackQuantity
    ''' and Weight are summed.
    ''' </summary>
    Private Function CreatePackagingLines(dbTransaction As DbTransaction) As IMethodResult
        Dim packagingData As DataTable = New DataTable()
        Select Case _calculationMethod
            Case CalculationMethod.InvoicePeriod
                packagingData = New vw_PackrunInvoicePackaging(_sysArgs, dbTransaction).FetchInvoicePeriodDataForInvoicing(_packrunInvoicePeriod.StartDate, _packrunInvoicePeriod.EndDate)
            Case CalculationMethod.Packrun
                packagingData = New vw_PackrunInvoicePackaging(_sysArgs, dbTransaction).FetPackrunInvoiceDataForInvoicing(_packrunId)
            Case Else
                Throw New Exception("Calculation method not supported.")
        End Select
        Dim packagingArgs As New PackrunInvoicePackagingLine.FilterArguments
        ' Rows with a zero Rate produce no line. Every filter field is reassigned on each pass, so
        ' reusing one FilterArguments object carries nothing over from the previous row.
        For Each row As DataRow In packagingData.AsEnumerable.Where(Function(x) x.NzDec("Rate") <> 0)
            packagingArgs.PackrunInvoicePeriodId("=") = PackrunInvoicePeriodId
            packagingArgs.PackrunId("=") = row.NzInt("PackrunId")
            packagingArgs.ProductId("=") = row.NzInt("ProductId")
            packagingArgs.PackagingMaterialId("=") = row.NzInt("PackagingMaterialId")
            packagingArgs.PackagingMaterialSetId("=") = row.NzInt("PackagingMaterialSetId")
            packagingArgs.HandlingUnitId("=") = row.NzInt("HandlingUnitId")
            packagingArgs.PalletTypeId("=") = row.NzInt("PalletTypeId")
            packagingArgs.Rate("=") = row.NzDec("Rate")
            With _packagingLine
                ' Any non-OK open is treated as no matching line, and a new one is added. The
                ' earlier delete cleared the target's lines, and the filter includes
                ' PackrunInvoicePeriodId, so only lines written earlier in this loop can match:
                ' two rows with the same key and quantities 10 and 5 give one line with Quantity
                ' 15.
                Dim result As IMethodResult = .OpenRecordByFilterArguments(packagingArgs)
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then
                    .AddNew()
                    .PackrunInvoicePeriodId = PackrunInvoicePeriodId
                    .PackrunId = row.NzInt("PackrunId")
                    .ProductId = row.NzInt("ProductId")
                    .PackagingMaterialId = row.NzInt("PackagingMaterialId")
                    .PackagingMaterialSetId = row.NzInt("PackagingMaterialSetId")
                    .HandlingUnitId = row.NzInt("HandlingUnitId")
                    .PalletTypeId = row.NzInt("PalletTypeId")
                    .Rate = row.NzDec("Rate")
                End If
                ' Quantities are added to the record's current values, which is what accumulates
                ' repeated keys on an opened line.
                .Quantity += row.NzDec("Quantity")
                .PackQuantity += row.NzDec("PackQuantity")
                .Weight += row.NzDec("Weight")
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success_OK Then Return result
            End With
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success_OK)
    End Function

    ''' <summary>
    ''' Selects which filter the data fetches use: the open period's date range or a single packrun
    ''' id.
    ''' </summary>
    Private Enum CalculationMethod
        InvoicePeriod
        Packrun
    End Enum

End Class
