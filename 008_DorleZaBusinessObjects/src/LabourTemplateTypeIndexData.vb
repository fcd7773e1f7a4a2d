''' <summary>
''' Holds a LabourTemplateType query together with paging and filter settings, and turns that query
''' into a paginated list whenever the list is read.
''' </summary>
Public Class LabourTemplateTypeIndexData
    Private _queryableItems As IQueryable(Of LabourTemplateType)

    Public Sub SetData(queryableItems as IQueryable(Of LabourTemplateType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of LabourTemplateType)
        Get
            ' Builds a new list on every read from the query passed to SetData, and a missing Page
            ' is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of LabourTemplateType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page As Integer?

    Public Property PageSize As Integer

    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
