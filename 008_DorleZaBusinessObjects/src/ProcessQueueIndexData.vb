' Holds the paging and filter values for a list of process queue entries, and turns a supplied
' query into one page of results. A caller hands over the query through SetData, then reads
' PaginatedList, which pages that query using the current Page and PageSize. The filter properties
' only store their values and do not change the query here.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class ProcessQueueIndexData

    Private _queryableItems As IQueryable(Of ProcessQueue)
    ''' <summary>
    ''' Nullable, so a page that was never set can be told apart from one that was.
    ''' </summary>
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _parentTypeId As Integer
    Private _processTypeId As Integer
    Private _processStatusId As Integer

    ''' <summary>
    ''' Keeps only the reference, so call this before reading PaginatedList.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProcessQueue))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ProcessQueue)
        Get
            ' Each read builds a new list. A missing Page is passed as 0, and before SetData runs
            ' the query passed is Nothing.
            Return New PaginatedList(Of ProcessQueue)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' The label and CheckBox hint are read by form rendering through DataAnnotations.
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

    <DisplayName("Parent Type")>
    Public Property ParentTypeId() As Integer
        Get
            Return _parentTypeId
        End Get
        Set(ByVal value As Integer)
            _parentTypeId = value
        End Set
    End Property

    <DisplayName("Process Type")>
    Public Property ProcessTypeId() As Integer
        Get
            Return _processTypeId
        End Get
        Set(ByVal value As Integer)
            _processTypeId = value
        End Set
    End Property

    <DisplayName("Process Status")>
    Public Property ProcessStatusId() As Integer
        Get
            Return _processStatusId
        End Get
        Set(ByVal value As Integer)
            _processStatusId = value
        End Set
    End Property

End Class
