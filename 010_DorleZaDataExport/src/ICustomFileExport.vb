Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

''' <summary>
''' A custom file export as CustomFileExportHelper delivers it: BaseCustomFileExport builds the
''' file into FileStream and CompleteExport marks the records once delivery has succeeded.
''' </summary>
Public Interface ICustomFileExport
    ReadOnly Property SysArgs As ISystemArguments
    ReadOnly Property KeyId As Integer
    Property CustomFileFormatId As Integer
    Property Ids As IEnumerable(Of Integer)
    Property FileStream As Stream
    ReadOnly Property EmailContentType As String
    Function GetFileName() As String
    Function GetFileData() As DataTable
    Function CreateFile() As IMethodResult
    Function CreateCsvFile(dt As DataTable) As IMethodResult
    Function CreateExcelFile(dt As DataTable) As IMethodResult
    Function CompleteExport() As IMethodResult
    Function FormatColumnValue(field As CustomFileFormatMapping, columnName As String, value As Object, dataType As Type) As Object
End Interface
