' Turns a DataSet holding up to three tables, for header, detail and footer rows, into
' comma-separated text, either as a file in a folder or as data in a caller's MemoryStream. Both
' public methods look up the tables by name, collect one line per row in header, detail, footer
' order through CreateLines and CreateLine, and then write the lines out. Any failure comes back
' as an error MethodResult carrying the exception text rather than being thrown.
Imports DorleZa.Interfaces
Imports System.Data
Imports System.IO
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Utilities.General

Public Class CsvFileWriter

#Region "Enums"

    ''' <summary>
    ''' The member names, not their numbers, are the table names the DataSet must use, such as
    ''' "HeaderLines".
    ''' </summary>
    Enum CsvTableNames
        HeaderLines = 1
        DetailLines = 2
        FooterLines = 3
    End Enum

#End Region

#Region "Properties"

    Public Shared ReadOnly Property HeaderTableName As String
        Get
            Return [Enum].GetName(GetType(CsvTableNames), CsvTableNames.HeaderLines)
        End Get
    End Property

    Public Shared ReadOnly Property DetailTableName As String
        Get
            Return [Enum].GetName(GetType(CsvTableNames), CsvTableNames.DetailLines)
        End Get
    End Property

    Public Shared ReadOnly Property FooterTableName As String
        Get
            Return [Enum].GetName(GetType(CsvTableNames), CsvTableNames.FooterLines)
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Nothing is checked here, so a missing DataSet or folder only shows up as an error result
    ''' when a file is created.
    ''' </summary>
    Public Sub New(fileData As DataSet, exportFolder As String, fileName As String)
        _fileData = fileData
        _exportFolder = exportFolder
        _fileName = fileName
    End Sub

#End Region

#Region " Members "

    Private _fileData As DataSet
    Private _exportFolder As String
    Private _fileName As String

#End Region

#Region "Methods"

    Public Function CreateCsvFile() As IMethodResult
        Try
            Dim outputLines As New List(Of String)
            Dim headerTable As New DataTable
            Dim detailTable As New DataTable
            Dim footerTable As New DataTable

            ' A missing table makes the lookup return Nothing, which CreateLines skips, while any
            ' exception here leaves the empty table in place, so an absent table never stops the
            ' export.
            Try
                headerTable = _fileData.Tables(HeaderTableName)
            Catch
            End Try

            Try
                detailTable = _fileData.Tables(DetailTableName)
            Catch
            End Try

            Try
                footerTable = _fileData.Tables(FooterTableName)
            Catch
            End Try

            CreateLines(headerTable, outputLines)
            CreateLines(detailTable, outputLines)
            CreateLines(footerTable, outputLines)

            ' Throws if all three tables together gave no rows, so an empty export ends as an
            ' error result and no file is written.
            WriteOutputFile(outputLines)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error creating CSV file: {ex}")
        End Try
    End Function

    ''' <summary>
    ''' The stream is written to but not replaced, and it is left positioned after the written data,
    ''' so a reader must seek back first.
    ''' </summary>
    Public Function CreateCsvFileAsStream(ByRef memStream As MemoryStream) As IMethodResult
        'writes the csv file to the stream passed in as a parameter

        Try
            Dim outputLines As New List(Of String)
            Dim headerTable As New DataTable
            Dim detailTable As New DataTable
            Dim footerTable As New DataTable

            Try
                headerTable = _fileData.Tables(HeaderTableName)
            Catch
            End Try

            Try
                detailTable = _fileData.Tables(DetailTableName)
            Catch
            End Try

            Try
                footerTable = _fileData.Tables(FooterTableName)
            Catch
            End Try

            CreateLines(headerTable, outputLines)
            CreateLines(detailTable, outputLines)
            CreateLines(footerTable, outputLines)

            If outputLines.Count = 0 Then
                Throw New Exception("No data to export.")
            End If

            ' Passing True for leaveOpen keeps the caller's stream open after the writer is
            ' disposed.
            Using writer As New StreamWriter(memStream, System.Text.Encoding.UTF8, 1024, True)

                For Each thisLine In outputLines
                    writer.WriteLine(thisLine)
                Next

                writer.Flush()

            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, $"Error creating CSV file: {ex}")
        End Try
    End Function

    ''' <summary>
    ''' Rows are appended in table order, so calling this for header, detail and footer fixes their
    ''' order in the output.
    ''' </summary>
    Private Sub CreateLines(dt As DataTable, outputLines As List(Of String))
        If Not dt Is Nothing Then
            If dt.Rows.Count <> 0 Then
                For Each dr As DataRow In dt.Rows
                    outputLines.Add(CreateLine(dr))
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each value is written with ToString and no quoting, so a row of 3 columns gives
    ''' lastColumnIndex 2, with commas after columns 0 and 1 only.
    ''' </summary>
    Private Function CreateLine(dr As DataRow) As String
        Dim SB As New Text.StringBuilder
        Dim lastColumnIndex = dr.Table.Columns.Count - 1
        For Ix = 0 To lastColumnIndex
            SB.Append(dr(Ix).ToString)
            If Ix < lastColumnIndex Then
                SB.Append(",")
            End If
        Next
        Return SB.ToString()
    End Function

    Private Sub WriteOutputFile(outputLines As List(Of String))

        If outputLines.Count = 0 Then
            Throw New Exception("No data to export.")
        End If

        ' The trailing backslash is stored back into the field, so a second call finds it already
        ' present.
        If Right(_exportFolder, 1) <> "\" Then
            _exportFolder &= "\"
        End If

        ' The folder is never created, so it must already exist.
        If Not System.IO.Directory.Exists(_exportFolder) Then
            Throw New Exception($"Unable to locate file path {_exportFolder}")
        End If

        Dim csvPath As String = Path.Combine(_exportFolder, _fileName)
        ' This constructor overwrites any existing file at csvPath.
        Using writer As New StreamWriter(csvPath)

            For Each thisLine In outputLines
                writer.WriteLine(thisLine)
            Next

            writer.Close()

        End Using
    End Sub

#End Region

End Class
