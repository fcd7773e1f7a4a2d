' Holds the inputs for one paged view of OnlineBankingCodeVariableEnum items. A caller stores a
' query with SetData and sets Page and PageSize, and each read of PaginatedList then builds a page
' object from those three values. HideDeleted is a separate flag that nothing here reads.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class OnlineBankingCodeVariableEnumIndexData
    Private _queryableItems As IQueryable(Of OnlineBankingCodeVariableEnum)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of OnlineBankingCodeVariableEnum))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of OnlineBankingCodeVariableEnum)
        Get
            ' A new page object is built on every read, so it reflects the latest query and paging
            ' values. A Page of Nothing is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of OnlineBankingCodeVariableEnum)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give the flag a display label and ask for a check-box editor when it is
    ''' rendered.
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
End Class
