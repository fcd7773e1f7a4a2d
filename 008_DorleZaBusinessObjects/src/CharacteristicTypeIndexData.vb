' Wraps a query of characteristic types with paging settings and a hide-deleted flag, and turns
' them into a paginated list when read. Call SetData and set Page and PageSize before reading
' PaginatedList. HideDeleted is only stored; this class never applies it to the query.
Option Explicit On
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CharacteristicTypeIndexData

#Region "Private Variables"
    ''' <summary>
    ''' Held as a query rather than a list, and replaced whole by each SetData call.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CharacteristicType)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
#End Region

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of CharacteristicType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CharacteristicType)
        Get
            ' A new list is built on every read from the current fields; a null Page is passed as
            ' 0.
            Return New PaginatedList(Of CharacteristicType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get

        Set(ByVal Value? As Integer)
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal Value As Integer)
            _pageSize = Value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get

        Set(ByVal Value As Boolean)
            _hideDeleted = Value
        End Set
    End Property
End Class
