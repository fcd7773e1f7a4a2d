' Holds the source query, paging settings and filter values for a paged index of credit note
' operational costs, and builds the current page from them when asked. SetData must be called
' before PaginatedList is read. The page is built from whatever query, Page and PageSize are
' stored at the moment of reading.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CreditNoteOperationalCostIndexData

    Public Sub SetData(queryableItems As IQueryable(Of CreditNoteOperationalCost))

        _queryableItems = queryableItems

    End Sub

    Private _queryableItems As IQueryable(Of CreditNoteOperationalCost)
    ''' <summary>
    ''' A new list is constructed on every read, so changes to Page or PageSize apply at the next
    ''' read. Before SetData is called, the query passed in is Nothing.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of CreditNoteOperationalCost)
        Get
            ' When Page holds no value, GetValueOrDefault passes 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CreditNoteOperationalCost)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 unless set, and is passed to the list as it stands.
    ''' </summary>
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
    ''' This filter and the ones below are only stored here; the query given to SetData is used
    ''' exactly as passed.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set
            _hideDeleted = Value
        End Set
    End Property

    Private _creditNoteId As Integer
    <DisplayName("Credit Note")>
    Public Property CreditNoteId As Integer
        Get
            Return _creditNoteId
        End Get
        Set
            _creditNoteId = Value
        End Set
    End Property

    Private _sundryCostTypeId As Integer
    <DisplayName("Cost Type")>
    Public Property SundryCostTypeId As Integer
        Get
            Return _sundryCostTypeId
        End Get
        Set
            _sundryCostTypeId = Value
        End Set
    End Property

    Private _vendorId As Integer

    <DisplayName("Vendor")>
    Public Property VendorId As Integer
        Get
            Return _vendorId
        End Get
        Set
            _vendorId = Value
        End Set
    End Property
End Class
