' Carries the inputs for a paged index of links between user groups and security groups: a query
' supplied through SetData, the page number and size, and two id fields for filters. Reading
' PaginatedList joins the stored query with Page and PageSize, so SetData has to run first.
Partial Public Class AppUserGroupToObjectSecurityGroupIndexData
  Private _queryableItems As System.Linq.IQueryable(Of AppUserGroupToObjectSecurityGroup)
  Private _Page As Integer?
  Private _PageSize As Integer
  Private _AppUserGroupId As Integer
  Private _ObjectSecurityGroupId As Integer

  Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of AppUserGroupToObjectSecurityGroup))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of AppUserGroupToObjectSecurityGroup)
    Get
      ' Page.GetValueOrDefault turns an unset page into 0, so Page = Nothing with PageSize = 10
      ' builds the list with (query, 0, 10); each read creates a new list.
      Return New Helpers.PaginatedList(Of AppUserGroupToObjectSecurityGroup)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return _Page
    End Get
    Set(ByVal value As Integer?)
      _Page = value
    End Set
  End Property

  Public Property PageSize As Integer
    Get
      Return _PageSize
    End Get
    Set(ByVal value As Integer)
      _PageSize = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("User Group")>
  Public Property AppUserGroupId As Integer
    Get
      Return _AppUserGroupId
    End Get
    Set(ByVal value As Integer)
      _AppUserGroupId = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Security Group")>
  Public Property ObjectSecurityGroupId As Integer
    Get
      Return _ObjectSecurityGroupId
    End Get
    Set(ByVal value As Integer)
      _ObjectSecurityGroupId = value
    End Set
  End Property


End Class
