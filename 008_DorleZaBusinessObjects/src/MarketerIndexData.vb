' Holds what a paged marketer listing needs: a query given through SetData, the requested page and
' page size, and two display-labelled filter fields. Reading PaginatedList builds a new page from
' the stored query each time, so SetData must come first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class MarketerIndexData
    Private _queryableItems As IQueryable(Of Marketer)
    Private _page As Integer?
    Private _pageSize As Integer


    Sub SetData(queryableItems As IQueryable(Of Marketer))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of Marketer)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of Marketer)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean


    ''' <summary>
    ''' Being a non-nullable Integer, this reads 0 until set.
    ''' </summary>
    <DisplayName("Parent")>
    Property ParentMarketerId As Integer

End Class
