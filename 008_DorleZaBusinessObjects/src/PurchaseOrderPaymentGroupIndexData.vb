' Holds the state of a paged listing of purchase order payment groups: a caller supplies the query
' through SetData, sets Page and PageSize, then reads PaginatedList, which pages the stored query
' anew on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PurchaseOrderPaymentGroupIndexData
    Private _queryableItems As IQueryable(Of PurchaseOrderPaymentGroup)

    ''' <summary>
    ''' Only keeps the query reference; nothing runs until PaginatedList is read.
    ''' </summary>
    Sub SetData(ByVal queryableItems As IQueryable(Of PurchaseOrderPaymentGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PurchaseOrderPaymentGroup)
        Get
            ' An unset Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of PurchaseOrderPaymentGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Gives the label "Hide Deleted" and requests the "CheckBox" editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
