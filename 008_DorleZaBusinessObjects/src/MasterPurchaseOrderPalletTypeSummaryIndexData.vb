' Holds a stored query of pallet type summaries, paging values and filter fields for an index
' view. SetData must run before PaginatedList is read, because each read builds a new page from
' the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class MasterPurchaseOrderPalletTypeSummaryIndexData
    Private _queryableItems As IQueryable(Of MasterPurchaseOrderPalletTypeSummary)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of MasterPurchaseOrderPalletTypeSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of MasterPurchaseOrderPalletTypeSummary)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of MasterPurchaseOrderPalletTypeSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    ''' <summary>
    ''' DisplayName supplies the field label and UIHint requests a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Master Purchase Order")>
    Public Property MasterPurchaseOrderId As Integer
    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer

End Class
