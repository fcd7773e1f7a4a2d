' Writes tabular data to files: SQL query results, DataTables, DataSets, object lists and grid
' views go to xlsx, xls, csv, PDF, HTML, text or XML, and mail messages can be built to carry the
' exported files. Spreadsheet exports first plan the sheets, splitting the row range into
' SheetArguments chunks sized from the document's maximum row count.
' CompileSheetFromExportArguments then writes columns, a header row and the data rows for each
' chunk, reading either from a forward-only SqlDataReader or from the ExportArguments DataTable by
' row index. Progress goes through an optional BackgroundWorker: a negative value first announces
' the total row count, later calls carry a running row counter, and CancellationPending stops the
' row loops. CSV export from SQL streams rows through a StreamWriter and can roll over into
' numbered files after a row cap.
Imports DevExpress.Export
Imports DevExpress.Export.Xl
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Globalization
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.Windows.Forms

Namespace Exporting
    Public Class ExporterFactory

        ''' <summary>
        ''' SaveFileDialog filter made of description|pattern pairs; the pair order sets the 1-based
        ''' FilterIndex, so xlsx is the default choice. Only xlsx, xls and csv go through the sheet
        ''' exporters; the other patterns are handled by ExportDevExpressGrid.
        ''' </summary>
        Public Const DEVEXPRESS_EXPORT_FORMATS As String = "Excel Workbook (*.xlsx)|*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls|Comma Separated Values (*.csv)|*.csv|PDF Document (*.pdf)|*.pdf|" & _
                                                      "Plain Text (*.txt)|*.txt|Html File (*.htm)|*.htm;*.html|XML File (*.xml)|*.xml"

        ''' <summary>
        ''' Xlsx, Xls and Csv take the implicit values 0, 1 and 2, while Pdf is set to 101; error
        ''' text prints the numeric value through CInt.
        ''' </summary>
        Public Enum ExportAsFileFormat
            Xlsx
            Xls
            Csv
            Pdf = 101
        End Enum

        ''' <summary>
        ''' Same export with no BackgroundWorker, so no progress is reported and cancellation is not
        ''' possible.
        ''' </summary>
        Public Shared Function SqlCommandTextToFile(sysArgs As Torvovia.Interfaces.ISystemArguments, sqlCommandText As String, path As String, format As ExportAsFileFormat, noRowLimit As Boolean) As List(Of String)
            Return SqlCommandTextToFile(sysArgs, sqlCommandText, path, format, noRowLimit, Nothing)
        End Function

        ''' <summary>
        ''' Returns every file written; only the CSV branch can return more than one name, because
        ''' of its row cap rollover. For Xlsx and Xls the sheet format actually written is taken
        ''' from the extension of path, not from format, so Xlsx with a ".xls" path writes an xls
        ''' file.
        ''' </summary>
        Public Shared Function SqlCommandTextToFile(sysArgs As Torvovia.Interfaces.ISystemArguments, sqlCommandText As String, path As String, format As ExportAsFileFormat, noRowLimit As Boolean, bgw As System.ComponentModel.BackgroundWorker) As List(Of String)
            Dim fileNames As New List(Of String)

            Select Case format
                Case ExportAsFileFormat.Xlsx, ExportAsFileFormat.Xls
                    ExportDataTableToFile(sysArgs.CoreApp.DefaultConnectionString, sqlCommandText, path, bgw)
                    fileNames.Add(path)
                Case ExportAsFileFormat.Csv
                    ' CSV is written as ASCII with a comma separator and a header row of column
                    ' names; noRowLimit decides whether the output is split into several files.
                    fileNames = ExportToCSVfileUsingStreamWriter(path, sysArgs.CoreApp.DefaultConnectionString, sqlCommandText, System.Text.Encoding.ASCII, ",", True, noRowLimit, bgw)
                Case ExportAsFileFormat.Pdf
                    ' The PDF branch loads the whole result into a DataTable in memory and builds
                    ' a report from it; it ignores noRowLimit and bgw.
                    Dim dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, sqlCommandText)
                    Dim fact As New Torvovia.Reporting.Factories.ReportFactory
                    Dim options As New Torvovia.Reporting.Factories.CreateReportOptions
                    Dim report = fact.CreateReport(dt, options)
                    report.ExportToPdf(path, Nothing)
                    fileNames.Add(path)
                Case Else
                    ' Reached only for values cast into the enum, e.g. CType(3,
                    ' ExportAsFileFormat) gives "SqlCommandTextToFile Error: format = 3 is not
                    ' supported."
                    Throw New ArgumentException(String.Format("{0} Error: format = {1} is not supported.", System.Reflection.MethodBase.GetCurrentMethod.Name, CInt(format)))
            End Select
            Return fileNames
        End Function

        Public Shared Sub DataTableToPdf(dt As DataTable, path As String)
            DataTableToPdf(dt, path, Nothing)
        End Sub

        ''' <summary>
        ''' Works on a copy of the table so the caller's DataTable stays out of the new DataSet; a
        ''' DataTable that already belongs to a DataSet cannot be added to another one.
        ''' </summary>
        Public Shared Sub DataTableToPdf(dt As DataTable, path As String, bg As System.ComponentModel.BackgroundWorker)
            Dim newSet As New DataSet
            newSet.Tables.Add(dt.Copy)
            DataSetToPdf(newSet, path, bg)
        End Sub

        Public Shared Sub DataSetToPdf(dSet As DataSet, path As String)
            DataSetToPdf(dSet, path, Nothing)
        End Sub

        ''' <summary>
        ''' Builds a report from the object list through the report factory, passing bg so the
        ''' factory can report progress, then streams it as PDF into a newly created file.
        ''' </summary>
        Public Shared Sub ListOfObjectsToPdf(objs As List(Of Object), path As String, bg As System.ComponentModel.BackgroundWorker)
            ' Deleting first means a failure inside CreateReport leaves no old file at path.
            If File.Exists(path) Then File.Delete(path)

            Dim reportFact As New Torvovia.Reporting.Factories.ReportFactory
            Dim options As New Torvovia.Reporting.Factories.CreateReportOptions
            Dim report As XtraReport = reportFact.CreateReport(objs, options, bg)
            Using fs As New FileStream(path, FileMode.Create, FileAccess.ReadWrite)
                report.ExportToPdf(fs, Nothing)
            End Using
        End Sub

        ''' <summary>
        ''' Same flow as ListOfObjectsToPdf, with the report built from every table in the DataSet.
        ''' </summary>
        Public Shared Sub DataSetToPdf(dSet As DataSet, path As String, bg As System.ComponentModel.BackgroundWorker)
            If File.Exists(path) Then File.Delete(path)

            Dim reportFact As New Torvovia.Reporting.Factories.ReportFactory
            Dim options As New Torvovia.Reporting.Factories.CreateReportOptions
            Dim report As XtraReport = reportFact.CreateReport(dSet, options, bg)
            Using fs As New FileStream(path, FileMode.Create, FileAccess.ReadWrite)
                report.ExportToPdf(fs, Nothing)
            End Using
        End Sub

        ''' <summary>
        ''' Streams a SQL query into a spreadsheet without loading it into memory. The query runs
        ''' twice on one connection: once wrapped as a derived table "src" to get the row count used
        ''' to plan sheets and progress, then as a reader whose rows are pulled in order as each
        ''' sheet is written. Because of that wrapping, the query must be valid as a subquery; in
        ''' SQL Server, for example, ORDER BY is rejected there unless TOP or OFFSET is used.
        ''' </summary>
        Public Shared Sub ExportToFileUsingSqlDataReader(exportArgs As ExportArguments, bg As System.ComponentModel.BackgroundWorker)
            ' Unsupported extensions raise ArgumentException inside the helper, before any file is
            ' deleted or opened.
            Dim docFormat As XlDocumentFormat = GetXlDocumentFormatFromFileExtension(exportArgs.FileName)
            If docFormat = -1 Then
                exportArgs.ErrMsg = String.Format("{0} method does not support the file extension of {1}", Reflection.MethodBase.GetCurrentMethod.Name, exportArgs.FileName)
                Exit Sub
            End If

            Try
                ' The old file is removed before the count query runs, so a failing query still
                ' leaves no file at FileName.
                If File.Exists(exportArgs.FileName) Then File.Delete(exportArgs.FileName)

                Dim exporter As IXlExporter = XlExport.CreateExporter(docFormat)
                ' Both formatting objects are built once per export and applied to every data and
                ' header cell.
                Dim cellFormatting As XlCellFormatting = ExporterFactory.GetExcelCellFormatting()
                Dim headerRowFormatting As XlCellFormatting = ExporterFactory.GetHeaderRowFormatting(cellFormatting)

                Using conn As New SqlClient.SqlConnection(exportArgs.ConnectionString)
                    conn.Open()

                    Using cmd As New SqlClient.SqlCommand(String.Format("SELECT COUNT(*) FROM ({0}) src", exportArgs.SqlQuery), conn)
                        ' The count is taken before the reader opens; if fewer rows arrive later,
                        ' the reader.Read check in CompileSheetFromExportArguments ends the sheet
                        ' early instead of failing.
                        exportArgs.RowCount = CInt(cmd.ExecuteScalar())
                    End Using
                    Using cmd As New SqlClient.SqlCommand(exportArgs.SqlQuery, conn)
                        Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader
                            ' Columns must be filled before any sheet is written:
                            ' CompileSheetFromExportArguments creates one column and one header
                            ' cell per entry and reads reader values by ordinal 0 to Columns.Count
                            ' - 1.
                            exportArgs.InitColumnsFromReader(reader)
                            Using stream As New FileStream(exportArgs.FileName, FileMode.Create, FileAccess.ReadWrite)
                                Using doc As IXlDocument = exporter.CreateDocument(stream)
                                    ' Number and date formatting inside the document follow the
                                    ' culture of the exporting thread.
                                    doc.Options.Culture = CultureInfo.CurrentCulture

                                    Dim sheetsToCreate As New List(Of SheetArguments)
                                    Dim startRowHandle As Integer = 0
                                    ' Row handles are zero-based and inclusive; with RowCount = 0
                                    ' this is -1, which yields one sheet holding only the header
                                    ' row.
                                    Dim endRowHandle As Integer = exportArgs.RowCount - 1

                                    ' Progress interval is RowCount \ 100 clamped to 1..500: 80
                                    ' rows gives 0, raised to 1; 25,000 gives 250; 1,000,000 gives
                                    ' 10,000, lowered to 500. With no rows it stays 0.
                                    Dim progressRowUpdateInterval As Integer
                                    If exportArgs.RowCount > 0 Then
                                        progressRowUpdateInterval = exportArgs.RowCount \ 100
                                        Select Case progressRowUpdateInterval
                                            Case Is < 1
                                                progressRowUpdateInterval = 1
                                            Case Is > 500
                                                progressRowUpdateInterval = 500
                                        End Select
                                    End If
                                    ' Each sheet spans StartRowHandle to StartRowHandle +
                                    ' maxRowsPerSheet inclusive, i.e. maxRowsPerSheet + 1 data
                                    ' rows plus the header, which stays under the format's row
                                    ' limit.
                                    Dim maxRowsPerSheet As Integer = doc.Options.MaxRowCount - 5

                                    ' Plans sheets before writing. With maxRowsPerSheet = 95 and
                                    ' RowCount = 250: [0,95], then [96,191], then [192,249], which
                                    ' fits and ends the loop, so three sheets hold 96, 96 and 58
                                    ' rows. With ViewCaption "Sales" they are named "Sales",
                                    ' "Sales1", "Sales2"; with no caption, "Sheet0", "Sheet1",
                                    ' "Sheet2".
                                    Do
                                        Dim newName As String
                                        If String.IsNullOrEmpty(exportArgs.ViewCaption) Then
                                            newName = String.Format("Sheet{0}", sheetsToCreate.Count)
                                        Else
                                            If sheetsToCreate.Count > 0 Then
                                                newName = String.Format("{0}{1}", exportArgs.ViewCaption, sheetsToCreate.Count)
                                            Else
                                                newName = exportArgs.ViewCaption
                                            End If
                                        End If

                                        Dim newSheet As New SheetArguments With {.SheetName = newName, .StartRowHandle = startRowHandle, .EndRowHandle = endRowHandle}

                                        If newSheet.EndRowHandle - newSheet.StartRowHandle < maxRowsPerSheet Then
                                            sheetsToCreate.Add(newSheet)
                                            Exit Do
                                        Else
                                            newSheet.EndRowHandle = newSheet.StartRowHandle + maxRowsPerSheet
                                            If newSheet.EndRowHandle > exportArgs.RowCount - 1 Then
                                                newSheet.EndRowHandle = exportArgs.RowCount - 1
                                                sheetsToCreate.Add(newSheet)
                                                Exit Do
                                            Else
                                                sheetsToCreate.Add(newSheet)
                                                startRowHandle = newSheet.EndRowHandle + 1
                                            End If
                                        End If

                                    Loop

                                    If bg IsNot Nothing Then
                                        ' A negative value tells the progress handler the total
                                        ' row count, e.g. -250 for 250 rows; the worker must have
                                        ' WorkerReportsProgress set or ReportProgress throws.
                                        bg.ReportProgress(0 - exportArgs.RowCount)
                                    End If

                                    ' Passed ByRef, so the count keeps running across sheets and
                                    ' progress stays cumulative for the whole export.
                                    Dim rowCounter As Integer = 0
                                    For Each sheetArgs In sheetsToCreate
                                        Try
                                            If bg IsNot Nothing Then
                                                bg.ReportProgress(rowCounter, String.Format("Creating Sheet: {0}", sheetArgs.SheetName))
                                            End If
                                            ' Each sheet is disposed before the next is created;
                                            ' the reader keeps its position, so the next sheet
                                            ' continues from the next unread row.
                                            Using sheet = doc.CreateSheet
                                                sheet.ViewOptions.ShowRowColumnHeaders = True

                                                ' False means the worker was cancelled; the
                                                ' remaining sheets are skipped and the file already
                                                ' written stays on disk with the rows exported so
                                                ' far.
                                                If Not CompileSheetFromExportArguments(sheet, exportArgs, sheetArgs, rowCounter, progressRowUpdateInterval, bg, cellFormatting, headerRowFormatting, reader) Then
                                                    Exit For
                                                End If
                                            End Using
                                        Catch ex As Exception
                                            Throw ex
                                        End Try
                                    Next

                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Plan for one sheet: its name and the inclusive range of zero-based source row handles it
        ''' covers.
        ''' </summary>
        Private Class SheetArguments
            Public SheetName As String
            Public StartRowHandle As Integer
            Public EndRowHandle As Integer
        End Class

        ''' <summary>
        ''' DataTable counterpart of ExportToFileUsingSqlDataReader with the same sheet planning and
        ''' progress rules. Rows are read from exportArgs.DataTable by absolute index, so RowCount
        ''' must not exceed the table's row count and Columns must name fields that exist in it.
        ''' </summary>
        Public Shared Sub ExportToFile(exportArgs As ExportArguments, bg As System.ComponentModel.BackgroundWorker)
            Dim docFormat As XlDocumentFormat = GetXlDocumentFormatFromFileExtension(exportArgs.FileName)
            If docFormat = -1 Then
                exportArgs.ErrMsg = String.Format("{0} method does not support the file extension of {1}", Reflection.MethodBase.GetCurrentMethod.Name, exportArgs.FileName)
                Exit Sub
            End If

            Try
                If File.Exists(exportArgs.FileName) Then File.Delete(exportArgs.FileName)

                Dim exporter As IXlExporter = XlExport.CreateExporter(docFormat)
                Dim cellFormatting As XlCellFormatting = ExporterFactory.GetExcelCellFormatting()
                Dim headerRowFormatting As XlCellFormatting = ExporterFactory.GetHeaderRowFormatting(cellFormatting)

                Using stream As New FileStream(exportArgs.FileName, FileMode.Create, FileAccess.ReadWrite)
                    Using doc As IXlDocument = exporter.CreateDocument(stream)
                        doc.Options.Culture = CultureInfo.CurrentCulture

                        Dim sheetsToCreate As New List(Of SheetArguments)
                        Dim startRowHandle As Integer = 0
                        Dim endRowHandle As Integer = exportArgs.RowCount - 1

                        Dim progressRowUpdateInterval As Integer
                        If exportArgs.RowCount > 0 Then
                            progressRowUpdateInterval = exportArgs.RowCount \ 100
                            Select Case progressRowUpdateInterval
                                Case Is < 1
                                    progressRowUpdateInterval = 1
                                Case Is > 500
                                    progressRowUpdateInterval = 500
                            End Select
                        End If
                        Dim maxRowsPerSheet As Integer = doc.Options.MaxRowCount - 5

                        Do
                            Dim newName As String
                            If String.IsNullOrEmpty(exportArgs.ViewCaption) Then
                                newName = String.Format("Sheet{0}", sheetsToCreate.Count)
                            Else
                                If sheetsToCreate.Count > 0 Then
                                    newName = String.Format("{0}{1}", exportArgs.ViewCaption, sheetsToCreate.Count)
                                Else
                                    newName = exportArgs.ViewCaption
                                End If
                            End If

                            Dim newSheet As New SheetArguments With {.SheetName = newName, .StartRowHandle = startRowHandle, .EndRowHandle = endRowHandle}

                            If newSheet.EndRowHandle - newSheet.StartRowHandle < maxRowsPerSheet Then
                                sheetsToCreate.Add(newSheet)
                                Exit Do
                            Else
                                newSheet.EndRowHandle = newSheet.StartRowHandle + maxRowsPerSheet
                                If newSheet.EndRowHandle > exportArgs.RowCount - 1 Then
                                    newSheet.EndRowHandle = exportArgs.RowCount - 1
                                    sheetsToCreate.Add(newSheet)
                                    Exit Do
                                Else
                                    sheetsToCreate.Add(newSheet)
                                    startRowHandle = newSheet.EndRowHandle + 1
                                End If
                            End If

                        Loop

                        If bg IsNot Nothing Then
                            bg.ReportProgress(0 - exportArgs.RowCount)
                        End If

                        Dim rowCounter As Integer = 0
                        ' Declared outside the loop so the Finally block can dispose whichever
                        ' sheet was created, whether the iteration ends normally, by cancellation
                        ' (Exit For) or by an exception.
                        Dim sheet As IXlSheet = Nothing
                        For Each sheetArgs In sheetsToCreate
                            Try
                                If bg IsNot Nothing Then
                                    bg.ReportProgress(rowCounter, String.Format("Creating Sheet: {0}", sheetArgs.SheetName))
                                End If
                                sheet = doc.CreateSheet
                                sheet.ViewOptions.ShowRowColumnHeaders = True

                                ' Passing Nothing for the reader makes
                                ' CompileSheetFromExportArguments take values from
                                ' exportArgs.DataTable.
                                If Not CompileSheetFromExportArguments(sheet, exportArgs, sheetArgs, rowCounter, progressRowUpdateInterval, bg, cellFormatting, headerRowFormatting, Nothing) Then
                                    Exit For
                                End If
                            Catch ex As Exception
                                Throw ex
                            Finally
                                If sheet IsNot Nothing Then sheet.Dispose()
                            End Try
                        Next

                    End Using
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Writes one sheet: every column with its optional formatting, the header row, then one
        ''' row per handle in sheetArgs, taking values from the reader when one is given, otherwise
        ''' from the DataTable. Returns False only when the worker reports a cancellation; otherwise
        ''' returns True, including when the reader runs dry early. rowCounter is ByRef and
        ''' cumulative across sheets; any failure is rethrown as ApplicationException naming the row
        ''' and column reached.
        ''' </summary>
        Private Shared Function CompileSheetFromExportArguments(sheet As IXlSheet, exportArgs As ExportArguments, sheetArgs As SheetArguments, ByRef rowCounter As Integer, progressUpdateInterval As Integer, bg As System.ComponentModel.BackgroundWorker,
                                                                cellFormatting As XlCellFormatting, headerRowFormatting As XlCellFormatting, reader As SqlClient.SqlDataReader) As Boolean

            Dim colCounter As Integer
            Dim rowCounterForProgress As Integer ' this rowCounter variable is local only and is used to trigger / raise a progress report.
                                                 ' If the number of rows equal to the passed in value for ProgressRowUpdateInterval.

            Try
                ' Columns are created in the order of exportArgs.Columns, the same order used for
                ' header cells and data cells.
                For Each col In exportArgs.Columns
                    Try
                        Using c = sheet.CreateColumn()

                            If col.Formatting IsNot Nothing Then
                                c.ApplyFormatting(col.Formatting)
                            End If
                            colCounter += 1
                        End Using
                    Catch ex As Exception
                        ' Wraps the failure with the field name of the column being created; the
                        ' outer handler then wraps it again with Row:Col.
                        Throw New System.Exception(String.Format("Error creating Sheet.Column: {0}. {1}", col.FieldName, ex.ToString))
                    End Try
                Next

                CreateHeaderRow(sheet, exportArgs, headerRowFormatting)
                If bg IsNot Nothing Then
                    ' Message format is "SheetName: rowCounter; interval", sent once per sheet
                    ' after the header.
                    bg.ReportProgress(rowCounter, String.Format("{0}: {1}; {2}", sheet.Name, rowCounter, progressUpdateInterval))
                End If

                ' rhnd is an absolute source index, not sheet-relative; in reader mode it is used
                ' only for progress text.
                For rhnd As Integer = sheetArgs.StartRowHandle To sheetArgs.EndRowHandle
                    Using row As IXlRow = sheet.CreateRow()
                        rowCounter += 1
                        If bg IsNot Nothing Then
                            If bg.CancellationPending Then
                                Return False
                            End If

                            rowCounterForProgress += 1 ' increment the progress counter
                            ' A report fires once the local counter exceeds the interval, i.e.
                            ' every interval + 1 rows: with an interval of 250 it fires at the
                            ' 251st, 502nd and later rows.
                            If rowCounterForProgress > progressUpdateInterval Then
                                rowCounterForProgress = 0
                                bg.ReportProgress(rowCounter, String.Format("{0}: {1}", sheet.Name, rhnd))
                            End If
                        End If

                        colCounter = 0
                        If reader IsNot Nothing Then
                            ' Fewer rows than counted ends this sheet normally; any later sheet
                            ' gets only its header, because Read keeps returning False.
                            If Not reader.Read() Then
                                Exit For
                            End If

                            ' Reader values are taken by ordinal, so the reader's column order
                            ' must match exportArgs.Columns.
                            For colCounter = 0 To exportArgs.Columns.Count - 1
                                Using c As IXlCell = row.CreateCell()
                                    c.Value = XlVariantValue.FromObject(reader.GetValue(colCounter))
                                    c.ApplyFormatting(cellFormatting)
                                End Using
                            Next

                        Else
                            For Each col In exportArgs.Columns
                                Using c As IXlCell = row.CreateCell()
                                    ' Looks up by absolute row index and field name, so a column
                                    ' whose FieldName is missing from the DataTable throws here.
                                    c.Value = XlVariantValue.FromObject(exportArgs.DataTable.Rows(rhnd).Item(col.FieldName))
                                    c.ApplyFormatting(cellFormatting)
                                End Using
                                colCounter += 1
                            Next
                        End If
                    End Using
                Next
                ' The auto-filter covers the written data range, header row included.
                sheet.AutoFilterRange = sheet.DataRange
                Return True

            Catch ex As Exception
                ' rowCounter is the cumulative count across all sheets; colCounter is the
                ' zero-based cell in the data loop, but during column creation it is the number of
                ' columns already created.
                Throw New System.ApplicationException(String.Format("Error at Row:Col = {0}:{1} - {2}", rowCounter, colCounter, ex.Message))
            End Try
        End Function

