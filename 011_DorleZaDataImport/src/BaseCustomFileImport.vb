' Defines an abstract importer that reads a CSV file or an Excel sheet into a DataTable, reshapes
' it with the column mappings stored for a custom file format, checks the result against the
' subclass's FieldList and then passes it to the subclass's ProcessFile. Control runs ImportFile,
' then ImportCsvFile or ImportExcelFile, CleanDataTable, ValidateDataTable, OnProcessFile and
' finally ProcessFile. Failures thrown inside the two import methods come back as a returned
' IMethodResult. CustomFileFormat, Transaction and ProcessedDataTable are instance state shared by
' these steps, so the format must be set before cleaning or validation runs. Subclasses can call
' ValidateFieldsExist and FieldExists from ProcessFile to check for required fields.
Imports System.IO
Imports DbClient = System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.RadQueryBuilder

Public MustInherit Class BaseCustomFileImport
    Implements ICustomFileImport, IDisposable

    ''' <summary>
    ''' Keys stored in DataColumn.ExtendedProperties: ImportFieldName tags a file column with the
    ''' field it maps to, and IsMissing marks a placeholder column added for a field that no mapped
    ''' file column supplied.
    ''' </summary>
    Private Class ExtendedDataColumnPropertyNames
        Public Const IsMissing = "IsMissing"
        Public Const ImportFieldName = "ImportFieldName"
    End Class

#Region " ICustomFileImport Implementation "

#Region " Convenience Properties "
    Private disposedValue As Boolean

    Public ReadOnly Property SysArgs As ISystemArguments Implements ICustomFileImport.SysArgs
    Public Property Transaction As DbClient.DbTransaction
    Public Property Options As ICustomFileImportOptions Implements ICustomFileImport.Options
    Public Property OnConfirmRequired As ICustomFileImport.ConfirmRequiredDelegate Implements ICustomFileImport.OnConfirmRequired
    Public Property OnLogReceived As ICustomFileImport.OnWriteLog Implements ICustomFileImport.OnLogReceived
    Public Property CustomFileFormat As CustomFileFormat
    ''' <summary>
    ''' Physical file name.
    ''' </summary>
    Public Property FilePath As String
    Public ReadOnly Property FileName As String
        Get
            Return DorleZa.BusinessObjects.Util.GetFileNameFromPath(FilePath)
        End Get
    End Property
    '''<summary>The table after it has been processed according to the file format.</summary>
    Protected Property ProcessedDataTable As DataTable
#End Region

    '''<summary>List of columns expected to be returned from the cleaned data table.</summary>
    Public MustOverride ReadOnly Property FieldList As IEnumerable(Of String) Implements ICustomFileImport.FieldList
    ''' <summary>Method to process the resultant data table.</summary>
    Public MustOverride Function ProcessFile(dataTable As DataTable) As IMethodResult Implements ICustomFileImport.ProcessFile

    ''' <summary>
    ''' Options falls back to BaseCustomFileImportOptions, whose CreateTransaction is False, so by
    ''' default ProcessFile runs on the transaction passed here, which may be Nothing.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, tran As DbClient.DbTransaction, Optional options As ICustomFileImportOptions = Nothing)
        _SysArgs = sysArgs
        Me.Transaction = tran
        Me.Options = If(options, New BaseCustomFileImportOptions)

    End Sub

    ''' <summary>
    ''' The format and path are stored on the instance before dispatch because CleanDataTable and
    ''' ValidateDataTable read the CustomFileFormat property. An unsupported file type throws here,
    ''' outside the try blocks that turn errors into results.
    ''' </summary>
    Public Function ImportFile(customFileFormat As CustomFileFormat, filePath As String) As IMethodResult Implements ICustomFileImport.ImportFile
        Me.CustomFileFormat = customFileFormat
        Me.FilePath = filePath

        Dim fileInfo As New FileInfo(filePath)

        Select Case customFileFormat.CustomFileFormatFileTypeId
            Case CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Csv
                Return ImportCsvFile(customFileFormat, filePath)
            Case CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Excel
                Return ImportExcelFile(customFileFormat, filePath)
            Case Else
                Throw New NotImplementedException("This file type is not supported.")
        End Select


    End Function

    ''' <summary>
    ''' A direct call needs the CustomFileFormat property already set, since cleaning and mapping
    ''' read it instead of this argument. A failed validation result is returned as thrown, and any
    ''' other exception, such as the ArgumentException from CleanDataTable, is wrapped in a new
    ''' MethodResult.
    ''' </summary>
    Public Overridable Function ImportCsvFile(customFileFormat As CustomFileFormat, filePath As String) As IMethodResult Implements ICustomFileImport.ImportCsvFile

        Try
            Dim dataTable As DataTable
            dataTable = DataImportMethods.OpenCsvFile(filePath, customFileFormat.RowOffset)

            dataTable = CleanDataTable(dataTable)
            Dim mr = ValidateDataTable(dataTable)
            If Not mr.IsSuccessful Then
                mr.Throw()
            End If

            Return OnProcessFile(dataTable)

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pipeline as ImportCsvFile, except that the rows come from the sheet named
    ''' on the format.
    ''' </summary>
    Public Overridable Function ImportExcelFile(customFileFormat As CustomFileFormat, filePath As String) As IMethodResult Implements ICustomFileImport.ImportExcelFile
        Try
            Dim dataTable As DataTable
            dataTable = DataImportMethods.OpenExcelFile(filePath, customFileFormat.ExcelSheetName, customFileFormat.RowOffset)

            dataTable = CleanDataTable(dataTable)
            Dim mr = ValidateDataTable(dataTable)
            If Not mr.IsSuccessful Then
                mr.Throw()
            End If

            Return OnProcessFile(dataTable)
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' With CreateTransaction set, the lambda stores the new transaction in Transaction before
    ''' calling ProcessFile, so the subclass's database work joins it. The mapping queries made
    ''' during cleaning and validation have already run on the constructor's transaction.
    ''' </summary>
    Protected Overridable Function OnProcessFile(dataTable As Object) As IMethodResult
        If Options.CreateTransaction Then
            Return Torvovia.Core.Util.WrapActionInTransaction(SysArgs, Function(tx) As IMethodResult
                                                                           Transaction = tx
                                                                           Return ProcessFile(dataTable)
                                                                       End Function, False)
        Else
            Return ProcessFile(dataTable)
        End If

    End Function

    ''' <summary>
    ''' CleanDataTable adds a column for every FieldList name, so a count mismatch means the cleaned
    ''' table holds mapped fields that FieldList lacks. For example, with FieldList {A, B} and file
    ''' column "Col X" mapped to C, the table has C, A and B, so 3 differs from 2 and the message
    ''' names "Col X".
    ''' </summary>
    Protected Overridable Function ValidateDataTable(dataTable As DataTable) As IMethodResult
        Dim mappingTable = GetColumnMappings(CustomFileFormat.Id)

        'check that columns are the same in the data table as they are in our list
        If dataTable.Columns.Count <> FieldList.Count Then
            'we will have to see if something like a new field to name mapping has been added in the UI
            Dim missingFields As New List(Of String)
            For Each field In dataTable.Columns.Cast(Of DataColumn).Select(Function(dc) dc.ColumnName)
                If Not FieldList.Contains(field, StringComparer.OrdinalIgnoreCase) Then
                    'find the equivalent field name if any
                    Dim columnName = mappingTable.AsEnumerable.Where(Function(dr) dr.NzStr("ImportFieldName") = field).FirstOrDefault.NzStr("ColumnName")

                    missingFields.Add(columnName)
                End If
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.SystemException,
                                    $"Unable to locate columns {missingFields.ToDelimitedString(", ")}.")
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

    ''' <summary>
    ''' A field counts as missing when the table has no such column or the column carries the
    ''' IsMissing flag set by CleanDataTable. All missing fields are gathered into one Validation
    ''' result, with a record for each.
    ''' </summary>
    Protected Function ValidateFieldsExist(dataTable As DataTable, fieldList As List(Of String), Optional methodResult As IMethodResult = Nothing) As IMethodResult
        Dim missingFields = New List(Of IValidateRecordResult)

        'field list represents mapped fields
        For Each field In fieldList
            If Not dataTable.Columns.Contains(field) OrElse
                (dataTable.Columns(field).ExtendedProperties.ContainsKey(ExtendedDataColumnPropertyNames.IsMissing) AndAlso dataTable.Columns(field).ExtendedProperties(ExtendedDataColumnPropertyNames.IsMissing)) Then

                'find the equivalent mapping if any
                missingFields.Add(New ValidateRecordResult(field, $"The import file does not contain a column for {field}, or there is no mapping specified on the import format."))
            End If
        Next

        If missingFields.Count > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Validation, "The following fields were not found in the import file, or have no mappings", missingFields)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Checks against ProcessedDataTable, which is set only at the end of CleanDataTable, so it
    ''' suits calls from ProcessFile. A placeholder column for an unmapped field gives False.
    ''' </summary>
    Protected Function FieldExists(fieldName As String) As Boolean
        If ValidateFieldsExist(ProcessedDataTable, New List(Of String) From {fieldName}).IsSuccessful Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns one row per mapping of the format, pairing the target ImportFieldName with the
    ''' ColumnName header expected in the file, queried through SysArgs and the current Transaction.
    ''' </summary>
    Friend Function GetColumnMappings(customFileFormatId As Integer) As DataTable
        Dim dataTable = RadQueryBuilderUtils.BuildQuery(New CustomFileFormatMapping(SysArgs, Transaction)).
            Select(Of CustomFileFormatMapping)("ImportFieldName", "ColumnName")
        Dim args = New CustomFileFormatMapping.FilterArguments
        args.CustomFileFormatId("=") = customFileFormatId
        Return dataTable.Execute(args, False, False)
    End Function

    ''' <summary>
    ''' Alters the table passed in by dropping each unmapped column. It builds a new table holding
    ''' the mapped field names, then placeholders for FieldList names not supplied, and also stores
    ''' it in ProcessedDataTable.
    ''' </summary>
    Private Function CleanDataTable(ByRef dataTable As DataTable) As DataTable
        Dim mappingTable = GetColumnMappings(CustomFileFormat.Id)
        Dim returnDataTable As DataTable = New DataTable
        ' Despite its name, keepList collects the rows to drop: the ignored trailing rows and the
        ' empty rows.
        Dim keepList As New List(Of DataRow)
        Dim cols As New List(Of DataColumn)

        ' The columns are copied to a list first because removing from DataTable.Columns while
        ' enumerating it would throw.
        For Each dc As DataColumn In dataTable.Columns
            cols.Add(dc)
        Next

        For Each dc In cols
            ' Headers match ColumnName ignoring case and surrounding spaces, so a file header "
            ' Qty " matches a mapping of "qty".
            Dim mapRow = mappingTable.AsEnumerable.Where(Function(dr) dr.NzStr("ColumnName").ToLower.Trim = dc.ColumnName.ToLower.Trim).FirstOrDefault
            If mapRow Is Nothing Then
                'remove unmappable columns
                dataTable.Columns.Remove(dc.ColumnName)

                'because the column is unmappable we don't add it to the new list of fields
            Else
                'rename columns
                Dim newColumnName = mapRow.NzStr("ImportFieldName")
                ' The new column keeps the file column's data type, and the source column is
                ' tagged with its target name for the row copy below. Two file columns mapped to
                ' one field make Columns.Add throw a DuplicateNameException.
                Dim newDataColumn = New DataColumn(newColumnName, dc.DataType)
                dc.ExtendedProperties.Add(ExtendedDataColumnPropertyNames.ImportFieldName, newColumnName)
                returnDataTable.Columns.Add(newDataColumn)
            End If
        Next

        'select rows to remove
        If dataTable.Rows.Count > 0 Then

            'remove ignored last rows
            If CustomFileFormat.IgnoreLastRows > 0 Then
                ' Example: with 10 rows and IgnoreLastRows 2, rows 9 and 10 are dropped, while
                ' IgnoreLastRows 12 throws here.
                If CustomFileFormat.IgnoreLastRows > dataTable.Rows.Count Then
                    Throw New ArgumentException($"The custom file format is ignoring the last {CustomFileFormat.IgnoreLastRows} but there are less rows in the file.")
                End If
                Dim ignoredRows = dataTable.AsEnumerable.Reverse.Take(CustomFileFormat.IgnoreLastRows)
                keepList.AddRange(ignoredRows)
            End If

            'remove any empty rows
            For Each dr As DataRow In dataTable.Rows
                ' This runs after unmapped columns were removed, so a row whose only values sat in
                ' unmapped columns counts as empty. A string of spaces does not count as empty.
                If dr.ItemArray.All(Function(i)
                                        Return i Is Nothing OrElse
                                            IsDBNull(i) OrElse
                                            ((TypeOf i Is String) AndAlso i = String.Empty)
                                    End Function) Then
                    keepList.Add(dr)
                End If
            Next
        End If

        'add missing columns with no values
        For Each field In FieldList
            If Not returnDataTable.Columns.Contains(field) Then
                ' Placeholder columns default to the String type and stay DBNull in every row, and
                ' ValidateFieldsExist treats the IsMissing flag as absence.
                Dim dc As DataColumn = New DataColumn(field)
                dc.ExtendedProperties.Add(ExtendedDataColumnPropertyNames.IsMissing, True)
                returnDataTable.Columns.Add(dc)
            End If
        Next

        'remove unwanted rows and relocate them to their new home
        For Each dr As DataRow In dataTable.AsEnumerable.Except(keepList)
            Dim newRow = returnDataTable.NewRow
            For Each data As Tuple(Of DataColumn, Object) In BusinessObjects.Util.ZipColumnsAndValues(dr)
                If data.Item1.ExtendedProperties.ContainsKey(ExtendedDataColumnPropertyNames.ImportFieldName) Then
                    Dim newFieldName = data.Item1.ExtendedProperties(ExtendedDataColumnPropertyNames.ImportFieldName)
                    If returnDataTable.Columns.Contains(newFieldName) Then
                        newRow(newFieldName) = data.Item2
                    End If
                End If
            Next

            'Add it to the new dt
            returnDataTable.Rows.Add(newRow)
        Next

        ProcessedDataTable = returnDataTable
        Return returnDataTable

    End Function

    ''' <summary>
    ''' Get a list of fields and return as a DataTable with Code and Description columns.
    ''' </summary>
    Public Function GetFieldNamesAsDataTable() As DataTable Implements ICustomFileImport.GetFieldNamesAsDataTable
        Dim dt As New DataTable
        dt.Columns.Add("Code")
        dt.Columns.Add("Description")

        ' Builds one row per FieldList entry, with the raw name in Code and its ConvertPascalCase
        ' form in Description.
        For Each field In FieldList
            Dim description = field.Clone
            'Do conversion
            Description = Torvovia.Core.Util.ConvertPascalCase(description)

            Dim dr = dt.NewRow
            dr("Code") = field
            dr("Description") = description
            dt.Rows.Add(dr)
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Messages are dropped when no OnLogReceived handler is attached, which includes after Dispose
    ''' clears it.
    ''' </summary>
    Protected Sub WriteToLog(message As String)
        If OnLogReceived IsNot Nothing Then
            OnLogReceived.Invoke(message)
        End If
    End Sub

    ''' <summary>
    '''   Get a list of field names from the specified interface type.
    ''' </summary>
    Public Function FieldNamesToList(Of T As ICustomFileImportFieldNames)() As List(Of String) Implements ICustomFileImport.FieldNamesToList
        Dim returnList As New List(Of String)

        ' GetFields returns the public fields of T, and reflection does not guarantee they come
        ' back in declaration order.
        For Each prop In GetType(T).GetFields()
            returnList.Add(prop.Name)
        Next

        Return returnList
    End Function
#End Region

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated Dispose calls harmless. Clearing both delegates drops the
        ' references to the caller's handlers.
        If Not Me.disposedValue Then
            If disposing Then
                OnConfirmRequired = Nothing
                OnLogReceived = Nothing
            End If

            Me.disposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
