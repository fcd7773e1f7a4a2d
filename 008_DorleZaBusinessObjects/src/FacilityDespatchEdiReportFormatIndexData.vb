''' <summary>
''' Holds the state of a paged index of facility despatch EDI report formats: the caller sets the
''' query with SetData, along with Page and PageSize, and reading PaginatedList then pages that
''' query as it was given.
''' </summary>
Public Class FacilityDespatchEdiReportFormatIndexData

  Private _queryableItems As IQueryable(Of FacilityDespatchEdiReportFormat)
  Private _page As Nullable(Of Integer)
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _facilityId As Integer

  Sub New()

  End Sub

  ''' <summary>
  ''' Keeps the query to be paged; call this before reading PaginatedList, because that property
  ''' reads the stored query on every access.
  ''' </summary>
  Public Sub SetData(ByVal queryableItems As IQueryable(Of FacilityDespatchEdiReportFormat))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of FacilityDespatchEdiReportFormat)
    Get
      ' A new list is built on each read, and a Nothing Page becomes 0 through GetValueOrDefault,
      ' so Page Nothing with PageSize 20 passes 0 and 20.
      Return New Torvovia.Core.Helpers.PaginatedList(Of FacilityDespatchEdiReportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page As Nullable(Of Integer)
    Get
      Return _page
    End Get
    Set(value As Nullable(Of Integer))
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

  <System.ComponentModel.DisplayName("Hide Deleted")>
  <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Facility")>
  Public Property FacilityId() As Integer
    Get
      Return _facilityId
    End Get
    Set(ByVal value As Integer)
      _facilityId = value
    End Set
  End Property

End Class
