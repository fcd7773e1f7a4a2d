' Builds a CSV or XLSX export in memory from a DataTable whose columns and formatting come from a
' custom file format's mapping lines. CreateFile checks that a format id is set, asks the subclass
' for rows through GetFileData, then chooses CreateCsvFile or CreateExcelFile from the format's
' file type id; both put the result in FileStream rewound to the start. The format record is
' loaded lazily and reopened whenever its ID differs from CustomFileFormatId. GetViewDataTable
' turns the mappings into a grouped, sorted view query, and the debit subclass runs it over its
' ids in batches and merges the results.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Subclasses supply GetFileName and GetFileData. FileStream belongs to the instance and is closed
''' in Dispose, so callers must read it before disposing.
''' </summary>
Public MustInherit Class BaseCustomFileExport
    Implements ICustomFileExport, IDisposable

    Protected ReadOnly Property SysArgs As ISystemArguments Implements ICustomFileExport.SysArgs
    Protected Friend ReadOnly Property KeyId As Integer Implements ICustomFileExport.KeyId
    Public Property FileStream As Stream Implements ICustomFileExport.FileStream
    Protected Property CustomFileFormatId As Integer Implements ICustomFileExport.CustomFileFormatId
    ''' <summary>
    ''' Backing cache for CustomFileFormat, Nothing until the property is first read.
    ''' </summary>
    Private _CustomFileFormat As CustomFileFormat
    Public Property Ids As IEnumerable(Of Integer) Implements ICustomFileExport.Ids

    ''' <summary>
    ''' The base class only stores ids and never reads them; subclasses such as the debit export
    ''' iterate them in GetFileData.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments, customFileFormatId As Integer, Optional ByVal ids As IEnumerable(Of Integer) = Nothing)
        Me._SysArgs = sysargs
        Me.CustomFileFormatId = customFileFormatId
        Me.Ids = ids
    End Sub

    Public MustOverride Function GetFileName() As String Implements ICustomFileExport.GetFileName

    Public ReadOnly Property CustomFileFormat As CustomFileFormat
        Get
            If Me._CustomFileFormat Is Nothing Then
                Me._CustomFileFormat = New CustomFileFormat(Me.SysArgs)
            End If

            ' Compares the loaded record's ID on every read, so changing CustomFileFormatId later
            ' makes the next read open the new format instead of returning a stale one.
            If CInt(Me._CustomFileFormat.ID) <> Me.CustomFileFormatId Then
                Me._CustomFileFormat.OpenRecord(Me.CustomFileFormatId)
            End If

            Return Me._CustomFileFormat
        End Get
    End Property

    Public ReadOnly Property EmailContentType As String Implements ICustomFileExport.EmailContentType
        Get
            ' Id 1 means CSV and 2 means XLSX, matching GetFileExtension and CreateFile; any other
            ' id gets a generic binary type.
            Select Case CustomFileFormat.CustomFileFormatFileTypeId
                Case 1
                    Return "text/comma-separated-values"
                Case 2
                    Return "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"
                Case Else
                    Return "application/octet-stream"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' An unknown type gives an empty extension, so a subclass file name comes out with no suffix.
    ''' </summary>
    Public Function GetFileExtension() As String
        Select Case CustomFileFormat.CustomFileFormatFileTypeId
            Case 1
                Return ".csv"
            Case 2
                Return ".xlsx"
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Function CreateFile() As IMethodResult Implements ICustomFileExport.CreateFile
        Try
            ' Starts as Pass, so a file type other than 1 or 2 returns Pass without building a
            ' stream and leaves FileStream as it was.
            Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Pass)
            ' Runs before GetFileData so no query is made for an unset format; the exception comes
            ' back as a failed MethodResult from the Catch below.
            If Me.CustomFileFormatId <= 0 Then Throw New ApplicationException("Custom File Format not set on facility.")
            Dim dt = GetFileData()

            'switch on file format
            Select Case CustomFileFormat.CustomFileFormatFileTypeId
                Case 1
                    result = CreateCsvFile(dt)
                Case 2
                    result = CreateExcelFile(dt)
            End Select
            Return result
        Catch ex As Exception
            ' Any exception, including one from the subclass data fetch, is returned as a result
            ' rather than propagated.
            Return New MethodResult(ex)
        End Try
    End Function

    Protected Function CreateCsvFile(dt As DataTable) As IMethodResult Implements ICustomFileExport.CreateCsvFile
        Try
            Dim orderedMappings = CustomFileFormat.CustomFileFormatMappings.OrderBy(Function(c) c.ColumnPosition)

            Dim cachedMappings As New List(Of MappingCache)
            ' Works out each mapping's view field name once: the export field description with
            ' spaces removed, so "Net Amount" becomes "NetAmount". GetCsvFieldValue falls back to
            ' it when the table has no column named after the mapping.
            orderedMappings.ToList.ForEach(Sub(f) cachedMappings.Add(New MappingCache With {
                                       .Field = f,
                                       .ViewFieldName = f.CustomFileFormatMappingExportField.CustomFileFormatMappingExportFieldDescription.Replace(" ", String.Empty)
                                   }))

            Dim ms As New MemoryStream
            For Each row As DataRow In dt.Rows
                ' The header is written only while handling the first row, so an empty table
                ' produces an empty stream with no header. Header names are quoted but, unlike
                ' data values, embedded quotes are not doubled.
                If CustomFileFormat.SpecifyColumnHeaderInOutputFile AndAlso row Is dt.Rows(0) Then
                    Dim extra = GetBytesForWriting(String.Join(",", (From f In orderedMappings Select String.Format("""{0}""", f.ColumnName))))
                    ms.Write(extra, 0, extra.Length)
                End If

                ' Fields follow ColumnPosition order. Each line ends with vbNewLine and is encoded
                ' as UTF-8 with no byte order mark.
                Dim lineBytes = GetBytesForWriting(String.Join(",", (From m In cachedMappings Select GetCsvFieldValue(m, row))))
                ms.Write(lineBytes, 0, lineBytes.Length)
            Next

            'reset the position so we can copy from it
            ms.Seek(0, SeekOrigin.Begin)

            'now write stream contents to file
            FileStream = ms

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds one quoted CSV field. A free-text line (export field id -1 with the FreeText format
    ''' type) ignores the row and returns its fixed text. Otherwise the column is looked up by the
    ''' mapping's ColumnName first, then by the view field name, and its type defaults to String
    ''' when the table lacks the column.
    ''' </summary>
    Protected Function GetCsvFieldValue(mapping As MappingCache, row As DataRow) As String
        If mapping.Field.CustomFileFormatMappingExportFieldId = -1 AndAlso
            mapping.Field.CustomFileFormatMappingFormatTypeId = CustomFileFormatMappingFormatType.CustomFileFormatMappingFormatTypeIndex.FreeText Then
            'text entry line
            Return String.Concat(""""c, If(mapping.Field.FreeTextValue, String.Empty).Replace("""", """"""), """"c)
        End If
        Dim invoiceField = String.Empty
        If row.Table.Columns.Contains(mapping.Field.ColumnName) Then
            invoiceField = mapping.Field.ColumnName
        Else
            invoiceField = mapping.ViewFieldName
        End If

        Dim value = row.NzStr(invoiceField)

        '**MUST find column as it may exist in child view but view child only)
        Dim t = GetType(String)
        If row.Table IsNot Nothing AndAlso row.Table.Columns.Contains(invoiceField) Then
            t = row.Table.Columns(invoiceField).DataType
        End If

        ' After CStr the value is a String, so the check below passes for any non-null result and
        ' every data field is quoted. For example, He said "hi" becomes "He said ""hi""".
        value = CStr(FormatColumnValue(mapping.Field, invoiceField, value, t))
        If value.GetType Is GetType(String) Then
            value = String.Concat(""""c, value.Replace("""", """"""), """"c)
        End If

        Return value
    End Function

    ''' <summary>
    ''' Writes this export's rows and each child format's rows into one worksheet, one block after
    ''' another, and each block gets its own optional header row. Child data is fetched here through
    ''' each child's GetFileData. Every cell is typed as a string, so numbers and dates land as
    ''' text.
    ''' </summary>
    Protected Function CreateExcelFile(dt As DataTable) As IMethodResult Implements ICustomFileExport.CreateExcelFile
        Try
            ' The package is created over the memory stream, which is rewound only after the
            ' package is saved and closed.
            Me.FileStream = New MemoryStream
            Using xlFile As SpreadsheetDocument = SpreadsheetDocument.Create(Me.FileStream, SpreadsheetDocumentType.Workbook)
            Dim sheetData As SheetData = New SheetData()

            ' Keyed by export object, so each block uses its own format's mappings and header
            ' flag.
            Dim allData As New Dictionary(Of BaseCustomFileExport, DataTable)
            allData.Add(Me, dt)
            Dim children = CustomFileExportHelper.GetChildFileFormats(Me)
            For Each child In children
                allData.Add(CType(child, BaseCustomFileExport), child.GetFileData())
            Next

            For Each exportItem In allData
                'get card for this type
                Dim invCard = exportItem.Key.CustomFileFormat
                Dim orderedMappings = invCard.CustomFileFormatMappings.OrderBy(Function(c) c.ColumnPosition)

                'build rows
                If invCard.SpecifyColumnHeaderInOutputFile Then
                    'add column header row
                    Dim rowX As New Row
                    For Each mapping In orderedMappings
                        Dim cellX As New Cell
                        cellX.DataType = CellValues.String
                        cellX.CellValue = New CellValue(mapping.ColumnName)
                        rowX.Append(cellX)
                    Next
                    sheetData.Append(rowX)
                End If

                For Each row As DataRow In exportItem.Value.Rows
                    Dim rowX As New Row
                    For Each mapping In orderedMappings
                        Dim cellX As New Cell
                        cellX.DataType = CellValues.String

                        ' Uses the same free-text rule as the CSV path, but the text is written
                        ' unquoted.
                        If mapping.CustomFileFormatMappingExportFieldId = -1 AndAlso
                            mapping.CustomFileFormatMappingFormatTypeId = CustomFileFormatMappingFormatType.CustomFileFormatMappingFormatTypeIndex.FreeText Then
                            'text entry line
                            cellX.CellValue = New CellValue(mapping.FreeTextValue)
                            rowX.Append(cellX)
                            Continue For
                        End If

                        Dim invoiceField = String.Empty
                        If exportItem.Value.Columns.Contains(mapping.ColumnName) Then
                            invoiceField = mapping.ColumnName
                        Else
                            ' Same fallback name that MappingCache.ViewFieldName holds for CSV.
                            invoiceField = mapping.CustomFileFormatMappingExportField.CustomFileFormatMappingExportFieldDescription.Replace(" ", "")
                        End If


                        ' The column must exist under one of the two names; unlike the CSV path
                        ' there is no String default, so a missing column throws and
                        ' CreateExcelFile returns a failed result.
                        Dim t = exportItem.Value.Columns(invoiceField).DataType

                        Dim formattedValue = FormatColumnValue(mapping, invoiceField, row.NzStr(invoiceField), t)

                        cellX.CellValue = New CellValue(formattedValue.ToString)

                        rowX.Append(cellX)
                    Next
                    sheetData.Append(rowX)
                Next
            Next


            ' The workbook part is created only after all blocks are collected, so the single
            ' worksheet receives the complete SheetData.
            Dim worksheetPart = xlFile.AddWorkbookPart
            worksheetPart.Workbook = New Workbook
            Dim sheetpart2 = worksheetPart.AddNewPart(Of WorksheetPart)
            sheetpart2.Worksheet = New Worksheet(sheetData)
            Dim xlSheets As Sheets = xlFile.WorkbookPart.Workbook.AppendChild(Of Sheets)(New Sheets())

            Dim xlSheet = New Sheet
            ' Links the sheet entry to the worksheet part through its relationship id, with the
            ' sheet name taken from this export's format.
            xlSheet.Id = xlFile.WorkbookPart.GetIdOfPart(sheetpart2)
            xlSheet.SheetId = 1UI
            xlSheet.Name = CustomFileFormat.ExcelSheetName
            xlSheets.Append(xlSheet)

            ' Save and Close flush the package into the memory stream; only after that does the
            ' rewind expose the finished file.
            worksheetPart.Workbook.Save()
            xlFile.Close()
            Me.FileStream.Seek(0, SeekOrigin.Begin)
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Appends vbNewLine (carriage return plus line feed) before encoding, so every CSV line,
    ''' including the last, is terminated.
    ''' </summary>
    Private Function GetBytesForWriting(v As String) As Byte()
        Return System.Text.Encoding.UTF8.GetBytes(v & vbNewLine)
    End Function

    ''' <summary>
    ''' The default completion step has no side effect. Subclasses may override it for work that
    ''' follows the export.
    ''' </summary>
    Public Overridable Function CompleteExport() As IMethodResult Implements ICustomFileExport.CompleteExport
        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
    End Function


    Protected MustOverride Function GetFileData() As DataTable Implements ICustomFileExport.GetFileData

    ''' <summary>
    ''' DBNull or empty input becomes an empty string. With no format string, a string that parses
    ''' as a date in a column whose name ends in "date" (case-insensitive) is rewritten as
    ''' yyyy-MM-dd, and any other value passes through unchanged. With a format string, date columns
    ''' use it as a ToString pattern such as "yyyyMMdd". Other types use it as a composite format
    ''' after CTypeDynamic converts the text to the column type, so "12.5" in a Decimal column with
    ''' "{0:0.00}" gives "12.50".
    ''' </summary>
    Public Function FormatColumnValue(field As CustomFileFormatMapping, columnName As String, value As Object, dataType As Type) As Object Implements ICustomFileExport.FormatColumnValue
        Dim result = Nothing
        'clean value
        If IsDBNull(value) OrElse String.IsNullOrEmpty(value.ToString) Then
            result = String.Empty
        ElseIf field.FormatString.Length = 0 Then
            Dim date1 As Date
            If value.GetType Is GetType(String) AndAlso
                Date.TryParse(CStr(value), date1) AndAlso
                columnName.ToLower.EndsWith("date") Then
                value = Strings.Format(date1, "yyyy-MM-dd")
            End If

            'set no formatting
            result = value
        Else
            Select Case dataType
                Case GetType(Date), GetType(DateTime)
                    result = CDate(value).ToString(field.FormatString)
                Case Else
                    result = String.Format(field.FormatString, CTypeDynamic(value, dataType))
            End Select
        End If

        Return result
    End Function

#Region " IDisposable Support "
    ''' <summary>
    ''' Set once the stream has been released, so repeated Dispose calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Me.FileStream IsNot Nothing Then
                    Me.FileStream.Close()
                    Me.FileStream.Dispose()
                    ' Cleared so later reads of FileStream see no stream rather than a closed one.
                    Me.FileStream = Nothing
                End If
                Me.disposedValue = True
            End If
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Pairs a mapping with its precomputed view field name so the CSV loop does not rebuild the
    ''' name for every row.
    ''' </summary>
    Public Class MappingCache
        Public Property Field As CustomFileFormatMapping
        Public Property ViewFieldName As String
    End Class

    ''' <summary>
    ''' Walks the mappings in SortIndex order, not ColumnPosition order, so SortIndex sets both the
    ''' selection order and the priority of the ORDER BY terms. Mappings whose export field id is
    ''' not positive, such as free-text lines, add nothing to the query. Aggregates are aliased to
    ''' the mapping's ColumnName while plain selects keep the view field name, which is why both
    ''' export paths try ColumnName first.
    ''' </summary>
    Public Function GetViewDataTable(view As BaseViewObject, filterArgs As IFilterArguments) As DataTable
        Try
            Dim orderedMappings = CustomFileFormat.CustomFileFormatMappings
            Dim qb As RadQueryBuilderViewObjects = RadQueryBuilderViewUtils.BuildQuery(view)
            For Each mapping In orderedMappings.AsEnumerable.OrderBy(Function(m) m.SortIndex)
                If mapping.CustomFileFormatMappingExportFieldId > 0 Then
                    ' Bracketed and stripped of spaces to match the view's column naming.
                    Dim fieldName = String.Format("[{0}]", mapping.CustomFileFormatMappingExportField.CustomFileFormatMappingExportFieldDescription.Replace(" ", ""))
                    'add as selected field
                    Select Case mapping.CustomFileFormatMappingGroupTypeId
                        Case DorleZa.BusinessObjects.CustomFileFormatMappingGroupType.CustomFileFormatMappingGroupTypeIndex.Sum
                            qb.Sum(view, fieldName, mapping.ColumnName)
                        Case DorleZa.BusinessObjects.CustomFileFormatMappingGroupType.CustomFileFormatMappingGroupTypeIndex.Count
                            qb.Count(view, fieldName, mapping.ColumnName)
                        Case DorleZa.BusinessObjects.CustomFileFormatMappingGroupType.CustomFileFormatMappingGroupTypeIndex.Minimum
                            qb.Min(view, fieldName, mapping.ColumnName)
                        Case DorleZa.BusinessObjects.CustomFileFormatMappingGroupType.CustomFileFormatMappingGroupTypeIndex.Maximum
                            qb.Max(view, fieldName, mapping.ColumnName)
                        Case Else
                            qb.Select(view, {fieldName})
                    End Select

                    Select Case mapping.CustomFileFormatMappingSortTypeId
                        Case DorleZa.BusinessObjects.CustomFileFormatMappingSortType.CustomFileFormatMappingSortTypeIndex.Ascending
                            qb.OrderBy(fieldName, SortingOptions.Ascending)
                        Case DorleZa.BusinessObjects.CustomFileFormatMappingSortType.CustomFileFormatMappingSortTypeIndex.Descending
                            qb.OrderBy(fieldName, SortingOptions.Descending)
                    End Select
                End If
            Next
            Return qb.GroupAll.Execute(filterArgs)
        Catch ex As SqlClient.SqlException
            ' Only SQL errors are caught here. Error 8117 is reported as a mapping configuration
            ' problem, and any other exception reaches CreateFile's Catch.
            Select Case ex.Number
                Case 8117 'message bad data type passed
                    Throw New InvalidOperationException(String.Format("The custom file format contains an invalid group by option on one or more mapping lines ({0}).", ex.Message))
                Case Else
                    Throw ex
            End Select
        End Try
    End Function

