Imports Torvovia.Interfaces
Public Interface IPaymentPoolAttribute

    ''' <summary>
    ''' Names the field behind the attribute ids, which GetAttributeIds returns untyped (Object).
    ''' </summary>
    ReadOnly Property AttributeIdFieldName As String

    Function EnforceDeleteRecordsByPaymentPoolId(poolId As Integer) As IMethodResult

    Function CreateNew(poolId As Integer, poolAttributeId As Integer) As IMethodResult

    Function GetAttributeIds(poolId As Integer) As List(Of Object)

    Function GetAttributeCodes(poolId As Integer) As List(Of String)

End Interface
