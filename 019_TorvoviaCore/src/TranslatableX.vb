' Three index-data classes share one pattern: SetData stores a queryable of the class's item type,
' and the PaginatedList property wraps that query with the Page and PageSize values each time it
' is read. SetData must be called before PaginatedList is read, or the list is given a query of
' Nothing. The DisplayName attributes give UI labels to the filter properties.
Imports System.ComponentModel

' original in ERP code - trying to shift it for more all round usability.

'ErpApp.Translation models
''' <summary>
''' But changing from entity/dapper to Enity Framework we no longer need this model
''' </summary>
Partial Public Class TranslationTextIndexData
    ''' <summary>
    ''' Set only by SetData and stored as given, so the query is not run here.
    ''' </summary>
    Private _queryableItems As System.Linq.IQueryable(Of TranslationText)
    Public Sub SetData(queryableItems As IQueryable(Of TranslationText))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property [PaginatedList] As Core.Helpers.PaginatedList(Of TranslationText)
        Get
            ' A new list is built on every read, so changes to Page or PageSize apply at once. A
            ' Page of Nothing is passed as 0, and a Page of 3 as 3.
            Return New Core.Helpers.PaginatedList(Of TranslationText)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Translation Type")>
    Public Property TranslationTypeId As Integer

    <DisplayName("Is Enum Message")>
    Public Property IsEnumMessage As Boolean

End Class

Partial Public Class TranslatableControlIndexData
    Private _queryableItems As System.Linq.IQueryable(Of TranslatableControl)
    Public Sub SetData(queryableItems As IQueryable(Of TranslatableControl))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property [PaginatedList] As Core.Helpers.PaginatedList(Of TranslatableControl)
        Get
            ' As with the translation text list, a Page of Nothing reaches PaginatedList as 0.
            Return New Core.Helpers.PaginatedList(Of TranslatableControl)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

End Class

Partial Public Class TranslationTypeIndexData
    Private _queryableItems As System.Linq.IQueryable(Of TranslationType)
    Public Sub SetData(queryableItems As IQueryable(Of TranslationType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property [PaginatedList] As Core.Helpers.PaginatedList(Of TranslationType)
        Get
            Return New Core.Helpers.PaginatedList(Of TranslationType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

End Class
