' Holds the state of a paged packer listing: a query stored by SetData, a page number and size,
' and two filter values with display metadata for form binding. PaginatedList combines the stored
' query with the current Page and PageSize, so it reflects whatever SetData and the setters last
' assigned.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class PackerIndexData

    Private _queryableItems As IQueryable(Of Packer)
    ''' <summary>
    ''' Nullable so an absent page number can be told apart from an explicit one.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _batchCreationRuleId As Integer


    Public Sub SetData(queryableItems As IQueryable(Of Packer))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Packer)
        Get
            ' Each read constructs a new PaginatedList; a null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of Packer)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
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

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Batch Creation Rule")>
    Public Property BatchCreationRuleId As Integer
        Get
            Return _batchCreationRuleId
        End Get
        Set(value As Integer)
            ' An unset rule id stays at the Integer default of 0.
            _batchCreationRuleId = value
        End Set
    End Property

End Class
