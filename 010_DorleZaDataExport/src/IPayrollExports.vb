' Builds payroll CSV exports of pack records in two layouts and picks the layout through a
' factory. Each exporter first opens the payroll season named in the application registry and
' builds a header table whose only row holds the column titles. It then fetches pack rows through
' a view and hands the header and detail tables to PayrollExportHelper.Export. Finally it marks
' the fetched packs as exported, deleting the written file if that marking fails. Fetching fills
' _packIds, which the marking step reads, so each fetch must come before its marking.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

''' <summary>
''' Writes one piece-rate CSV for packs created between _startDate and _endDate. The caller must set
''' the three public fields before ExportPayrollFile, since they drive the filter, the Start/End
''' Date defaults and the folder the file is deleted from on rollback.
''' </summary>
Public Class ZambionExport
    Implements IPayrollExports
    Private _sysArgs As ISystemArguments
    Private _season As PayrollSeason
    ''' <summary>
    ''' Distinct PackID values from the latest fetch that returned rows; stays Nothing until a fetch
    ''' finds rows, in which case SetPacksToExported does nothing.
    ''' </summary>
    Private _packIds As IEnumerable(Of Integer)
    Private _fileName As String

    ''' <summary>
    ''' Column-title row built once per export run; each export copies it rather than using it
    ''' directly.
    ''' </summary>
    Dim _headerDt As DataTable

    Public _exportFolder As String
    Public _startDate As Date
    Public _endDate As Date

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        ' The season object is only created here; ExportPayrollFile loads it.
        _season = New PayrollSeason(_sysArgs)
    End Sub


    Function ExportPayrollFile() As IMethodResult Implements IPayrollExports.ExportPayrollFile
        Try

            ' A failed season load is rethrown so the catch below returns it with the common error
            ' prefix.
            Dim openSeasonRes = _season.OpenRecord(AppReg(_sysArgs).PayrollSeasonId)

            If openSeasonRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(openSeasonRes.ErrorMessage)
            End If

            ' Must run before ExportLivePacks, which copies this table.
            _headerDt = CreateHeaderData()

            Dim dataExportRes = ExportLivePacks()

            If dataExportRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(dataExportRes.ErrorMessage)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Error exporting payroll file: {ex.Message}")
        End Try
    End Function

    Private Function ExportLivePacks() As IMethodResult
        Try
            ' The yyMMddHHmmss stamp gives twelve digits (two-digit year, then month, day, hour,
            ' minute, second), so runs in different seconds get distinct names.
            _fileName = $"OrchardPieceRate {Now.ToString("yyMMddHHmmss")}.csv"
            Dim ds = New DataSet()

            Dim dt = FetchPayrollData()
            ' No matching rows counts as success: no file is written and no packs are marked.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            dt.TableName = CsvFileWriter.DetailTableName

            '/Add headers in
            Dim headerDt = _headerDt.Copy()
            headerDt.TableName = CsvFileWriter.HeaderTableName
            ds.Tables.Add(headerDt)

            ds.Tables.Add(dt)

            Dim exportRes = PayrollExportHelper.Export(_sysArgs, ds, _fileName, _exportFolder)
            If exportRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(exportRes.ErrorMessage)
            End If

            ' Packs are marked only after the file write succeeded, so a failed write leaves them
            ' to be picked up again.
            Dim dbRes = SetPacksToExported()

            If dbRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' Rolls back the file when marking fails so the file and the database agree; a
                ' trailing backslash is appended to the field itself before building the path.
                If Right(_exportFolder, 1) <> "\" Then _exportFolder &= "\"
                If IO.File.Exists($"{_exportFolder}{_fileName}") Then
                    IO.File.Delete($"{_exportFolder}{_fileName}")
                End If
                Throw New Exception(dbRes.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' Returned without prefix; ExportPayrollFile adds it when it rethrows.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The header row repeats the column names as values, and its columns are untyped, so every
    ''' title is plain text.
    ''' </summary>
    Private Function CreateHeaderData() As DataTable
        Dim dt = New DataTable
        With dt.Columns
            .Add("Start Date")
            .Add("End Date")
            .Add("Staff Number")
            .Add("Payment Name")
            .Add("Account code")
            .Add("Pay slip additional text")
            .Add("Units")
            .Add("Rate")
            .Add("Amount")
            .Add("Capital balance")
            .Add("Supplier Code")
            .Add("Supplier Description")
        End With

        Dim dr = dt.NewRow
        dr(0) = "Start Date"
        dr(1) = "End Date"
        dr(2) = "Staff Number"
        dr(3) = "Payment Name"
        dr(4) = "Account code"
        dr(5) = "Pay slip additional text"
        dr(6) = "Units"
        dr(7) = "Rate"
        dr(8) = "Amount"
        dr(9) = "Capital balance"
        dr(10) = "Supplier Code"
        dr(11) = "Supplier Description"

        dt.Rows.Add(dr)

        Return dt
    End Function

    Private Function FetchPayrollData() As DataTable
        Dim payrollDt = New DataTable()
        ' Rows to be written come from ListAsDataTableForExport; an empty or Nothing result is
        ' returned unchanged and leaves _packIds as it was.
        Dim dt = New vw_ZambionPayrollExport(_sysArgs, Nothing).ListAsDataTableForExport(FetchArgs)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return dt
        End If

        ' A second query with the same filter supplies the PackID values, which the export rows
        ' are not relied on to carry.
        Dim dt1 = New vw_ZambionPayrollExport(_sysArgs, Nothing).ListAsDataTable(FetchArgs)

        _packIds = dt1.Copy.AsEnumerable.Select(Function(row) row.NzInt("PackID")).Distinct

        ' This schema fixes column order and types. Merge matches the source columns by name, and
        ' source columns not listed here are appended at the end.
        With payrollDt.Columns
            Dim col = .Add("Start Date", GetType(String))
            ' Defaults apply to merged rows whose source has no such column, giving the period
            ' dates as yyyy-MM-dd text.
            col.DefaultValue = Format(_startDate, "yyyy-MM-dd")

            col = .Add("End Date", GetType(String))
            col.DefaultValue = Format(_endDate, "yyyy-MM-dd")

            col = .Add("Staff Number", GetType(String))
            col = .Add("Payment Name", GetType(String))
            col = .Add("Account code", GetType(String))
            col = .Add("Pay slip additional text", GetType(String))

            col = .Add("Units", GetType(Integer))

            col = .Add("Rate", GetType(Decimal))
            col = .Add("Amount", GetType(Decimal))

            col = .Add("Capital balance", GetType(String))
            col = .Add("Supplier Code", GetType(String))
            col = .Add("Supplier Description", GetType(String))

        End With

        payrollDt.Merge(dt)

        Return payrollDt
    End Function

    Private Function FetchArgs() As vw_ZambionPayrollExport.FilterArguments
        Dim args = New vw_ZambionPayrollExport.FilterArguments()
        With args
            ' Packs created in the range, with a non-empty field pack number and a status other
            ' than 4. There is no PayrollExported filter here.
            .CreatedDateTimeRangeSet(_startDate, _endDate)
            .FieldPackNumber("<>") = ""
            .PackStatusId("<>") = 4

            Dim pickerGroupId = AppReg(_sysArgs).PayrollPickerGroupId
            ' A picker group setting of zero or less means every group is included.
            If pickerGroupId > 0 Then
                .PickerGroupId("=") = pickerGroupId
            End If
        End With

        Return args
    End Function
    ''' <summary>
    ''' Marks all fetched packs in one call. An exception becomes Failed with no message, so the
    ''' exception the caller rethrows has an empty text.
    ''' </summary>
    Private Function SetPacksToExported() As IMethodResult
        Try

            '/Update the Pack Records here in one go...
            If _packIds Is Nothing OrElse _packIds.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            Return New Pack(_sysArgs).ExportPacksToPayroll(_packIds.ToList)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        End Try
    End Function
End Class

''' <summary>
''' Writes up to two files per run: live buckets first, then buckets with status 4. Both are limited
''' to packs not yet payroll-exported whose harvest date falls within the opened season.
''' </summary>
Public Class MontageExport
    Implements IPayrollExports
    Private _sysArgs As ISystemArguments
    Private _season As PayrollSeason
    Private _packIds As IEnumerable(Of Integer)

    ''' <summary>
    ''' Read from the registry and used only to find the written file for deletion; Export itself is
    ''' passed an empty folder.
    ''' </summary>
    Dim _exportFolder As String
    Dim _fileName As String

    Dim _headerDt As DataTable

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        _season = New PayrollSeason(_sysArgs)
    End Sub

    Public Function ExportPayrollFile() As IMethodResult Implements IPayrollExports.ExportPayrollFile

        Try
            _exportFolder = AppReg(_sysArgs).PayrollExportFolder

            Dim openSeasonRes = _season.OpenRecord(AppReg(_sysArgs).PayrollSeasonId)

            If openSeasonRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(openSeasonRes.ErrorMessage)
            End If

            _headerDt = CreateHeaderData()

            Dim dataExportRes = ExportLivePacks()

            If dataExportRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(dataExportRes.ErrorMessage)
            End If

            ' Runs after the live pass. Each pass resets _fileName and _packIds, so each marks its
            ' own packs and can delete only its own file.
            Dim deleteExportRes = ExportDeletedPacks()
            If deleteExportRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(deleteExportRes.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Error exporting payroll file: {ex.Message}")
        End Try
    End Function

    Private Function ExportLivePacks() As IMethodResult
        Try
            ' The stamp has a four-digit year (yyyyMMddHHmmss); both passes may share a stamp, but
            ' their prefixes keep the names apart.
            _fileName = $"EDI_Bucket{Now.ToString("yyyyMMddHHmmss")}.csv"

            Dim ds = New DataSet()

            Dim dt = FetchPayrollData(False)
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            dt.TableName = CsvFileWriter.DetailTableName

            '/Add headers in
            Dim headerDt = _headerDt.Copy()
            headerDt.TableName = CsvFileWriter.HeaderTableName

            ds.Tables.Add(headerDt)
            ds.Tables.Add(dt)

            ' An empty folder argument is passed here, unlike ZambionExport, which passes its own
            ' folder field.
            Dim exportRes = PayrollExportHelper.Export(_sysArgs, ds, _fileName, "")
            If exportRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(exportRes.ErrorMessage)
            End If

            Dim dbRes = SetPacksToExported()

            If dbRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                If Right(_exportFolder, 1) <> "\" Then _exportFolder &= "\"
                If IO.File.Exists($"{_exportFolder}{_fileName}") Then
                    IO.File.Delete($"{_exportFolder}{_fileName}")
                End If
                Throw New Exception(dbRes.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    Private Function ExportDeletedPacks() As IMethodResult
        Try
            _fileName = $"BucketsToDelete{Now.ToString("yyyyMMddHHmmss")}.csv"

            Dim ds = New DataSet()

            ' True selects only packs with status 4.
            Dim dt = FetchPayrollData(True)
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            dt.TableName = CsvFileWriter.DetailTableName

            '/Add headers in
            Dim headerDt = _headerDt.Copy()
            headerDt.TableName = CsvFileWriter.HeaderTableName
            ds.Tables.Add(headerDt)

            ds.Tables.Add(dt)

            Dim exportRes = PayrollExportHelper.Export(_sysArgs, ds, _fileName, "")
            If exportRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(exportRes.ErrorMessage)
            End If

            Dim dbRes = SetPacksToExported()

            If dbRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                If Right(_exportFolder, 1) <> "\" Then _exportFolder &= "\"
                If IO.File.Exists($"{_exportFolder}{_fileName}") Then
                    IO.File.Delete($"{_exportFolder}{_fileName}")
                End If
                Throw New Exception(dbRes.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Column names match FetchPayrollData's schema, while the row holds the titles shown in the
    ''' file. For example, column FieldPackNumber is titled BucketNumber and PayrollCode is titled
    ''' PayrollID.
    ''' </summary>
    Private Function CreateHeaderData() As DataTable
        Dim dt = New DataTable
        With dt.Columns
            .Add("FieldPackNumber")
            .Add("BadFieldPack")
            .Add("Imported")
            .Add("Weight")
            .Add("PickRate")
            .Add("Line")
            .Add("PayrollCode")
            .Add("Season")
            .Add("SupplierModuleCode")
            .Add("HarvestDate")
            .Add("ScanTime")
            .Add("VarietyCode")
            .Add("VarietyDescription")
        End With

        Dim dr = dt.NewRow
        dr(0) = "BucketNumber"
        dr(1) = "BadBucket"
        dr(2) = "Imported"
        dr(3) = "Weight"
        dr(4) = "PickGrade"
        dr(5) = "Line"
        dr(6) = "PayrollID"
        dr(7) = "Season"
        dr(8) = "Grower"
        dr(9) = "PickDate"
        dr(10) = "ScanTime"
        dr(11) = "VarietyCode"
        dr(12) = "VarietyDescription"

        dt.Rows.Add(dr)

        Return dt
    End Function

    Private Function FetchPayrollData(deletedPacks As Boolean) As DataTable
        Dim payrollDt = New DataTable()
        ' A single query supplies both the exported rows and the PackID values.
        Dim dt = New vw_MontagePayrollExport(_sysArgs, Nothing).ListAsDataTable(FetchArgs(deletedPacks))
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return dt
        End If

        ' PackID is captured before the column is dropped below; DataTable.Columns.Remove throws
        ' if the view lacks either column.
        _packIds = dt.Copy.AsEnumerable.Select(Function(row) row.NzInt("PackID")).Distinct

        dt.Columns.Remove("PackID") '//Dispose of packId and PayrollExported.
        dt.Columns.Remove("PayrollExported")

        With payrollDt.Columns
            .Add("FieldPackNumber", GetType(String))
            .Add("BadFieldPack", GetType(String))
            .Add("Imported", GetType(Integer))
            .Add("Weight", GetType(Decimal))
            .Add("PickRate", GetType(String))
            .Add("Line", GetType(String))
            .Add("PayrollCode", GetType(String))

            Dim col = .Add("Season", GetType(String))
            ' Taken from the season opened in ExportPayrollFile, so this must run after
            ' OpenRecord.
            col.DefaultValue = _season.PayrollSeasonCode

            .Add("SupplierModuleCode", GetType(String))
            .Add("HarvestDate", GetType(String))
            .Add("ScanTime", GetType(String))
            .Add("VarietyCode", GetType(String))
            .Add("VarietyDescription", GetType(String))
        End With

        payrollDt.Merge(dt)

        Return payrollDt
    End Function

    Private Function FetchArgs(deletedPacks As Boolean) As vw_MontagePayrollExport.FilterArguments
        Dim args = New vw_MontagePayrollExport.FilterArguments()
        With args
            ' Uses the season's dates, not caller-supplied fields, and returns only packs with
            ' PayrollExported false, so rerunning skips packs already marked.
            .HarvestDateRangeSet(_season.PayrollSeasonStartDate, _season.PayrollSeasonEndDate)
            .PayrollExported("=") = False
            .FieldPackNumber("<>") = ""

            Dim pickerGroupId = AppReg(_sysArgs).PayrollPickerGroupId
            If pickerGroupId > 0 Then
                .PickerGroupId("=") = pickerGroupId
            End If

            ' Status 4 is the only difference between the two passes' filters, so no pack lands in
            ' both files.
            If deletedPacks Then '//Only Bring out the deleted bucket records.
                .PackStatusId("=") = 4
            Else
                .PackStatusId("<>") = 4
            End If
        End With

        Return args
    End Function

    Private Function SetPacksToExported() As IMethodResult
        Try

            '/Update the Pack Records here in one go...
            If _packIds Is Nothing OrElse _packIds.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            ' Same behaviour as ZambionExport's version: one bulk call, and an exception becomes
            ' Failed with no message.
            Return New Pack(_sysArgs).ExportPacksToPayroll(_packIds.ToList)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        End Try
    End Function
End Class

Public Class PayrollExportFactory
    ''' <summary>
    ''' An unlisted format throws NotImplementedException instead of returning Nothing. The result
    ''' is typed IPayrollExports, so a Zambion caller must cast it to ZambionExport to set its date
    ''' and folder fields.
    ''' </summary>
    Public Shared Function GetPayrollExporter(sysArgs As ISystemArguments, exportFormat As PayrollExportFormat.PayrollExportFormatIndex) As IPayrollExports
        Dim exporter As IPayrollExports
        Select Case exportFormat
            Case PayrollExportFormat.PayrollExportFormatIndex.Montage
                exporter = New MontageExport(sysArgs)
            Case PayrollExportFormat.PayrollExportFormatIndex.Zambion
                exporter = New ZambionExport(sysArgs)
            Case Else
                Throw New NotImplementedException("Payroll Export Format Not Supported. Please contact Administrator.")
        End Select
        Return exporter
    End Function
End Class
