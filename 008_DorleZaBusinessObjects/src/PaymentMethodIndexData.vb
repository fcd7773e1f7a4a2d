' Holds the inputs for a paginated list of payment methods. A caller stores the query with SetData
' and sets Page and PageSize, then reads PaginatedList, which builds a new page from those values
' each time it is read.
Imports System.ComponentModel.DataAnnotations
Imports DapperObjects = DorleZa.DapperObjects
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.Models

Public Class PaymentMethodIndexData
    Private _queryableItems As IQueryable(Of PaymentMethod)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, because that property passes the stored query
    ''' straight through.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PaymentMethod)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault, and if SetData was never
            ' called the query passed is Nothing.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentMethod)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' UIHint and DisplayName let views render this flag as a checkbox labelled Hide Deleted.
    ''' </summary>
    <UIHint("CheckBox")>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get

            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
