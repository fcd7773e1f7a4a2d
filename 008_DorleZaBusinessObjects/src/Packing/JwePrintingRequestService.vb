' Turns text requests received by the base TCP listener into label print events. Each received
' read is decoded as UTF-8, trimmed, stripped of a leading "?" and split on the broken-bar
' delimiter into at least three fields. The drop code field is resolved to a printing station
' through the area cache. That station's printer is then polled, either directly or through a
' shared printer pool. Only after a successful poll is LabelRequested raised, once per label copy.
' Parse, lookup and poll failures are logged and reported through LabelRequestException rather
' than thrown back into the socket callback.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports DorleZa.Models

Namespace Packing
Public Class JwePrintingRequestService
    Inherits BaseTcpListenerPrintingRequestService
    Implements IPrintingRequestService


    Private ReadOnly _packrunId As Integer

    Public ReadOnly Property PackrunId As Integer Implements IPrintingRequestService.PackrunId
        Get
            Return _packrunId
        End Get
    End Property

    Private ReadOnly _sysArgs As ISystemArguments

    Private ReadOnly _graderId As Integer
    ''' <summary>
    ''' Copies per label for button values 2 and 5; a value of zero or less makes the print loop run
    ''' no times, so no label is requested.
    ''' </summary>
    Private ReadOnly _multiLabelCount As Integer
    ''' <summary>
    ''' Template id used instead of 1 for button values 3 and 6.
    ''' </summary>
    Private ReadOnly _specialLabelFormat As Integer

    Private ReadOnly _printingService As IPrintingService
    Private ReadOnly _useWindowsPrinters As Boolean
    ''' <summary>
    ''' Read from the station cache at construction; it chooses the pooled-connection path for both
    ''' the status poll and CreatePrintingService.
    ''' </summary>
    Private ReadOnly _useKeepConnectionPrintingService As Boolean
    Private ReadOnly _templateLabelService As TemplateLabelService
    ''' <summary>
    ''' Created only when keeping connections, so it stays Nothing otherwise and is only touched
    ''' inside those branches.
    ''' </summary>
    Private _printerPoolService As LabelPrinting.DatamaxPrinterPoolService
    Private ReadOnly _useReceiveBuffer As Boolean
    ''' <summary>
    ''' Used to decode incoming bytes; UTF-8 keeps the two-byte broken-bar delimiter together as one
    ''' character.
    ''' </summary>
    Private ReadOnly _textEncoding As Encoding
    Private ReadOnly _printingStationAreaCache As IPrintingStationAreaCacheLookupService
    Public ReadOnly Property PrintingStationAreaCacheService As IPrintingStationAreaCacheLookupService
        Get
            Return _printingStationAreaCache
        End Get
    End Property

    Public Event LabelRequested(sender As Object, e As LabelRequestedEventArgs) Implements IPrintingRequestService.LabelRequested
    Public Event ConnectionStateChanged(sender As Object, state As ConnectionState) Implements IPrintingRequestService.ConnectionStateChanged
    Public Event LabelRequestException(sender As Object, ex As Exception) Implements IPrintingRequestService.LabelRequestException

    ''' <summary>
    ''' The base listener parses ListenIP and rejects an empty IP or a port of zero or less only
    ''' when listening starts. templateLabelService must be a TemplateLabelService or the CType cast
    ''' throws, and printingStationCache must not be Nothing because its StayConnectedToPrinters
    ''' flag is read here.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, packrunId As Integer, graderId As Integer, ipAddres As String, port As Integer, printingService As IPrintingService, templateLabelService As ITemplateLabelService, printingStationCache As PrintingStationAreaCacheService, labelCount As Integer, specialLabelFormat As Integer)
        
        _sysArgs = sysArgs
        _packrunId = packrunId
        _graderId = graderId
        Me.ListenIP = ipAddres
        Me.ListenPort = port
        _printingService = printingService
        _textEncoding = Encoding.UTF8
        _printingStationAreaCache = printingStationCache
        _multiLabelCount = labelCount
        _specialLabelFormat = specialLabelFormat
        _useReceiveBuffer = False

        _useWindowsPrinters = False
        _useKeepConnectionPrintingService = printingStationCache.StayConnectedToPrinters
        _templateLabelService = CType(templateLabelService, TemplateLabelService)
        If _useKeepConnectionPrintingService Then
            _printerPoolService = New LabelPrinting.DatamaxPrinterPoolService()
        End If
    End Sub


    ''' <summary>
    ''' The base StartListener clears the stop flag first, so listening can start again after
    ''' StopListening.
    ''' </summary>
    Public Sub StartListening() Implements IPrintingRequestService.StartListening
        MyBase.StartListener()
    End Sub

    Public Sub StopListening() Implements IPrintingRequestService.StopListening
        StopListener()
    End Sub

    Public Sub NotifyLabelRequestedFailed(sender As Object, e As LabelRequestedEventArgs) Implements IPrintingRequestService.NotifyLabelRequestedFailed

    End Sub

    ''' <summary>
    ''' The base class calls this with Open after the listener starts and Closed after it stops;
    ''' this override takes no action on the state.
    ''' </summary>
    Protected Overrides Sub OnConnectionStateChanged(state As ConnectionState)

    End Sub

    ''' <summary>
    ''' Result of mapping a button value: how many LabelRequested events to raise and which template
    ''' id they carry.
    ''' </summary>
    Private Structure LabelFormatInfo
        Public Property LabelCount As Integer
        Public Property LabelFormat As Integer
    End Structure

    ''' <summary>
    ''' Field separator for incoming requests; it is the broken bar, not the ASCII pipe of the next
    ''' constant.
    ''' </summary>
    Public Const MESSAGE_PARAM_DELIMITER As Char = "¦"c
    Public Const MESSAGE_PARAM_DELIMITER_NAD As Char = "|"c
    ''' <summary>
    ''' Used both as the printer status timeout and as the pause before the single retry after a
    ''' thrown poll error.
    ''' </summary>
    Private Const POLL_PRINTER_TIMEOUT_MS As Integer = 400

    ''' <summary>
    ''' Field positions in a split request; ProcessReceivedData needs at least these three.
    ''' </summary>
    Private Enum IncomingRequestValueIndex
        GraderId = 0
        DropCode = 1
        Value = 2
    End Enum

    ''' <summary>
    ''' The base listener closes each accepted socket after one read of up to 1024 bytes, so a whole
    ''' request must arrive in that single read to be parsed here.
    ''' </summary>
    Protected Overrides Sub OnReceivedData(data() As Byte, bytesRead As Integer)
        If bytesRead <> 0 Then
            Dim receivedText As String = Me._textEncoding.GetString(data, 0, bytesRead)
            If Not String.IsNullOrEmpty(receivedText) Then
                receivedText = CleanIncomingMessage(receivedText)
                ProcessReceivedData(receivedText, Now)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: " ?1¦D05¦2" plus a trailing CR LF trims to "?1¦D05¦2", and losing the first "?"
    ''' gives "1¦D05¦2". Only one leading "?" is removed, and whitespace inside the message stays.
    ''' </summary>
    Private Shared Function CleanIncomingMessage(requestData As String) As String
        If String.IsNullOrEmpty(requestData) Then
            Return String.Empty
        End If
        requestData = requestData.Trim()
        If requestData.StartsWith("?") Then
            requestData = requestData.Substring(1)
        End If
        Return requestData
    End Function

    ''' <summary>
    ''' Because the constructor sets _useWindowsPrinters to False, the keep-connection flag decides
    ''' the result. With the flag set, a pooled service is created that shares _printerPoolService.
    ''' Without it, a new stand-alone JwePrintingService is created on each call.
    ''' </summary>
    Public Function CreatePrintingService() As IPrintingService Implements IPrintingRequestService.CreatePrintingService

        If _useWindowsPrinters Then
            Return _printingService
        End If

        If _useKeepConnectionPrintingService Then
            Return New LabelPrinting.JweKeepConnectionPrintingService(_templateLabelService, _printerPoolService)
        End If

        Return New LabelPrinting.JwePrintingService(_templateLabelService, False, 0)
    End Function

    Private Sub ProcessReceivedData(incomingData As String, requestTime As Date)
        ' Split keeps empty fields, so "1¦¦2" still gives three parts and passes the length check
        ' with an empty drop code.
        Dim requestSplit As String() = incomingData.Split(MESSAGE_PARAM_DELIMITER)

        ' Split does not return Nothing; the real guard is fewer than three fields, which is
        ' reported and dropped before any printer poll.
        If requestSplit Is Nothing OrElse requestSplit.Length() < 3 Then
            Dim errMessage As String = $"Error processing received data, unexpexted data received: {incomingData}"
            TcpIpPrintLogger.LogMessage(_sysArgs, $"ProcessReceivedData (JWE) - {errMessage}", TcpIpPrintLogger.MessageType.ErrorMessage)
            RaiseEvent LabelRequestException(Me, New ApplicationException(errMessage))
            Return
        End If

        Try
            Dim newItem As LblDataTcpIp = New LblDataTcpIp(_graderId) With {
                .CreatedDateTime = requestTime,
                .ItemData = requestSplit.ToList()
            }
            ' The drop code text maps to a station area id, and that id to the cached station
            ' holding the printer IP and port.
            Dim dropId As Integer = _printingStationAreaCache.GetPrintingStationAreaIdFromName(newItem.DropCode)

            Dim stationInfo As IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem = _printingStationAreaCache.GetPrintingStationAreaCacheItem(dropId)

            Dim pollError As String = String.Empty
            ' A failed poll has already been logged and reported by PollPrinterBeforePrint, so
            ' here the request is just dropped and no label is requested.
            If PollPrinterBeforePrint(stationInfo, pollError).Result <> IMethodResult.MethodResultStatus.Successful Then
                Return
            End If

            ' Example: value "5" with a multi-label count of 3 gives three LabelRequested events,
            ' each with template 1, the drop id, the raw second field as drop code and the same
            ' request item.
            Dim labelInfo As LabelFormatInfo = GetLabelFormatInfo(newItem)
            For printCount As Integer = 1 To labelInfo.LabelCount
                Dim printReq As New LabelRequestedEventArgs(dropId, requestSplit(1), labelInfo.LabelFormat, newItem)
                RaiseEvent LabelRequested(Me, printReq)
            Next
        Catch ex As Exception
            ' Lookup, parse and handler exceptions end here, including the ArgumentNullException
            ' for a missing button value; labels already raised in the loop are not undone.
            Dim errMessage As String = $"Error processing received data: {ex.Message}"
            TcpIpPrintLogger.LogMessage(_sysArgs, $"ProcessReceivedData (JWE) - {errMessage}", TcpIpPrintLogger.MessageType.ErrorMessage)
            RaiseEvent LabelRequestException(Me, ex)
        End Try
    End Sub


    Private Function GetLabelFormatInfo(requestData As LblDataTcpIp) As LabelFormatInfo
        ' The exception thrown here is caught and reported by ProcessReceivedData.
        If String.IsNullOrEmpty(requestData.Value) Then
            Throw New ArgumentNullException($"Drop {requestData.DropCode} : Bad Request, Button Value was not supplied")
        End If

        Dim labelInfo As New LabelFormatInfo With {
            .LabelFormat = 1, ' Defined in 2024 label studio files
            .LabelCount = 1
        }

        ' JWE changes as they can only push one button code.
        ' LabelFormat stays 1 where Primary Button is Green 1 and Secondary is RED any we programmed the 2 as Multi of 2,3  and secondary 5,6 
        ' Primary label should always be printed RED 1
        ' Secondary label should always be green for reference.

        Select Case requestData.Value
            ' These keep the defaults: one copy of template 1.
            Case "1", "4"
                labelInfo.LabelFormat = 1   'Single Print Only
            Case "2", "5"
                'This is a change to print mutilple copies of a label
                labelInfo.LabelCount = _multiLabelCount    ' Note Both Primary and Secondary Button for 2 And 5 with etc
            Case "3", "6"
                'Case For JWE to is to change Primary to 1 Secondary to form other that what is default
                labelInfo.LabelFormat = _specialLabelFormat
            ' Any other value also falls back to one copy of template 1.
            Case Else
        End Select

        Return labelInfo
    End Function

    Private Function PollPrinterBeforePrint(stationInfo As IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem, ByRef rawPrinterStatus As String) As Torvovia.Interfaces.IMethodResult
        Return PollPrinterBeforePrint(stationInfo, rawPrinterStatus, 0)
    End Function

    ''' <summary>
    ''' Makes at most two attempts. A failed status that carries an exception is retried once at
    ''' once, and a thrown exception is retried once after a 400 ms pause. A failed status with no
    ''' exception, or any second failure, is logged, reported through LabelRequestException and
    ''' returned so the caller skips printing.
    ''' </summary>
    Private Function PollPrinterBeforePrint(stationInfo As IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem, ByRef rawPrinterStatus As String, retryCount As Integer) As Torvovia.Interfaces.IMethodResult
        Try
            Dim statusRet As IMethodResult
            If _useKeepConnectionPrintingService Then
                ' Keep-connection mode polls through the pooled printer for this IP and port
                ' instead of opening a new connection.
                statusRet = LabelPrinting.JwePrintingService.GetPrinterStatus(_printerPoolService.GetActivePrinter(stationInfo.IpAddress, stationInfo.Port), POLL_PRINTER_TIMEOUT_MS, False, rawPrinterStatus)
            Else
                statusRet = LabelPrinting.JwePrintingService.GetPrinterStatus(stationInfo.IpAddress, stationInfo.Port, POLL_PRINTER_TIMEOUT_MS, False, rawPrinterStatus)
            End If
            If statusRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                If statusRet.Exception IsNot Nothing AndAlso retryCount = 0 Then
                    Return PollPrinterBeforePrint(stationInfo, rawPrinterStatus, retryCount + 1)
                Else
                    ' Drop name and printer IP are added to the message so the log identifies the
                    ' station.
                    statusRet.ErrorMessage = $"Drop {stationInfo.PrintingStationAreaName} print IP {stationInfo.IpAddress} PollPrinterBeforePrint Failed: {statusRet.ErrorMessage}"
                    TcpIpPrintLogger.LogMessage(_sysArgs, $"PollPrinterBeforePrint (JWE) - {statusRet.ErrorMessage}", TcpIpPrintLogger.MessageType.ErrorMessage)
                    RaiseEvent LabelRequestException(Me, New ApplicationException(statusRet.ErrorMessage))
                End If
            End If
            Return statusRet
        Catch ex As Exception
            If retryCount = 0 Then
                'In the event that out listening tcp socket attacks the printer at the sme time the print is being generated in Datamax by 400MS
                Threading.Thread.Sleep(POLL_PRINTER_TIMEOUT_MS)
                Return PollPrinterBeforePrint(stationInfo, rawPrinterStatus, retryCount + 1)
            End If
            Dim errMessage As String = $"Error polling printer {stationInfo.IpAddress} on drop {stationInfo.PrintingStationAreaName}: {ex.Message}"
            TcpIpPrintLogger.LogMessage(_sysArgs, $"PollPrinterBeforePrint (JWE) - {errMessage}", TcpIpPrintLogger.MessageType.ErrorMessage)
            RaiseEvent LabelRequestException(Me, New ApplicationException(errMessage))
            ' The exception is returned as a MethodResult; the caller goes on to print only when
            ' the result is Successful.
            Return New MethodResult(ex)
        End Try
    End Function

End Class
End Namespace
