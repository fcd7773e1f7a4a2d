' Holds the inputs for one paged view of Produce items: a caller passes the query to SetData and
' sets the paging and filter properties, then reads PaginatedList, which builds a new list from
' those values on every access.
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProduceIndexData
    Private _queryableItems As IQueryable(Of Produce)
    Private _page As System.Nullable(Of Int32)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentMethodId As Integer

    ''' <summary>
    ''' Call this before reading PaginatedList. The query is only stored here and nothing in this
    ''' class runs it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of Produce))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Produce)
        Get
            ' An unset Page is passed as 0, because GetValueOrDefault turns null into the Int32
            ' default.
            Return New PaginatedList(Of Produce)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Int32)
        Get
            Return Me._page
        End Get
        Set(ByVal value As Nullable(Of Int32))
            Me._page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes supply the label and editor template name used when the property is
    ''' rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(ByVal value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

    <DisplayName("Payment Method")>
    Public Property PaymentMethodId() As Integer
        Get
            Return Me._paymentMethodId
        End Get
        Set(ByVal value As Integer)
            Me._paymentMethodId = value
        End Set
    End Property
End Class
