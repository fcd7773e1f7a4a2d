' Holds a queryable set of labour role offsets with paging settings and a hide-deleted flag, and
' wraps them in a paginated list on demand; SetData should run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LabourRoleOffsetIndexData

#Region " variables "

    ''' <summary>
    ''' Nothing until SetData supplies it.
    ''' </summary>
    Private _queryableItems As IQueryable(Of LabourRoleOffset)

    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

#End Region

#Region " methods "

    Public Sub SetData(queryableItems As IQueryable(Of LabourRoleOffset))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region " new properties "

    Public ReadOnly Property PaginatedList As PaginatedList(Of LabourRoleOffset)
        Get
            ' Built anew on each read from the current query and settings; a Page of Nothing is
            ' passed as 0.
            Return New PaginatedList(Of LabourRoleOffset)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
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
    ''' These attributes give views a label and a checkbox editor.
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

#End Region

End Class
