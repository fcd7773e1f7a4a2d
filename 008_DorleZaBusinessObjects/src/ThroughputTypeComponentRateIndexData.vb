' Holds the paging and filter choices for a list of ThroughputTypeComponentRate records, together
' with the query that supplies them. SetData stores that query, and PaginatedList later builds a
' page from it using Page and PageSize, so SetData must run first. The filter properties are only
' stored here and are never applied to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ThroughputTypeComponentRateIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs, and PaginatedList passes it along as it is.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ThroughputTypeComponentRate)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _throughputTypeId As Integer
    Private _throughputComponentId As Integer
    Private _varietyId As Integer
    Private _gradeId As Integer

    ''' <summary>
    ''' Keeps the query exactly as given, with no filtering or ordering added here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ThroughputTypeComponentRate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ThroughputTypeComponentRate)
        Get
            ' Each read builds a new PaginatedList, and GetValueOrDefault turns a missing page
            ' into 0. For example, with Page set to Nothing and PageSize set to 20, the
            ' constructor receives page 0 and size 20.
            Return New PaginatedList(Of ThroughputTypeComponentRate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ' Pagination
    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 when never set.
    ''' </summary>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes only label the field and pick a checkbox for display.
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

    ''' <summary>
    ''' Like the other ids below, this stays 0 unless it is set.
    ''' </summary>
    <DisplayName("Throughput Type")>
    Public Property ThroughputTypeId() As Integer
        Get
            Return _throughputTypeId
        End Get
        Set(ByVal value As Integer)
            _throughputTypeId = value
        End Set
    End Property

    <DisplayName("Throughput Component")>
    Public Property ThroughputComponentId() As Integer
        Get
            Return _throughputComponentId
        End Get
        Set(ByVal value As Integer)
            _throughputComponentId = value
        End Set
    End Property

    <DisplayName("Variety")>
    Public Property VarietyId() As Integer
        Get
            Return _varietyId
        End Get
        Set(ByVal value As Integer)
            _varietyId = value
        End Set
    End Property

    <DisplayName("Grade")>
    Public Property GradeId() As Integer
        Get
            Return _gradeId
        End Get
        Set(ByVal value As Integer)
            _gradeId = value
        End Set
    End Property


End Class
