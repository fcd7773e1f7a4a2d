' Holds a query of customer payment methods together with paging settings and a hide-deleted flag.
' Callers store the query with SetData and set Page and PageSize, then read PaginatedList to get
' one page built from those values.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomerPaymentMethodIndexData
    Private _queryableItems As IQueryable(Of CustomerPaymentMethod)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' PaginatedList uses whatever query was stored here last, so call this before reading it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CustomerPaymentMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of CustomerPaymentMethod)
        Get
            ' A new list is built on every read, so later changes to Page or PageSize take effect;
            ' a Page of Nothing is passed as 0.
            Dim result As New Torvovia.Core.Helpers.PaginatedList(Of CustomerPaymentMethod)(Me._queryableItems,
                                                                                            Me.Page.GetValueOrDefault(),
                                                                                            Me.PageSize)
            Return result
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
    ''' These DataAnnotations attributes set the label and the checkbox editor template used when
    ''' the flag is shown in a form.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
