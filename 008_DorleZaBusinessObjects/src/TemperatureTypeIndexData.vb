' Holds a TemperatureType query together with paging settings and a hide-deleted flag for an index
' screen. SetData stores the query, and PaginatedList pages it on demand.
Imports System.Linq.Expressions
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports Torvovia.Core.Controllers
Imports System.ComponentModel.DataAnnotations

Public Class TemperatureTypeIndexData

    Private _queryableItems As IQueryable(Of TemperatureType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of TemperatureType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TemperatureType)
        Get
            ' A new list is built from the stored query on every read, so SetData must be called
            ' first. An unset Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of TemperatureType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' DisplayName supplies the UI label, and UIHint picks the CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            ' VB is case-insensitive, so _HideDeleted refers to the _hideDeleted field.
            Return _HideDeleted
        End Get
        Set(value As Boolean)
            _HideDeleted = value
        End Set
    End Property

End Class
