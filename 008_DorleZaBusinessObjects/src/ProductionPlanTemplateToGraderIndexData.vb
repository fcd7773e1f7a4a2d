' Holds paging and filter settings for a list of production plan template to grader links, and
' turns the query given to SetData into a paginated list when asked.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductionPlanTemplateToGraderIndexData

  Private _queryableItems As IQueryable(Of ProductionPlanTemplateToGrader)

  Public Sub SetData(queryableItems As IQueryable(Of ProductionPlanTemplateToGrader))
    _queryableItems = queryableItems
  End Sub

  ''' <summary>
  ''' Each read builds a new list from the query stored by SetData, so SetData must come first; a
  ''' missing Page is passed as 0.
  ''' </summary>
  Public ReadOnly Property PaginatedList As PaginatedList(Of ProductionPlanTemplateToGrader)
    Get
      Return New PaginatedList(Of ProductionPlanTemplateToGrader)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property
  Public Property Page() As Integer?
  Public Property PageSize() As Integer

  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted() As Boolean

  <DisplayName("Production Plan Template")>
  Public Property ProductionPlanTemplateId() As Integer

  <DisplayName("Grader")>
  Public Property GraderId() As Integer
End Class
