' Contract for importing a custom-format file, either from a path as CSV or Excel or from an
' already loaded DataTable. The caller plugs in two callbacks: one asks the caller to confirm a
' message and returns its Boolean answer, and one receives log text.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public Interface ICustomFileImport
    Delegate Function ConfirmRequiredDelegate(message As String) As Boolean
    Delegate Sub OnWriteLog(message As String)

    ReadOnly Property SysArgs As ISystemArguments
    ReadOnly Property FieldList As IEnumerable(Of String)
    Property OnConfirmRequired As ConfirmRequiredDelegate
    Property OnLogReceived As OnWriteLog
    Property Options As ICustomFileImportOptions
    Function ImportFile(customFileFormat As CustomFileFormat, filePath As String) As IMethodResult
    Function ImportCsvFile(customFileFormat As CustomFileFormat, filePath As String) As IMethodResult
    Function ImportExcelFile(customFileFormat As CustomFileFormat, filePath As String) As IMethodResult
    Function ProcessFile(dataTable As DataTable) As IMethodResult
    Function GetFieldNamesAsDataTable() As DataTable
    ''' <summary>
    ''' The constraint restricts T to ICustomFileImportFieldNames types, and the result is a plain
    ''' list of field name strings.
    ''' </summary>
    Function FieldNamesToList(Of T As ICustomFileImportFieldNames)() As List(Of String)
End Interface
