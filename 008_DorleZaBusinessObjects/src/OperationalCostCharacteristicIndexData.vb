' Holds the state for a paged, filterable list of operational cost characteristics. A caller
' stores a query with SetData, sets Page and PageSize, then reads PaginatedList, which builds a
' page from that query. The filter properties carry display attributes for form binding, but
' nothing here applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OperationalCostCharacteristicIndexData

    Private _queryableItems As IQueryable(Of OperationalCostCharacteristic)
    Private _page As Nullable(Of Integer)
    ''' <summary>
    ''' Stays 0 until set, and that 0 is passed straight through as the page size.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _characteristicTypeId As Integer
    Private _characteristicParentId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList; until then the stored query is Nothing.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OperationalCostCharacteristic))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OperationalCostCharacteristic)
        Get
            ' An unset Page becomes 0 through GetValueOrDefault, so Page Nothing with PageSize 10
            ' passes page 0, size 10. Each read constructs a new list.
            Return New PaginatedList(Of OperationalCostCharacteristic)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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
    ''' Only stored here; the query is not filtered by this value.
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

    <DisplayName("Characteristic Type")>
    Public Property CharacteristicTypeId As Integer
        Get
            Return _characteristicTypeId
        End Get
        Set(ByVal value As Integer)
            _characteristicTypeId = value
        End Set
    End Property

    <DisplayName("Characteristic Parent")>
    Public Property CharacteristicParentId As Integer
        Get
            Return _characteristicParentId
        End Get
        Set(ByVal value As Integer)
            _characteristicParentId = value
        End Set
    End Property
End Class
