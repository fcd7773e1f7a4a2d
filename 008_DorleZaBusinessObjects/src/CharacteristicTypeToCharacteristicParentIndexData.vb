' Carries a query of CharacteristicTypeToCharacteristicParent rows together with paging and filter
' values, and turns them into a PaginatedList when asked. SetData supplies the query, and it must
' be called before PaginatedList is read. HideDeleted, CharacteristicParentId and
' CharacteristicTypeId are stored here with display metadata, but nothing in this class applies
' them to the query.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class CharacteristicTypeToCharacteristicParentIndexData
    Private _queryableItems As IQueryable(Of CharacteristicTypeToCharacteristicParent)
    Private _page As Integer?
    Private _pageSize As Integer
    Public Sub SetData(queryableItems As IQueryable(Of CharacteristicTypeToCharacteristicParent))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Each read builds a new list from the current query, Page and PageSize, so changes made after
    ''' SetData show up on the next read.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of CharacteristicTypeToCharacteristicParent)
        Get
            ' A Page of Nothing is passed on as 0.
            Return New PaginatedList(Of CharacteristicTypeToCharacteristicParent)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As System.Nullable(Of Integer))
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

    Private _hideDeleted As Boolean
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

    ''' <summary>
    ''' Non-nullable, so an unset filter reads as 0.
    ''' </summary>
    Private _characteristicParentId As Integer
    <DisplayName("Characteristic Parent")>
    Public Property CharacteristicParentId As Integer
        Get
            Return _characteristicParentId
        End Get
        Set(value As Integer)
            _characteristicParentId = value
        End Set
    End Property

    Private _characteristicTypeId As Integer
    <DisplayName("Characteristic Type")>
    Public Property CharacteristicTypeId As Integer
        Get
            Return _characteristicTypeId
        End Get
        Set(value As Integer)
            _characteristicTypeId = value
        End Set
    End Property
End Class
