' Holds the state of a paged listing of PrintingAreaTileSize items (a query supplied through
' SetData, a page number, a page size and a hide-deleted flag) and wraps them on demand into a
' PaginatedList. SetData should run before PaginatedList is read, because the query field starts
' unset.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PrintingAreaTileSizeIndexData
#Region "Member Variables"
    Private _queryableItems As IQueryable(Of PrintingAreaTileSize)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Methods"
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PrintingAreaTileSize))
        Me._queryableItems = queryableItems
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property PaginatedList As PaginatedList(Of PrintingAreaTileSize)
        Get
            ' A new list is built on every read, and a null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of PrintingAreaTileSize)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes set the label and checkbox editor used when this property is displayed or
    ''' edited.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property
#End Region
End Class
