' Holds a sub-variety query together with paging and filter settings, and builds a paginated list
' from them when asked. SetData must be called with the query before PaginatedList is read, since
' that property pages whatever query was last stored. The hide-deleted, variety and group values
' are only stored here; nothing in this class applies them to the query.
Option Strict On
Option Explicit On

Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class SubVarietyIndexData

    Private _queryableItems As IQueryable(Of SubVariety)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _varietyId As Integer
    Private _subVarietyGroupId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of SubVariety))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SubVariety)
        Get
            ' A new list is built on every read, and a Page of Nothing is passed as 0, so with
            ' Page unset and PageSize 10 the constructor receives 0 and 10.
            Return New PaginatedList(Of SubVariety) _
            (_queryableItems, Me.Page.GetValueOrDefault(), PageSize)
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

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName and UIHint supply the label and editor hint used when this property is rendered.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Variety")>
    Public Property VarietyId As Integer
        Get
            Return _varietyId
        End Get
        Set(value As Integer)
            _varietyId = value
        End Set
    End Property

    <DisplayName("Group")>
    Public Property SubVarietyGroupId As Integer
        Get
            Return _subVarietyGroupId
        End Get
        Set(value As Integer)
            _subVarietyGroupId = value
        End Set
    End Property

End Class
