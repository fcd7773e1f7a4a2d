' Holds the paging settings, filter selections and source query for a list of Planting records,
' and turns the stored query into a PaginatedList on demand. SetData supplies the query; Page and
' PageSize choose the slice; the Id properties and HideDeleted carry the user's filter choices.
' PaginatedList pages the stored query exactly as given, and no member of this class reads the
' filter values.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations

Public Class PlantingIndexData

    ''' <summary>
    ''' Source query that PaginatedList pages; SetData replaces it whole.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Planting)
    ''' <summary>
    ''' Nullable so that "no page given" stays distinct from page 0 until PaginatedList reads it.
    ''' </summary>
    Private _page As Integer?
    ''' <summary>
    ''' Starts at 0 until a caller sets it.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Each filter Id is a plain Integer, so an unset filter reads as 0.
    ''' </summary>
    Private _supplierModuleId As Integer
    Private _produceId As Integer
    Private _varietyId As Integer
    Private _growingMethodId As Integer
    Private _seedBatchId As Integer
    Private _plantingTableId As Integer
    Private _subVarietyId As Integer
    Private _plantingStatusId As Integer
    Private _seasonId As Integer

#Region "Exposed methods"

    ''' <summary>
    ''' Call this before reading PaginatedList, or the constructor receives Nothing as its query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Planting))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region "Exposed properties"

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Planting)
        Get
            ' A missing page becomes 0 through GetValueOrDefault, so Page Nothing with PageSize 20
            ' builds PaginatedList(query, 0, 20). Each read builds a new instance, so repeated
            ' reads repeat the paging work.
            Return New PaginatedList(Of Planting)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' DisplayName gives the label shown in the UI, and UIHint picks the editor template named
    ''' CheckBox.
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

    ''' <summary>
    ''' The DisplayName values here label the filter inputs; none of them changes the stored number.
    ''' </summary>
    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId() As Integer
        Get
            Return _supplierModuleId
        End Get
        Set(ByVal value As Integer)
            _supplierModuleId = value
        End Set
    End Property

    <DisplayName("Produce")>
    Public Property ProduceId() As Integer
        Get
            Return _produceId
        End Get
        Set(ByVal value As Integer)
            _produceId = value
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

    <DisplayName("Growing Method")>
    Public Property GrowingMethodId() As Integer
        Get
            Return _growingMethodId
        End Get
        Set(ByVal value As Integer)
            _growingMethodId = value
        End Set
    End Property

    <DisplayName("Seed Batch")>
    Public Property SeedBatchId() As Integer
        Get
            Return _seedBatchId
        End Get
        Set(ByVal value As Integer)
            _seedBatchId = value
        End Set
    End Property

    <DisplayName("Table")>
    Public Property PlantingTableId() As Integer
        Get
            Return _plantingTableId
        End Get
        Set(ByVal value As Integer)
            _plantingTableId = value
        End Set
    End Property

    <DisplayName("Sub Variety")>
    Public Property SubVarietyId() As Integer
        Get
            Return _subVarietyId
        End Get
        Set(ByVal value As Integer)
            _subVarietyId = value
        End Set
    End Property

    <DisplayName("Status")>
    Public Property PlantingStatusId() As Integer
        Get
            Return _plantingStatusId
        End Get
        Set(ByVal value As Integer)
            _plantingStatusId = value
        End Set
    End Property

    <DisplayName("Season")>
    Public Property SeasonId() As Integer
        Get
            Return _seasonId
        End Get
        Set(ByVal value As Integer)
            _seasonId = value
        End Set
    End Property

#End Region

End Class
