''' <summary>
''' Holds the state of a paged index of pallet treatment types: the items to page through, the page
''' number, the page size and a hide-deleted flag. SetData supplies the items and should run before
''' PaginatedList is read, because that property pages whatever query is stored.
''' </summary>
Public Class PalletTreatmentTypeIndexData
    Private _queryableItems As IQueryable(Of PalletTreatmentType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PalletTreatmentType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PalletTreatmentType)
        Get
            ' A new list is built on every read from the current fields; a null Page is passed as
            ' 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PalletTreatmentType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' UIHint selects an editor or display template named "CheckBox", and DisplayName sets the
    ''' label text.
    ''' </summary>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox"), System.ComponentModel.DisplayName("Hide Deleted")> _
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
