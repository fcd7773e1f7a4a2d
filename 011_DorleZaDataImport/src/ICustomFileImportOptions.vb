''' <summary>
''' Options for a custom file import: a single Boolean flag, CreateTransaction.
''' </summary>
Public Interface ICustomFileImportOptions
    Property CreateTransaction As Boolean
End Interface
