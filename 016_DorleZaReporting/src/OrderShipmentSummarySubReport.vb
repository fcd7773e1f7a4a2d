''' <summary>
''' Declares a public class whose body declares no fields, methods or properties.
''' </summary>
Public Class OrderShipmentSummarySubReport

End Class
