''' <summary>
''' A filter value supplied at run time and bound to ParameterName in the SQL text. The type is
''' identified by DynamicParameterTypeID.
''' </summary>
Public Interface IDynamicFilterParameter

  ''' <summary>
  ''' Name of data table used to filter on (if null, then name of Master Dataset table).
  ''' NOTE - Property required when used as an Enterprise Search system.
  ''' </summary>
  Property TableName() As String

  ''' <summary>
  ''' Name of data table field used to filter on
  ''' NOTE - Property required when used as an Enterprise Search system.
  ''' </summary>
  Property FieldName() As String

  ''' <summary>
  ''' Value to filter by (used by generated Text2Sql call as 'VALUE')
  ''' NOTE - Property required when used as an Enterprise Search system.
  ''' </summary>
  Property FieldValue() As Object

  ''' <summary>
  ''' Optionally used to describe the non-primary key values used in the supplied fieldValue above
  ''' EXAMPLE - if fieldName was CompanyId, then the fieldValue description would be the Company's description
  ''' NOTE - Property required when used as an Enterprise Search system.
  ''' </summary>
  Property Description() As String

  ''' <summary>
  ''' Identifies what type of parameter is used (can be used as Key to RadProcessDynamicParemeterTypes table)
  ''' </summary>
  Property DynamicParameterTypeID() As String

  ''' <summary>
  ''' Name of parameter identifier in SQL string 
  ''' </summary>
  Property ParameterName() As String

End Interface
