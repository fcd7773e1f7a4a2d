' Turns a DataTable into delimited text in one of two ways. One writes a tab-separated file to a
' path; the other writes a comma-separated CSV, with string values quoted, into a caller's
' MemoryStream. The CSV path uses two private helpers, one for the header line and one that reads
' cells as strings, giving empty text for nulls.
Imports System.IO
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ExportUtil

#Region "CSV"

    ''' <summary>
    ''' Writes an optional prepended line, an optional header line and one line per row, joining
    ''' values with tabs in column order and with no quoting. Columns whose exact names are in
    ''' excludeFields are left out, so columns A, B and C excluding B give A&lt;tab&gt;C. Any
    ''' exception becomes a failed result.
    ''' </summary>
    Public Shared Function DataTableToTabDelimitedCSV(dt As DataTable, filePath As String, Optional includeHeaders As Boolean = True,
                                                         Optional excludeFields As List(Of String) = Nothing, Optional PrependedString As String = "") As IMethodResult
        Try

            Dim sb As New StringBuilder
            Using writer As New System.IO.StreamWriter(filePath)
                Dim delimeter As String = String.Empty

                'Inlcude Prepend String if Present
                If Not String.IsNullOrEmpty(PrependedString) Then
                    sb.Append(PrependedString)
                    writer.WriteLine(sb)
                    sb.Remove(0, sb.Length)
                End If

                'Write out the headers.
                If includeHeaders Then
                    For Each col As DataColumn In dt.Columns
                        If excludeFields Is Nothing OrElse Not excludeFields.Contains(col.ColumnName) Then
                            sb.Append(delimeter)
                            sb.Append(col.ColumnName)
                            delimeter = vbTab
                        End If
                    Next
                    writer.WriteLine(sb)
                    sb.Remove(0, sb.Length)
                End If

                'Write out the rows.
                For Each row As DataRow In dt.Rows
                    delimeter = String.Empty

                    For Each col As DataColumn In dt.Columns
                        If excludeFields Is Nothing OrElse Not excludeFields.Contains(col.ColumnName) Then
                            sb.Append(delimeter)
                            ' Append(Object) writes the value's ToString, so a DBNull cell comes
                            ' out as empty text.
                            sb.Append(row(col.ColumnName))
                            delimeter = vbTab
                        End If
                    Next

                    writer.WriteLine(sb)
                    sb.Remove(0, sb.Length)
                Next

                writer.Flush()
                writer.Close()
            End Using

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Writes a header line and one CSV line per row into memstream as UTF-8. The writer is opened
    ''' with leaveOpen True, so the caller's stream stays open and usable after this returns.
    ''' </summary>
    Public Shared Sub DataTableToCSV(ByRef MyDataTable As DataTable, ByRef memstream As IO.MemoryStream, Optional ByVal myColHdr() As String = Nothing)

        Dim sb As New System.Text.StringBuilder
        Dim strRowValue As New System.Text.StringBuilder

        Try

            Using writer As New IO.StreamWriter(memstream, Encoding.UTF8, 1024, True)

                'Add Column Header to SB
                sb.Append(CSVHeaderRowCreate(MyDataTable, myColHdr))
                writer.WriteLine(sb)

                'Add DataTable to CSV
                For Each DataRow As DataRow In MyDataTable.Rows
                    For Each Column As DataColumn In MyDataTable.Columns
                        ' A comma goes before every value except the first column's. strRowValue
                        ' is cleared after each row.
                        If Column.Ordinal > 0 Then
                            strRowValue.Append(",")
                        End If
                        ' Only String columns are quoted, with inner quotes doubled, so He said
                        ' "hi" becomes "He said ""hi""". Values of other types are written
                        ' unquoted.
                        Select Case Column.DataType.ToString
                            Case "System.String"
                                strRowValue.Append(""""c)
                                strRowValue.Append(DataRowValueToString(DataRow, Column.ColumnName).Replace("""", """"""))
                                strRowValue.Append(""""c)
                            Case Else
                                strRowValue.Append(DataRowValueToString(DataRow, Column.ColumnName))
                        End Select

                    Next
                    writer.WriteLine(strRowValue)
                    strRowValue.Remove(0, strRowValue.Length)
                Next

                writer.Flush()

            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the quoted, comma-separated header from the column names. When myColHdr is given, its
    ''' entries are used in order instead, whatever the table's column count; columns Id and Name
    ''' give "Id","Name".
    ''' </summary>
    Private Shared Function CSVHeaderRowCreate(ByRef MyDataTable As DataTable, Optional ByVal myColHdr() As String = Nothing) As String
        Dim sb As New System.Text.StringBuilder

        'Create Custom Column Headers
        If myColHdr Is Nothing Then
            For Each Column As DataColumn In MyDataTable.Columns

                ' Every entry starts with a quote, so a non-empty builder means a comma is needed
                ' before the next one.
                If sb.Length > 0 Then
                    sb.Append(",")
                End If
                sb.Append(""""c)
                sb.Append(Column.ColumnName)
                sb.Append(""""c)
            Next
        Else
            For i = 0 To UBound(myColHdr)
                If sb.Length > 0 Then
                    sb.Append(",")
                End If
                sb.Append(""""c)
                sb.Append(myColHdr(i))
                sb.Append(""""c)
            Next
        End If

        Return sb.ToString
    End Function

    'Function to Convert Datarow value to "" if DB Null
    Private Shared Function DataRowValueToString(ByVal MyDataRow As DataRow, ByVal ColumnName As String) As String
        ' Any error while reading the cell, such as an unknown column name, also gives empty text
        ' instead of an exception.
        Try
            If IsDBNull(MyDataRow(ColumnName)) Then
                Return ""
            Else
                Return MyDataRow(ColumnName)
            End If
        Catch
            Return ""
        End Try
    End Function

#End Region

End Class
