' Holds the state for a paged, filterable list of production plan templates. A caller stores a
' query with SetData and sets Page and PageSize, and each read of PaginatedList builds a new page
' from those values. HideDeleted and the filter ids only carry values; this class does not apply
' them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class ProductionPlanTemplateIndexData

    Private _queryableItems As IQueryable(Of ProductionPlanTemplate)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList; otherwise _queryableItems is still Nothing when the
    ''' list is built.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ProductionPlanTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductionPlanTemplate)
        Get
            ' A Nothing Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of ProductionPlanTemplate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Private _page As Integer?

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 until a caller sets it.
    ''' </summary>
    Private _pageSize As Integer

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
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

#Region "Filters"

    ''' <summary>
    ''' The filter ids are plain Integers rather than nullable, so an unset filter reads as 0.
    ''' </summary>
    Private _varietyId As Integer
    <DisplayName("Variety")>
    Public Property VarietyId As Integer
        Get
            Return _varietyId
        End Get
        Set(value As Integer)
            _varietyId = value
        End Set
    End Property

    Private _facilityId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    Private _produceId As Integer
    <DisplayName("Produce")>
    Public Property ProduceId As Integer
        Get
            Return _produceId
        End Get
        Set(value As Integer)
            _produceId = value
        End Set
    End Property

    Private _packrunTypeId As Integer
    <DisplayName("Packrun Type")>
    Public Property PackrunTypeId As Integer
        Get
            Return _packrunTypeId
        End Get
        Set(value As Integer)
            _packrunTypeId = value
        End Set
    End Property

#End Region

End Class
