' Holds the state for a paged list of customer pricing import formats: a query source set through
' SetData, plus page, page size and a hide-deleted flag. PaginatedList combines these into one
' page each time it is read.
Imports Torvovia.Core.Helpers
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomerPricingImportFormatIndexData

    Private _queryableItems As IQueryable(Of CustomerPricingImportFormat)
    ''' <summary>
    ''' Call this before reading PaginatedList, which passes the stored query straight through.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CustomerPricingImportFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerPricingImportFormat)
        Get
            ' A new list is built on every read, and a Nothing Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of CustomerPricingImportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As System.Nullable(Of Integer)
    Public Property Page As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As System.Nullable(Of Integer))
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
    ''' The flag is only stored here, and this class filters nothing by it.
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
