''' <summary>
''' Collects field filters, each with an operator that defaults to "=", and exposes them as text, as
''' Dapper DynamicParameters or as IFilterArguments; AddItem and MaxRecordCount travel alongside.
''' </summary>
Public Interface IDapperFilterArguments


  Sub Add(fieldName As String, value As Object, Optional ByVal logicalOperator As String = "=", Optional paramAlias As String = "", Optional ByVal tableName As String = "")
  Overloads Function ToString() As String

  Function AsWhereText() As String
  Function BuildParameters() As Dapper.DynamicParameters

  Function ConvertToFilterArguments() As IFilterArguments

  Sub AddDateRange(fieldName As String, fromDate As Date, toDate As Date)


  Sub Clear()

  Property AddItem As Constants.addItemIndex

  Property MaxRecordCount As Integer

  Property TableName As String
  ReadOnly Property Count As Integer

End Interface
