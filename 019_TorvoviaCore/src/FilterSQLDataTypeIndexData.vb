' Stores a FilterSQLDataType query together with paging settings and a Hide Deleted checkbox for a
' paged list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class FilterSQLDataTypeIndexData
  Private _queryableItems As System.Linq.IQueryable(Of FilterSQLDataType)

    Public Sub SetData(queryableItems As IQueryable(Of FilterSQLDataType))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Creates a fresh PaginatedList on each read; Page may be Nothing and is passed on unchanged,
    ''' as is PageSize.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of FilterSQLDataType)
        Get
            Return New Helpers.PaginatedList(Of FilterSQLDataType)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
