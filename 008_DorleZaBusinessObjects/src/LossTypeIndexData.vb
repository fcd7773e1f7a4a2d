''' <summary>
''' Holds what is needed to show one page of loss types: SetData supplies the query, and Page,
''' PageSize and HideDeleted carry the chosen options. SetData should be called before PaginatedList
''' is read. HideDeleted is only stored here, and nothing in this class filters by it.
''' </summary>
Public Class LossTypeIndexData

    Dim _queryableItems As IQueryable(Of LossType)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of LossType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of LossType)
        Get
            ' A missing Page becomes 0 through GetValueOrDefault, and each read builds a new
            ' PaginatedList from the current query and settings.
            Return New Torvovia.Core.Helpers.PaginatedList(Of LossType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
