' Holds the inputs for a paged listing of TemperatureSetToTemperatureType items: a query source,
' page settings, a hide-deleted flag and two ids. PaginatedList reads the stored query, so SetData
' should run first. Each read builds a new PaginatedList with whatever Page and PageSize hold at
' that moment. The attributes give the last three properties their display labels and a checkbox
' hint.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TemperatureSetToTemperatureTypeIndexData

    ''' <summary>
    ''' Assigned only by SetData and stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of TemperatureSetToTemperatureType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _temperatureSetId As Integer
    Private _temperatureTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of TemperatureSetToTemperatureType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TemperatureSetToTemperatureType)
        Get
            ' A missing Page becomes 0, so Page Nothing with PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of TemperatureSetToTemperatureType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' Stays 0 unless assigned, and is passed on as it stands.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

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

    <DisplayName("Temperature Set")>
    Public Property TemperatureSetId As Integer
        Get
            Return _temperatureSetId
        End Get
        Set(value As Integer)
            _temperatureSetId = value
        End Set
    End Property

    <DisplayName("Temperature Type")>
    Public Property TemperatureTypeId As Integer
        Get
            Return _temperatureTypeId
        End Get
        Set(value As Integer)
            _temperatureTypeId = value
        End Set
    End Property

End Class
