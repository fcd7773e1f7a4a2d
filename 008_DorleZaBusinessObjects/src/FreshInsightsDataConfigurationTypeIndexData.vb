' Holds the query, page settings and a hide-deleted flag for a list of configuration types, and
' builds a paginated view of that query on request.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class FreshInsightsDataConfigurationTypeIndexData

    Private _queryableItems As IQueryable(Of FreshInsightsDataConfigurationType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, or Nothing is passed as the query source.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of FreshInsightsDataConfigurationType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreshInsightsDataConfigurationType)
        Get

            ' A new list is built on each read, so it always uses the current Page and PageSize; a
            ' Nothing Page is passed as 0.
            Return New PaginatedList(Of FreshInsightsDataConfigurationType)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)

        End Get
    End Property

    Public Property Page As Integer?
        Set(value As Integer?)
            _page = value
        End Set
        Get
            Return _page
        End Get
    End Property

    Public Property PageSize As Integer
        Set(value As Integer)
            _pageSize = value
        End Set
        Get
            Return _pageSize
        End Get
    End Property

    ''' <summary>
    ''' These attributes ask the UI to render the flag as a checkbox labelled "Hide Deleted".
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Set(value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property

End Class
