' Holds the query and the paging and filter values for one index view of
' GardeLinApiConnectionMarketer records. Callers pass the query to SetData, set the properties,
' then read PaginatedList, which combines the stored query with Page and PageSize. HideDeleted,
' GardeLinApiConnectionId and MarketerId are only stored here and are never applied to the query
' by this class.
Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Web
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Imports DorleZa
Imports DorleZa.Models
Imports DorleZa.Interfaces.DapperObjects

Public Class GardeLinApiConnectionMarketerIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs, so SetData must come before any read of PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of GardeLinApiConnectionMarketer)
    Public Sub SetData(queryableItems As IQueryable(Of GardeLinApiConnectionMarketer))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of GardeLinApiConnectionMarketer)
        Get
            ' A new list is built on every read, so later changes to Page or PageSize apply; with
            ' Page Nothing and PageSize 20 it passes 0 and 20.
            Return New PaginatedList(Of GardeLinApiConnectionMarketer)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' <summary>
    ''' Nullable so a missing page stays distinct from 0 until PaginatedList converts it.
    ''' </summary>
    Private _page As Integer?

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 when never set.
    ''' </summary>
    Private _pageSize As Integer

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
    Private _hideDeleted As Boolean

    <DisplayName("GardeLin Api Connection")>
    Public Property GardeLinApiConnectionId As Integer
        Get
            Return _gardeLinApiConnectionId
        End Get
        Set(value As Integer)
            _gardeLinApiConnectionId = value
        End Set
    End Property
    Dim _gardeLinApiConnectionId As Integer

    <DisplayName("Marketer")>
    Public Property MarketerId As Integer
        Get
            Return _marketerId
        End Get
        Set(value As Integer)
            _marketerId = value
        End Set
    End Property
    Dim _marketerId As Integer
End Class
