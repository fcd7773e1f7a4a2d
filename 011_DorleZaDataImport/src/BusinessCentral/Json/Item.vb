' Holds one Business Central item, with properties bound by name to the JSON fields.
Namespace BusinessCentral.Json
Public Class Item
    Public Property id As String
    Public Property no As String
    Public Property description As String
    Public Property baseUnitOfMeasure As String
    Public Property itemCategoryCode As String
    Public Property lotNos As String
End Class
End Namespace
