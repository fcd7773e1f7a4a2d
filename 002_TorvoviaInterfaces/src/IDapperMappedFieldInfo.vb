''' <summary>
''' Pairs a query field name with an untyped value, as returned by
''' IDapperQueryModel.GetMappedFieldValue.
''' </summary>
Public Interface IDapperMappedFieldInfo

  Property QueryFieldName As String
  Property Value As Object

End Interface
