' Keeps the FilterDataType query, the paging values and a checkbox Hide Deleted flag for a paged
' list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class FilterDataTypeIndexData
  Private _queryableItems As System.Linq.IQueryable(Of FilterDataType)

    Public Sub SetData(queryableItems As IQueryable(Of FilterDataType))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read from the query stored by SetData, so SetData has to
    ''' be called first.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of FilterDataType)
        Get
            Return New Helpers.PaginatedList(Of FilterDataType)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
