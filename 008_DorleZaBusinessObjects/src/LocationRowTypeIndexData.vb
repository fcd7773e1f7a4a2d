' Holds the state for a paged list of LocationRowType records: a query supplied through SetData,
' plus a page number, page size and hide-deleted flag, which the attributes suggest are bound from
' a form. Each read of PaginatedList builds a new Torvovia PaginatedList from the stored query, so
' SetData must be called before it is read.
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core.Interfaces
Imports System.ServiceModel

Public Class LocationRowTypeIndexData
    Private _queryableItems As IQueryable(Of LocationRowType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of LocationRowType))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of LocationRowType)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault. PageSize is passed as it
            ' stands, and is 0 if it was never set.
            Return New Torvovia.Core.Helpers.PaginatedList(Of LocationRowType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    <DisplayName("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
