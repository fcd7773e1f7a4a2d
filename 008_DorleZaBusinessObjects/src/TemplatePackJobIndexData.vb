' Holds the state for a paged index of template pack jobs. A caller passes the query to SetData,
' sets Page and PageSize, then reads PaginatedList to get one page. The labelled Id and
' HideDeleted properties carry form filter values, but nothing in this class applies them to the
' query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class TemplatePackJobIndexData

    Private _queryableItems As IQueryable(Of TemplatePackJob)

    ''' <summary>
    ''' Call this before reading PaginatedList. The query is stored as given and is not run here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of TemplatePackJob))
        _queryableItems = queryableItems
    End Sub



    Public ReadOnly Property PaginatedList() As PaginatedList(Of TemplatePackJob)
        Get
            ' Builds a new PaginatedList on every read. A null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of TemplatePackJob)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?


    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Template Grader Setup")>
    Public Property TemplateGraderSetupId() As Integer

    <DisplayName("Product")>
    Public Property ProductId() As Integer

    <DisplayName("Label Type")>
    Public Property LabelTypeId() As Integer

    <DisplayName("Grader")>
    Public Property GraderId() As Integer

    <DisplayName("Palletise Mode")>
    Public Property PalletiseModeId() As Integer

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId() As Integer

    <DisplayName("Customer Group")>
    Public Property CustomerGroupId() As Integer

    <DisplayName("Pallet Indicator")>
    Public Property PalletIndicatorId() As Integer

    <DisplayName("Pallet Card Format")>
    Public Property PalletCardFormatId() As Integer

    <DisplayName("Market")>
    Public Property MarketId() As Integer

    <DisplayName("Pallet")>
    Public Property PalletId() As Integer

End Class
