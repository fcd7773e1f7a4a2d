' Holds a query over PaymentAccountPayment records together with paging and filter values, and
' turns the query into one page through PaginatedList. Callers must call SetData before reading
' PaginatedList, because the getter pages whatever query was stored. The filter values are only
' held here and are not applied to the query by this class.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class PaymentAccountPaymentIndexData

    Private _queryableItems As IQueryable(Of PaymentAccountPayment)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentRunId As Integer
    Private _paymentTypeId As Integer
    Private _paymentGroupId As Integer
    Private _paymentStatusId As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The query is stored as given and is not run here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PaymentAccountPayment))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentAccountPayment)
        Get
            ' A new list is built on each read. A Nothing Page becomes 0, so Page Nothing with
            ' PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of PaymentAccountPayment)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    ''' <summary>
    ''' No range check is made here, so zero or negative sizes go straight to PaginatedList.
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

    ''' <summary>
    ''' The filter IDs default to 0 until they are set.
    ''' </summary>
    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer
        Get
            Return _paymentRunId
        End Get
        Set(value As Integer)
            _paymentRunId = value
        End Set
    End Property

    <DisplayName("Payment Type")>
    Public Property PaymentTypeId As Integer
        Get
            Return _paymentTypeId
        End Get
        Set(value As Integer)
            _paymentTypeId = value
        End Set
    End Property

    <DisplayName("Payment Group")>
    Public Property PaymentGroupId As Integer
        Get
            Return _paymentGroupId
        End Get
        Set(value As Integer)
            _paymentGroupId = value
        End Set
    End Property

    <DisplayName("Payment Status")>
    Public Property PaymentStatusId As Integer
        Get
            Return _paymentStatusId
        End Get
        Set(value As Integer)
            _paymentStatusId = value
        End Set
    End Property

End Class
