' Implements IPrintingService by opening a new printer connection for each label instead of
' keeping one open. Each filled label is followed by the status poll command on that connection,
' and the connection is then closed. The shared GetPrinterStatus overloads poll a printer and map
' its reply to a MethodResult of SUCCESS, WARNING or an exception result. GetLabelPrintLogData
' builds a log tag from TCP print job data, and the batch, bin card, pallet card and multi-grower
' methods throw NotImplementedException.
Imports DorleZa.BusinessObjects.Packing
Imports PrintingStationAreaCacheItem = DorleZa.BusinessObjects.Packing.IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem
Imports DorleZa.Interfaces.Enumerators
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace LabelPrinting
Public Class JwePrintingService
    Implements IPrintingService

    Private Const PRINTER_RETRY_COUNT As Integer = 3

    Public Sub New(ByVal templateService As ITemplateLabelService, ByVal useSendBuffer As Boolean, ByVal sendDelayMs As Integer)
        If templateService Is Nothing Then Throw New ArgumentNullException("templateService")
        Me.TemplateService = templateService
    End Sub

    Public Property TemplateService As ITemplateLabelService
    Public ReadOnly Property ID As IPrintingService.PrintingServiceID Implements IPrintingService.ID
        Get
            Return IPrintingService.PrintingServiceID.DATAMAX_TEMPLATE
        End Get
    End Property
    Private Property PrintingEncoding As System.Text.Encoding = System.Text.Encoding.ASCII

#Region "Methods"

    Public Sub PrintBatchLabels(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal labels As List(Of ILabelData), ByVal labelPrinterSettings As LabelPrinterSettings) Implements IPrintingService.PrintBatchLabels
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' DataMaxPrinter.PrintBatch connects, writes the label and then the poll command over one
    ''' connection, and disconnects in a Finally block. Its Connect also polls status once when it
    ''' connects. The reply to the trailing poll is not read here. A connect or write failure
    ''' propagates and stops the remaining labels.
    ''' </summary>
    Public Sub PrintOnlineLabels(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal labels As List(Of ILabelData), ByVal printingStationAreaCache As PrintingStationAreaCacheItem, ByVal printJobData As ILBLData) Implements IPrintingService.PrintOnlineLabels
        For Each label As ILabelData In labels
            Dim lbl As String = JwePrintingServiceCommon.GetFilledLabelTemplate(sysArgs, label, printingStationAreaCache, printJobData, Me.TemplateService)
            Dim pData() As String = {lbl, DataMaxPrinter.DATAMAX_POLL_COMMAND}
            DataMaxPrinter.PrintBatch(printingStationAreaCache.IpAddress, printingStationAreaCache.Port, pData, "")
        Next
    End Sub

    Public Sub PrintMultiGrowerNSSBinCards(ByVal labelTemplateID As FixedLabelTemplateIndex, ByVal binNumbers As List(Of String), ByVal nssLabelTypeName As String, ByVal productionFacility As String, ByVal varietyCode As String, ByVal printerJobID As Integer) Implements IPrintingService.PrintMultiGrowerNSSBinCards
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Any exception from ShutdownPrinterQueue is swallowed, so shutting down this service does not
    ''' throw.
    ''' </summary>
    Public Sub Shutdown() Implements IPrintingService.Shutdown
        Try
            ShutdownPrinterQueue()
        Catch ex As Exception

        End Try
    End Sub

    Public Function ValidatePrinter(ByVal printJobSettingsXml As String) As IMethodResult Implements IPrintingService.ValidatePrinter
        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End Function

    ''' <summary>
    ''' Owns its connection: it connects with the default 5000 ms timeout, polls, and disconnects on
    ''' both the success path and the exception path. Failures, including a failed Connect, come
    ''' back as a MethodResult built from the exception instead of being thrown. If the failure
    ''' happens before the inner overload runs, rawPrinterStatusResponse keeps the caller's value.
    ''' </summary>
    Public Shared Function GetPrinterStatus(ByVal ip As String, ByVal port As Integer, ByVal timeoutMs As Integer, ByVal ignorePrinterImaging As Boolean, ByRef rawPrinterStatusResponse As String) As IMethodResult
        Dim p As New DataMaxPrinter(ip, port)
        Try
            p.Connect()
            Dim m As IMethodResult = GetPrinterStatus(p, timeoutMs, ignorePrinterImaging, rawPrinterStatusResponse)
            p.Disconnect()
            p = Nothing
            Return m
        Catch ex As Exception
            If p IsNot Nothing Then
                Try
                    p.Disconnect()
                Catch ex2 As Exception
                    'eat
                End Try
            End If
            p = Nothing
            Return New MethodResult(ex)
        End Try
    End Function

    Public Shared Function GetPrinterStatus(ByVal printer As DataMaxPrinter, ByVal timeoutMs As Integer, ByVal ignorePrinterImaging As Boolean, ByRef rawPrinterStatusResponse As String) As IMethodResult

        Dim s As String = printer.GetPrinterStatus(timeoutMs)
        ' Keeps the last non-empty CR-separated line, cut to 8 characters.
        ' DataMaxPrinter.GetPrinterStatus has already trimmed the reply, so this second trim
        ' leaves it unchanged.
        rawPrinterStatusResponse = DataMaxPrinter.TrimPrinterStatus(s)

        ' The checks run in order: an empty reply means no answer, then the read-error prefix,
        ' then the Y positions.
        If String.IsNullOrEmpty(rawPrinterStatusResponse) Then Return New MethodResult(IMethodResult.MethodResultStatus.WARNING, "Printer Offline?")
        ' Survives the 8-character cut: "ERROR|Connection reset" trims to "ERROR|Co", which still
        ' starts with the prefix.
        If rawPrinterStatusResponse.StartsWith("ERROR|") Then Return New MethodResult(New ApplicationException(rawPrinterStatusResponse))
        ' Example: "YNNNNNNN" has Y at index 0, so it is SUCCESS only when ignorePrinterImaging is
        ' True and otherwise WARNING "Printer Busy Imaging". "NYNNNNNN" gives WARNING "Printer out
        ' of paper", and a status with several Ys lists one message per line.
        If DataMaxPrinter.IsPrinterStatusOK(rawPrinterStatusResponse, ignorePrinterImaging) Then Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS, rawPrinterStatusResponse)
        Return New MethodResult(IMethodResult.MethodResultStatus.WARNING, DataMaxPrinter.PrinterStatusToMessage(rawPrinterStatusResponse))
    End Function

