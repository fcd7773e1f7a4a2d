' Holds the state for an index listing of GardeLinApiConnectionSohCharacteristic records:
' form-bound filter values, paging settings and a queryable source supplied through SetData.
' Reading PaginatedList builds a new page from that source each time, so SetData, Page and
' PageSize should be set first. The filter properties are only stored here and are never applied
' to the query by this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class GardeLinApiConnectionSohCharacteristicIndexData

#Region "Fields"
    ''' <summary>
    ''' Nothing until SetData is called.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of GardeLinApiConnectionSohCharacteristic)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _gardeLinApiConnectionId As Integer
    Dim _characteristicTypeId As Integer
#End Region

#Region "Methods"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the query reference without running it; any filtering must already be applied.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of GardeLinApiConnectionSohCharacteristic))
        Me._queryableItems = queryableItems
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property PaginatedList As PaginatedList(Of GardeLinApiConnectionSohCharacteristic)
        Get
            ' An unset Page is passed as 0, so Page = Nothing with PageSize 20 requests page 0 of
            ' size 20.
            Return New PaginatedList(Of GardeLinApiConnectionSohCharacteristic)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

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

    <DisplayName("GardeLin Api Connection")>
    Public Property GardeLinApiConnectionId As Integer
        Get
            Return _gardeLinApiConnectionId
        End Get
        Set(ByVal value As Integer)
            _gardeLinApiConnectionId = value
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

#End Region

End Class
