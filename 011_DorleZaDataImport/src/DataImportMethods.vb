Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DataImportMethods

    ''' <summary>
    ''' Open a DbConnection to an External Database.
    ''' </summary>
    Public Shared Function OpenExternalDbConnection(connectionString As String) As Common.DbConnection
        Try
            ' An empty string returns Nothing rather than a connection. Callers that put the
            ' result in a Using block get no open connection.
            If connectionString.Length = 0 Then Return Nothing

            Dim dbConnection As New SqlClient.SqlConnection(connectionString)
            dbConnection.Open()

            Return dbConnection

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Open a DbConnection to an External Database and run a 'select *' on the specified view.
    ''' </summary>
    ''' <param name="connectionString"></param>
    ''' <param name="viewName"></param>
    ''' <returns></returns>
    Public Shared Function GetDataFromExternalView(connectionString As String, viewName As String) As DataTable
        Using dbConnection As Common.DbConnection = OpenExternalDbConnection(connectionString)
            Dim sysArgs As ISystemArguments = CType(CObj(dbConnection), ISystemArguments)
            Return GetDataFromView(sysArgs, viewName)
        End Using
    End Function

    ''' <summary>
    ''' Get a DataTable from the specified view (viewName)
    ''' </summary>
    Public Shared Function GetDataFromView(sysArgs As ISystemArguments, viewName As String, Optional filterArgs As IFilterArguments = Nothing) As DataTable
        ' Confirms the view exists before its name is put into SQL text. A count of zero is
        ' reported as a validation error.
        Using dbCommand = Data.CreateCommand(sysArgs, Nothing, New FilterArguments, "select count(*) from sys.all_views where name = @viewName")
            dbCommand.Parameters.Add(New SqlClient.SqlParameter("@viewName", viewName))
            If Data.ExecuteScalar(Of Integer)(sysArgs, dbCommand, 0) <= 0 Then
                Throw New MethodResultException(New MethodResult(IMethodResult.MethodResultStatus.ValidationError, $"The view, {viewName} does not exist."))
            End If
        End Using

        ' Doubling any closing bracket keeps the name inside the quoted identifier, so "a]b"
        ' becomes [a]]b]. The check above has already confirmed the view exists.
        Using dbCommand = Data.CreateCommand(sysArgs, Nothing, filterArgs, $"SELECT * FROM [{viewName.Replace("]", "]]")}]")
            Return Data.ExecuteDataTable(sysArgs, Nothing, dbCommand)
        End Using
    End Function

    ''' <summary>
    ''' Opens a CSV file.
    ''' Note: This function cannot handle multi-lines within a cell (i.e. cell content has line feeds)
    ''' </summary>
    Public Shared Function OpenCsvFile(filePath As String, Optional offset As Integer = 0) As DataTable
        If Not File.Exists(filePath) Then
            Throw New IO.FileNotFoundException($"File does not exist ({filePath})")
        End If

        Using fs = File.OpenRead(filePath)
            Return CsvStreamToDataTable(fs, offset)
        End Using
    End Function

    Public Shared Function CsvStreamToDataTable(stream As IO.Stream, Optional offset As Integer = 0) As DataTable
        Dim result As New DataTable
        Using sr As New StreamReader(stream)
            Dim index As Integer = 0
            Dim isHeaders As Boolean = True
            While Not sr.EndOfStream
                Dim line = sr.ReadLine
                ' Offset counts raw lines skipped before the header line, so an offset of 2 makes
                ' the third line the header.
                If index < offset Then
                    index += 1
                    Continue While
                End If

                If isHeaders Then
                    isHeaders = False
                    Dim headers = SplitCsvLine(line)
                    For Each header As String In headers
                        header = Regex.Replace(header, """", String.Empty)
                        result.Columns.Add(header)
                    Next
                Else
                    Dim dr = result.NewRow

                    Dim items As New List(Of Object)
                    For Each cell In SplitCsvLine(line)
                        ' Quotes are stripped only when the cell begins or ends with one, so "x"
                        ' becomes x while a"b is kept as it is.
                        If cell.StartsWith("""") OrElse cell.EndsWith("""") Then
                            cell = Regex.Replace(cell, """", String.Empty)
                        End If
                        items.Add(cell)
                    Next
                    ' Row cells fill the columns by position. More cells than header columns makes
                    ' this assignment throw.
                    dr.ItemArray = items.ToArray

                    result.Rows.Add(dr)
                End If
            End While

        End Using

        Return result

    End Function

    Public Shared Function OpenExcelFile(filePath As String, Optional sheetName As String = "", Optional offset As Integer = 0) As DataTable
        Dim result As New DataTable

        'need to use System.IO and openXML
        Using spreadSheetDoc As SpreadsheetDocument = SpreadsheetDocument.Open(filePath, False)

            ' find the sheet by name
            Dim targetSheet As Sheet = Nothing
            ' Sheet names are compared case-insensitively. A name that is given but not found
            ' throws instead of falling back to the first sheet.
            If sheetName.Length > 0 Then
                targetSheet = spreadSheetDoc.WorkbookPart.Workbook.Descendants(Of Sheet)().
                    Where(Function(s) s.Name.Value.ToLower = sheetName.ToLower).FirstOrDefault
                If targetSheet Is Nothing Then
                    Throw New MethodResultException(New MethodResult(IMethodResult.MethodResultStatus.ValidationError, $"Unable to find Sheet {sheetName} in the Excel file, please check the sheet name corresponds to the custom file format in the Excel file."))
                End If
            End If

            'just grab the first tab in the spreadsheet
            If targetSheet Is Nothing Then targetSheet = spreadSheetDoc.WorkbookPart.Workbook.Descendants(Of Sheet).FirstOrDefault

            'Get the rows of that sheet
            Dim sheetData = TryCast(spreadSheetDoc.WorkbookPart.GetPartById(targetSheet.Id), WorksheetPart).Worksheet.Descendants(Of Row)().ToList
            Dim sharedStringPart = spreadSheetDoc.WorkbookPart.SharedStringTablePart
            Dim cf = spreadSheetDoc.WorkbookPart.WorkbookStylesPart.Stylesheet.CellFormats
            Dim nf = spreadSheetDoc.WorkbookPart.WorkbookStylesPart.Stylesheet.NumberingFormats

            'read the column names
            If sheetData.Count <= offset Then Return result

            ' Cells are matched by column letter rather than by position, because a row can omit
            ' its empty cells and positional matching would shift values.
            Dim headers As New Dictionary(Of DataColumn, String)
            ' Offset counts Row elements present in the sheet, not sheet row numbers. Rows that
            ' have no row element are not counted.
            For Each cell_header As Cell In sheetData.ElementAt(offset)
                'create column from the cell
                Dim newHeader = result.Columns.Add(GetCellValue(cell_header, sharedStringPart, cf, nf))
                'find the column letter name (i.e. A, B, C, D) for each column name
                Dim columnLetterName As String = Regex.Match(cell_header.CellReference, "([A-Z]{1,})[0-9]{1,}").Groups(1).Value
                headers.Add(newHeader, columnLetterName)
            Next

            For Each row In sheetData.Skip(offset + 1)
                Dim dr As DataRow = result.NewRow

                For Each column In result.Columns
                    Dim columnName As String = headers(column)
                    ' StartsWith alone would let column "A" match "AB3". The regex requires a
                    ' digit straight after the letters.
                    Dim rowCell As Cell = row.Descendants(Of Cell)().Where(Function(c) c.CellReference.Value.StartsWith(columnName) AndAlso Regex.IsMatch(c.CellReference.Value, "^" & columnName & "[0-9]")).FirstOrDefault()
                    If rowCell Is Nothing Then
                        dr(column) = Nothing
                    Else
                        dr(column) = GetCellValue(rowCell, sharedStringPart, cf, nf)
                    End If
                Next

                result.Rows.Add(dr)
            Next
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Splits one line on commas. Only a cell that begins with a quote is quoted, and commas in it
    ''' are kept; a quote inside an unquoted cell, as in a"b, is plain text.
    ''' </summary>
    Private Shared Function SplitCsvLine(line As String) As String()
        Dim fields As New List(Of String)
        Dim current As New System.Text.StringBuilder
        Dim quoted As Boolean = False
        Dim inQuotes As Boolean = False
        For Each ch As Char In line
            If ch = """"c AndAlso (quoted OrElse current.Length = 0) Then
                quoted = True
                inQuotes = Not inQuotes
                current.Append(ch)
            ElseIf ch = ","c AndAlso Not inQuotes Then
                fields.Add(current.ToString)
                current.Clear()
                quoted = False
            Else
                current.Append(ch)
            End If
        Next
        fields.Add(current.ToString)
        Return fields.ToArray
    End Function

    Private Shared Function GetCellValue(cell As Cell, sharedStringPart As SharedStringTablePart, cellFormats As CellFormats, numberingFormats As NumberingFormats) As Object

        ' Any parse or lookup failure below falls through to the catch, which returns the raw cell
        ' text.
        Try
            If cell.DataType Is Nothing Then
                'blank, textCell or badtype (formatType is null)

                'Check if there is a Cell format for this particular cell
                '   (Formatting needs to be factored into parsing the value, e.g. Date values are stored as serialized numbers

                If cell.StyleIndex IsNot Nothing Then
                    ' StyleIndex is a position in the stylesheet's cell formats, in document
                    ' order.
                    Dim cellFormat As CellFormat = cellFormats.ElementAt(CInt(cell.StyleIndex.Value))
                    ' Format id 0 is General, so the stored text is returned unchanged.
                    If Integer.Parse(cellFormat.NumberFormatId) <= 0 Then
                        Return cell.InnerText
                    ElseIf numberingFormats IsNot Nothing AndAlso Integer.Parse(cellFormat.NumberFormatId) >= 50 Then
                        'It is a custom number format.  This means we need to find the corresponding custom number format
                        '   in the list of number formats, get it's value and try to parse the value to get the requested format type.

                        Dim numFormat = numberingFormats.Descendants(Of NumberingFormat)().
                            Where(Function(nf) nf.NumberFormatId = cellFormat.NumberFormatId).FirstOrDefault
                        'Based on the numberFormat.FormatCode we now need to determine what type of data is being referenced
                        '   Once we determine the type then we can parse the inner text value based on the type it should be

                        'currently we are only supporting date, date with time, decimal, and whole numbers
                        Select Case True
                            ' The date-only pattern has no h, so formats with a time skip it and
                            ' reach the next case. The order of these cases matters.
                            Case Regex.Match(numFormat.FormatCode.Value, "^[dMmy\-:\/\\s\[\]]{1,}$").Success
                                ' Dates are stored as a serial number of days, with the fraction
                                ' giving the time of day.
                                Dim dateValue As DateTime = System.DateTime.FromOADate(Double.Parse(cell.InnerText))
                                Return dateValue.ToString("yyyy-MM-dd")
                            Case Regex.Match(numFormat.FormatCode.Value, "^[dMyhm\-:\/\\s\[\] ]{1,}( ?AM\/PM)?$").Success
                                Dim dateValue As DateTime = System.DateTime.FromOADate(Double.Parse(cell.InnerText))
                                Return dateValue.ToString("yyyy-MM-dd hh:mm:ss tt")
                            ' This pattern allows no decimal point, so it is tried before the
                            ' decimal pattern, which also accepts '.' and '$'.
                            Case Regex.Match(numFormat.FormatCode.Value, "^[#,\d%E+]{1,}$").Success
                                Return Integer.Parse(cell.InnerText)
                            Case Regex.Match(numFormat.FormatCode.Value, "^[$#,\d%E+.]{1,}$").Success
                                Return Decimal.Parse(cell.InnerText)
                            Case Else
                                Return cell.InnerText
                        End Select
                    Else
                        'built-in number formats
                        Select Case cellFormat.NumberFormatId.Value
                            ' 1, 3 and 9 must come before the next case, because Is <= 11 would
                            ' otherwise catch them as decimals.
                            Case 1, 3, 9
                                Return Integer.Parse(cell.InnerText)
                            ' This covers the remaining built-in ids up to 11, plus 48.
                            Case Is <= 11, 48
                                Return Decimal.Parse(cell.InnerText)
                            ' Ids 14 to 22 are the built-in date and date-time formats.
                            Case 14 To 22
                                Dim dateValue As DateTime = System.DateTime.FromOADate(Double.Parse(cell.InnerText))
                                Return dateValue.ToString("yyyy-MM-dd hh:mm:ss tt")
                            ' Ids 45 to 47 are the built-in time formats, so only the time part is
                            ' returned.
                            Case 45 To 47
                                Dim dateValue As DateTime = System.DateTime.FromOADate(Double.Parse(cell.InnerText))
                                Return dateValue.ToString("hh:mm:ss tt")
                            Case Else
                                Return cell.InnerText
                        End Select
                    End If
                End If

                ' A cell with no data type and no style is returned as its stored text.
                Return cell.InnerText

            ElseIf cell.DataType.Value = CellValues.SharedString Then
                'shared string
                Return sharedStringPart.SharedStringTable.ElementAt(Integer.Parse(cell.InnerText)).InnerText
            Else
                ' For a shared string cell, the inner text is an index into the shared string
                ' table, so "3" gives the fourth entry.
                Select Case cell.DataType.Value
                    Case CellValues.Boolean
                        'boolean
                        Return Boolean.Parse(cell.InnerText)
                    Case CellValues.Date
                        'date
                        Dim adddate As DateTime = System.DateTime.FromOADate(Double.Parse(cell.InnerText))
                        Return adddate.ToString("yyyy-MM-dd hh:mm:ss tt")
                    Case CellValues.Number
                        'number
                        Return cell.InnerText
                    Case Else
                        Return cell.InnerText
                End Select
            End If
        Catch ex As Exception
            'just return the text then
            Return cell.InnerText
        End Try

    End Function

End Class
