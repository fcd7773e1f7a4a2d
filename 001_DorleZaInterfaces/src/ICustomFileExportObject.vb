''' <summary>
''' Marks a business object whose records a custom file export may write.
''' </summary>
Public Interface ICustomFileExportObject

End Interface
