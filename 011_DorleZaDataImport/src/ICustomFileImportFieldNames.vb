''' <summary>
''' Marks a class whose public fields name the columns of a custom file import;
''' BaseCustomFileImport.FieldNamesToList reads them.
''' </summary>
Public Interface ICustomFileImportFieldNames
End Interface
