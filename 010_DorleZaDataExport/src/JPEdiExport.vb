' Writes the rows of one despatch in the JP export format as a CSV file whose first line repeats
' the column captions. ExportEdiFile and CreateEdiFile both open the JP export format record and
' query the view through FetchExportData, filtered by BuildQueryArgs. Each then pairs a caption
' table from CreateHeaderTable with a copy of the data and hands both to CsvFileWriter.
' ExportEdiFile writes to the format's export folder and, unless freight EDI export is enabled,
' marks the despatch through SetRecordToExported, while CreateEdiFile returns an in-memory stream
' instead.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.DataImport
Imports System.Data.Common
Imports DorleZa.BusinessObjects

Public Class JPEdiExport
    Implements IDespatchEdiExport

    Private _sysArgs As ISystemArguments
    Private _exportPath As String
    Private _fileName As String
    ''' <summary>
    ''' Read once in the constructor. When true, ExportEdiFile leaves the despatch's
    ''' ConsignmentRequiresUpdate flag alone.
    ''' </summary>
    Private _enableFreightEdiExport As Boolean

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        'Check if Freight EDI export flag is set
        With BusinessObjects.Registry.AppReg(_sysArgs)
            _enableFreightEdiExport = .EnableFreightEdiExport
        End With
        ' The name carries the construction time to the second, so every export from one instance
        ' reuses it, and two instances built in the same second produce the same name.
        _fileName = String.Format("JP EDI {0:yyMMddHHmmss}.csv", Now)
    End Sub

    ' The view used to fetch the data to create EDI file
    Public ReadOnly Property ViewName() As String
        Get
            Return "vw_JPEdiExport"
        End Get
    End Property

    Public Function ExportEdiFile(despatchId As Integer) As IMethodResult Implements IDespatchEdiExport.ExportEdiFile
        Try
            Dim resultSet As DataTable = New DataTable

            'Create the CSV file having the specified field data
            Dim errMsg As String = ""

            'Get the export format for JP
            Dim format As New EdiExportFormat(_sysArgs)
            ' The format is opened before the despatch id is checked, so a missing JP format is
            ' reported even when the id is zero or less.
            If format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.JPExports).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Error opening EDI Export Format for JP.")
            End If
            With format
                _exportPath = .ExportFolder
            End With

            ' A non-positive id counts as success: no file is written and no despatch is touched.
            If despatchId <= 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If String.IsNullOrEmpty(_exportPath) Then
                Throw New Exception("Please set the JP export file path")
            End If
            ' The folder is reloaded from the format on every call, so appending the separator
            ' here never doubles it on a later call.
            If Right(_exportPath, 1) <> "\" Then
                _exportPath &= "\"
            End If

            If Not IO.Directory.Exists(_exportPath) Then
                Throw New Exception(String.Format("Unable to locate file path {0}", _exportPath))
            End If

            resultSet = FetchExportData(despatchId, errMsg)
            ' Nothing means the query threw and errMsg holds its message, while an empty table
            ' means the despatch has no JP rows. Both stop the export before any file is written.
            If resultSet Is Nothing Then Throw New Exception(String.Format("Error fetching data: {0}", errMsg))
            If resultSet.Rows.Count = 0 Then Throw New Exception("No data returned for export.")

            'Create the Edi Export file
            CreateCsvFile(resultSet)

            'Set the Despatch flag, to indicate export has been done
            If Not _enableFreightEdiExport Then
                SetRecordToExported(despatchId)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Every failure above, including the thrown messages, reaches the caller as
            ' FAIL_PROMPTUSER with the exception text. Nothing is rethrown.
            Return New MethodResult(IMethodResult.MethodResultStatus.FAIL_PROMPTUSER, ex.Message)
        End Try
    End Function

    Public Function CreateEdiFile(despatchId As Integer) As Tuple(Of IO.Stream, String, String) _
                 Implements IDespatchEdiExport.CreateEdiFile
        Try
            Dim resultSet As DataTable = New DataTable
            Dim errMsg As String = ""

            'Get the export format for JP
            Dim format As New EdiExportFormat(_sysArgs)
            If format.OpenRecord(EdiExportFormat.EdiExportFormatIndex.JPExports).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Error opening EDI Export Format for JP.")
            End If

            ' Unlike ExportEdiFile, a non-positive id returns Nothing here, the same value a
            ' failure returns.
            If despatchId <= 0 Then
                Return Nothing
            End If

            resultSet = FetchExportData(despatchId, errMsg)
            If resultSet Is Nothing Then Throw New Exception(String.Format("Error fetching data: {0}", errMsg))
            If resultSet.Rows.Count = 0 Then Throw New Exception("No data returned for export.")

            Dim ds As DataSet = New DataSet
            Dim result As IMethodResult


            Dim headerTable As DataTable = CreateHeaderTable(resultSet)
            Dim detailTable As DataTable = resultSet.Copy
            headerTable.TableName = CsvFileWriter.HeaderTableName
            detailTable.TableName = CsvFileWriter.DetailTableName
            ds.Tables.Add(headerTable)
            ds.Tables.Add(detailTable)

            'Create the Edi Export file
            Dim outputStream As New System.IO.MemoryStream
            ' The tuple returned below holds this stream, the file name fixed at construction and
            ' a text/plain content type.
            result = New CsvFileWriter(ds, _exportPath, _fileName).CreateCsvFileAsStream(outputStream)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

            Return New Tuple(Of IO.Stream, String, String)(outputStream, _fileName, "text/plain")

        Catch ex As Exception
            ' Errors are shown to the user through ShowErr, and the caller only sees Nothing.
            _sysArgs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    Private Function FetchExportData(despatchId As Integer, ByRef errMsg As String) As DataTable
        Dim dt As New DataTable
        Dim strSql As String = ""
        Dim strWhere As String = ""
        Dim strOrder As String = ""

        Dim queryArgs As List(Of IFilterParameter) = BuildQueryArgs(despatchId)

        ' Pick and pack dates equal to 2099-12-31 become empty strings. Other dates use style 103,
        ' so they read as dd/mm/yyyy. The lowercase aliases become the captions written on the
        ' CSV's first line.
        strSql = "SELECT [Packhouse] as packhouse " _
            & ",case when [PickDate] <> '2099-12-31' then CONVERT(varchar(10), [PickDate], 103) else '' end AS pickdate " _
            & ",case when [PackDate] <> '2099-12-31' then CONVERT(varchar(10), [PackDate], 103) else '' end AS packdate " _
            & ",[GrowerDescription] as grower " _
            & ",[GrowerCode] as growercode " _
            & ",[PPIN] as ppin " _
            & ",[Packrun] as linenumber " _
            & ",[Class] as class " _
            & ",[FruitPerPack] as countsize " _
            & ",[Packs] as packs " _
            & ",[PackType] as packtype " _
            & ",[Material] as productcode " _
            & ",[DespatchRef] as loadoutnumber " _
            & "FROM " & String.Format("[dbo].[{0}]", ViewName)

        ' The WHERE text and the command are built from the same parameter list, so the clause and
        ' its parameter values stay in step.
        strWhere = Data.CreateWhereFromArrayList(queryArgs)
        Try
            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, Nothing, queryArgs, strSql, strWhere, strOrder)
                dt = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        Catch ex As Exception
            ' The exception is not rethrown. Its message goes back through errMsg, and Nothing
            ' signals the failure.
            errMsg = ex.Message
            Return Nothing
        End Try

        Return dt
    End Function

    Private Function BuildQueryArgs(despatchId As Integer) As List(Of IFilterParameter)
        ' A row must match both the despatch and the JP format id, so rows belonging to other
        ' partners' formats are left out.
        Return New List(Of IFilterParameter) From {
            New FilterParameter(ViewName, "DespatchID", DbType.Int32, despatchId),
            New FilterParameter(ViewName, "EdiExportFormatId", DbType.Int32, EdiExportFormat.EdiExportFormatIndex.JPExports, "=")
        }
    End Function

    Private Sub CreateCsvFile(dt As DataTable)
        Dim ds As DataSet = New DataSet
        Dim result As IMethodResult
        Dim headerTable As DataTable = CreateHeaderTable(dt)
        ' Working on a copy means renaming it leaves the caller's table unchanged, and a DataTable
        ' can belong to only one DataSet.
        Dim detailTable As DataTable = dt.Copy
        headerTable.TableName = CsvFileWriter.HeaderTableName
        detailTable.TableName = CsvFileWriter.DetailTableName
        ds.Tables.Add(headerTable)
        ds.Tables.Add(detailTable)

        'Create the EDI file
        result = New CsvFileWriter(ds, _exportPath, _fileName).CreateCsvFile()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
    End Sub

    'Create the header table 
    Private Function CreateHeaderTable(dt As DataTable) As DataTable
        Dim headerTable As DataTable = New DataTable

        'This for loop to create the header caption based on the result table caption
        For Each col As DataColumn In dt.Columns
            ' Each caption column is typed as String. When no caption is set, ADO.NET falls back
            ' to the column name, here the SQL alias.
            headerTable.Columns.Add(col.Caption).DataType = GetType(String)
        Next

        'Insert values into the header
        Dim hr As DataRow = headerTable.NewRow
        For i As Integer = 0 To dt.Columns.Count - 1
            ' The single row repeats each caption as its value. With the 13 columns selected
            ' above, it holds 13 strings, from packhouse to loadoutnumber.
            hr(i) = dt.Columns.Item(i).Caption
        Next
        headerTable.Rows.Add(hr)
        Return headerTable
    End Function

    Public Sub SetRecordToExported(despatchId As Integer)
        Dim despatch As New BusinessObjects.Despatch(_sysArgs)
        ' If the open or the save fails, the failure is silently ignored and ExportEdiFile still
        ' reports success.
        If despatch.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Success Then
            ' Setting this flag is the only change made to mark the despatch as exported.
            despatch.ConsignmentRequiresUpdate = True
            If despatch.SaveRecord().Result = IMethodResult.MethodResultStatus.Success Then
                despatch = Nothing
            End If
        End If
    End Sub

End Class
