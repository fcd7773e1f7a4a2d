' Base class for query result rows. Each row starts in the Create object state and can announce
' property changes. It also nests MappedFieldInfo, which pairs a query field name with a value.
' Looking up a field mapping throws MissingFieldException by default, so a subclass has to
' override GetMappedFieldValue for every table field it maps.
Imports Torvovia.Interfaces
Imports System
Imports System.ComponentModel

Namespace DapperQueries


    Public MustInherit Class BaseQueryModel
        Implements IDapperQueryModel

        Public Property ObjectState As ObjectStateIndex = ObjectStateIndex.Create Implements IDapperQueryModel.ObjectState
        Public Event PropertyChanged As PropertyChangedEventHandler Implements IDapperQueryModel.PropertyChanged

        Public Overridable Function GetMappedFieldValue(tableFieldName As String) As IDapperMappedFieldInfo Implements IDapperQueryModel.GetMappedFieldValue
            Throw New MissingFieldException($"Failed to get field value: mapping does not exist for {tableFieldName}")
        End Function

        ''' <summary>
        ''' VB lets only the declaring class raise an event, so derived models must call this,
        ''' passing the property name, for listeners to hear about a change.
        ''' </summary>
        Public Sub RaisePropertyChanged(propertyName As String) Implements IDapperQueryModel.RaisePropertyChanged
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        ' Additional functionality specific to queries can be added here if needed
        Public Class MappedFieldInfo
            Implements IDapperMappedFieldInfo

            Public Property QueryFieldName As String = String.Empty Implements IDapperMappedFieldInfo.QueryFieldName
            Public Property Value As Object Implements IDapperMappedFieldInfo.Value

            Public Sub New(queryFieldName As String, value As Object)
                Me.QueryFieldName = queryFieldName
                Me.Value = value
            End Sub
        End Class
    End Class

End Namespace
