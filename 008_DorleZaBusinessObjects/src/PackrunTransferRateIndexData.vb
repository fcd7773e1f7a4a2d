' Holds the paging and filter values for a listing of packrun transfer rates, and turns a query
' passed to SetData into a paged list. Call SetData before reading PaginatedList, because that
' property builds its list from the stored query using the current Page and PageSize.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

public class PackrunTransferRateIndexData 
    Private _queryableItems As IQueryable(Of PackrunTransferRate)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packrunId As Integer
    Private _productId As Integer
    ''' <summary>
    ''' Stores the query unchanged; it is only read later, when PaginatedList is built.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunTransferRate))
        Me._queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunTransferRate)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault. Each read of this property
            ' builds a new list.
            Return New PaginatedList(Of PackrunTransferRate)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a page that was never set can be told apart from one that was.
    ''' </summary>
    Public Property Page As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes supply the label and the checkbox editor for this flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
        Get
            Return Me._packrunId
        End Get
        Set(value As Integer)
            Me._packrunId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return Me._productId
        End Get
        Set(value As Integer)
            Me._productId = value
        End Set
    End Property

End Class
