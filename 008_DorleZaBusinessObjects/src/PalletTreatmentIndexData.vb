' Holds the filter and paging values for a list of pallet treatments, plus a query supplied
' through SetData, and builds one page of that query on demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PalletTreatmentIndexData

    Private _queryableItems As System.Linq.IQueryable(Of PalletTreatment)

    Public Sub SetData(queryableItems As System.Linq.IQueryable(Of PalletTreatment))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PalletTreatment)
        Get
            ' A new list is built on each read from whatever query SetData last stored, and a null
            ' Page becomes 0.
            Return New PaginatedList(Of PalletTreatment)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Type")>
    Public Property PalletTreatmentTypeId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

End Class
