Imports Torvovia.Interfaces
Public Interface IPaymentPoolAttribute

    Property PaymentPoolId As Integer

    ''' <summary>
    ''' Names the field behind AttributeId, which is untyped Object, as are the GetAttributeIds
    ''' results.
    ''' </summary>
    ReadOnly Property AttributeIdFieldName As String

    Property AttributeId As Object

    Function EnforceDeleteRecordsByPaymentPoolId(poolId As Integer) As IMethodResult

    Function CreateNew(poolId As Integer, poolAttributeId As Integer) As IMethodResult

    Function GetAttributeIds(poolId As Integer) As List(Of Object)

    Function GetAttributeCodes(poolId As Integer) As List(Of String)

End Interface
