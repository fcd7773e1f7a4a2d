' Holds a Grader query together with the paging and filter values for a list of graders. SetData
' must be called first so that PaginatedList has a query to page. The filter properties are only
' stored here; nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class GraderIndexData
    ''' <summary>
    ''' Set only by SetData; stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Grader)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _facilityId As Integer
    Private _commsMethodId As Integer
    Private _plantingId As integer
    Private _batchId As integer
    Private _packrunTypeId As integer

    Public Sub SetData(queryableItems As IQueryable(Of Grader))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Grader)
        Get
            ' A new PaginatedList is built on every read, so each access pages the stored query
            ' again. An unset Page is passed as 0 through GetValueOrDefault: Page Nothing gives
            ' page 0, and Page 3 gives 3.
            Return New PaginatedList(Of Grader)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label text, and UIHint names "CheckBox" as the editor template to
    ''' use for this value.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' The ID filters are plain Integers, so any ID that is never set reads as 0.
    ''' </summary>
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Comms Method")>
    Public Property CommsMethodId As Integer
        Get
            Return _commsMethodId
        End Get
        Set(value As Integer)
            _commsMethodId = value
        End Set
    End Property

    <DisplayName("Planting")>
    Public Property PlantingId As integer
        Get
            Return _plantingId
        End Get
        Set(value As integer)
            _plantingId = value
        End Set
    End Property

    <DisplayName("Batch")>
    Public Property BatchId As integer
        Get
            Return _batchId
        End Get
        Set(value As integer)
            _batchId = value
        End Set
    End Property

    <DisplayName("Packrun Type")>
    Public Property PackrunTypeId As integer
        Get
            Return _packrunTypeId
        End Get
        Set(value As integer)
            _packrunTypeId = value
        End Set
    End Property
End Class
