' Holds what a paged list of web portal users needs: the query given to SetData, plus the page
' number, page size and filter values that the UI binds. PaginatedList builds a new page object
' from these each time it is read, so SetData and the paging values should be set before reading
' it. HideDeleted and SecurityGroupId are only stored here.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class WebPortalUserIndexData

    Private _queryableItems As IQueryable(Of WebPortalUser)
    Private _page As Integer?
    ''' <summary>
    ''' Stays 0 unless set, and is passed as is to PaginatedList.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _securityGroupId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces any earlier query. The query is only stored here, not run.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of WebPortalUser))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of WebPortalUser)
        Get
            ' A null Page becomes 0, so an unset page is handled the same as Page = 0.
            Return New PaginatedList(Of WebPortalUser)(_queryableItems, If(Page, 0), PageSize)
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

    <[DisplayName]("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set

    End Property

    <[DisplayName]("Security Group")>
    Public Property SecurityGroupId As Integer
        Get
            Return _securityGroupId
        End Get
        Set(ByVal value As Integer)
            _securityGroupId = value
        End Set

    End Property

End Class
