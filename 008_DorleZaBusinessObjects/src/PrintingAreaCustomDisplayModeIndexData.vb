' Holds the filter and paging settings for a list of printing area custom display modes, and turns
' a query supplied through SetData into a paginated list using the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PrintingAreaCustomDisplayModeIndexData
    Private _queryableItems As IQueryable(Of PrintingAreaCustomDisplayMode)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of PrintingAreaCustomDisplayMode))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PrintingAreaCustomDisplayMode)
        Get
            ' A new list is built on each read from the stored query, so SetData must come first;
            ' a null Page is passed as 0.
            Return New PaginatedList(Of PrintingAreaCustomDisplayMode)(_queryableItems, Page.GetValueOrDefault(),
                                                                       PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the checkbox its label and editor template in the UI.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set
            _hideDeleted = Value
        End Set
    End Property

End Class
