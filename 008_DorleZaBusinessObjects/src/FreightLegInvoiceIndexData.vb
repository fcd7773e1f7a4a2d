' Holds a FreightLegInvoice query together with paging settings and two filter fields, and turns
' them into one page of results on request. SetData stores the query. PaginatedList then combines
' it with Page and PageSize, so SetData must be called before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreightLegInvoiceIndexData
    Private _queryableItems As IQueryable(Of FreightLegInvoice)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _transportCompanyId As Integer

    ''' <summary>
    ''' The query is stored as given and not run here. PaginatedList reads this field each time it
    ''' is built.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of FreightLegInvoice))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreightLegInvoice)
        Get
            ' A new list is built on every read. A null Page becomes 0 through GetValueOrDefault,
            ' so Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of FreightLegInvoice)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName gives the label and UIHint names the CheckBox editor template for UI generated
    ''' from this property.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = Value
        End Set
    End Property

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer
        Get
            Return _transportCompanyId
        End Get
        Set(value As Integer)
            _transportCompanyId = Value
        End Set
    End Property


End Class
