' Holds the settings for one page of a credit note index: a credit note query plus page number,
' page size, a hide-deleted flag and several id values. The query arrives through SetData, and
' PaginatedList combines it with Page and PageSize each time it is read. The other properties only
' store values, with attributes that give them UI labels.
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports Torvovia.Core

Public Class CreditNoteIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, so SetData must run before PaginatedList is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CreditNote)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _entityAddressId As Integer
    Private _facilityId As Integer
    Private _transportCompanyId As Integer
    Private _orderId As Integer
    Private _creditCurrencyId As Integer

    Public Sub SetData(queryableItems As System.Linq.IQueryable(Of CreditNote))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of CreditNote)
        Get
            ' A new list is built on every read from the current query, Page and PageSize, so
            ' later changes show up on the next read; a Page of Nothing is passed as 0.
            Return New PaginatedList(Of CreditNote)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The UIHint attribute asks the UI to draw this flag as a checkbox, and DisplayName supplies
    ''' the label text.
    ''' </summary>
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

    ''' <summary>
    ''' Each id property defaults to 0 until it is set.
    ''' </summary>
    <DisplayName("Entity Address")>
    Public Property EntityAddressId() As Integer
        Get
            Return _entityAddressId
        End Get
        Set(value As Integer)
            _entityAddressId = value
        End Set
    End Property


    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            ' VB names are not case-sensitive, so _FacilityId is the same _facilityId field that
            ' the setter writes.
            Return _FacilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId() As Integer
        Get
            Return _transportCompanyId
        End Get
        Set(value As Integer)
            _transportCompanyId = value
        End Set
    End Property

    <DisplayName("Order")>
    Public Property OrderId() As Integer
        Get
            Return _orderId
        End Get
        Set(value As Integer)
            _orderId = value
        End Set
    End Property

    <DisplayName("Credit Currency")>
    Public Property CreditCurrencyId() As Integer
        Get
            Return _creditCurrencyId
        End Get
        Set(value As Integer)
            _creditCurrencyId = value
        End Set
    End Property

End Class
