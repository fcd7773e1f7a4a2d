Imports Torvovia.Interfaces

''' <summary>
''' A master data object that a file import can look up by code.
''' </summary>
Public Interface IFileImportObjectValidator

    Property ID As Object

    ''' <summary>
    ''' code is ByRef so that the validator can hand back the code as stored.
    ''' </summary>
    Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult

End Interface
