Imports System.Text
Imports System.Threading
''' <summary>
''' TCP client for the print server. Outgoing data is framed in STX/ETX as ASCII. Incoming data is
''' split into whole messages before they are raised.
''' </summary>
Public Class StarNetClient
    Inherits TcpClientBase

    Private Property IncomingBuffer As String
    Private Shared Property TextEncoding As Encoding = System.Text.Encoding.ASCII

    Private Const STARNET_CMD_LIST_PRINTERS As String = "*|9"

    Public Sub New(ByVal listenIP As String, ByVal listenPort As Integer, ByVal allowRecieve As Boolean)
        MyBase.New(listenIP, listenPort, allowRecieve)

    End Sub
    ''' <summary>
    ''' Only complete messages reach the base handler. A partial tail waits in IncomingBuffer for
    ''' the next receive.
    ''' </summary>
    Protected Overrides Sub OnRecievedData(ByVal szData As String)
        ' IncomingBuffer holds any data from previous incoming partial message
        Dim msgs = BuildDataMessageIncBuffer(IncomingBuffer, szData)
        If msgs Is Nothing OrElse msgs.Count = 0 Then Exit Sub

        ' Each message from this point should be a full message (End To end)
        For Each msg In msgs
            MyBase.OnRecievedData(msg)
        Next
    End Sub

    ''' <summary>
    ''' Parses the incoming message buffer into one or more full message codes ready for processing
    ''' </summary>
    ''' <param name="buffer"></param>
    ''' <param name="newData"></param>
    ''' <returns>Array of strings.</returns>
    ''' <remarks>This will just return null if no new complete string is available in the buffer</remarks>
    Public Shared Function BuildDataMessageIncBuffer(ByRef buffer As String, ByVal newData As String) As List(Of String)
        ' If theres no new data, then we must have run out of data earleir, don't process anything
        If String.IsNullOrEmpty(newData) Then Return Nothing

        Dim msgString As String = String.Empty
        ' No messages are in the buffer, so just assign new data to the msgstring
        If String.IsNullOrEmpty(buffer) Then
            msgString = newData
        Else
            ' buffer must hold a partial message from the last recieved data, so add new data to end of it.
            msgString = buffer & newData
            'overwrite the buffer with the new data in case there is extra data left over that is not sent yet
            buffer = String.Empty
        End If

        ' The buffer is cleared before splitting, so only the leftover from this pass is kept.
        Return SplitDataStringIntoMessages(buffer, msgString)

    End Function

    ''' <summary>
    ''' Splits the data string into messages.
    ''' This extracts every message in the data enclosed between two STX characters.
    ''' </summary>
    ''' <param name="buffer">by ref incomplete message to be stored in buffer</param>
    ''' <param name="data">The data.</param>
    ''' <returns></returns>
    Private Shared Function SplitDataStringIntoMessages(ByRef buffer As String, ByVal data As String) As List(Of String)
        If String.IsNullOrEmpty(data) Then Return Nothing

        Dim list As New List(Of String)

        ' Splits out all full messages from the message buffer and returns them as an array of full message strings
        Dim msgs = data.Split(New Char() {ChrW(2)}, System.StringSplitOptions.RemoveEmptyEntries)

        ' Reached only when data is made up solely of STX characters. Text without STX comes back
        ' as a single element and is handled in the loop below.
        If msgs Is Nothing OrElse msgs.Length = 0 Then
            ' If the received message doesn't contain STX and ETX, then there is an invalid message 
            ' OR more data is required for strnet to send an actual mesasge
            ' If theres no ETX tag in the message then it is not a fully recieved message, so store it in buffer for next datareceieved event to complete the message
            buffer = data
            Return Nothing
        End If
        ' Otherwise the message contains STX so there is part of a complete message

        For Each msg In msgs
            If Not String.IsNullOrEmpty(msg) Then
                ' STX "ok" ETX STX "par" returns ["ok"] and buffers "par". A following "t" ETX
                ' then yields "part". When several pieces lack ETX, only the last one is kept.
                If msg.EndsWith(ChrW(3)) Then
                    ' Remove the ETX character off the end
                    msg = msg.Substring(0, msg.Length - 1)
                    list.Add(msg)
                Else
                    '  part of a message recieved, so add whats remaining to the buffer
                    buffer = msg

                End If
            End If
        Next
        Return list
    End Function

