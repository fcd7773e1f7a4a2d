Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' This defines all of the index parameters, plus the value of the query at time of building the grid (if granular)
''' </summary>
Public Class EntityCommunicationIndexData
    Dim _queryableItems As IQueryable(Of BusinessObjects.EntityCommunication)
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' takes the passed-in data set and stores it
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of BusinessObjects.EntityCommunication))
        ' Only the query is kept here. It is paged when PaginatedList is read, so SetData must be
        ' called first.
        Me._queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' a paginated list of EntityCommunication objects
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of BusinessObjects.EntityCommunication)
        Get
            ' Each read builds a new PaginatedList from the stored query and the current Page and
            ' PageSize. A Nothing Page is passed as 0.
            Return New PaginatedList(Of EntityCommunication)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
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

    ''' <summary>
    ''' No range check is made here. The value reaches PaginatedList unchanged.
    ''' </summary>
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
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property


    Dim _entityId As Integer
    <DisplayName("Entity")>
    Public Property EntityId As Integer
        Get
            Return _entityId
        End Get
        Set(ByVal value As Integer)
            _entityId = value
        End Set
    End Property

End Class