#End Region

    Private Sub ShutdownPrinterQueue()
    End Sub

    ''' <summary>
    ''' CType throws InvalidCastException for any other ILBLData type. A Nothing input passes the
    ''' cast and yields "[Drop=,ProcessTimeMs=0]".
    ''' </summary>
    Public Shared Function GetLabelPrintLogData(ByVal printJobData As ILBLData) As String
        Dim dropCode As String = String.Empty
        Dim processingTimeMs As Double
        Dim dataTcp As LblDataTcpIp = CType(printJobData, LblDataTcpIp)
        If dataTcp IsNot Nothing Then
            dropCode = dataTcp.DropCode
            processingTimeMs = dataTcp.ProcessingTimeMs
        End If

        Return String.Format("[Drop={0},ProcessTimeMs={1}]", dropCode, processingTimeMs)
    End Function


    ''' <summary>
    ''' Holds one print request: the target printer's address, the list of messages for it, and a
    ''' log tag. The values are stored exactly as given.
    ''' </summary>
    Public Class PrinterQueueMessage

        Public Sub New(ByVal ip As String, ByVal port As Integer, ByVal msgs As IList(Of String), ByVal logMessage As String)
            Me.PrinterIP = ip
            Me.PrinterPort = port
            Me.Messages = msgs
            Me.LogMessage = logMessage
        End Sub

        Public Property PrinterIP As String
        Public Property PrinterPort As Integer
        Public Property Messages As IList(Of String)
        Public Property LogMessage As String

    End Class

    Public Sub PrintBinCards(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal startTemplate As FixedLabelTemplateIndex, ByVal binCardTemplate As FixedLabelTemplateIndex, ByVal endTemplate As FixedLabelTemplateIndex, ByVal binData As DataTable, ByVal evdaniaPrinterNumber As Integer) Implements IPrintingService.PrintBinCards
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintPalletCard(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal palletCardTemplate As FixedLabelTemplate, ByVal palletCardData As DataTable, ByVal evdaniaPrinterNumber As Integer) Implements IPrintingService.PrintPalletCard
        Throw New NotImplementedException()
    End Sub
End Class
End Namespace
