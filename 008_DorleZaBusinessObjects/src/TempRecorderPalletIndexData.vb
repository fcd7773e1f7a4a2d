' Keeps filter and paging settings for a list of temp recorder pallets and pages a stored query on
' demand. SetData has to be called before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Public Class TempRecorderPalletIndexData
    Private _queryableItems As IQueryable(Of TempRecorderPallet)
    
    ''' <summary>
    ''' Only keeps a reference to the query; nothing is run here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of TempRecorderPallet))
        _queryableItems = queryableItems
    End Sub
    
    Public ReadOnly Property PaginatedList() As PaginatedList(Of TempRecorderPallet)
        Get
            ' An unset Page becomes 0, and each read builds a new list object.
            Return New PaginatedList(Of TempRecorderPallet)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    
    Public Property Page() As System.Nullable(Of Integer)
    
    Public Property PageSize() As Integer
    
    <System.ComponentModel.DisplayName("Hide Deleted")>  _
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>  _
    Public Property HideDeleted() As Boolean
    
    <System.ComponentModel.DisplayName("Pallet")>  _
    Public Property PalletId() As Integer
    
    <System.ComponentModel.DisplayName("Despatch")>  _
    Public Property DespatchId() As Integer
End Class
