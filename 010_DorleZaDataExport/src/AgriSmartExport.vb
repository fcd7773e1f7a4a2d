' Writes one CSV of piece-rate payroll rows for packs created in a date range and not yet marked
' as exported, then marks those packs as exported so later runs skip them. ExportPayrollFile opens
' the current payroll season, builds a one-row header table and calls ExportLivePacks, which
' fetches the rows, puts them with the header in a DataSet and passes it to
' PayrollExportHelper.Export. FetchPayrollData fills the shared _packIds field that
' SetPacksToExported reads later, so it must run first. The caller sets the public folder and date
' fields before exporting.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AgriSmartExport
    Implements IPayrollExports

    Private _sysArgs As ISystemArguments
    Private _season As PayrollSeason
    ''' <summary>
    ''' A deferred LINQ query over a copy of the fetched table, so it is only enumerated when
    ''' SetPacksToExported calls Count and ToList.
    ''' </summary>
    Private _packIds As IEnumerable(Of Integer)
    Private _fileName As String
    ''' <summary>
    ''' Built once per ExportPayrollFile call, and its single row repeats the column titles;
    ''' ExportLivePacks adds a copy of it to the DataSet it exports.
    ''' </summary>
    Private _headerDt As DataTable

    ''' <summary>
    ''' An empty value lets PayrollExportHelper.Export fall back to the registry folder;
    ''' ExportLivePacks may append a trailing backslash to it.
    ''' </summary>
    Public _exportFolder As String
    Public _startDate As Date
    Public _endDate As Date


    Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        ' The season object is only created here; its record is opened in ExportPayrollFile.
        _season = New PayrollSeason(_sysArgs)
    End Sub

    Public Function ExportPayrollFile() As IMethodResult Implements IPayrollExports.ExportPayrollFile
        Try
            Dim result = _season.OpenRecord(Registry.AppReg(_sysArgs).PayrollSeasonId)
            ' Nothing is exported unless the configured payroll season record opens; its error
            ' text becomes the exception message.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
            _headerDt = CreateHeaderData()
            result = ExportLivePacks()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Every failure, including a failed result from ExportLivePacks, comes back as
            ' DatabaseError with this prefix, not as an exception.
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, $"Error exporting payroll file: {ex.Message}")
        End Try
    End Function

    Private Function ExportLivePacks() As IMethodResult
        Try
            ' The format yyMMddHHmmss adds twelve digits, two each for year, month, day, hour,
            ' minute and second.
            _fileName = String.Format("OrchardPieceRate {0}.csv", Now.ToString("yyMMddHHmmss"))
            Dim ds = New DataSet
            Dim dt = FetchPayrollData()
            ' With no rows there is nothing to do, so success is returned without writing a file
            ' or marking any packs.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            dt.TableName = CsvFileWriter.DetailTableName
            ' A DataTable can belong to only one DataSet, so a copy is added and the stored header
            ' stays free.
            Dim hdt = _headerDt.Copy
            hdt.TableName = CsvFileWriter.HeaderTableName

            ds.Tables.Add(hdt)
            ds.Tables.Add(dt)

            ' export to file here
            Dim result = PayrollExportHelper.Export(_sysArgs, ds, _fileName, _exportFolder)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
            ' Packs are marked only after the export succeeds, so a failed export leaves them
            ' selectable on the next run.
            result = SetPacksToExported()

            ' Reverse the process by deleting the file if something fails here:
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                ' The trailing separator is needed because the folder and file name are joined by
                ' plain concatenation below.
                If Right(_exportFolder, 1) <> "\" Then _exportFolder &= "\"
                If File.Exists($"{_exportFolder}{_fileName}") Then File.Delete($"{_exportFolder}{_fileName}")
                Throw New Exception(result.ErrorMessage)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' The column names here and in FetchPayrollData are the same eleven, in the same order.
    ''' </summary>
    Private Function CreateHeaderData() As DataTable
        Dim headerDt As New DataTable
        With headerDt.Columns
            .Add("Team Member")
            .Add("Employee ID")
            .Add("Date")
            .Add("Job ID")
            .Add("Job Identifier")
            .Add("Activity")
            .Add("Units")
            .Add("Units Rate")
            .Add("Unpaid Minutes")
            .Add("Daily Bonus Threshold Units")
            .Add("Bonus Rate")
        End With
        Dim hdr = headerDt.NewRow
        hdr(0) = "Team Member"
        hdr(1) = "Employee ID"
        hdr(2) = "Date"
        hdr(3) = "Job ID"
        hdr(4) = "Job Identifier"
        hdr(5) = "Activity"
        hdr(6) = "Units"
        hdr(7) = "Units Rate"
        hdr(8) = "Unpaid Minutes"
        hdr(9) = "Daily Bonus Threshold Units"
        hdr(10) = "Bonus Rate"
        headerDt.Rows.Add(hdr)
        Return headerDt
    End Function

    Private Function FetchPayrollData() As DataTable
        Dim dt As New DataTable
        ' The view is queried twice with identical filters: the export list supplies the rows
        ' written out, the plain list supplies the PackID values used to mark packs.
        Dim pdt = New vw_AgriSmartPayrollExport(_sysArgs, Nothing).ListAsDataTableForExport(FetchArgs())
        ' An empty result is returned as is, and ExportLivePacks treats it as nothing to export.
        If pdt Is Nothing OrElse pdt.Rows.Count = 0 Then Return pdt

        Dim sdt = New vw_AgriSmartPayrollExport(_sysArgs, Nothing).ListAsDataTable(FetchArgs())
        _packIds = sdt.Copy.AsEnumerable.Select(Function(row) row.NzInt("PackID")).Distinct
        ' Declaring the columns first fixes their order and types; Merge then fills them by
        ' matching column names.
        With dt.Columns
            .Add("Team Member", GetType(String))
            .Add("Employee ID", GetType(String))
            .Add("Date", GetType(String))
            .Add("Job ID", GetType(String))
            .Add("Job Identifier", GetType(String))
            .Add("Activity", GetType(String))
            .Add("Units", GetType(Integer))
            .Add("Units Rate", GetType(String))
            .Add("Unpaid Minutes", GetType(String))
            .Add("Daily Bonus Threshold Units", GetType(String))
            .Add("Bonus Rate", GetType(String))
        End With
        dt.Merge(pdt)
        Return dt
    End Function

    Private Function FetchArgs() As vw_AgriSmartPayrollExport.FilterArguments
        Dim args As New vw_AgriSmartPayrollExport.FilterArguments
        With args
            .CreatedDateTimeRangeSet(_startDate, _endDate)
            .PackStatusId([Operator].NotEqualTo) = PackStatusIdEnum.PayrollExported
            Dim pgId = Registry.AppReg(_sysArgs).PayrollPickerGroupId
            ' A picker group ID of zero or less leaves the group unfiltered, so all groups are
            ' exported.
            If pgId > 0 Then .PickerGroupId([Operator].EqualTo) = pgId
        End With
        Return args
    End Function

    Private Function SetPacksToExported() As IMethodResult
        Try
            ' No recorded packs means nothing to mark, which counts as success.
            If _packIds Is Nothing OrElse _packIds.Count <= 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Return New Pack(_sysArgs).ExportPacksToPayroll(_packIds.ToList)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError)
        End Try

    End Function

    Private Enum PackStatusIdEnum
        PayrollExported = 20 ' value not given by any caller
    End Enum

End Class