#Region "SQL UDR"
        ''' <summary>
        ''' Header cells show FieldName, not a caption, one cell per column in Columns order.
        ''' </summary>
        Private Shared Sub CreateHeaderRow(sheet As IXlSheet, exportArgs As ExportArguments, headerRowFormatting As XlCellFormatting)
            Using row As IXlRow = sheet.CreateRow()
                For Each col In exportArgs.Columns
                    Using c As IXlCell = row.CreateCell()
                        c.Value = col.FieldName
                        c.ApplyFormatting(headerRowFormatting)
                    End Using
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Lazy iterator: the command runs only when enumeration starts, and its connection must be
        ''' open by then. Each record yields a new list of its values in ordinal order. The reader
        ''' is disposed when enumeration completes or the enumerator is disposed.
        ''' </summary>
        Iterator Public Function ReaderToArray(cmd As SqlClient.SqlCommand) As IEnumerable(Of List(Of Object))
            Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
                ' The ordinal list is built once from FieldCount and reused for every record.
                Dim indxs As List(Of Integer) = Enumerable.Range(0, rdr.FieldCount).ToList
                For Each item As IDataRecord In rdr
                    Yield indxs.Select(Function(i) item(i)).ToList
                Next
            End Using
        End Function
#End Region

#Region "Datatable Export"
        ''' <summary>
        ''' Copies what a grid view shows: only visible columns, with their field names, types and
        ''' captions, and DataRowCount data rows in view order (after filtering and sorting). Values
        ''' are placed by VisibleIndex, which matches the position each column was added at, since
        ''' VisibleColumns are added in that order.
        ''' </summary>
        Private Shared Function GridViewToDataTable(vw As DevExpress.XtraGrid.Views.Grid.GridView) As DataTable
            Dim newTable As New DataTable("")
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In vw.VisibleColumns
                Dim c As New DataColumn(col.FieldName, col.ColumnType)
                c.Caption = col.Caption
                newTable.Columns.Add(c)
            Next

            For rowCounter As Integer = 0 To vw.DataRowCount - 1
                Dim row As DataRow = newTable.NewRow
                For Each col As DevExpress.XtraGrid.Columns.GridColumn In vw.VisibleColumns
                    row.Item(col.VisibleIndex) = vw.GetRowCellValue(rowCounter, col)
                Next
                newTable.Rows.Add(row)
            Next
            Return newTable
        End Function

        Private Shared Sub ExportDataTableToFile(dt As DataTable, path As String, bg As System.ComponentModel.BackgroundWorker)
            ' Resolving the format here fails early with ArgumentException for an unsupported
            ' extension.
            Dim docFormat As XlDocumentFormat = GetXlDocumentFormatFromFileExtension(path)
            ExportDataTableToFile(dt, path, docFormat, bg)
        End Sub
        Private Shared Sub ExportDataTableToFile(dt As DataTable, fullFileName As String, documentFormat As XlDocumentFormat, bg As System.ComponentModel.BackgroundWorker)
            ' ExportToFile takes the format again from fullFileName.
            ExportToFile(New ExportArguments(dt, fullFileName), bg)
        End Sub

        Private Shared Sub ExportDataTableToFile(connectionString As String, sqlQuery As String, path As String, bg As System.ComponentModel.BackgroundWorker)
            ' Same early extension check before the SQL-based export runs.
            Dim docFormat As XlDocumentFormat = GetXlDocumentFormatFromFileExtension(path)
            ExportDataTableToFile(connectionString, sqlQuery, path, docFormat, bg)
        End Sub

        Private Shared Sub ExportDataTableToFile(connectionString As String, sqlQuery As String, fullFileName As String, documentFormat As XlDocumentFormat, bg As System.ComponentModel.BackgroundWorker)
            ' Connection string, query and file name become ExportArguments for the reader-based
            ' export, so the query runs twice: once for the count, once for the rows.
            ExportToFileUsingSqlDataReader(New ExportArguments(connectionString, sqlQuery, fullFileName), bg)
        End Sub
