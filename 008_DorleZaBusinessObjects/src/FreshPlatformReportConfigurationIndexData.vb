' Holds an unpaged query of report configurations together with paging values and search-filter
' fields, and turns the query into one page on demand. SetData supplies the query, Page and
' PageSize choose the slice, and reading PaginatedList combines them, so SetData should run before
' that read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class FreshPlatformReportConfigurationIndexData

    Private _queryableItems As IQueryable(Of FreshPlatformReportConfiguration)

    ''' <summary>
    ''' The query is stored as given, without being run or copied.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of FreshPlatformReportConfiguration))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of FreshPlatformReportConfiguration)
        Get
            ' A new PaginatedList is built on every read. A null Page becomes 0 through
            ' GetValueOrDefault, so Page Nothing with PageSize 20 passes (query, 0, 20).
            Return New Torvovia.Core.Helpers.PaginatedList(Of FreshPlatformReportConfiguration)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

#Region "Search Fields"


    ''' <summary>
    ''' These search values are only stored here, and nothing in this class applies them to the
    ''' stored query.
    ''' </summary>
    Private _hideDeleted As Boolean
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get

            Return _hideDeleted


        End Get
        Set(ByVal value As Boolean)

            _hideDeleted = value


        End Set
    End Property

    ''' <summary>
    ''' Integer ids start at 0 until they are set.
    ''' </summary>
    Private _freshPlatformReportTypeId As Integer
    <DisplayName("Fresh Platform Report Type")>
    Public Property FreshPlatformReportTypeId() As Integer
        Get
            Return _freshPlatformReportTypeId
        End Get
        Set(ByVal value As Integer)
            _freshPlatformReportTypeId = value
        End Set
    End Property

    Private _facilityid As Integer
    <DisplayName("Facilityid")>
    Public Property Facilityid() As Integer
        Get
            Return _facilityid
        End Get
        Set(ByVal value As Integer)
            _facilityid = value
        End Set
    End Property

    Private _produceId As Integer
    <DisplayName("Produce")>
    Public Property ProduceId() As Integer
        Get
            Return _produceId
        End Get
        Set(ByVal value As Integer)
            _produceId = value
        End Set
    End Property

#End Region

End Class
