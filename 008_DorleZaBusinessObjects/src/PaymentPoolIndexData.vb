' Holds paging settings, filter values and a PaymentPool query for an index view, and turns the
' query into one page when asked. SetData stores the query that PaginatedList reads, so SetData
' must be called before PaginatedList is used. The other properties are plain stored values that
' the view binds through their display attributes.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PaymentPoolIndexData

    ''' <summary>
    ''' Set only through SetData, and stays Nothing until then.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of PaymentPool)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _paymentRunId As Integer
    Dim _paymentLevelId As Integer
    Dim _onlineBankingCodeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PaymentPool))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList from the stored query on every read, so nothing is cached. A
    ''' Nothing Page is passed as 0 through GetValueOrDefault.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPool)
        Get
            Return New PaginatedList(Of PaymentPool)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so an absent page number can be told apart from page 0.
    ''' </summary>
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 until it is set.
    ''' </summary>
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

    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer
        Get
            Return _paymentRunId
        End Get
        Set(value As Integer)
            _paymentRunId = value
        End Set
    End Property

    <DisplayName("Payment Level")>
    Public Property PaymentLevelId As Integer
        Get
            Return _paymentLevelId
        End Get
        Set(value As Integer)
            _paymentLevelId = value
        End Set
    End Property

    <DisplayName("Online Banking Code")>
    Public Property OnlineBankingCodeId As Integer
        Get
            Return _onlineBankingCodeId
        End Get
        Set(value As Integer)
            _onlineBankingCodeId = value
        End Set
    End Property

End Class
