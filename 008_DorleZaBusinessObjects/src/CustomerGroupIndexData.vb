' Holds the state of a customer group index view: SetData supplies the query, Page and PageSize
' set the paging, and the attributed properties carry filter values for the form, with
' PaginatedList built from these on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomerGroupIndexData

    Private _queryableItems As IQueryable(Of CustomerGroup)
    Private _page As Integer?
    Private _pageSize As Integer

    Public Sub SetData(queryableItems As IQueryable(Of CustomerGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of CustomerGroup)
        Get
            ' A new list is constructed on each access, and a Nothing Page is passed as 0 through
            ' GetValueOrDefault; SetData must run first, or _queryableItems is still Nothing.
            Return New PaginatedList(Of CustomerGroup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' UIHint asks the view engine for the CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Sales Modifier")>
    Public Property SalesModifierId() As Integer

    <DisplayName("Edi Export Format")>
    Public Property EdiExportFormatId() As Integer

    <DisplayName("Custom File Format")>
    Public Property CustomFileFormatId() As Integer

    <DisplayName("Edi Delivery Method")>
    Public Property EdiDeliveryMethodId() As Integer

End Class
