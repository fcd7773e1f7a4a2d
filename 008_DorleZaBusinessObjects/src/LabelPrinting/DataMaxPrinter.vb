Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Torvovia.Interfaces

Namespace LabelPrinting
''' <summary>
''' Datamax printer driven over TCP, with text encoded in IBM code page 850. Adds label sends and
''' status polling.
''' </summary>
Public Class DataMaxPrinter
    Inherits BaseTcpPrinter

#Region "String Constants"

    ''' <summary>
    ''' Status poll command: SOH, "A", carriage return.
    ''' </summary>
    Public Const DATAMAX_POLL_COMMAND As String = ChrW(1) & "A" & ChrW(13)

#End Region

#Region "Numeric Constants"
    Private Const CODE_PAGE_IBM850 As Integer = 850

#End Region
#Region "TimeOut Constants"

#End Region
#Region "Msg Constants"

#End Region

    Public Sub New(ByVal ip As String, ByVal port As Integer)
        MyBase.New(ip, port, GetTextEncoding())
        ' Default timeout in ms, used for sends and for the status poll made on connect.
        Me.PrintTimeout = 500
    End Sub

    ''' <summary>
    ''' NoDelay turns off Nagle batching so short commands go out at once. A status poll is then
    ''' sent and its reply is discarded.
    ''' </summary>
    Public Overloads Overrides Sub Connect(ByVal connectTimeOutMs As Integer)
        MyBase.Connect(connectTimeOutMs)
        If Not Me.IsConnected Then Exit Sub
        Me.Client.NoDelay = True
        Me.GetPrinterStatus(PrintTimeout)
    End Sub

#Region "Properties"

    Public Property PrintTimeout As Integer

#End Region

#Region "Methods"

    Public Overridable Sub Print(ByVal data As String, ByVal logData As String)
        MyBase.Send(data, PrintTimeout)
    End Sub

    Public Overridable Sub Print(ByVal data As Byte(), ByVal logData As String)
        MyBase.Send(data, PrintTimeout)
    End Sub

    ''' <summary>
    ''' One connection carries all items, sent in order. If Connect or a send throws, Disconnect is
    ''' still called.
    ''' </summary>
    Shared Sub PrintBatch(ByVal ip As String, ByVal port As Integer, ByVal data As IList(Of String), ByVal logData As String)
        Dim printer As New DataMaxPrinter(ip, port)
        Try
            printer.Connect()
            For Each d As String In data
                printer.Print(d, logData)
            Next
        Finally
            printer.Disconnect()
        End Try
        printer = Nothing
    End Sub
    Shared Sub PrintBatch(ByVal ip As String, ByVal port As Integer, ByVal data As IList(Of Byte()), ByVal logData As String)
        Dim printer As New DataMaxPrinter(ip, port)
        Try
            printer.Connect()
            For Each d As Byte() In data
                printer.Print(d, logData)
            Next
        Finally
            printer.Disconnect()
        End Try
        printer = Nothing
    End Sub

    ''' <summary>
    ''' Seems we're not getting a response to this and I can't seem to put the printer into debug mode??
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetPrinterStatus(ByVal timeoutMs As Integer) As String
        If Not Me.IsConnected Then Throw New ApplicationException("Printer is not connected, call Connect before asking for Printer Status.")
        Return TrimPrinterStatus(Me.SendWithResponse(DATAMAX_POLL_COMMAND, timeoutMs))
    End Function
#End Region

#Region "Class Methods"

    Private Const PRINTER_OK_STATUS As String = "NNNNNNNN"
    ''' <summary>
    ''' The status is a string of Y/N flags, and the position of the first Y gives the condition.
    ''' With ignorePrinterImaging, a first Y at position 0 (busy imaging) still counts as OK. So
    ''' "YNNNNNNN" passes and "NYNNNNNN" does not. Only the first Y is checked, so "YYNNNNNN" also
    ''' passes.
    ''' </summary>
    Shared Function IsPrinterStatusOK(ByVal printerStatus As String, ByVal ignorePrinterImaging As Boolean) As Boolean
        Dim yIndex As Integer = IndexOfY(printerStatus)
        If ignorePrinterImaging Then 'Ignore if the printer is just busy imaging a label.
            Return (yIndex <= 0)
        Else
            Return (yIndex = -1)
        End If
    End Function
    ''' <summary>
    ''' Keeps the last non-empty CR-separated line, cut to 8 characters. For example,
    ''' "abc\rNNNNNNNN\r" gives "NNNNNNNN". Null or empty input gives "".
    ''' </summary>
    Shared Function TrimPrinterStatus(ByVal origStatus As String) As String
        If String.IsNullOrEmpty(origStatus) Then Return String.Empty
        Dim respArray As String() = Split(origStatus, Chr(13))
        If respArray.Length > 0 Then
            For Each s As String In respArray
                If Not String.IsNullOrEmpty(s) Then origStatus = s
            Next
        End If
        Return Left(origStatus, PRINTER_OK_STATUS.Length)
    End Function

    ''' <summary>
    ''' One message per Y, joined with CRLF. "NYYNNNNN" gives the out-of-paper and ribbon-fault
    ''' messages.
    ''' </summary>
    Shared Function PrinterStatusToMessage(ByVal printerStatus As String) As String
        If String.IsNullOrEmpty(printerStatus) Then Return "Printer Returned No Status"
        Dim yIndex As Integer = printerStatus.IndexOf("Y")
        If yIndex < 0 Then Return GetPrinterStatusYIndexMessage(yIndex)
        Dim messages As New List(Of String)
        Do
            messages.Add(GetPrinterStatusYIndexMessage(yIndex))
            yIndex = printerStatus.IndexOf("Y", yIndex + 1)
        Loop While yIndex >= 0

        Return String.Join(vbCrLf, messages)
    End Function

    ''' <summary>
    ''' Index -1 means no Y was found. Positions past 7 map to the unknown message.
    ''' </summary>
    Private Shared Function GetPrinterStatusYIndexMessage(ByVal yIndex As Integer) As String
        'ERROR|You can append Y after the nth responses 0: Busy Imaging, 1: Out of Paper, 2: Ribbon Fault, 3: Busy Printing, 4, Busy Printing, 5: Paused ,6: label presented 7: rewinder error
        Select Case yIndex
            Case -1
                Return "OK" 'No error (no Y in the status)
            Case 0
                Return "Printer Busy Imaging" '1st response, Y at pos 1
            Case 1
                Return "Printer out of paper" '2nd, Y at pos 2
            Case 2
                Return "Printer Ribbon Fault" '3rd, Y at pos 3
            Case 3
                Return "Printer Busy Printing1" '4th, Y at pos 4
            Case 4
                Return "Printer Busy Printing2" '5th, Y at pos 5
            Case 5
                Return "Printer Paused"
            Case 6
                Return "Printer Label Presented"
            Case 7
                Return "Printer Rewinder Fault"
            Case Else
                Return "Unknown Printer Status"
        End Select
    End Function


    Private Shared Function IndexOfY(ByVal printerStatus As String) As Integer
        If String.IsNullOrEmpty(printerStatus) Then Return -1
        Return printerStatus.IndexOf("Y")
    End Function

    Shared Function GetTextEncoding() As System.Text.Encoding
        Return Encoding.GetEncoding(CODE_PAGE_IBM850)
    End Function

#End Region

End Class

End Namespace
