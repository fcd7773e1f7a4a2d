' Holds the filter and paging settings for a list of pallet card formats, and turns a query passed
' to SetData into one paginated page; SetData must run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PalletCardFormatIndexData

    Private _queryableItems As IQueryable(Of PalletCardFormat)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PalletCardFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PalletCardFormat)
        Get
            ' Builds a new PaginatedList on every read, and a missing Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of PalletCardFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property


    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Pallet Card Type")>
    Public Property PalletCardTypeId As Integer

    <DisplayName("Custom Pallet Card Report Format")>
    Public Property CustomPalletCardReportFormatId As Integer

    <DisplayName("Fixed Label Template")>
    Public Property FixedLabelTemplateId As Integer

End Class
