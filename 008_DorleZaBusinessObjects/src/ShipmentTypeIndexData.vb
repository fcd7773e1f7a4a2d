' Holds a shipment type query together with the page number, page size and hide-deleted flag of a
' listing, and builds a paginated page from them on request; SetData supplies the query that
' PaginatedList pages over.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ShipmentTypeIndexData
    Private _queryableItems As IQueryable(Of ShipmentType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ShipmentType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ShipmentType)
        Get
            ' A new PaginatedList is built on every read; a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of ShipmentType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the "Hide Deleted" label and a CheckBox template hint for views.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
