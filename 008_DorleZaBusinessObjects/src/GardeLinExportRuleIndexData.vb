' Holds a query of GardeLinExportRule items with paging and display settings, and builds a
' paginated list from them when PaginatedList is read.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class GardeLinExportRuleIndexData

    Private _queryableItems As IQueryable(Of GardeLinExportRule)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Sub New()
    End Sub
    ''' <summary>
    ''' The query is stored as given, and PaginatedList reads it, so this must be called before
    ''' PaginatedList is read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of GardeLinExportRule))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of GardeLinExportRule)
        Get
            ' Each read builds a new list, and an unset Page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of GardeLinExportRule)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' Shown with the label "Hide Deleted" through the CheckBox UI template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
