' Gives callers one entry point to the remote service operations. It parses the URL into a Uri
' once and hands that Uri to each service wrapper it creates. Each property builds its wrapper on
' first read and returns the same instance on every later read. The wrappers store only the Uri
' and open and close their own channel on each call, so a cached wrapper holds no connection
' between calls.
Imports DorleZa.Interfaces

Public Class MultiServices

    Private _servicesUri As Uri
    Private _sohService As IFreshPackMultiSohService
    Private _summaryService As IFreshPackMultiPackSummaryService
    Private _systemService As IFreshPackMultiSystemService
    Private _autoDownloadOrdersService As IFreshPackMultiAutoDownloadOrdersService
    Private _autoStockDeletionService As IFreshPackMultiStockDeletionService
    Private _profitAndLossService As IFreshPackMultiPnlService
    Private _inwardsReceiptImportService As IInwardsReceiptImportService
    Private _instoreProductSummariesService As IFreshPackMultiInstoreProductSummariesService

    ''' <summary>
    ''' New Uri throws if servicesURL is Nothing or is not an absolute URI, so a bad address fails
    ''' here rather than on the first service call.
    ''' </summary>
    Public Sub New(servicesURL As String)
        _servicesUri = New Uri(servicesURL)
    End Sub

    ''' <summary>
    ''' First read creates the wrapper from the shared Uri and caches it in the field; every later
    ''' read returns that cached instance. The properties below follow the same pattern.
    ''' </summary>
    Public ReadOnly Property SohService() As IFreshPackMultiSohService
        Get
            If _sohService Is Nothing Then
                _sohService = New SohService(_servicesUri)
            End If
            Return _sohService
        End Get
    End Property

    Public ReadOnly Property PackSummaryService() As IFreshPackMultiPackSummaryService
        Get
            If _summaryService Is Nothing Then
                _summaryService = New PackSummaryService(_servicesUri)
            End If
            Return _summaryService
        End Get
    End Property

    Public ReadOnly Property SystemService() As IFreshPackMultiSystemService
        Get
            If _systemService Is Nothing Then
                _systemService = New SystemService(_servicesUri)
            End If
            Return _systemService
        End Get
    End Property

    Public ReadOnly Property AutoDownloadOrdersService() As IFreshPackMultiAutoDownloadOrdersService
        Get
            If _autoDownloadOrdersService Is Nothing Then
                _autoDownloadOrdersService = New AutoDownloadOrdersService(_servicesUri)
            End If
            Return _autoDownloadOrdersService
        End Get
    End Property

    ''' <summary>
    ''' The property and field use the auto-stock-deletion name, but the instance they hold is a
    ''' StockDeletionService.
    ''' </summary>
    Public ReadOnly Property AutoStockDeletionService() As IFreshPackMultiStockDeletionService
        Get
            If _autoStockDeletionService Is Nothing Then
                _autoStockDeletionService = New StockDeletionService(_servicesUri)
            End If
            Return _autoStockDeletionService
        End Get
    End Property

    Public ReadOnly Property ProfitAndLossService() As IFreshPackMultiPnlService
        Get
            If _profitAndLossService Is Nothing Then
                _profitAndLossService = New ProfitAndLossService(_servicesUri)
            End If
            Return _profitAndLossService
        End Get
    End Property

    ''' <summary>
    ''' Unlike its siblings, this name starts in lowercase; VB names are case-insensitive, so
    ''' callers can write either casing.
    ''' </summary>
    Public ReadOnly Property inwardsReceiptImportService() As IInwardsReceiptImportService
        Get
            If _inwardsReceiptImportService Is Nothing Then
                _inwardsReceiptImportService = New InwardsReceiptImportService(_servicesUri)
            End If
            Return _inwardsReceiptImportService
        End Get
    End Property

    Public ReadOnly Property InstoreProductSummariesService() As IFreshPackMultiInstoreProductSummariesService
        Get
            If _instoreProductSummariesService Is Nothing Then
                _instoreProductSummariesService = New InstoreProductSummariesService(_servicesUri)
            End If
            Return _instoreProductSummariesService
        End Get
    End Property
End Class
