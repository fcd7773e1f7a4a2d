' Carries the paging settings and a hide-deleted flag for listing EdiDeliveryMethodType records,
' and pages a query handed in through SetData. PaginatedList reads whatever query SetData last
' stored, so SetData should be called before it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class EdiDeliveryMethodTypeIndexData

    Private _queryableItems As IQueryable(Of EdiDeliveryMethodType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of EdiDeliveryMethodType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EdiDeliveryMethodType)
        Get
            ' A null Page is passed on as 0 by GetValueOrDefault, and a new PaginatedList is built
            ' on each read.
            Return New PaginatedList(Of EdiDeliveryMethodType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' DisplayName sets the field's label and UIHint picks the CheckBox editor template.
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
End Class
