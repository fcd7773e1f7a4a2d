' Holds a query of characteristics along with paging and filter values, and turns them into a page
' of results when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class GardeLinApiConnectionPackSummaryCharacteristicIndexData
    Private _queryableItems As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, which pages whatever query was stored here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Get
            ' A new list is built on each read, and a Page of Nothing is passed as 0.
            Return New PaginatedList(Of GardeLinApiConnectionPackSummaryCharacteristic)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


    <DisplayName("GardeLin Api Connection")>
    Public Property GardeLinApiConnectionId As Integer


    <DisplayName("Characteristic Type")>
    Public Property CharacteristicTypeId As Integer

End Class
