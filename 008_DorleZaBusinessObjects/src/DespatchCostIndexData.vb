Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Filter and paging settings for a shipment cost list; the query itself is supplied separately
''' through SetData.
''' </summary>
Public Class DespatchCostIndexData
    Private _queryableItems As IQueryable(Of DespatchCost)

    ''' <summary>
    ''' The filter properties are not applied by this class; the list uses this query as given.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of DespatchCost))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Gets Paginated list.
    ''' </summary>
    ''' <value>
    ''' The paginated list.
    ''' </value>
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of DespatchCost)
        Get
            ' SetData must be called before this is read. Each read builds a new list from the
            ' current query, and a Nothing Page is passed as 0.
            PaginatedList = New Torvovia.Core.Helpers.PaginatedList(Of DespatchCost)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    'Paging arguments
    ''' <summary>
    ''' Gets or sets the page.
    ''' </summary>
    ''' <value>
    ''' The page.
    ''' </value>
    Public Property Page As Integer?
    ''' <summary>
    ''' Gets or sets the size of the page.
    ''' </summary>
    ''' <value>
    ''' The size of the page.
    ''' </value>
    Public Property PageSize As Integer
    'Filter by
    ''' <summary>
    ''' Gets or sets a value indicating whether [hide deleted].
    ''' </summary>
    ''' <value>
    ''' <c>true</c> if [hide deleted]; otherwise, <c>false</c>.
    ''' </value>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    ''' <summary>
    ''' Gets or sets the despatch identifier.
    ''' </summary>
    ''' <value>
    ''' The despatch identifier.
    ''' </value>
    <DisplayName("Despatch")>
    Public Property DespatchId As Integer
    ''' <summary>
    ''' Gets or sets the pack type identifier.
    ''' </summary>
    ''' <value>
    ''' The pack type identifier.
    ''' </value>
    <DisplayName("Pack Type")>
    Public Property PackTypeId As Integer
End Class
