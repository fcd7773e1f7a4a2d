' Holds the state of a paged index view of payment pool sundry cost types. A caller supplies the
' query with SetData, sets Page and PageSize, then reads PaginatedList, which builds a new page
' from that query on every read. HideDeleted and the two id properties are only stored here and
' never filter the query in this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core.Helpers


Public Class PaymentPoolSundryCostTypeIndexData


    Private _queryableItems As IQueryable(Of PaymentPoolSundryCostType)
    Private _page As Integer?
    ''' <summary>
    ''' PageSize is 0 if never set, and is passed unchanged to each page built.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Private _paymentPoolId As integer
    Private _sundryCostTypeId As integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolSundryCostType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList (Of PaymentPoolSundryCostType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and _queryableItems stays Nothing
            ' until SetData runs, so it is passed as is.
            return new PaginatedList(Of PaymentPoolSundryCostType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set (ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set (ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <displayname("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set (ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <displayname("Payment Pool")> _
    Public Property PaymentPoolId As integer
        Get
            Return _paymentPoolId
        End Get
        Set (ByVal value As integer)
            _paymentPoolId = value
        End Set
    End Property

    <displayname("Sundry Cost Type")> _
    Public Property SundryCostTypeId As integer
        Get
            Return _sundryCostTypeId
        End Get
        Set (ByVal value As integer)
            _sundryCostTypeId = value
        End Set
    End Property

End Class
