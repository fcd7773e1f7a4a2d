' Holds the paging state for a list of handling unit types: a query given through SetData, a page
' number, a page size and a hide-deleted flag. PaginatedList combines them on each read, so set
' them first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class HandlingUnitTypeIndexData
    Private _queryableItems As IQueryable(Of HandlingUnitType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Sub SetData(queryableItems As IQueryable(Of HandlingUnitType))
        _queryableItems = queryableItems
    End Sub
    ReadOnly Property PaginatedList As PaginatedList(Of HandlingUnitType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. A new list is built on every read,
            ' so later changes to Page or PageSize take effect.
            Return New PaginatedList(Of HandlingUnitType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    ''' <summary>
    ''' These attributes set the flag's label and its checkbox editor when the form is shown.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
