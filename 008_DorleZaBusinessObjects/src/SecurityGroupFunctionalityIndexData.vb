''' <summary>
''' Holds what a paged listing of SecurityGroupFunctionality records needs: SetData supplies the
''' query, Page and PageSize pick the slice, and reading PaginatedList combines the three.
''' HideDeleted, SecurityGroupId and FunctionalityId carry display labels for UI binding.
''' </summary>
Public Class SecurityGroupFunctionalityIndexData

  Private _queryableItems As IQueryable(Of SecurityGroupFunctionality)

  Public Sub New()
  End Sub

  Public Sub SetData(ByVal queryableItems As IQueryable(Of SecurityGroupFunctionality))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of SecurityGroupFunctionality)
    Get
      ' Built afresh on every read, so it reflects the current Page and PageSize. A null Page is
      ' passed as 0 through GetValueOrDefault, and SetData must run first or Nothing is passed as
      ' the query.
      Return New Torvovia.Core.Helpers.PaginatedList(Of SecurityGroupFunctionality)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Private _page As Integer?
  ''' <summary>
  ''' The current page
  ''' </summary>
  Public Property Page() As Integer?
    Get
      Return Me._page
    End Get
    Set(ByVal value As Integer?)
      Me._page = value
    End Set
  End Property

  ''' <summary>
  ''' Has no default of its own, so if it is never set, 0 is passed as the page size.
  ''' </summary>
  Private _pageSize As Integer
  ''' <summary>
  ''' The page size
  ''' </summary>
  Public Property PageSize() As Integer
    Get
      Return Me._pageSize
    End Get
    Set(ByVal value As Integer)
      Me._pageSize = value
    End Set
  End Property

  Private _hideDeleted As Boolean
  ''' <summary>
  ''' UIHint asks the UI layer to render this value with its CheckBox template.
  ''' </summary>
  <ComponentModel.DisplayName("Hide Deleted")> _
  <ComponentModel.DataAnnotations.UIHint("CheckBox")> _
  Public Property HideDeleted() As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal value As Boolean)
      _hideDeleted = value
    End Set
  End Property


  Private _securityGroupId As Integer
  <ComponentModel.DisplayName("Security Group")> _
  Public Property SecurityGroupId() As Integer
    Get
      Return Me._securityGroupId
    End Get
    Set(ByVal Value As Integer)
      Me._securityGroupId = Value
    End Set
  End Property

  Private _functionalityId As Integer
  <ComponentModel.DisplayName("Functionality")> _
  Public Property FunctionalityId() As Integer
    Get
      Return Me._functionalityId
    End Get
    Set(ByVal Value As Integer)
      Me._functionalityId = Value
    End Set
  End Property
End Class
