' Contract for importing an order file for one customer and returning order ids through a ByRef
' list.
Imports Torvovia.Interfaces

Public Interface IOrderImport
    Function ImportOrderFile(
        filePath As String,
        customerId As Integer,
        ByRef orderIds As List(Of Integer)) _
    As IMethodResult
End Interface
