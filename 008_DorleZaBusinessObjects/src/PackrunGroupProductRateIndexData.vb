' Holds the paging settings and filter values for a listing of PackrunGroupProductRate records,
' and wraps the query passed to SetData into a PaginatedList when asked. SetData must be called
' before PaginatedList is read, because the list is built from the stored query each time. The
' filter properties are only stored here, and nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PackrunGroupProductRateIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackrunGroupProductRate)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packrunGroupId As Integer
    Private _paymentRunId As Integer
    Private _productId As Integer
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunGroupProductRate))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunGroupProductRate)
        Get
            ' A null Page is passed as 0 by GetValueOrDefault. A new list is built on every read,
            ' so later changes to Page, PageSize or the query show up on the next read.
            Return New PaginatedList(Of PackrunGroupProductRate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes supply the label and the editor hint used when this property is shown in a
    ''' form.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Packrun Group")>
    Public Property PackrunGroupId As Integer
        Get
            Return _packrunGroupId
        End Get
        Set(ByVal value As Integer)
            _packrunGroupId = value
        End Set
    End Property


    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer
        Get
            Return _paymentRunId
        End Get
        Set(ByVal value As Integer)
            _paymentRunId = value
        End Set
    End Property


    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

End Class
