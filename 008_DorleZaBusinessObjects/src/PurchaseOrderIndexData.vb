' Holds the paging and filter inputs for a purchase order index view and turns a supplied query
' into one page of results. SetData must be called before PaginatedList is read, since that
' property builds a new list from the stored query on every read, using Page and PageSize.
' HideDeleted, InwardsReceiptId and CurrencyId carry display attributes for form rendering but are
' not applied to the query in this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PurchaseOrderIndexData
        ''' <summary>
        ''' Set only through SetData and stays Nothing until then.
        ''' </summary>
        Private _queryableItems As IQueryable(Of PurchaseOrder)
        Private _page As Integer?
        Private _pageSize As Integer
        Private _hideDeleted As Boolean
        Private _inwardsReceiptId As Integer
        Private _currencyId As Integer

        Public Sub SetData(ByVal queryableItems As IQueryable(Of PurchaseOrder))
            _queryableItems = queryableItems
        End Sub

        Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PurchaseOrder)
            Get
                ' A null Page is passed on as zero by GetValueOrDefault.
                Return New Torvovia.Core.Helpers.PaginatedList(Of PurchaseOrder)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
            End Get
        End Property

        Public Property Page() As Integer?
            Get
                Return _page
            End Get
            Set(ByVal value As Integer?)
                _page = value
            End Set
        End Property

        Public Property PageSize() As Integer
            Get
                Return _pageSize
            End Get
            Set(ByVal value As Integer)
                _pageSize = value
            End Set
        End Property

        ''' <summary>
        ''' The label and editor template used when this property is rendered in a form.
        ''' </summary>
        <DisplayName("Hide Deleted")>
        <UIHint("CheckBox")>
        Public Property HideDeleted() As Boolean
            Get
                Return _hideDeleted
            End Get
            Set(ByVal value As Boolean)
                _hideDeleted = value
            End Set
        End Property

        <DisplayName("Inwards Receipt")>
        Public Property InwardsReceiptId() As Integer
            Get
                Return _inwardsReceiptId
            End Get
            Set(ByVal value As Integer)
                _inwardsReceiptId = value
            End Set
        End Property

        <DisplayName("Currency")>
        Public Property CurrencyId As Integer
            Get
                Return _currencyId
            End Get
            Set(value As Integer)
                _currencyId = value
            End Set
        End Property

End Class
