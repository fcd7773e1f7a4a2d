' Holds a characteristic query given through SetData, along with paging and filter values, and
' builds a paginated list from them each time PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class VisibleCharacteristicIndexData

    Private _queryableItems As IQueryable(Of VisibleCharacteristic)
    Public Sub SetData(queryableItems As IQueryable(Of VisibleCharacteristic))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of VisibleCharacteristic)
        Get
            ' A new list is built on every read from the query last set, and a null Page is passed
            ' as 0.
            Return New PaginatedList(Of VisibleCharacteristic)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Characteristic Parent")>
    Public Property CharacteristicParentId As Integer
End Class