End Class

''' <summary>
''' Export over debit notes, fetched through vw_CustomFileExportDebits.
''' </summary>
Public Class DebitInvoiceCustomFileExport
    Inherits BaseCustomFileExport

    Public Property FileName As String

    ''' <summary>
    ''' The ids are passed to the base constructor and then assigned again directly.
    ''' </summary>
    Public Sub New(sysargs As ISystemArguments, debitNoteIds As List(Of Integer), customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId, debitNoteIds)
        Me.Ids = debitNoteIds
    End Sub

    ''' <summary>
    ''' FileName is set by the caller, so "debits" with a CSV format gives "debits.csv".
    ''' </summary>
    Public Overrides Function GetFileName() As String
        Return String.Format("{0}{1}", Me.FileName, GetFileExtension())
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim fileData As New DataTable
        ' Each batch of ids runs its own grouped query, and Merge combines the batch results into
        ' one table. Because grouping happens per batch, rows that would group together can appear
        ' once per batch.
        For Each invoiceGroup In Ids.InBatches(800)
            Dim view As New vw_CustomFileExportDebits(SysArgs, Nothing)
            Dim filterArgs As New vw_CustomFileExportDebits.FilterArguments()
            filterArgs.DebitNoteIds("=") = invoiceGroup.ToList
            fileData.Merge(GetViewDataTable(view, filterArgs))
        Next
        Return fileData
    End Function

    ''' <summary>
    ''' Returns Pass with no extra work, the same as the base implementation.
    ''' </summary>
    Public Overrides Function CompleteExport() As IMethodResult
        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
    End Function
End Class
