' Holds the state of a paged view of label type formats. A caller supplies the query through
' SetData and sets Page and PageSize, then each read of PaginatedList builds a fresh page from
' those values. HideDeleted is only stored here and does not touch the query within this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class LabelTypeFormatIndexData

    Private _queryableItems As IQueryable(Of LabelTypeFormat)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of LabelTypeFormat))

        ' The query is kept as given and is only read later by PaginatedList.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of LabelTypeFormat)
        Get
            ' Read only after SetData. A null Page is passed on as 0.
            Return New PaginatedList(Of LabelTypeFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes supply the label and editor template used when this property is rendered.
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
