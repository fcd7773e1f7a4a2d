''' <summary>
''' Marks a class whose public fields name the columns of a custom file import.
''' </summary>
Public Interface ICustomFileImportFieldNames

End Interface
