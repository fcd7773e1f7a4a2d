' Holds a query of ProductCodeProductType rows plus the paging and display options for an index
' view. SetData supplies the query, and each read of PaginatedList wraps it with the current Page
' and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports Torvovia.Core.Helpers
Imports DorleZa.DapperObjects
Imports Z.BulkOperations

Public Class ProductCodeProductTypeIndexData

    Private _queryableItems As IQueryable(Of ProductCodeProductType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Sub New()

    End Sub
    ''' <summary>
    ''' Call this before reading PaginatedList, which passes this query on as it is.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductCodeProductType))
        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductCodeProductType)
        Get
            ' A new PaginatedList is built on every read. A Page of Nothing becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of ProductCodeProductType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get

    End Property

    Public Property Page As Integer?
        Get
            Return _Page
        End Get
        Set(ByVal value As Integer?)
            _Page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _PageSize
        End Get
        Set(ByVal value As Integer)
            _PageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes set the editor template and label used when this flag is rendered.
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
