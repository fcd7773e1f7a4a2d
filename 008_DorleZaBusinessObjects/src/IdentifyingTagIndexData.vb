' Holds the state for a paged, filterable list of identifying tags. A caller hands in the query
' through SetData, sets page, page size and filter values, then reads PaginatedList, which wraps
' the stored query in a new PaginatedList on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class IdentifyingTagIndexData
    Private _queryableItems As IQueryable(Of IdentifyingTag)
    ''' <summary>
    ''' Nullable so a missing page can be told apart from a given one.
    ''' </summary>
    Private _Page As Integer?
    Private _PageSize As Integer
    Private _HideDeleted As Boolean
    Private _tagTypeId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of IdentifyingTag))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of IdentifyingTag)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and if SetData has not run, Nothing
            ' is passed as the query.
            Return New PaginatedList(Of IdentifyingTag)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
        Get
            Return _Page
        End Get
        Set(ByVal value As Integer?)
            _Page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _PageSize
        End Get
        Set(ByVal value As Integer)
            _PageSize = value
        End Set
    End Property
    ''' <summary>
    ''' These attributes only hint at display; this class does not apply HideDeleted or TagTypeId to
    ''' the stored query.
    ''' </summary>
    <UIHint("CheckBox")> _
    <DisplayName("Hide Deleted")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(ByVal value As Boolean)
            _HideDeleted = value
        End Set
    End Property
    <DisplayName("Tag Type")> _
    Public Property TagTypeId() As Integer
        Get
            Return _tagTypeId
        End Get
        Set(ByVal value As Integer)
            _tagTypeId = value
        End Set
    End Property
End Class
