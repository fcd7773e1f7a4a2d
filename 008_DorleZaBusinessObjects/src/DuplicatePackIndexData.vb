' Holds a query of duplicate packs together with paging settings and labelled flag, date and
' picker values. SetData stores the query and the PaginatedList property pages it by reading Page
' and PageSize, so SetData should be called before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DuplicatePackIndexData
    Private _queryableItems As IQueryable(Of DuplicatePack)
    ''' <summary>
    ''' Nullable, so a missing page stays distinct from an explicit one until PaginatedList turns it
    ''' into a number.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Both Date fields hold Date.MinValue until they are assigned.
    ''' </summary>
    Private _originalPackHarvestDate As Date
    Private _duplicatePackHarvestDate As Date
    Private _originalPickerId As Integer


    Public Sub SetData(ByVal queryableItems As IQueryable(Of DuplicatePack))
        ' Only the query is kept, and it is not run here.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of DuplicatePack)
        Get
            ' A new list is built on each read. A null Page is passed as 0 through
            ' GetValueOrDefault. PageSize is passed as stored, so it is 0 if never set.
            Return New PaginatedList(Of DuplicatePack)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Set(value As Integer?)
            _page = value
        End Set
        Get
            Return _page
        End Get
    End Property

    Public Property PageSize As Integer
        Set(value As Integer)
            _pageSize = value
        End Set
        Get
            Return _pageSize
        End Get
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Set(value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property

    <DisplayName("Original Pack Harvest Date")>
    Public Property OriginalPackHarvestDate As Date
        Set(value As Date)
            _originalPackHarvestDate = value
        End Set
        Get
            Return _originalPackHarvestDate
        End Get
    End Property

    <DisplayName("Duplicate Pack Harvest Date")>
    Public Property DuplicatePackHarvestDate As Date
        Set(value As Date)
            _duplicatePackHarvestDate = value
        End Set
        Get
            Return _duplicatePackHarvestDate
        End Get
    End Property

    <DisplayName("Original Picker")>
    Public Property OriginalPickerId As Integer
        Set(value As Integer)
            _originalPickerId = value
        End Set
        Get
            Return _originalPickerId
        End Get
    End Property

End Class
