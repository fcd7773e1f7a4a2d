' Holds the paging and filter state for a listing of ProductionPlanToGrader records, and turns a
' stored query into a paginated list. SetData must be called before PaginatedList is read, because
' the list is built from the stored query. HideDeleted, ProductionPlanId and GraderId are only
' stored here and are never applied to the query in this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class ProductionPlanToGraderIndexData

    ''' <summary>
    ''' Stays Nothing until SetData runs, and PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductionPlanToGrader)

    Public Sub SetData(queryableItems As IQueryable(Of ProductionPlanToGrader))
        _queryableItems = queryableItems
    End Sub
    
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ProductionPlanToGrader)
        Get
            ' A new list is built on every read, with no caching; a Nothing Page is passed as 0,
            ' so Page Nothing with PageSize 20 requests page 0 of size 20.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProductionPlanToGrader)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    
    Private _page As Int32?
    Public Property Page As Int32?
        Get
            Return _page
        End Get
        Set(value As Int32?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 unless a caller sets it.
    ''' </summary>
    Private _pageSize As Int32
    Public Property PageSize As Int32
        Get
            Return _pageSize
        End Get
        Set(value As Int32)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' These attributes supply the label and the checkbox editor hint that UI metadata reads.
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
    ''' This is a non-nullable Int32, so an unset filter reads as 0, the same as an explicit 0.
    ''' </summary>
    Private _productionPlanId As Int32
    <DisplayName("Production Plan")>
    Public Property ProductionPlanId As Int32
        Get
            Return _productionPlanId
        End Get
        Set(value As Int32)
            _productionPlanId = value
        End Set
    End Property
    Private _graderId As Int32
    <DisplayName("Grader")>
    Public Property GraderId As Int32
        Get
            Return _graderId
        End Get
        Set(value As Int32)
            _graderId = value
        End Set
    End Property

End Class
