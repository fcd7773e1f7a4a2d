' Holds an AdjustmentReason query plus paging and filter settings, and pages that query on demand
' once SetData has supplied it.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class AdjustmentReasonIndexData
    Private _queryableItems As IQueryable(Of AdjustmentReason)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of AdjustmentReason))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of AdjustmentReason)
        Get
            ' A new page is built on every read from the stored query, and an unset Page becomes
            ' 0.
            Return New PaginatedList(Of AdjustmentReason)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
    Public Property PageSize As Integer
    ''' <summary>
    ''' These attributes give the flag its display label and a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
End Class
