' Holds the state behind a paged, filterable listing of ReworkRun records: a source query plus
' page settings and filter values. SetData must supply the query before PaginatedList is read,
' because the query field stays Nothing until then. The filter properties are only stored here and
' are never applied to the query by this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ReworkRunIndexData
    
    Private _queryableItems As IQueryable(Of ReworkRun)
    ''' <summary>
    ''' Nullable, so a missing page value stays distinct from page 0 until PaginatedList reads it.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _batchId As Integer
    Private _facilityId As Integer
    Private _customerGroupId As Integer


    Public Sub SetData(queryableItems As IQueryable(Of ReworkRun))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ReworkRun)
        Get
            ' A new PaginatedList is constructed on every read, and an unset Page is passed as 0
            ' through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ReworkRun)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' The DisplayName attributes here and below set the labels that views show, and UIHint
    ''' requests a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Batch")>
    Public Property BatchId() As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property

    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Customer Group")>
    Public Property CustomerGroupId() As Integer
        Get
            Return _customerGroupId
        End Get
        Set(value As Integer)
            _customerGroupId = value
        End Set
    End Property

End Class
