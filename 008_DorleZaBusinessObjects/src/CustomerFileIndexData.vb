' Holds paging settings and filter choices for a list of customer files, and builds one page from
' a query that must be given through SetData before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomerFileIndexData
    Private _queryableItems As IQueryable(Of CustomerFile)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _fileObjectTypeId As Integer
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Only keeps the query; nothing here applies HideDeleted or FileObjectTypeId to it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomerFile))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerFile)
        Get
            ' Each read builds a new page object; a null Page is passed as 0, and an unset
            ' PageSize is 0.
            Return New PaginatedList(Of CustomerFile)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' <summary>
    ''' These attributes give the form label and a checkbox editor hint.
    ''' </summary>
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

    <DisplayName("File Object Type")>
    Public Property FileObjectTypeId As Integer
        Get
            Return _fileObjectTypeId
        End Get
        Set(ByVal value As Integer)
            _fileObjectTypeId = value
        End Set
    End Property

End Class
