' Holds the state for a paged list of ReasonForLoss items: a query supplied through SetData, a
' page number and size, and two filter values. Reading PaginatedList builds a new page from the
' stored query each time, so SetData must be called first.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ReasonForLossIndexData
    Dim _queryableItems As IQueryable(Of ReasonForLoss)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _lossTypeId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the query as given without running it, so any filtering must already be applied by the
    ''' caller.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ReasonForLoss))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ReasonForLoss)
        Get
            ' A missing page number becomes 0 here, while the Page property itself stays Nothing.
            Return New PaginatedList(Of ReasonForLoss)(_queryableItems, If(Page, 0), PageSize)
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
    ''' HideDeleted and LossTypeId are only stored in this class and never change the stored query.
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

    <DisplayName("Loss Type")>
    Public Property LossTypeId As Integer
        Get
            Return _lossTypeId
        End Get
        Set(value As Integer)
            _lossTypeId = value
        End Set
    End Property

End Class
