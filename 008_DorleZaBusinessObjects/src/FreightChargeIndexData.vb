' Carries the paging and filter values for a freight charge listing, together with the query they
' apply to. SetData stores the query, and PaginatedList wraps that stored query with Page and
' PageSize each time it is read, so SetData must be called first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

#Region " Freight Charge "

Public Class FreightChargeIndexData

    Private _queryableItems As IQueryable(Of FreightCharge)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _freightChargeTypeId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of FreightCharge))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreightCharge)
        Get
            ' GetValueOrDefault turns a Nothing Page into 0, and a new list is built on every read
            ' of this property.
            Return New PaginatedList(Of FreightCharge)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' DisplayName sets the label shown for this value, and UIHint asks for the CheckBox editor
    ''' template.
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

    <DisplayName("Type")>
    Public Property FreightChargeTypeId As Integer
        Get
            Return _freightChargeTypeId
        End Get
        Set(value As Integer)
            _freightChargeTypeId = value
        End Set
    End Property

End Class
#End Region
