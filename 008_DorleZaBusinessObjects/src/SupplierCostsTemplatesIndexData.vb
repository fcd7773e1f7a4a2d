' Holds the query and the paging and filter settings for a listing of supplier cost templates,
' with the settings bound through the display attributes. SetData must supply the query before
' PaginatedList is read. HideDeleted, SupplierId and OperationalCostTemplateId are only stored;
' nothing in this class applies them to the query.
Imports System.Linq.Expressions
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SupplierCostsTemplatesIndexData

  Private _queryableItems As IQueryable(Of SupplierCostsTemplates)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _supplierId As Integer
  Private _operationalCostTemplateId As Integer

  Public Sub New()

  End Sub

  Public Sub SetData(queryableItems As IQueryable(Of SupplierCostsTemplates))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of SupplierCostsTemplates)
    Get

      ' A new list is built on every read from the stored query. A missing Page becomes 0, so Page
      ' Nothing with PageSize 20 passes page 0 and size 20.
      Return New PaginatedList(Of SupplierCostsTemplates)(
        _queryableItems,
        Page.GetValueOrDefault,
        PageSize
      )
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

  <DisplayName("Supplier")>
  Public Property SupplierId As Integer
    Get
      ' VB names are case-insensitive, so _SupplierId is the _supplierId field.
      Return _SupplierId
    End Get
    Set(value As Integer)
      _SupplierId = value
    End Set
  End Property

  <DisplayName("Operational Cost Template")>
  Public Property OperationalCostTemplateId As Integer
    Get
      Return _operationalCostTemplateId
    End Get
    Set(value As Integer)
      _operationalCostTemplateId = value
    End Set
  End Property
  
End Class
