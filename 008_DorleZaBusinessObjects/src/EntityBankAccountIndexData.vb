' Carries the query and settings for a paged list of bank accounts: page number, page size, a
' hide-deleted flag and an entity id. The query must be stored with SetData before PaginatedList
' is read, because that property pages the stored query.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class EntityBankAccountIndexData
    Private _queryableItems As IQueryable(Of EntityBankAccount)

    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _entityId As Integer

    Sub SetData(queryableItems As IQueryable(Of EntityBankAccount))
        _queryableItems = queryableItems
    End Sub
    ReadOnly Property PaginatedList As PaginatedList(Of EntityBankAccount)
        Get
            ' A new PaginatedList is built from the stored query on every read. A null Page is
            ' passed as 0, and the query is Nothing if SetData was never called.
            Return New PaginatedList(Of EntityBankAccount)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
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
    ''' Nothing in this class applies HideDeleted or EntityId to the stored query; they are only
    ''' held here.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <DisplayName("Entity")>
    Property EntityId As Integer
        Get
            Return _entityId
        End Get
        Set(value As Integer)
            _entityId = value
        End Set
    End Property
End Class
