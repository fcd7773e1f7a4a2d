' Holds the paging and filter state for a list of payment runs, together with the query to be
' paged. A caller assigns the query through SetData and sets Page and PageSize before reading
' PaginatedList, which builds a page from those three values on every read. The date, status and
' deleted filters are only stored here and do not shape the query in this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq.Expressions
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PaymentRunIndexData

    ''' <summary>
    ''' Assigned only by SetData and paged exactly as supplied.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PaymentRun)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _startDate As DateTime
    Private _endDate As DateTime
    Private _paymentRunStatusId As Integer

    Public Sub New()

    End Sub


    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentRun))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentRun)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. If SetData was never called,
            ' Nothing is passed as the query.
            Return New PaginatedList(Of PaymentRun)(_queryableItems, Page.GetValueOrDefault, PageSize)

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
    ''' These attributes supply the label and editor template used when the form is rendered.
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

    <DisplayName("Start Date")>
    Public Property StartDate() As DateTime
        Get
            Return _startDate
        End Get
        Set(value As DateTime)
            _startDate = value
        End Set
    End Property

    <DisplayName("End Date")>
    Public Property EndDate() As DateTime
        Get
            Return _endDate
        End Get
        Set(value As DateTime)
            _endDate = value
        End Set
    End Property

    <DisplayName("Status")>
    Public Property PaymentRunStatusId() As Integer
        Get
            Return _paymentRunStatusId
        End Get
        Set(value As Integer)
            _paymentRunStatusId = value
        End Set
    End Property

End Class
