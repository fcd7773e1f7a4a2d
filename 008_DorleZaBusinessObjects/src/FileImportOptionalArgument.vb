''' <summary>
''' The optional argument a file import hands to a business object, third in its argument array.
''' </summary>
Public Class FileImportOptionalArgument
End Class
