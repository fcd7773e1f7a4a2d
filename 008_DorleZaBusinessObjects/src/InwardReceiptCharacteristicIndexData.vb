' Holds the inputs for a paged listing of inward receipt characteristics: a query given through
' SetData, an optional page number, a page size and a hide-deleted flag shown as a check box.
' PaginatedList builds a new page object from these on every read, so SetData and the paging
' values must be set first.
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports System.Linq.Expressions
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Extensions
Imports System.ComponentModel

Public Class InwardReceiptCharacteristicIndexData
    Private _queryableItems As IQueryable(Of InwardReceiptCharacteristic)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardReceiptCharacteristic))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardReceiptCharacteristic)
        Get
            ' A missing Page becomes 0 through GetValueOrDefault, so Page = Nothing with PageSize
            ' = 20 passes 0 and 20.
            Return New PaginatedList(Of BusinessObjects.InwardReceiptCharacteristic)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
