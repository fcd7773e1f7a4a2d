' Declares the members of DeletedPackIndexData: a query passed in through setData, the
' PaginatedList derived from it with Page and PageSize, and the filter values with their display
' attributes.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Interface IDeletedPackIndexData

    Sub setData(queryableItems As IQueryable(Of DeletedPack))

    ReadOnly Property PaginatedList As PaginatedList(Of DeletedPack)

    Property Page As Integer?

    Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Property HideDeleted As Boolean

    <DisplayName("Pack")>
    Property PackId As Integer

    <DisplayName("Pallet")>
    Property PalletId As Integer

    <DisplayName("App User")>
    Property AppUserId As Integer

End Interface
