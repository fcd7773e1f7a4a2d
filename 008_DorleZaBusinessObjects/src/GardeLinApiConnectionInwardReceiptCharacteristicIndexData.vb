' Holds the paging and filter values of an index listing of inward receipt characteristics, along
' with the query that supplies its rows. SetData must be called before PaginatedList is read,
' because that property passes the stored query straight into the page wrapper. HideDeleted,
' GardeLinApiConnectionId and CharacteristicTypeId are only stored here, and nothing in this class
' applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class GardeLinApiConnectionInwardReceiptCharacteristicIndexData
    ''' <summary>
    ''' Kept as an IQueryable, so this class does not run it, and it can only be set through
    ''' SetData.
    ''' </summary>
    Private _queryableItems As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic)
    Public Sub SetData(queryableItems As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic))
        Me._queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Get
            ' A new wrapper is built on every read, and a Page of Nothing becomes 0 through
            ' GetValueOrDefault, so an unset page with PageSize 20 passes (query, 0, 20).
            Return New Torvovia.Core.Helpers.PaginatedList(Of GardeLinApiConnectionInwardReceiptCharacteristic)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable so that a missing page number can be told apart from a set one until it is turned
    ''' into 0 above.
    ''' </summary>
    Private _page As Nullable(Of Integer)
    Public Property Page() As Nullable(Of Integer)
        Get
            Return Me._page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._page = value
        End Set
    End Property
    Private _pageSize As Integer
    ''' <summary>
    ''' Starts at 0 unless it is assigned.
    ''' </summary>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' These attributes are display metadata for the UI and do not change how the value is stored.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    Private _gardeLinApiConnectionId As Integer
    ''' <summary>
    ''' Starts at 0 when unset, and this class never checks that it names an existing connection.
    ''' </summary>
    <DisplayName("GardeLin Api Connection")>
    Public Property GardeLinApiConnectionId() As Integer
        Get
            Return _gardeLinApiConnectionId
        End Get
        Set(ByVal value As Integer)
            _gardeLinApiConnectionId = value
        End Set
    End Property
    Private _characteristicTypeId As Integer
    <DisplayName("Characteristic Type")>
    Public Property CharacteristicTypeId() As Integer
        Get
            Return _characteristicTypeId
        End Get
        Set(ByVal value As Integer)
            _characteristicTypeId = value
        End Set
    End Property
End Class
