Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' One fixed filter condition on a table field, which can add itself as a parameter to a DbCommand.
''' </summary>
Public Interface IFilterParameter

#Region "Properties"

  Property TableName As String

  Property FieldName As String

  Property FieldValue As Object

  Property DbType As DbType

  ''' <summary>
  ''' Has three states: True, False, or Nothing when not set.
  ''' </summary>
  Property IsNull As Boolean?


#End Region

  Sub CreateParameter(ByVal db As Database, ByVal cmd As DbCommand, ByVal szNamedParameter As String, ParameterValue As Object)
  Sub CreateParameter(ByVal db As Database, ByVal cmd As DbCommand)

  Sub CreateNumberedParameter(db As Database, ByVal cmd As DbCommand)

  Property ArithmeticOperator() As String
  Property ParameterName() As String
  Property WhereCondition As String
  Property Description As String

  ''' <summary>
  ''' Is Custom (not standard field referencing a DB Column)
  ''' </summary>
  Property IsCustom As Boolean
  ''' <summary>
  ''' True to prevent this Filter Parameter to be used when Describing all Filter Parameter options (to prevent duplication)
  ''' Primarily used for deriving the Overall Check Status (Mandate Status in the Enterprise Dashboard Reporting System)
  ''' </summary>
  Property ExcludeFromDescription As Boolean

End Interface
