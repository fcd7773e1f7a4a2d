' Holds the paging and filter inputs for a list of service invoice template lines and, once
' SetData supplies the query, builds one page of results from that query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class ServiceInvoiceTemplateLineIndexData

    Private _queryableItems As IQueryable(Of ServiceInvoiceTemplateLine)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceTemplateLine))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoiceTemplateLine)
        Get
            ' SetData must run before this is read, because a new list is built from the stored
            ' query on every read; a missing Page is passed as 0.
            Return New PaginatedList(Of ServiceInvoiceTemplateLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    ''' <summary>
    ''' The label and checkbox hint only shape how the filter is shown in the UI.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Service Invoice Template")>
    Public Property ServiceInvoiceTemplateId As Integer
    <DisplayName("Charge Method")>
    Public Property ChargeMethodId As Integer
    <DisplayName("Service Invoice Service Type")>
    Public Property ServiceInvoiceServiceTypeId As Integer

End Class
