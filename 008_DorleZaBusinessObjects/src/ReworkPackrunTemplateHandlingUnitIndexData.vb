' Carries the paging and filter values for a listing of ReworkPackrunTemplateHandlingUnit records,
' together with the query to be paged. Callers hand over a query through SetData and set Page and
' PageSize, then read PaginatedList. The display-name and UI-hint attributes label the filter
' properties for a user interface.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ReworkPackrunTemplateHandlingUnitIndexData

#Region "Storage fields"

    ''' <summary>
    ''' Stays Nothing until SetData runs, and PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ReworkPackrunTemplateHandlingUnit)

    Private _page As Integer?
    ''' <summary>
    ''' Defaults to 0 and has no range check here.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _reworkPackrunTemplateId As Integer
    Private _handlingUnitId As Integer

#End Region

#Region "Setting and getting data"

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ReworkPackrunTemplateHandlingUnit))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of ReworkPackrunTemplateHandlingUnit)
        Get
            ' Builds a new list on every read. An unset Page becomes 0 through GetValueOrDefault,
            ' so Page Nothing with PageSize 20 passes the query, 0 and 20.
            Return New PaginatedList(Of ReworkPackrunTemplateHandlingUnit)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

#End Region

#Region "Properties"

    Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Rework Packrun Template")>
    Property ReworkPackrunTemplateId() As Integer
        Get
            Return _reworkPackrunTemplateId
        End Get
        Set(ByVal value As Integer)
            _reworkPackrunTemplateId = value
        End Set
    End Property

    <DisplayName("Handling Unit")>
    Property HandlingUnitId() As Integer
        Get
            Return _handlingUnitId
        End Get
        Set(ByVal value As Integer)
            _handlingUnitId = value
        End Set
    End Property

#End Region

End Class
