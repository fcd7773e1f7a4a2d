Imports DorleZa.BusinessObjects.Packing
Imports PrintingStationAreaCacheItem = DorleZa.BusinessObjects.Packing.IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem
Imports DorleZa.Interfaces.Enumerators
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace LabelPrinting
''' <summary>
''' Prints on the EvdaNia printers through the StarNet print server: each label goes out as one StarNet print
''' string (job header, then the label values) over the StarNetPrinter's connection.
''' </summary>
Public Class StarNetPrintingService
    Implements IPrintingService

    Private Const PRINTER_RETRY_COUNT As Integer = 3

    Private ReadOnly mPrinter As StarNetPrinter
    Private ReadOnly mSendAsync As Boolean

    ''' <summary>
    ''' Makes its own client for the print server at ip and port; batch printing connects it when needed.
    ''' </summary>
    Public Sub New(ByVal ip As String, ByVal port As Integer, ByVal isOnlineMode As Boolean, ByVal sendDelayMs As Integer)
        mPrinter = New StarNetPrinter(ip, port, isOnlineMode)
        mPrinter.SendDelayMs = sendDelayMs
    End Sub

    ''' <summary>
    ''' Shares an existing client; useSendBuffer sends each label asynchronously.
    ''' </summary>
    Public Sub New(ByVal client As StarNetClient, ByVal useSendBuffer As Boolean, ByVal sendDelayMs As Integer)
        mPrinter = New StarNetPrinter(client, sendDelayMs)
        mSendAsync = useSendBuffer
    End Sub

    Public ReadOnly Property ID As IPrintingService.PrintingServiceID Implements IPrintingService.ID
        Get
            Return IPrintingService.PrintingServiceID.EVDANIA
        End Get
    End Property

#Region "Methods"

    ''' <summary>
    ''' Each label is sent to the printer numbered by the settings' EvdaNiaId, in the label's template format, with
    ''' its tag values (LabelData, as the label definitions fill it) in the order they were added.
    ''' </summary>
    Public Sub PrintBatchLabels(ByVal sysArgs As ISystemArguments, ByVal labels As List(Of ILabelData), ByVal labelPrinterSettings As LabelPrinterSettings) Implements IPrintingService.PrintBatchLabels
        Connect()
        For Each label As ILabelData In labels
            PrintValues(label.LabelData.Values.ToList, CInt(labelPrinterSettings.EvdaNiaId), label.TemplateID)
        Next
    End Sub

    ''' <summary>
    ''' The request that StarNet sent (printJobData) is answered with each label's values.
    ''' </summary>
    Public Sub PrintOnlineLabels(ByVal sysArgs As ISystemArguments, ByVal labels As List(Of ILabelData), ByVal printingStationAreaCache As PrintingStationAreaCacheItem, ByVal printJobData As ILBLData) Implements IPrintingService.PrintOnlineLabels
        For Each label As ILabelData In labels
            mPrinter.Print(label.LabelData.Values.ToList, CType(printJobData, LBLDataEvdania), mSendAsync)
        Next
    End Sub

    Public Function ValidatePrinter(ByVal printJobSettingsXml As String) As IMethodResult Implements IPrintingService.ValidatePrinter
        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End Function

    ''' <summary>
    ''' Prints the start card, one bin card per row of binData and the end card; NoLabel templates are skipped.
    ''' </summary>
    Public Sub PrintBinCards(ByVal sysArgs As ISystemArguments, ByVal startTemplate As FixedLabelTemplateIndex, ByVal binCardTemplate As FixedLabelTemplateIndex, ByVal endTemplate As FixedLabelTemplateIndex, ByVal binData As DataTable, ByVal evdaniaPrinterNumber As Integer) Implements IPrintingService.PrintBinCards
        Connect()
        If startTemplate <> FixedLabelTemplateIndex.NoLabel Then PrintValues(New List(Of String), evdaniaPrinterNumber, GetEvdaniaLabelId(sysArgs, startTemplate))
        Dim binCardLabelId As Integer = GetEvdaniaLabelId(sysArgs, binCardTemplate)
        For Each row As DataRow In binData.Rows
            PrintValues(RowValues(row), evdaniaPrinterNumber, binCardLabelId)
        Next
        If endTemplate <> FixedLabelTemplateIndex.NoLabel Then PrintValues(New List(Of String), evdaniaPrinterNumber, GetEvdaniaLabelId(sysArgs, endTemplate))
    End Sub

    Public Sub PrintMultiGrowerNSSBinCards(ByVal labelTemplateID As FixedLabelTemplateIndex, ByVal binNumbers As List(Of String), ByVal nssLabelTypeName As String, ByVal productionFacility As String, ByVal varietyCode As String, ByVal printerJobID As Integer) Implements IPrintingService.PrintMultiGrowerNSSBinCards
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' One pallet card per row of palletCardData, in the template's EvdaNia label format.
    ''' </summary>
    Public Sub PrintPalletCard(ByVal sysArgs As ISystemArguments, ByVal palletCardTemplate As FixedLabelTemplate, ByVal palletCardData As DataTable, ByVal evdaniaPrinterNumber As Integer) Implements IPrintingService.PrintPalletCard
        Connect()
        For Each row As DataRow In palletCardData.Rows
            PrintValues(RowValues(row), evdaniaPrinterNumber, CInt(palletCardTemplate.EvdaniaLabelId))
        Next
    End Sub

    Public Sub Shutdown() Implements IPrintingService.Shutdown
        mPrinter.DisconnectAsync()
    End Sub

#End Region

    Private Sub Connect()
        mPrinter.ConnectAsync()
        mPrinter.WaitUntilConnected(PRINTER_RETRY_COUNT)
    End Sub

    Private Sub PrintValues(ByVal values As List(Of String), ByVal printerNumber As Integer, ByVal labelFormat As Integer)
        Dim jobData As New LBLDataEvdania(-1, LBLDataEvdania.BuildItemData(printerNumber, LBLDataEvdania.StarnetOperationType.OnlineLabel, labelFormat, String.Empty, String.Empty))
        mPrinter.Print(values, jobData, mSendAsync)
    End Sub

    Private Shared Function RowValues(ByVal row As DataRow) As List(Of String)
        Return row.ItemArray.Select(Function(v) If(IsDBNull(v), String.Empty, CStr(v))).ToList
    End Function

    Private Shared Function GetEvdaniaLabelId(ByVal sysArgs As ISystemArguments, ByVal template As FixedLabelTemplateIndex) As Integer
        Dim labelTemplate As New FixedLabelTemplate(sysArgs)
        labelTemplate.OpenRecord(CInt(template)).ThrowIfError()
        Return CInt(labelTemplate.EvdaniaLabelId)
    End Function

End Class
End Namespace
