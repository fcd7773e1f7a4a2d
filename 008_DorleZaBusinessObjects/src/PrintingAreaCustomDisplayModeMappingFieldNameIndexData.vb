' Holds a query of mapping field names along with paging and filter settings, and wraps that query
' into a paginated list whenever it is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PrintingAreaCustomDisplayModeMappingFieldNameIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called; PaginatedList always uses the query stored most
    ''' recently.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PrintingAreaCustomDisplayModeMappingFieldName)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PrintingAreaCustomDisplayModeMappingFieldName))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Get
            ' A new list is built on every read, and an unset Page is passed as 0.
            Return New PaginatedList(Of PrintingAreaCustomDisplayModeMappingFieldName)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    ''' <summary>
    ''' Whether or not to display only undeleted records; ie their <see cref="Record.DateDeleted">DateDeleted</see> property is <c>Nothing</c>
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
