Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class GrowerPaymentIncomeLineIndexData
    ' This class is a wrapper which folks can use to make passing
    ' repository-retrieved data to partial views easier.

    ' In particular, I found that a web application with an ItemFilters method
    ' (as these are called across the site, but are almost identical) 
    ' has partial views (such as tables of items, and a modal dialogue drop down
    '  filter list) which require different bits of data. This solution is to
    ' pass down an instance of this class (with a core set of data) filled out
    ' as required by the controller calling the shared partial view, and then
    ' have this data access layer responsible for providing the results from these queryable
    ' objects as needed.

    ' Pros: all data needed to build forms and tables is available in core methods
    ' Cons: Any change which especially in terms of search filter has to be written into
    ' this class.

    ' Result is a entire suite of functions for any Controller with filters

#Region "data fields/properties to access paginated lists and filter values"
    Private _queryableItems As IQueryable(Of GrowerPaymentIncomeLine)

    ''' <summary>
    ''' Only keeps a reference to the query. Nothing is run here, and a later call replaces the
    ''' earlier query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of GrowerPaymentIncomeLine))
        _queryableItems = queryableItems
    End Sub
    ' page list details
    Public ReadOnly Property PaginatedList As PaginatedList(Of GrowerPaymentIncomeLine)
        Get
            ' Builds a new list on every read from the query given to SetData, so SetData must
            ' run first. An unset Page is passed as 0.
            Return New PaginatedList(Of GrowerPaymentIncomeLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    ''' <summary>
    ''' Not nullable, so it is 0 until it is set.
    ''' </summary>
    Public Property PageSize As Integer

#End Region
#Region "additional fields to be used as search variables"

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    ''' <summary>
    ''' As an Integer these filter ids read 0 when never set, not Nothing.
    ''' </summary>
    <DisplayName("Grower Payment")>
    Public Property GrowerPaymentId As Integer
    <DisplayName("Product")>
    Public Property ProductId As Integer
#End Region

End Class
