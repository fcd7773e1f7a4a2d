' Holds the state of a packrun list screen: the query of packruns to show, the requested page and
' page size, and a set of filter selections. A caller must pass the query to SetData before
' reading PaginatedList, which builds a page object from that query, the page number and PageSize.
' The filter IDs and HideDeleted are only stored here and are never applied to the query, so they
' change the listed packruns only if the caller builds them into the query it passes to SetData.
' The DisplayName and UIHint attributes supply labels and an editor hint for UI code that reads
' data annotations.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunIndexData
#Region "Constructors"
    ''' <summary>
    ''' The constructor sets nothing, so every field starts at its type default: Page is Nothing,
    ''' PageSize and every ID are 0, HideDeleted is False, and no query is held.
    ''' </summary>
    Public Sub New()
        

    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' This field is set only through SetData and stays Nothing until that call; PaginatedList
    ''' passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Packrun)
    ''' <summary>
    ''' Each call replaces any earlier query, and later reads of PaginatedList use the new one.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of Packrun))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' The result is not cached: each read builds a new PaginatedList from the current query, Page
    ''' and PageSize. Changing Page or PageSize between two reads therefore changes what the next
    ''' read returns.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of Packrun)
        Get
            ' GetValueOrDefault turns a missing page into 0: Page = Nothing passes 0, while Page =
            ' 3 passes 3. PageSize is passed as stored, so it is 0 if it was never set.
            Return New PaginatedList(Of Packrun)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    ''' <summary>
    ''' This field is nullable, so "no page requested" stays distinct from an explicit page number
    ''' until PaginatedList collapses it to 0.
    ''' </summary>
    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' No check is made here, so any integer, including zero or a negative number, is stored and
    ''' forwarded to PaginatedList.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' DisplayName gives the label "Hide Deleted", and UIHint names a "CheckBox" editor template.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Each filter ID from here on is a non-nullable Integer, so an unselected filter reads as 0
    ''' and cannot be told apart from a real ID of 0. Their attributes supply only label text.
    ''' </summary>
    Private _plantingId As Integer
    <DisplayName("Planting")>
    Public Property PlantingId As Integer
        Get
            Return _plantingId
        End Get
        Set(value As Integer)
            _plantingId = value
        End Set
    End Property

    Private _batchId As Integer
    <DisplayName("Batch")>
    Public Property BatchId As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property

    Private _facilityId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    Private _packrunGroupId As Integer
    <DisplayName("Group")>
    Public Property PackrunGroupId As Integer
        Get
            Return _packrunGroupId
        End Get
        Set(value As Integer)
            _packrunGroupId = value
        End Set
    End Property

    Private _packrunTypeId As Integer
    <DisplayName("Type")>
    Public Property PackrunTypeId As Integer
        Get
            Return _packrunTypeId
        End Get
        Set(value As Integer)
            _packrunTypeId = value
        End Set
    End Property

    Private _productOwnerId As Integer
    <DisplayName("Product Owner")>
    Public Property ProductOwnerId As Integer
        Get
            Return _productOwnerId
        End Get
        Set(value As Integer)
            _productOwnerId = value
        End Set
    End Property

    Private _packrunStatusId As Integer
    <DisplayName("Status")>
    Public Property PackrunStatusId As Integer
        Get
            Return _packrunStatusId
        End Get
        Set(value As Integer)
            _packrunStatusId = value
        End Set
    End Property

    Private _paymentRunId As Integer
    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer
        Get
            Return _paymentRunId
        End Get
        Set(value As Integer)
            _paymentRunId = value
        End Set
    End Property

    Private _customerGroupId As Integer
    <DisplayName("Customer Group")>
    Public Property CustomerGroupId As Integer
        Get
            Return _customerGroupId
        End Get
        Set(value As Integer)
            _customerGroupId = value
        End Set
    End Property

    Private _packrunChargeTypeId As Integer
    <DisplayName("Charge Type")>
    Public Property PackrunChargeTypeId As Integer
        Get
            Return _packrunChargeTypeId
        End Get
        Set(value As Integer)
            _packrunChargeTypeId = value
        End Set
    End Property

    Private _orderId As Integer
    <DisplayName("Order")>
    Public Property OrderId As Integer
        Get
            Return _orderId
        End Get
        Set(value As Integer)
            _orderId = value
        End Set
    End Property

    Private _marketId As Integer
    <DisplayName("Market")>
    Public Property MarketId As Integer
        Get
            Return _marketId
        End Get
        Set(value As Integer)
            _marketId = value
        End Set
    End Property

    Private _productionPlanId As Integer
    <DisplayName("Production Plan")>
    Public Property ProductionPlanId As Integer
        Get
            Return _productionPlanId
        End Get
        Set(value As Integer)
            _productionPlanId = value
        End Set
    End Property

    Private _reworkPackrunTemplateId As Integer
    <DisplayName("Rework Template")>
    Public Property ReworkPackrunTemplateId As Integer
        Get
            Return _reworkPackrunTemplateId
        End Get
        Set(value As Integer)
            _reworkPackrunTemplateId = value
        End Set
    End Property

    Private _packingAttributeId As Integer
    <DisplayName("Packing Attribute")>
    Public Property PackingAttributeId As Integer
        Get
            Return _packingAttributeId
        End Get
        Set(value As Integer)
            _packingAttributeId = value
        End Set
    End Property

    Private _packrunPaymentTypeId As Integer
    <DisplayName("Payment Type")>
    Public Property PackrunPaymentTypeId As Integer
        Get
            Return _packrunPaymentTypeId
        End Get
        Set(value As Integer)
            _packrunPaymentTypeId = value
        End Set
    End Property

    Private _plantingSeasonId As Integer
    <DisplayName("Planting Season")>
    Public Property PlantingSeasonId As Integer
        Get
            Return _plantingSeasonId
        End Get
        Set(value As Integer)
            _plantingSeasonId = value
        End Set
    End Property

    ''' <summary>
    ''' This is the last filter ID. Like the others, it is held for the screen and is not used by
    ''' PaginatedList.
    ''' </summary>
    Private _supervisorAppUserId As Integer
    <DisplayName("Supervisor")>
    Public Property SupervisorAppUserId As Integer
        Get
            Return _supervisorAppUserId
        End Get
        Set(value As Integer)
            _supervisorAppUserId = value
        End Set
    End Property

#End Region



End Class
