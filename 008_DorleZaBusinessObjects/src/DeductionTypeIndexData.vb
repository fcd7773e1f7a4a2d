' Holds the paging and filter settings of a deduction type index, together with the query to page,
' and builds a new PaginatedList from them each time that property is read. SetData should come
' before any read of PaginatedList, since the query field starts unset.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DeductionTypeIndexData
    Private _queryableItems As IQueryable(Of DeductionType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _chargeMethodId As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only the query reference is stored here; nothing is evaluated.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DeductionType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DeductionType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. HideDeleted and ChargeMethodId are
            ' not applied here, so any such filtering must already be in the query given to
            ' SetData.
            Return New PaginatedList(Of DeductionType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Charge Method")>
    Public Property ChargeMethodId As Integer
        Get
            Return _chargeMethodId
        End Get
        Set(ByVal value As Integer)
            _chargeMethodId = value
        End Set
    End Property
End Class