#Region "Send Data Methods"
    ''' <summary>
    ''' E.g. "*|9" goes out as STX "*|9" ETX.
    ''' </summary>
    Public Shared Function WrapSendMessage(ByVal message As String) As String
        Return ChrW(2) & message & ChrW(3)
    End Function
    Public Overrides Sub SendDataAsync(ByVal data As String)
        MyBase.SendDataAsync(WrapSendMessage(data), TextEncoding)

    End Sub


    Public Sub SendRequestForPrintJobListAysnc()
        SendDataAsync(STARNET_CMD_LIST_PRINTERS)
    End Sub


    Public Overrides Sub SendDataNonAsync(ByVal data As String)
        MyBase.SendDataNonAsync(WrapSendMessage(data), TextEncoding)

    End Sub

#End Region

    ''' <summary>
    ''' Skips the first four characters of the reply. The rest is "id=description" entries split on
    ''' "|". A reply shorter than four characters throws, and so does an entry without "=" or with a
    ''' non-numeric id.
    ''' </summary>
    Public Shared Function ConvertPrinterListToTable(ByVal data As String) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Description")

        If String.IsNullOrEmpty(data) Then Return dt

        Dim words As String() = data.Substring(4).Split("|"c)

        If words Is Nothing OrElse words.Count < 1 Then Return dt

        dt.BeginLoadData()
        For Each s In words
            Dim Subwords As String() = s.Split("="c)
            dt.Rows.Add(CType(Subwords(0), Integer), Subwords(1))

        Next
        dt.EndLoadData()
        dt.AcceptChanges()

        Return dt

    End Function



#Region "Static Responses"


    'Class1 1.2.#: 6|#|#|Y|Pallet Labels are Printed
    'Class1 1.2.#: 6|#|#|N|Pallet Label Print Failed

    Public Shared Function BuildPalletisePackResponse(ByVal jobID As String, ByVal subType As String, ByVal palletNumber As String, ByVal operationWasSuccessful As Boolean, ByVal palletsPackQty As Integer, ByVal errorMessage As String) As String
        ' Success gives jobID|6|subType|pallet|Y|qty, e.g. "17|6|2|P100|Y|40". Failure puts N and
        ' the error text in the last two fields.
        If operationWasSuccessful Then
            Return String.Format("{0}|6|{1}|{2}|Y|{3}", jobID, subType, palletNumber, palletsPackQty)
        Else
            Return String.Format("{0}|6|{1}|{2}|N|{3}", jobID, subType, palletNumber, errorMessage)
        End If
    End Function
#End Region

    ''' <summary>
    ''' Opens a short-lived connection, requests the printer list and polls four times at 200 ms
    ''' (800 ms in all) for a reply. Returns an empty string if nothing arrives.
    ''' </summary>
    Public Shared Function GetPrinterListFromStarnet(ByVal ip As String, ByVal port As Integer) As String
        Dim client As New StarNetClient(ip, port, True)
        Dim buffer As String = String.Empty

        ' Keeps only the latest message received, so a later message overwrites an earlier reply.
        AddHandler client.DataReceived, Sub(sender As Object, data As String)
                                            buffer = data
                                        End Sub

        client.StartClientAsync()
        client.WaitUntilConnected(3)
        client.SendRequestForPrintJobListAysnc()
        Dim retries As Integer = 0
        Do Until Not String.IsNullOrEmpty(buffer) Or retries > 3
            retries += 1
            Thread.Sleep(200)
        Loop

        ' The client is stopped whether or not a reply arrived.
        client.StopClientAsync()
        client = Nothing

        Return buffer
    End Function

End Class
