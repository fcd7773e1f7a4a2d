Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class InvoiceConfigurationIndexData

    Private _queryableItems As IQueryable(Of InvoiceConfiguration)

    ''' <summary>
    ''' Only the query is stored here; paging happens when PaginatedList is read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InvoiceConfiguration))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of InvoiceConfiguration)
        Get
            ' A missing Page is passed as 0. Each read builds a new list from the query SetData
            ' last stored, which is Nothing until SetData runs.
            Return New Torvovia.Core.Helpers.PaginatedList(Of InvoiceConfiguration)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property [Page] As Integer?

    Public Property PageSize As Integer

    ''' <summary>
    ''' Flag to determine whether we will show items marked as deleted.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' InvoiceTypeId Id used to determine which type of invoice to display.
    ''' </summary>
    <DisplayName("Invoice Type")>
    Public Property InvoiceTypeId As Integer

End Class
