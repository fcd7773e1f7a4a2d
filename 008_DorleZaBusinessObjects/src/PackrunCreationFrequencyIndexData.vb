' Holds the inputs for a paged listing of PackrunCreationFrequency items: a query stored by
' SetData, plus the page number, page size and hide-deleted flag. Reading PaginatedList passes the
' stored query, page and size to Torvovia.Core.Helpers.PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunCreationFrequencyIndexData
    Private _queryableItems As IQueryable(Of PackrunCreationFrequency)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Only keeps the query reference; it is not run here.
    ''' </summary>
    Sub SetData(ByVal queryableItems As IQueryable(Of PackrunCreationFrequency))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PackrunCreationFrequency)
        Get
            ' An unset Page becomes 0 through GetValueOrDefault, and a new list object is built on
            ' every read.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PackrunCreationFrequency)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes label the flag "Hide Deleted" and ask for a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
