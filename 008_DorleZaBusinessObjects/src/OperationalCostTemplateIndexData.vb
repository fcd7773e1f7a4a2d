' Carries an index view's paging and filter options for operational cost templates; SetData
' supplies the query that PaginatedList pages using Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OperationalCostTemplateIndexData

    Private _queryableItems As IQueryable(Of OperationalCostTemplate)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call before reading PaginatedList, which passes this stored query to each new list.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OperationalCostTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OperationalCostTemplate)
        Get
            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of OperationalCostTemplate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These set the display label and select the CheckBox editor template used when this property
    ''' is rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
