' Holds the state for a paged listing of OrderUnitType items: the caller hands in the query
' through SetData and sets Page and PageSize, and each read of PaginatedList builds a page from
' those three values.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OrderUnitTypeIndexData
    Private _queryableItems As IQueryable(Of OrderUnitType)
    ''' <summary>
    ''' Nullable, so a request without a page number can leave it unset.
    ''' </summary>
    Private _page As Int32?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean


    Public Sub SetData(queryableItems As IQueryable(Of OrderUnitType))

        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of OrderUnitType)
        Get
            ' A Nothing Page becomes 0 through GetValueOrDefault, and SetData must have run first
            ' or Nothing is passed as the query.
            Return New PaginatedList(Of OrderUnitType)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property


    Public Property Page As Int32?
        Get
            Return Me._page
        End Get
        Set(ByVal value As Int32?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return Me._pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is only stored here. The display name and the CheckBox hint control how it is shown
    ''' as a form field.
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

End Class
