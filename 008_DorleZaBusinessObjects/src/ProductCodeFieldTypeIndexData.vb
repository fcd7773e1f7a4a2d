' Stores a queryable set of ProductCodeFieldType items with paging settings and a hide-deleted
' flag, and pages that query on demand. SetData supplies the query that PaginatedList pages, so it
' needs to run before that property is read.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core

Public Class ProductCodeFieldTypeIndexData

#Region "Private Fields"
    Private _queryableItems As IQueryable(Of ProductCodeFieldType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
#End Region

#Region "Public Methods"
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductCodeFieldType))
        _queryableItems = queryableItems
    End Sub
#End Region


#Region "Public Properties"
    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ProductCodeFieldType)
        Get
            ' A new list is built on every read. A null Page is passed as 0 through
            ' GetValueOrDefault. HideDeleted is not applied here, so any filtering must already be
            ' in the query given to SetData.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProductCodeFieldType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
#End Region


End Class
