' Query model that raises property change notifications on request, tracks an object state and
' maps table field names to values.
Imports System.ComponentModel

Public Interface IDapperQueryModel
  Inherits INotifyPropertyChanged

  Property ObjectState As ObjectStateIndex


  Function GetMappedFieldValue(ByVal tableFieldName As String) As IDapperMappedFieldInfo


  Sub RaisePropertyChanged(ByVal propertyName As String)


End Interface
