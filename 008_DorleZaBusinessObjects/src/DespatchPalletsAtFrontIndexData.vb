' Keeps a query of despatch pallets plus page settings and display fields, and builds a paginated
' list from them on demand, so SetData must supply the query before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchPalletsAtFrontIndexData
    Private _queryableItems As IQueryable(Of DespatchPalletsAtFront)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchPalletsAtFront))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchPalletsAtFront)
        Get
            ' Built anew on every read from the stored query, and a null Page is passed as 0
            ' through GetValueOrDefault.
            Return New PaginatedList(Of DespatchPalletsAtFront)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Despatch")>
    Public Property DespatchId As Integer
    <DisplayName("Pallet")>
    Public Property PalletId As Integer
End Class
