''' <summary>
''' Carries the data for a paged list of UserPalletCardPrinter records: a query passed in through
''' SetData, a page number and page size, and filter values for deleted rows, app user, pallet card
''' format and printer. PaginatedList combines the stored query with Page and PageSize, so SetData
''' should run before PaginatedList is read. The filter properties are only held here, and nothing
''' in this class applies them to the query.
''' </summary>
Public Class UserPalletCardPrinterIndexData
    Private _queryableItems As IQueryable(Of UserPalletCardPrinter)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of UserPalletCardPrinter))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of UserPalletCardPrinter)
        Get
            ' A new PaginatedList is built on every read from the current query, page and size,
            ' and a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of UserPalletCardPrinter)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so an unset page can be told apart from a set one, but paging reads both unset and
    ''' zero as 0.
    ''' </summary>
    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _hideDeleted As Boolean
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    ''' <summary>
    ''' Stays 0 unless set, as do the other Id filters below.
    ''' </summary>
    Private _appUserId As Integer
    <System.ComponentModel.DisplayName("App User")>
    Public Property AppUserId() As Integer
        Get
            Return _appUserId
        End Get
        Set(ByVal value As Integer)
            _appUserId = value
        End Set
    End Property
    Private _palletCardFormatId As Integer
    <System.ComponentModel.DisplayName("Pallet Card Format")>
    Public Property PalletCardFormatId() As Integer
        Get
            Return _palletCardFormatId
        End Get
        Set(ByVal value As Integer)
            _palletCardFormatId = value
        End Set
    End Property
    Private _printerId As Integer
    <System.ComponentModel.DisplayName("Printer")>
    Public Property PrinterId() As Integer
        Get
            Return _printerId
        End Get
        Set(ByVal value As Integer)
            _printerId = value
        End Set
    End Property
End Class
