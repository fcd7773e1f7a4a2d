' Holds the query, paging settings and filter choices behind a paged list of sales invoice files.
' A caller hands over the query through SetData and sets Page and PageSize, and PaginatedList
' combines them on each read; the other two properties only carry values and display labels for a
' form.
Imports System.Linq
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoiceFileIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs, so SetData must come before any read of PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of SalesInvoiceFile)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _salesInvoiceFileImportFormatId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of SalesInvoiceFile))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SalesInvoiceFile)
        Get
            ' A new list is built on every read, and a Nothing page is passed as 0: Page Nothing
            ' with PageSize 20 gives arguments 0 and 20.
            Return New PaginatedList(Of SalesInvoiceFile)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Import Format")>
    Public Property SalesInvoiceFileImportFormatId As Integer
        Get
            Return _salesInvoiceFileImportFormatId
        End Get
        Set(value As Integer)
            _salesInvoiceFileImportFormatId = value
        End Set
    End Property

End Class
