Imports System.Collections.Generic
Imports System.Data

''' <summary>
''' Holds the static and dynamic filter lists, plus an optional text argument sent with a fetch.
''' </summary>
Public Interface IFilterArguments
  Inherits ISupportsDynamicUpdate

  ''' <summary>
  ''' Removes all records in the FilterParameters collection
  ''' </summary>
  Sub ClearFilterParameters()

  ''' <summary>
  ''' Remove all records in the DynamicParameters collection
  ''' </summary>
  Sub ClearDynamicFilterParameters()

  ''' <summary>
  ''' Merge supplied FilterArguments into 'this' FilterArguments
  ''' </summary>
  Sub MergeFilterArgs(filterArgs As IFilterArguments)

  ''' <summary>
  ''' Merge the supplied FilterParameters collection into 'this' FilterArguments collection
  ''' </summary>
  Sub MergeFilterParameters(filterParams As List(Of IFilterParameter))

  ''' <summary>
  ''' Collection of Static Filter Parameters
  ''' </summary>
  Property FilterParameters() As List(Of IFilterParameter)

  ''' <summary>
  ''' Collection of Dynamic Filter Parameters
  ''' </summary>
  Property DynamicParameters() As List(Of IDynamicFilterParameter)

  ''' <summary>
  ''' Optionally used to send over any text-based 'argument' to the server
  ''' NOTE - Property required when used as an Enterprise Search system or if GenericUI is Enabled for object.
  ''' </summary>
  Property OptionalStringArgument() As String

  ''' <summary>
  ''' Returns the 'Description' of all used FilterParameters (used in selection criteria and to set the DataTable Name for Crystal Report datasets)
  ''' </summary>
  Function GetFilterParametersDescription() As String

  ''' <summary>
  ''' Used to manually set (pre-populate) dynamic and/or fixed parameters
  ''' </summary>
  Function SetProperty(propertyName As String, val As Object, ByVal parameterValues() As Object) As Boolean
  ''' <summary>
  ''' The List form of the array overload above.
  ''' </summary>
  Function SetProperty(propertyName As String, val As Object, parameterValues As List(Of Object)) As Boolean

  ''' <summary>
  ''' Each Deserialize call reads one part from a DataSet: the header, dynamic parameters, filter
  ''' parameters or the custom option.
  ''' </summary>
  Sub DeserializeHeader(dsData As DataSet)
  Sub DeserializeDynamicParameters(dsData As DataSet)
  Sub DeserializeFilterParameters(dsData As DataSet)
  Sub DeserializeCustomOption(dsData As DataSet)

  Function GetFilterValue(Of T)(ByVal fieldName As String, ByVal ifNull As T) As T
  Function GetFilterValues(ByVal fieldName As String) As List(Of Object)
  Function GetFilterFromValue(Of T)(ByVal fieldName As String, ByVal ifNull As T) As T
  Function GetFilterToValue(Of T)(ByVal fieldName As String, ByVal ifNull As T) As T

  Function GetCustomFilterValue(Of T)(ByVal parameterName As String, ByVal ifNull As T) As T
  Sub SetCustomFilter(ByVal parameterName As String, ByVal value As Object)
  Sub SetCustomFilter(ByVal parameterName As String, ByVal value As Object, ByVal description As String)
  Sub AddParameter(ByVal tableName As String, ByVal fieldName As String, ByVal dataType As DbType, ByVal value As Object, ByVal arithOperator As String)

  Function HasDynamicParameter(ByVal fieldName As String) As Boolean
  Function HasDynamicParameter(ByVal tableName As String, ByVal fieldName As String) As Boolean

  ReadOnly Property CriteriaOptions As Dictionary(Of String, Object)
  Function GetCriteriaOptionValue(ByVal key As String) As Object
  Function GetCriteriaOptionValue(Of T)(ByVal key As String, ByVal ifNull As T) As T
  Sub SetCriteriaOption(ByVal key As String, ByVal value As Object)

  Function SaveToXML() As String

End Interface
