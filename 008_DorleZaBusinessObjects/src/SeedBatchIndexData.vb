' Carries paging settings and the filter values for a list of seed batches, and wraps a supplied
' query in a paginated list. The caller gives the query through SetData, then reads PaginatedList,
' which combines that query with Page and PageSize. The filter ids and HideDeleted are only stored
' here; nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SeedBatchIndexData
''' <summary>
''' Set only by SetData, and read on each PaginatedList access, so a later SetData call changes the
''' next page that is built.
''' </summary>
Private _queryableItems As IQueryable(Of SeedBatch)
''' <summary>
''' Nullable so that an absent page number can be held; PaginatedList passes Nothing on as 0.
''' </summary>
Private _page As Integer?
Private _pageSize As Integer
Private _hideDeleted As Boolean
Private _supplierId As Integer
Private _varietyId As Integer
Private _subVarietyId As Integer
Private _packTypeId As Integer
Private _supplierModuleId As Integer
Private _plantingTableId As Integer

Public Sub SetData(ByVal queryableItems As IQueryable(Of SeedBatch))
    _queryableItems = queryableItems
End Sub
''' <summary>
''' Builds a new list on every read; for example, Page Nothing and PageSize 20 pass 0 and 20.
''' </summary>
Public ReadOnly Property PaginatedList As PaginatedList(Of SeedBatch)
    Get
        Return New PaginatedList(Of SeedBatch)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
''' <summary>
''' These attributes give the display label and the editor hint for the checkbox.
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
<DisplayName("Supplier")>
Public Property SupplierId As Integer
    Get
        Return _supplierId
    End Get
    Set(ByVal value As Integer)
        _supplierId = value
    End Set
End Property
<DisplayName("Variety")>
Public Property VarietyId As Integer
    Get
        Return _varietyId
    End Get
    Set(ByVal value As Integer)
        _varietyId = value
    End Set
End Property
<DisplayName("Sub Variety")>
Public Property SubVarietyId As Integer
    Get
        Return _subVarietyId
    End Get
    Set(ByVal value As Integer)
        _subVarietyId = value
    End Set
End Property
<DisplayName("Pack Type")>
Public Property PackTypeId As Integer
    Get
        Return _packTypeId
    End Get
    Set(ByVal value As Integer)
        _packTypeId = value
    End Set
End Property
<DisplayName("Supplier Module")>
Public Property SupplierModuleId As Integer
    Get
        Return _supplierModuleId
    End Get
    Set(ByVal value As Integer)
        _supplierModuleId = value
    End Set
End Property
<DisplayName("Planting Table")>
Public Property PlantingTableId As Integer
    Get
        Return _plantingTableId
    End Get
    Set(ByVal value As Integer)
        _plantingTableId = value
    End Set
End Property

End Class
