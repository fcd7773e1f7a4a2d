' Carries the state of a paged listing of sales invoice file import formats: a query supplied
' through SetData, a page number, a page size and a hide-deleted flag. PaginatedList combines the
' query with the paging values, so SetData must be called before it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports Z.BulkOperations

Public Class SalesInvoiceFileImportFormatIndexData

  ''' <summary>
  ''' Kept exactly as supplied; nothing in this class filters or enumerates it.
  ''' </summary>
  Private _queryableItems As IQueryable(Of SalesInvoiceFileImportFormat)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean

  Public Sub New()

  End Sub

  Public Sub SetData(ByVal queryableItems As IQueryable(Of SalesInvoiceFileImportFormat))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of SalesInvoiceFileImportFormat)
    Get
      ' Builds a fresh list from the current values on every read. An unset Page is passed as 0.
      Return New PaginatedList(Of SalesInvoiceFileImportFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
