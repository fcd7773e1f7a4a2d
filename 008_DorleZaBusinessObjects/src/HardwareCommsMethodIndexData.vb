' Stores a query of HardwareCommsMethod records with page, page-size and hide-deleted settings,
' and wraps the query in a PaginatedList when that property is read; SetData should run first,
' since the query field starts as Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class HardwareCommsMethodIndexData

    Private _queryableItems As IQueryable(Of HardwareCommsMethod)
    Private _page As Integer?
    Private _pageSize As Integer
    ''' <summary>
    ''' Only stored and returned here; this class never applies it to the query.
    ''' </summary>
    Private _hideDeleted As Boolean
    Public Sub SetData(queryableItems As IQueryable(Of HardwareCommsMethod))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of HardwareCommsMethod)
        Get
            ' A new list is built on every read, and a Page of Nothing is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of HardwareCommsMethod)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The display name and CheckBox hint set the label and editor template used for this property
    ''' in the UI.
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
