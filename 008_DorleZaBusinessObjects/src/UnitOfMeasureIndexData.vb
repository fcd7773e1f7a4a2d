' Holds a paged list view of units of measure: the caller supplies the query through SetData and
' sets Page and PageSize, then reads PaginatedList, which builds a new page from those values on
' each read. HideDeleted is only stored here.
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class UnitOfMeasureIndexData


#Region "Private Variables"

    Private _queryableItems As IQueryable(Of UnitOfMeasure)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

#End Region

#Region "Constructor"

    Public Sub New()

    End Sub

#End Region

#Region "Public Methods"

    Public Sub SetData(queryableItems As IQueryable(Of UnitOfMeasure))
        _queryableItems = queryableItems
    End Sub

#End Region


#Region "Properties"

    Public ReadOnly Property PaginatedList As PaginatedList(Of UnitOfMeasure)
        Get
            ' GetValueOrDefault turns a null Page into 0, and _queryableItems stays Nothing until
            ' SetData has run.
            Return New PaginatedList(Of UnitOfMeasure)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes supply the label and the editor template used when this flag is shown in a
    ''' form.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

#End Region

End Class
