' Holds a query of payment pool to pivot option links plus paging and filter values for an index
' view. SetData stores the query, and PaginatedList pages it using Page and PageSize each time it
' is read, so SetData must come first. The filter properties are only stored and are not applied
' to the query here.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolToPaymentPoolPivotOptionIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PaymentPoolToPaymentPoolPivotOption)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentPoolId As Integer
    Private _paymentPoolPivotOptionId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PaymentPoolToPaymentPoolPivotOption))
        _queryableItems = queryableItems
    End Sub
    
    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolToPaymentPoolPivotOption)
        Get
            ' A new list is built on every read, so later Page or PageSize changes affect the next
            ' result; an unset Page is passed as 0.
            Return New PaginatedList(Of PaymentPoolToPaymentPoolPivotOption)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' DisplayName and UIHint only affect how the UI labels and renders this value.
    ''' </summary>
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
    ''' Defaults to 0 when never set.
    ''' </summary>
    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(value As Integer)
            _paymentPoolId = value
        End Set
    End Property
    
    <DisplayName("Payment Pool Pivot Option")>
    Public Property PaymentPoolPivotOptionId As Integer
        Get
            Return _paymentPoolPivotOptionId
        End Get
        Set(value As Integer)
            _paymentPoolPivotOptionId = value
        End Set
    End Property
End Class
