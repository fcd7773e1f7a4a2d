' Carries the paging settings and filter choices for a list of SeedYields records, together with a
' query supplied from outside. A caller hands over the query with SetData and sets Page and
' PageSize; reading PaginatedList then wraps that query with the current paging values.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class SeedYieldsIndexData

    Private _queryableItems As System.Linq.IQueryable(Of SeedYields)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _subVarietyId As Integer
    Private _issueGenerationId As Integer
    Private _recallGenerationId As Integer

    ''' <summary>
    ''' Call this before reading PaginatedList; until then the stored query is Nothing and is passed
    ''' along as such.
    ''' </summary>
    Public Sub SetData(queryableItems As System.Linq.IQueryable(Of SeedYields))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is built on each read, so it reflects the latest query, Page and
    ''' PageSize.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of SeedYields)
        Get
            ' A Page of Nothing reaches the constructor as 0 through GetValueOrDefault.
            Return New PaginatedList(Of SeedYields)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property
    Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' This and the filter values below are only stored here; nothing in this class applies them to
    ''' the query.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <DisplayName("Sub Variety")>
    Property SubVarietyId As Integer
        Get
            Return _subVarietyId
        End Get
        Set(value As Integer)
            _subVarietyId = value
        End Set
    End Property
    <DisplayName("Issue Generation")>
    Property IssueGenerationId As Integer
        Get
            Return _issueGenerationId
        End Get
        Set(value As Integer)
            _issueGenerationId = value
        End Set
    End Property

    <DisplayName("Recall Generation")>
    Property RecallGenerationId As Integer
        Get
            Return _recallGenerationId
        End Get
        Set(value As Integer)
            _recallGenerationId = value
        End Set
    End Property
End Class
