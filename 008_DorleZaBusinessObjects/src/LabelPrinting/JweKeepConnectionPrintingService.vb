' Implements IPrintingService for online labels over printer connections kept open in a
' DatamaxPrinterPoolService. Each label is filled from its template and sent through the pool,
' which reuses or reopens the connection for the station's IP address and port. Shutdown passes on
' to the pool, which disconnects every cached printer and then ignores further sends. The batch,
' bin card, pallet card and multi-grower methods throw NotImplementedException, and
' ValidatePrinter always reports success.
Imports DorleZa.BusinessObjects.Packing
Imports PrintingStationAreaCacheItem = DorleZa.BusinessObjects.Packing.IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem
Imports DorleZa.Interfaces.Enumerators
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace LabelPrinting
Public Class JweKeepConnectionPrintingService
    Implements IPrintingService
    ''' <summary>
    ''' Both dependencies are required and are checked up front. The pool is kept for the life of
    ''' the service, so its connections outlive single print calls.
    ''' </summary>
    Public Sub New(ByVal templateService As ITemplateLabelService, ByVal poolService As DatamaxPrinterPoolService)
        If templateService Is Nothing Then Throw New ArgumentNullException("templateService")
        If poolService Is Nothing Then Throw New ArgumentNullException("pollService")
        Me.TemplateService = templateService
        Me.PrinterPoolService = poolService
    End Sub

#Region "Proeprties"

    Public Property TemplateService As ITemplateLabelService

    Public ReadOnly Property ID As IPrintingService.PrintingServiceID Implements IPrintingService.ID
        Get
            Return IPrintingService.PrintingServiceID.DATAMAX_TEMPLATE
        End Get
    End Property

#End Region


#Region "Methods"

    Public Sub PrintBatchLabels(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal labels As List(Of ILabelData), ByVal labelPrinterSettings As LabelPrinterSettings) Implements IPrintingService.PrintBatchLabels
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintMultiGrowerNSSBinCards(ByVal labelTemplateID As FixedLabelTemplateIndex, ByVal binNumbers As List(Of String), ByVal nssLabelTypeName As String, ByVal productionFacility As String, ByVal varietyCode As String, ByVal printerJobID As Integer) Implements IPrintingService.PrintMultiGrowerNSSBinCards
        Throw New NotImplementedException()
    End Sub

    Public Function ValidatePrinter(ByVal printJobSettingsXml As String) As IMethodResult Implements IPrintingService.ValidatePrinter
        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End Function

    Public Sub PrintErrorLabel(ByVal dropID As Integer, ByVal errorMessage As String, ByVal originalRequestData As ILBLData, ByVal printJobSettingsXml As String)
    End Sub
    ''' <summary>
    ''' Labels go out one at a time, in list order, through the pooled connection for the station. A
    ''' connect or write failure on one label propagates and the remaining labels are not sent.
    ''' Unlike JwePrintingService, no status poll command is sent after each label.
    ''' </summary>
    Public Sub PrintOnlineLabels(ByVal sysArgs As ISystemArguments, ByVal labels As List(Of ILabelData), ByVal printingStationAreaCache As PrintingStationAreaCacheItem, ByVal printJobData As ILBLData) Implements IPrintingService.PrintOnlineLabels
        For Each label As ILabelData In labels
            Dim lbl As String = JwePrintingServiceCommon.GetFilledLabelTemplate(sysArgs, label, printingStationAreaCache, printJobData, Me.TemplateService)
            PrinterPoolService.SendPrinterData(printingStationAreaCache.IpAddress, printingStationAreaCache.Port, lbl, "")
        Next
    End Sub
    ''' <summary>
    ''' Set only by the constructor and used by both printing and Shutdown.
    ''' </summary>
    Dim PrinterPoolService As DatamaxPrinterPoolService
    ''' <summary>
    ''' The pool may be shared, and shutting it down stops sends for every user of that same pool
    ''' instance.
    ''' </summary>
    Public Sub Shutdown() Implements IPrintingService.Shutdown
        PrinterPoolService.Shutdown()
    End Sub

    Public Sub PrintBinCards(ByVal sysArgs As ISystemArguments, ByVal startTemplate As FixedLabelTemplateIndex, ByVal binCardTemplate As FixedLabelTemplateIndex, ByVal endTemplate As FixedLabelTemplateIndex, ByVal binData As DataTable, ByVal evdaniaPrinterNumber As Integer) Implements IPrintingService.PrintBinCards
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintPalletCard(ByVal sysArgs As ISystemArguments, ByVal palletCardTemplate As FixedLabelTemplate, ByVal palletCardData As DataTable, ByVal evdaniaPrinterNumber As Integer) Implements IPrintingService.PrintPalletCard
        Throw New NotImplementedException()
    End Sub

#End Region

End Class
End Namespace
