' Holds a planting-status query with paging settings and a hide-deleted flag, then builds a
' paginated list from them each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PlantingStatusIndexData

   Private _queryableItems As IQueryable(Of PlantingStatus)
   Public Sub SetData(ByVal queryableItems As IQueryable(Of PlantingStatus))
      _queryableItems = queryableItems
   End Sub

   Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PlantingStatus)
      Get
         ' Reading this before SetData passes Nothing as the query; a null Page is passed as 0.
         Return New Torvovia.Core.Helpers.PaginatedList(Of PlantingStatus)(_queryableItems, Page.GetValueOrDefault, PageSize)
      End Get
   End Property

   Public Property Page As Integer?
   Public Property PageSize As Integer
   <DisplayName("Hide Deleted")>
   <UIHint("CheckBox")>
   Public Property [HideDeleted] As Boolean
End Class
