''' <summary>
''' Declares a public class with no members beyond its implicit parameterless constructor.
''' </summary>
Public Class LocationBarcode

End Class
