' Builds a CSV export of a despatch from the vw_SfEdiExport view, either as an in-memory stream
' with file name and content type, or as a file written to the configured export folder. Both
' entry points first run PreValidateExport, which loads the export folder and packhouse code into
' fields that FetchExportData and the CSV writer then read, so it must come first. ExportEdiFile
' also flags the despatch for consignment update once the file is written. CreateEdiFile reports
' failures through ShowErr and returns Nothing, while ExportEdiFile returns them as a failed
' method result.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports DorleZa
Imports DorleZa.BusinessObjects
Imports System.IO
Imports Torvovia.Core

Public Class SmartFreshEdiExport
    Implements IDespatchEdiExport

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Set by PreValidateExport and written as a literal column into every export row.
    ''' </summary>
    Private _packhouseCode As String
    ''' <summary>
    ''' Set by PreValidateExport; when non-empty it always ends in a backslash.
    ''' </summary>
    Private _exportFolder As String

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Function CreateEdiFile(despatchId As Integer) As System.Tuple(Of System.IO.Stream, String, String) Implements IDespatchEdiExport.CreateEdiFile
        Try
            Dim exportData As New DataTable
            Dim result As IMethodResult = PreValidateExport()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            exportData = FetchExportData(despatchId)
            If exportData Is Nothing OrElse exportData.Rows.Count = 0 Then
                Throw New Exception("No data returned for export.")
            End If

            ' The file name is the first row's despatch ref plus a dd-MM-yyyy.HHmmss timestamp, as
            ' in 'D100_dd-MM-yyyy.HHmmss.csv'; the copied table is renamed to the writer's detail
            ' table name.
            Dim dispatchNumber = exportData.Rows(0).NzStr("Despatch Ref")
            Dim exportFileName As String = String.Format("{0}_{1}.csv", dispatchNumber, Now.ToString("dd-MM-yyyy.HHmmss"))

            Dim ds As New DataSet
            Dim tbl As DataTable = exportData.Copy
            tbl.TableName = CsvFileWriter.DetailTableName
            ds.Tables.Add(tbl)
            Dim stream As New MemoryStream
            result = New CsvFileWriter(ds, _exportFolder, exportFileName).CreateCsvFileAsStream(stream)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            ' The stream is handed back undisposed, so the caller owns it.
            Return New Tuple(Of Stream, String, String)(stream, exportFileName, "text/plain")
        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function ExportEdiFile(despatchId As Integer) As IMethodResult Implements IDespatchEdiExport.ExportEdiFile
        Try
            Dim exportData As New DataTable
            Dim result As IMethodResult = PreValidateExport()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            exportData = FetchExportData(despatchId)
            If exportData Is Nothing OrElse exportData.Rows.Count = 0 Then
                Throw New Exception("No data returned for export.")
            End If
            ExportToCsv(exportData)
            ' Runs only after ExportToCsv returns without throwing, so a failed write leaves the
            ' despatch unflagged.
            SetRecordToExported(despatchId)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

#Region "Pre-validate Export"

    Private Function PreValidateExport() As IMethodResult
        Dim hasError As Boolean = False
        Dim errMsg As String = $"Error exporting EDI file:{vbCrLf}{vbCrLf}"
        Dim exportFormat As New EdiExportFormat(_sysArgs)
        ' Format record 3 is opened; a failed open is noted, but the folder is still read from the
        ' object.
        If exportFormat.OpenRecord(3).Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = $"{errMsg}Error opening customer EDI export format.{vbCrLf}"
            hasError = True
        End If
        _exportFolder = exportFormat.ExportFolder
        If String.IsNullOrEmpty(_exportFolder) Then
            errMsg = $"{errMsg}Export folder not set for customer EDI export format.{vbCrLf}"
            hasError = True
        Else
            ' Appends a trailing backslash so the folder ends in a separator: 'Exp' becomes
            ' 'Exp\'.
            If Not Right(_exportFolder, 1) = "\" Then
                _exportFolder += "\"
            End If
        End If
        With Registry.AppReg(_sysArgs)
            _packhouseCode = .SmartFreshPackhouseCode
        End With
        If String.IsNullOrEmpty(_packhouseCode) Then
            errMsg = $"{errMsg}Packhouse code must be specified in application settings.{vbCrLf}"
            hasError = True
        End If
        ' All three checks run before returning, so the message lists every problem found, one per
        ' line.
        If hasError Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithValidationFailures, errMsg)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

#End Region

#Region "Fetch Export data"

    Private Function FetchExportData(despatchId As Integer) As DataTable
        Dim tbl As New DataTable
        Dim select1 As String = ""
        Dim where As String = ""
        Dim groupby As String = ""
        Dim orderby As String = ""
        Dim args As List(Of IFilterParameter) = BuildQueryArgs(despatchId)
        ' Doubling single quotes keeps the packhouse code inside the SQL literal: A'B is written
        ' as 'A''B'.
        select1 = $"SELECT '{_packhouseCode.Replace("'", "''")}' AS Packhouse" &
            " ,[Ship to]" &
            " ,[Despatch Ref]" &
            " ,[Arrival Date]" &
            " ,[Pack run]" &
            " ,[Harvest Date]" &
            " ,[Pack Date]" &
            " ,[Grower Code]" &
            " ,[Pallet #]" &
            " ,[Pack Type]" &
            " ,[Size]" &
            " ,[Product Number]" &
            " ,[Qty]" &
            " ,[Lid Type]" &
            " ,[Packing Treatment]" &
            " ,[Country Clearance]" &
            " ,[Variety Code]" &
            " ,[Ship Date]" &
            " FROM vw_SfEdiExport"
        where = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        orderby = "ORDER BY dbo.fnSortNumericAlpha([Pack run]), dbo.fnSortNumericAlpha([Pallet #]) ASC"
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs, Nothing, args, select1, where, orderby, groupby)
                tbl = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        Catch ex As Exception
            tbl = Nothing
        End Try
        Return tbl
    End Function

    Private Function BuildQueryArgs(despatchId As Integer) As List(Of IFilterParameter)
        Dim argsList As New List(Of IFilterParameter)
        ' The single filter restricts the view to rows whose DespatchID equals the given id.
        argsList.Add(New FilterParameter("vw_SfEdiExport", "DespatchID", DbType.Int32, despatchId))
        Return argsList
    End Function

    Private Sub ExportToCsv(exportData As DataTable)
        Dim dispatchNumber = exportData.Rows(0).NzStr("Despatch Ref")
        Dim exportFileName As String = String.Format("{0}_{1}.csv", dispatchNumber, Now.ToString("dd-MM-yyyy.HHmmss"))

        Dim ds As New DataSet
        Dim tbl As DataTable = exportData.Copy
        tbl.TableName = CsvFileWriter.DetailTableName
        ds.Tables.Add(tbl)

        Dim result As IMethodResult = New CsvFileWriter(ds, _exportFolder, exportFileName).CreateCsvFile
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(result.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Flags the despatch with ConsignmentRequiresUpdate and saves it; when the record cannot be
    ''' opened, nothing is saved and no error is raised.
    ''' </summary>
    Public Sub SetRecordToExported(despatchId As Integer)
        Dim despatch As New Despatch(_sysArgs)
        If despatch.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Successful Then
            despatch.ConsignmentRequiresUpdate = True
            despatch.SaveRecord()
        End If
        despatch = Nothing
    End Sub

#End Region

End Class
