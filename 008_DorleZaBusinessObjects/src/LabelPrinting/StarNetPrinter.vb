Imports System.Threading
Imports DorleZa.BusinessObjects.LabelPrinting
Imports Torvovia.Core

Namespace LabelPrinting
''' <summary>
''' Wraps a StarNetClient and turns label data into pipe-delimited StarNet print strings.
''' </summary>
Public Class StarNetPrinter
    Private Const mDataDelimiter As String = "|"
    Private Property InitialConnectionMessage As String
    Private mStarNet As StarNetClient


    Property StarNetIP As String
    Property StarNetPort As Integer

    Property SendDelayMs As Integer


    ReadOnly Property DisplayName As String
        Get
            Return String.Format("StarNet ({0}:{1})", StarNetIP, StarNetPort)
        End Get
    End Property

    ''' <summary>
    ''' Takes an existing client without starting it. IP and port are copied from the client so
    ''' DisplayName matches it. ConnectAsync starts the client.
    ''' </summary>
    Public Sub New(ByVal client As StarNetClient, ByVal sendDelayMs As Integer)
        If client Is Nothing Then Throw New ArgumentNullException("client")
        mStarNet = client
        StarNetIP = client.ListenIP
        StarNetPort = client.ListenPort
        Me.SendDelayMs = sendDelayMs
    End Sub

    ''' <summary>
    ''' Creates its own client. In online mode it also starts connecting straight away.
    ''' </summary>
    Public Sub New(ByVal starnetIP As String, ByVal starNetPort As Integer, ByVal isOnlineMode As Boolean)
        Me.StarNetIP = starnetIP
        Me.StarNetPort = starNetPort
        InitClient(isOnlineMode)
    End Sub

    Private Sub InitClient(ByVal isOnlineMode As Boolean)
        ' An existing client is never replaced or restarted here.
        If mStarNet Is Nothing Then
            mStarNet = New StarNetClient(StarNetIP, StarNetPort, isOnlineMode)

            If isOnlineMode Then mStarNet.StartClientAsync()
        End If
    End Sub

    ''' <summary>
    ''' Calling this again while the client is already started does nothing.
    ''' </summary>
    Public Sub ConnectAsync()
        If mStarNet Is Nothing Then
            InitClient(True)
        Else
            If Not mStarNet.IsClientStarted Then
                mStarNet.StartClientAsync()
            End If
        End If
    End Sub

    Public Sub WaitUntilConnected(ByVal retryCount As Integer)
        Util.WaitUntil(Function() mStarNet.IsConnected, retryCount)
    End Sub

    Public ReadOnly Property IsConnected As Boolean
        Get
            If mStarNet Is Nothing Then
                Return False
            End If
            Return mStarNet.IsConnected
        End Get
    End Property

    Public Sub DisconnectAsync()
        If mStarNet Is Nothing Then Return
        mStarNet.StopClientAsync()
    End Sub

    Public Sub Print(ByVal values As List(Of String), ByVal dataInfo As LBLDataEvdania, ByVal sendAsync As Boolean)
        Dim singleDataString As String = CreateStringToSend(dataInfo, values)

        PrintInternal(singleDataString, sendAsync)

        ' QUESTION: Does printing to starnet happen in a separate thread? Does the print function return after sending or waiting for response from printer?
        ' ANSWER: Starnet is asynchronous socket communication, so no threads are used at this level

    End Sub

    ''' <summary>
    ''' Both send paths go through StarNetClient, which wraps the data in STX/ETX.
    ''' </summary>
    Private Sub PrintInternal(ByVal data As String, ByVal sendAsync As Boolean)
        If sendAsync Then
            mStarNet.SendDataAsync(data)
        Else
            mStarNet.SendDataNonAsync(data)
        End If

    End Sub

    ''' <summary>
    ''' Creates the string to send.
    ''' </summary>
    ''' <param name="dataInfo">The data info.</param>
    ''' <param name="values">The values.</param>
    ''' <returns></returns>
    Public Shared Function CreateStringToSend(ByVal dataInfo As LBLDataEvdania, ByVal values As List(Of String)) As String
        Return GetSendDataString(dataInfo.ItemData, values)
    End Function

    Public Sub Shutdown()

    End Sub

    ''' <summary>
    ''' Builds the first message sent after connecting: a 0|9|-1 header online or 1|9|-1 offline,
    ''' followed by the grader's drop=printer pairs. With three header items only the first three
    ''' characters of the joined header are kept, so the -1 is dropped. Online, with drops 1 and 2
    ''' on printers 12 and 13, this gives "0|9|001=12|002=13".
    ''' </summary>
    Public Shared Function GetInitialConnectionMessage(ByVal commsSettingsTable As DataTable, ByVal graderId As Integer, ByVal isOnlineMode As Boolean) As String
        Dim lbldata As New LBLDataEvdania(-1)
        If isOnlineMode Then
            lbldata.ItemData = {"0", "9", "-1"}.ToList
        Else
            lbldata.ItemData = {"1", "9", "-1"}.ToList
        End If

        Dim connectionSettings As New List(Of String)
        connectionSettings = FormatPrinterSettings(commsSettingsTable, graderId)

        ' This is possibly wrong, but If you treat this initial connection message like a print job, you get the following format when list all available printers
        ' 9|0|-1
        ' 9|1|-1

        ' This returns the following format.
        ' 40=12
        ' 41=13
        ' 42=15
        ' 43=16
        Return GetSendDataString(lbldata, connectionSettings)

    End Function
    ''' <summary>
    ''' Returns one "drop=printer" entry per row whose GraderID matches. Rows stay in table order,
    ''' and the drop code is zero-padded to three digits, e.g. drop 3 on printer 16 gives "003=16".
    ''' Needs GraderID, GraderDropCode and PrinterNumber columns. CInt throws on a DBNull GraderID.
    ''' </summary>
    Public Shared Function FormatPrinterSettings(ByVal PrinterSetup As DataTable, ByVal graderId As Integer) As List(Of String)
        Dim GraderDropCode As String = "GraderDropCode"
        Dim tmpList As New List(Of String)

        'Note that the LabelIds and LabelFormatIDs were provided to us and there are many more unused formats on the dataMax boards
        'Our actual config will only use format 9 label.

        For Each row As DataRow In PrinterSetup.Rows
            'Note, This is currently configured to have only 1 printer per grader and is currently 
            ' only called in online mode
            If CInt(row.Item("GraderID")) = graderId Then
                ' there are 3 columns : GraderID, GraderDropCode, PrinterNumber
                ' Top Drop (1), Middle Drop(2), and Bottom drop (3)
                'IMPORTANT NOTE ABOUT PRINT ORDER!! The print order, is in reverse order of the grader drop order
                'and must occur bottom drop (3), middle drop(2), then top drop(1)
                'the reason is bc each subsequent drop in the grader overlays the previous drop and the labels are slightly misaligned
                'Top drop will conceal the letters on the bottom 2 labels, etc.. So we must print bottom up, and tear them off
                ' in top down order. (the reverse of how we are forced to print them)
                tmpList.Add(String.Format("{0}={1}", CStr(row.Item(GraderDropCode)).PadLeft(3, "0"c), row.Item("PrinterNumber")))
                ' Each Drop will go to a different printer

            End If
        Next
        Return tmpList

    End Function
    Public Shared Function GetSendDataString(ByVal OriginalLBLRequest As ILBLData, ByVal LabelDataValues As List(Of String)) As String
        Return GetSendDataString(OriginalLBLRequest.ItemData, LabelDataValues)
    End Function

    ''' <summary>
    ''' Joins header items and label values with "|". Five or four items are rejoined in order.
    ''' Three items keep only the first three characters of the joined header. Any other count is
    ''' joined whole. Item(2) is read before the count check, so fewer than three items throws.
    ''' {"1","2","9","4"} with {"A","B"} gives "1|2|9|4|A|B".
    ''' </summary>
    Public Shared Function GetSendDataString(ByVal itemData As List(Of String), ByVal LabelDataValues As List(Of String)) As String
        Dim bossCommand As String = itemData.Item(2)
        Dim isToNumber As String = ""
        ' ItemData.Item(2) '<- this is always a constant 1

        Select Case itemData.Count
            Case 5
                isToNumber = String.Join(mDataDelimiter, New List(Of String)({itemData.Item(0), itemData.Item(1), bossCommand, itemData.Item(3), itemData.Item(4)}))

            Case 4
                isToNumber = String.Join(mDataDelimiter, New List(Of String)({itemData.Item(0), itemData.Item(1), bossCommand, itemData.Item(3)}))
            Case 3
                isToNumber = Mid(String.Join(mDataDelimiter, itemData.ToArray), 1, 3)
            Case Else
                isToNumber = String.Join(mDataDelimiter, itemData.ToArray)
        End Select
        ' An empty value list still leaves a trailing "|" after the header.
        Dim logdata As String = String.Join(mDataDelimiter, LabelDataValues.ToArray)
        Dim fullCommStr As String = isToNumber & mDataDelimiter & logdata
        Return fullCommStr

    End Function

    ' ItemData.Item(3) is always an empty string""
    Public Shared Function GetSendDataString(ByVal printerNumber As String, ByVal operationType As String, ByVal labelFormat As String, ByVal outputNumber As String, ByVal userParam As String, ByVal LabelDataValues As List(Of String)) As String
        ' Always a five-field header. {"2","1","9","0","x"} with {"A"} gives "2|1|9|0|x|A". Empty
        ' fields stay as empty slots between delimiters.
        Dim isToNumber As String = String.Join(mDataDelimiter, {printerNumber, operationType, labelFormat, outputNumber, userParam})
        Dim logdata As String = String.Join(mDataDelimiter, LabelDataValues.ToArray)
        Dim fullCommStr As String = isToNumber & mDataDelimiter & logdata
        Return fullCommStr
    End Function

End Class
End Namespace