#End Region

        ''' <summary>
        ''' Base formatting for every data cell: a fixed font name, with SchemeStyle None so the
        ''' font is not tied to the workbook theme's font scheme.
        ''' </summary>
        Private Shared Function GetExcelCellFormatting() As XlCellFormatting
            Dim retVal As New XlCellFormatting
            retVal.Font = New XlFont
            retVal.Font.Name = "Century Gothic"
            retVal.Font.SchemeStyle = XlFontSchemeStyles.None
            Return retVal
        End Function

        ''' <summary>
        ''' Header formatting starts from the cell formatting, then adds a bold font in theme colour
        ''' Light1 on a solid Accent2 theme fill.
        ''' </summary>
        Private Shared Function GetHeaderRowFormatting(cellFormatting As XlCellFormatting) As XlCellFormatting
            Dim retVal As New XlCellFormatting
            retVal.CopyFrom(cellFormatting)
            retVal.Font.Bold = True
            retVal.Font.Color = XlColor.FromTheme(XlThemeColor.Light1, 0)
            retVal.Fill = XlFill.SolidFill(XlColor.FromTheme(XlThemeColor.Accent2, 0))
            Return retVal
        End Function

        ''' <summary>
        ''' Total-row formatting is bold on a solid Accent5 theme fill, tinted lighter by 0.6.
        ''' </summary>
        Private Shared Function GetTotalRowFormatting(cellFormatting As XlCellFormatting) As XlCellFormatting
            Dim retVal As New XlCellFormatting
            retVal.CopyFrom(cellFormatting)
            retVal.Font.Bold = True
            retVal.Fill = XlFill.SolidFill(XlColor.FromTheme(XlThemeColor.Accent5, 0.6))
            Return retVal
        End Function

        ''' <summary>
        ''' Create a MailMessage object based on the passed in parameters. 
        ''' From field is populated using the sender param and AssemblyInfo.Product
        ''' </summary>
        ''' <param name="szMailFrom">Email address from</param>
        ''' <param name="szMailTo">Email address to</param>
        ''' <param name="subject">Subject for the email</param>
        ''' <param name="bodyMsg">Content for the email body field</param>
        Public Shared Function CreateMailMessage(szMailFrom As String, szMailTo As String, subject As String, bodyMsg As String) As MailMessage
            ' No attachments: forwards an empty path list.
            Return CreateMailMessage(szMailFrom, szMailTo, subject, bodyMsg, New List(Of String))
        End Function
        ''' <summary>
        ''' Create MailMessage object based on the passed in parameters.
        ''' From field is populated using sender param & assemblyinfo.product
        ''' </summary>
        ''' <param name="szMailFrom">Email address from</param>
        ''' <param name="szMailTo">Email address to</param>
        ''' <param name="subject">Subject for the email</param>
        ''' <param name="bodyMsg">Content for the email body field</param>
        ''' <param name="filepath">Full file path to add as attachment</param>
        Public Shared Function CreateMailMessage(szMailFrom As String, szMailTo As String, subject As String, bodyMsg As String, filepath As String) As MailMessage
            Dim lstFiles As New List(Of String)
            ' An empty path means no attachment; the path must not be Nothing, since .Length is
            ' read.
            If filepath.Length > 0 Then
                lstFiles.Add(filepath)
            End If
            Return CreateMailMessage(szMailFrom, szMailTo, subject, bodyMsg, lstFiles)
        End Function

        ''' <summary>
        ''' Create a MailMessage object based on the passed in parameters. 
        ''' From field is populated using the sender param and AssemblyInfo.Product
        ''' </summary>
        ''' <param name="szMailFrom">Email address from</param>
        ''' <param name="szMailTo">Email address to</param>
        ''' <param name="subject">Subject for the email</param>
        ''' <param name="bodyMsg">Content for the email body field</param>
        ''' <param name="filepaths">List of full file paths to add as attachments</param>
        Public Shared Function CreateMailMessage(szMailFrom As String, szMailTo As String, subject As String, bodyMsg As String, filepaths As List(Of String)) As MailMessage
            Dim message As New MailMessage
            With message
                ' The display name of the sender is the application's product name; MailAddress
                ' throws FormatException if szMailFrom is not a valid address.
                .From = New MailAddress(szMailFrom, My.Application.Info.ProductName)
                ' Recipients are split first; the loop below then reuses the szMailTo parameter
                ' name as its variable, which only affects the loop.
                Dim mailTos As List(Of String) = ExporterFactory.SplitEmailAddressesFromSingleField(szMailTo)
                For Each szMailTo In mailTos
                    .To.Add(szMailTo)
                Next
                .IsBodyHtml = False
                .Subject = subject
                .Body = bodyMsg

                For Each szFile In filepaths
                    ' Each file is read fully into memory, so the file is not held open; the
                    ' attachment reads from the MemoryStream, so the MailMessage should be
                    ' disposed after sending to release its attachments.
                    Dim ms As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(szFile))
                    .Attachments.Add(New System.Net.Mail.Attachment(ms, System.IO.Path.GetFileName(szFile)))
                Next
            End With
            Return message
        End Function


        Public Shared Function SplitEmailAddressesFromSingleField(emailAddresses As String) As List(Of String)
            Dim retVal As New List(Of String)
            If String.IsNullOrEmpty(emailAddresses) Then
                Return retVal
            End If

            If emailAddresses.Contains(",") AndAlso emailAddresses.Contains(";") Then
                For Each emlAddr In emailAddresses.Split(","c)
                    If String.IsNullOrEmpty(Trim(emlAddr)) Then Continue For
                    If emlAddr.Contains(";") Then
                        For Each addr In emlAddr.Split(";"c)
                            If String.IsNullOrEmpty(Trim(addr)) Then Continue For
                            retVal.Add(Trim(addr))
                        Next
                    Else
                        retVal.Add(emlAddr)
                    End If
                Next
            ElseIf emailAddresses.Contains(",") Then
                For Each addr In emailAddresses.Split(","c)
                    If String.IsNullOrEmpty(Trim(addr)) Then Continue For
                    retVal.Add(Trim(addr))
                Next
            ElseIf emailAddresses.Contains(";") Then
                For Each addr In emailAddresses.Split(";"c)
                    If String.IsNullOrEmpty(Trim(addr)) Then Continue For
                    retVal.Add(Trim(addr))
                Next
            Else
                retVal.Add(emailAddresses)
            End If
            Return retVal
        End Function

        ''' <summary>
        ''' Shows a save dialog and returns the chosen path, or String.Empty on cancel. With
        ''' AddExtension and DefaultExt, a name typed with no extension gets ".xlsx";
        ''' OverwritePrompt asks before an existing file is replaced. Being a WinForms dialog, it
        ''' must run on the UI thread.
        ''' </summary>
        Public Shared Function PromptForExportFileName(suggestedFileNameWithoutExtn As String) As String
            Dim dlg2 As New SaveFileDialog
            'Export to Excel with Options 
            With dlg2
                .AddExtension = True
                If Not String.IsNullOrEmpty(suggestedFileNameWithoutExtn) Then
                    .FileName = suggestedFileNameWithoutExtn
                End If
                .DefaultExt = "xlsx"
                .Filter = ExporterFactory.DEVEXPRESS_EXPORT_FORMATS
                .Title = "Export Grid As"
                .OverwritePrompt = True
                .InitialDirectory = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
                If .ShowDialog = DialogResult.OK Then
                    Return .FileName
                Else
                    dlg2 = Nothing
                    Return String.Empty
                End If
            End With
        End Function

        ''' <summary>
        ''' Lower-cases the extension so ".XLSX" and ".xlsx" match; a name with no extension gives
        ''' "" and raises "File extension not supported: ".
        ''' </summary>
        Private Shared Function GetXlDocumentFormatFromFileExtension(fileName As String) As XlDocumentFormat
            Dim fileExt As String = Path.GetExtension(fileName).ToLower
            Select Case fileExt
                Case ".csv"
                    Return XlDocumentFormat.Csv
                Case ".xlsx"
                    Return XlDocumentFormat.Xlsx
                Case ".xls"
                    Return XlDocumentFormat.Xls
                Case Else
                    Throw New ArgumentException(String.Format("File extension not supported: {0}", fileExt))
            End Select
        End Function


        ''' <summary>
        ''' Export selected statistic to file, with optional parameter that will allow user to then immediately open the file exported with relevant application.
        ''' </summary>
        ''' <param name="grid">The grid that you want to export</param>
        ''' <param name="fileName">File to export to</param>
        ''' <param name="askToOpenFile">Set to true if you want the wizard to ask to open the exported file</param>
        ''' <param name="errMsg">Returns an error message if unsuccessful in doing the export</param>
        ''' <param name="exportOptions">Export options</param>
        ''' <returns>True if exported successfully, False if unsuccessful</returns>
        Public Shared Function ExportDevExpressGrid(grid As DevExpress.XtraGrid.GridControl, fileName As String, askToOpenFile As Boolean, ByRef errMsg As String, exportOptions As GridExportOptions) As Boolean
            ' An empty name is rejected with errMsg before any export starts.
            If String.IsNullOrEmpty(fileName) Then
                errMsg = "File Name not set."
                Return False
            End If
            Try
                Select Case IO.Path.GetExtension(fileName).ToLower
                    Case ".xls", ".xlsx", ".csv"
                        ' Spreadsheet formats go through ExportToFile with arguments built from
                        ' the main view; a main view that is not a GridView raises
                        ' InvalidCastException, which the Catch turns into errMsg.
                        ExporterFactory.ExportToFile(New ExportArguments(CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView), fileName), Nothing)
                    Case ".pdf"
                        If Not grid.MainView Is Nothing Then
                            If exportOptions.PdfExportOptions Is Nothing Then
                                ' Default PDF options: high JPEG image quality, with the
                                ' application's product name and the current Windows user name
                                ' written into the document properties.
                                Dim pdfOptions As New PdfExportOptions With {.ImageQuality = PdfJpegImageQuality.High}
                                With pdfOptions
                                    .DocumentOptions.Application = System.Windows.Forms.Application.ProductName
                                    .DocumentOptions.Author = Environment.UserName
                                    grid.MainView.ExportToPdf(fileName, pdfOptions)
                                End With
                            Else
                                grid.MainView.ExportToPdf(fileName, exportOptions.PdfExportOptions)
                            End If
                        Else
                            ' With no main view, the grid control exports itself.
                            grid.ExportToPdf(fileName)
                        End If
                    Case ".xml"
                        ' The same XML writer as the grid control's own export, so both write
                        ' the grid's data source with its schema.
                        UIHelper.ExportDevExpressGridToXML(grid, fileName)
                    Case ".html", ".htm"
                        grid.ExportToHtml(fileName)
                    Case ".txt"
                        grid.ExportToText(fileName)
                    Case Else
                        ' Any other extension returns False without writing a file.
                        errMsg = "Unknown file format, please choose a supported file format and try again"
                        Return False
                End Select
            Catch ex As Exception
                ' Any exception from an export is reported through errMsg with False, and the open
                ' prompt is skipped.
                errMsg = "An error occurred while trying to export grid data" & vbCrLf & ex.Message
                Return False
            End Try

            If askToOpenFile Then
                AskToOpen(fileName)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Ask user if & how to open exported document.
        ''' </summary>
        ''' <param name="fileName">Full path with filename to the exported document</param>
        Public Shared Sub AskToOpen(fileName As String)
            ' Process.Start on a file path opens it with the application associated with its
            ' extension; failures are shown in a message box and not rethrown.
            If Helpers.MessageBoxHelper.MessageBoxShow("Export Complete, do you want to open this file now?", "Export Complete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Try
                    System.Diagnostics.Process.Start(fileName)
                Catch ex As Exception
                    Helpers.MessageBoxHelper.MessageBoxShow(ex.Message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
        End Sub

#Region "CSV Files..."
        ''' <summary>
        ''' Streams a query to delimited text: counts rows with the query wrapped as a derived
        ''' table, writes a header line from the reader's schema, then one line per record with
        ''' fields quoted by CsvField. After rowMaxFlushGroup data rows it closes the file and opens
        ''' a numbered one, repeating the header. Returns every file opened, in order.
        ''' </summary>
        Private Shared Function ExportToCSVfileUsingStreamWriter(fileOut As String, sqlConnString As String, sqlQuery As String, encoding As Encoding, separator As String, firstRowIsColumnNames As Boolean, noRowLimit As Boolean, bg As System.ComponentModel.BackgroundWorker) As List(Of String)
            Dim sqlConn As SqlClient.SqlConnection = Nothing
            Dim wtr As StreamWriter = Nothing
            Dim headerLine As String
            ' Base for numbered files: "out\data.csv" gives "out\data", so rollovers become
            ' "out\data1.csv", "out\data2.csv" and so on.
            Dim fileNameNoExtn As String = Path.Combine(Path.GetDirectoryName(fileOut), (Path.GetFileNameWithoutExtension(fileOut)))
            Dim ext As String = Path.GetExtension(fileOut)
            Dim currentFilename As String = String.Empty
            Dim exportedFiles As New List(Of String)
            Dim rowCount As Integer
            Dim rowUpdateInterval As Integer
            ' Default cap of data rows per file before rollover; noRowLimit replaces it below.
            Dim rowMaxFlushGroup As Integer = 1048575
            Dim rowCounter As Integer
            Dim rowCounterForProgress As Integer ' this rowCounter variable is local only and is used to trigger / raise a progress report.
            ' If the number of rows equal to the passed in value for ProgressRowUpdateInterval.
            Dim fileNumber As Integer

            Try
                sqlConn = New SqlClient.SqlConnection(sqlConnString)
                Dim sqlCmd As New SqlClient.SqlCommand(sqlQuery, sqlConn)
                Dim cmdRowCount As New SqlClient.SqlCommand(String.Format("SELECT COUNT(*) FROM ({0}) src", sqlQuery), sqlConn)
                sqlConn.Open()
                rowCount = CInt(cmdRowCount.ExecuteScalar())
                If noRowLimit Then
                    ' Setting the cap one past the total means k never reaches it, e.g. 10 rows
                    ' gives a cap of 11, so everything stays in one file.
                    rowMaxFlushGroup = rowCount + 1
                End If
                Dim reader As SqlClient.SqlDataReader = sqlCmd.ExecuteReader
                ' Column 0 of the SqlDataReader schema table is ColumnName, so the header is the
                ' column names in ordinal order.
                headerLine = GetColumnNamesFromSchemaDataTable(reader.GetSchemaTable, separator)
                currentFilename = fileOut
                ' The first file is fileOut itself, opened with append False so any old content is
                ' replaced.
                wtr = New StreamWriter(currentFilename, False, encoding)
                If firstRowIsColumnNames Then
                    wtr.WriteLine(headerLine)
                End If

                If bg IsNot Nothing Then
                    bg.ReportProgress(0 - rowCount)
                    ' Unlike the sheet exports, the interval is not clamped: under 100 rows it is
                    ' 0 and a report fires after every row; 20,000 rows gives 200, so one fires
                    ' every 201 rows.
                    rowUpdateInterval = rowCount \ 100
                End If

                rowCounter = 0
                Dim k As Integer = 0
                Dim sb As New StringBuilder
                Do While reader.Read
                    sb.Clear()
                    For i As Integer = 0 To reader.FieldCount - 1
                        ' Values use their default ToString, so numbers and dates follow the
                        ' current culture and DBNull becomes an empty field.
                        sb.Append(CsvField(reader.GetValue(i).ToString, separator))
                        If i < reader.FieldCount - 1 Then
                            sb.Append(separator)
                        End If
                    Next
                    ' Cancellation is checked after a line is written, so the row read last is
                    ' always in the file.
                    wtr.WriteLine(sb.ToString)
                    If bg IsNot Nothing Then
                        If bg.CancellationPending Then
                            Exit Do
                        End If

                        rowCounterForProgress += 1 ' increment the progress counter
                        If rowCounterForProgress > rowUpdateInterval Then
                            rowCounterForProgress = 0
                            bg.ReportProgress(rowCounter, String.Format("{0}: {1}", Path.GetFileName(currentFilename), rowCounter))
                        End If
                    End If

                    rowCounter += 1
                    k += 1
                    ' Rollover trace with a cap of 3 and 7 rows: data.csv holds rows 1-3,
                    ' data1.csv rows 4-6 and data2.csv row 7, each with its own header. A total
                    ' that is an exact multiple of the cap leaves a last file holding only the
                    ' header, and that file is still returned.
                    If k = rowMaxFlushGroup Then
                        wtr.Close()
                        exportedFiles.Add(currentFilename)
                        fileNumber += 1
                        k = 0
                        currentFilename = String.Format("{0}{1}{2}", fileNameNoExtn, fileNumber, ext)
                        If File.Exists(currentFilename) Then File.Delete(currentFilename)
                        wtr = New StreamWriter(currentFilename, False, encoding)
                        If firstRowIsColumnNames Then
                            wtr.WriteLine(headerLine)
                        End If
                    End If
                Loop

            Catch ex As Exception
                Throw ex
            Finally
                ' The file being written when the loop ends, by completion, cancellation or error,
                ' is added here, so the list always ends with the last file opened.
                If wtr IsNot Nothing Then
                    If Not String.IsNullOrEmpty(currentFilename) Then
                        exportedFiles.Add(currentFilename)
                    End If
                    wtr.Close()
                End If
                ' Closing the connection also ends the open reader.
                If sqlConn IsNot Nothing Then sqlConn.Close()
            End Try
            Return exportedFiles
        End Function

        ''' <summary>
        ''' Joins the first column of each schema row, the column name, with the separator and no
        ''' quoting.
        ''' </summary>
        Private Shared Function GetColumnNamesFromSchemaDataTable(dtSchema As DataTable, separator As String) As String
            Dim sb As New StringBuilder
            For Each row As DataRow In dtSchema.Rows
                If sb.Length > 0 Then sb.Append(separator)
                sb.Append(row.Item(0).ToString)
            Next
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Quotes a field when it holds the separator, a double quote, CR or LF, doubling any inner
        ''' quotes: the text say "hi" becomes "say ""hi""", and a,b becomes "a,b"; other values pass
        ''' through unchanged.
        ''' </summary>
        Private Shared Function CsvField(value As String, separator As String) As String
            If value.Contains(separator) OrElse value.Contains("""") OrElse value.Contains(vbCr) OrElse value.Contains(vbLf) Then
                Return """" & value.Replace("""", """""") & """"
            End If
            Return value
        End Function
#End Region
    End Class
End Namespace
