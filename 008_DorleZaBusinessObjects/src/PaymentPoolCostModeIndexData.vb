' Holds a PaymentPoolCostMode query plus paging settings and a hide-deleted flag for an index
' view. PaginatedList pages the query passed to SetData, so call SetData and set Page and PageSize
' before reading it.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class PaymentPoolCostModeIndexData

    Private _queryableItems As IQueryable(Of PaymentPoolCostMode)

    ' Properties
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolCostMode))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolCostMode)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and each read builds a new list.
            Return New PaginatedList(Of PaymentPoolCostMode)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return Me._page
        End Get
        Set(ByVal value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return Me._pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName sets the label, and UIHint picks the CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(ByVal value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

End Class
