' Holds the filter and paging settings for an index view of inwards receipt pallets, and builds
' one page of results from a query supplied through SetData.
Imports System.Linq
Imports System.Web

Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' A basic view-model for your Index view.
''' </summary>
Public Class InwardsReceiptPalletIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs; it is read again on each PaginatedList access.
    ''' </summary>
    Private _queryableItems As IQueryable(Of InwardsReceiptPallet)

#Region "SetData"
    Public Sub SetData(queryableItems As IQueryable(Of InwardsReceiptPallet))
        _queryableItems = queryableItems
    End Sub
#End Region

    Public ReadOnly Property PaginatedList() As PaginatedList(Of InwardsReceiptPallet)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of InwardsReceiptPallet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

End Class
