Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ServiceInvoiceTypeIndexData

#Region " Public Methods "

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of ServiceInvoiceType))
        _queryableItems = queryableItems
    End Sub

#End Region

    Private _queryableItems As IQueryable(Of ServiceInvoiceType)

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ServiceInvoiceType)
        Get
            Return New PaginatedList(Of ServiceInvoiceType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Overloads Property HideDeleted As Boolean

End Class
