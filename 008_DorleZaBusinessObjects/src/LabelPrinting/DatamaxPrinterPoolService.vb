Imports System.Collections.Concurrent
Imports System.Threading

Namespace LabelPrinting
''' <summary>
''' Keeps one open DataMaxPrinter per ip:port and reuses it across jobs. Dictionary access is not
''' synchronized in this class.
''' </summary>
Public Class DatamaxPrinterPoolService

    Dim printerCache As New Dictionary(Of String, DataMaxPrinter)

#Region "Constructors"
    ''' <summary>
    ''' Any error is swallowed so application shutdown continues, and the cache is emptied either
    ''' way.
    ''' </summary>
    Public Sub Shutdown()
        IsStopping = True
        Try
            If printerCache Is Nothing OrElse printerCache.Count = 0 Then Exit Sub
            Dim w As Stopwatch = Stopwatch.StartNew
            Dim printers As List(Of KeyValuePair(Of String, DataMaxPrinter)) = printerCache.ToList()
            ' Each Disconnect pauses 100 ms. Running them in parallel keeps the total near a
            ' single pause rather than one per printer.
            Task.WaitAll(printers.Select(Function(p) Task.Factory.StartNew(Sub() p.Value.Disconnect(), CancellationToken.None, TaskCreationOptions.None, TaskScheduler.Default)).ToArray())
            w.Stop()
        Catch ex As Exception
            'Catch all errors so shutdown of application works.
        End Try
        printerCache.Clear()
    End Sub

#End Region

#Region "Properties"

    Private Property IsStopping As Boolean = False

#End Region

#Region "Methods"
    Public Function GetPrinterStatus(ByVal ip As String, ByVal port As Integer, ByVal timeoutMS As Integer) As String
        If IsStopping Then Return String.Empty
        Dim printer As DataMaxPrinter = GetActivePrinter(ip, port)
        Return printer.GetPrinterStatus(timeoutMS)
    End Function
    Public Sub SendPrinterData(ByVal ip As String, ByVal port As Integer, ByVal data As String, ByVal logData As String)
        If IsStopping Then Exit Sub
        Dim printer As DataMaxPrinter = GetActivePrinter(ip, port)
        printer.Print(data, logData)
        'doesn't need to return a Printer result to send data, printer status handled differently.
    End Sub

    Public Sub SendPrinterData(ByVal ip As String, ByVal port As Integer, ByVal data As Byte(), ByVal logData As String)
        If IsStopping Then Exit Sub
        Dim printer As DataMaxPrinter = GetActivePrinter(ip, port)
        printer.Print(data, logData)
        'doesn't need to return a Printer result to send data, printer status handled differently.
    End Sub

    ''' <summary>
    ''' Returns the cached printer while it is still connected. Otherwise the stale entry is removed
    ''' and disconnected and a new connection is opened. If Connect throws, nothing is cached.
    ''' </summary>
    Public Function GetActivePrinter(ByVal ip As String, ByVal port As Integer) As DataMaxPrinter
        'Could be held in the printer pool waiting to be used and checked for connectivity.

        Dim printerCacheKey As String = GetPrinterCacheKey(ip, port)
        If printerCache.ContainsKey(printerCacheKey) Then
            Dim p As DataMaxPrinter = printerCache(printerCacheKey)
            If p.IsConnected Then Return p
            printerCache.Remove(printerCacheKey)
            Try
                p.Disconnect() 'Kill the connection if lost and we've found it dead before invoking some poor operation on it.
            Catch ex As Exception

            End Try
            p = Nothing
        End If

        Dim printer As New DataMaxPrinter(ip, port)
        printer.Connect()
        printerCache.Add(printerCacheKey, printer)
        Return printer

    End Function

    Private Shared Function GetPrinterCacheKey(ByVal ip As String, ByVal port As Integer) As String
        ' Key has the form "host:9100", so the same host on another port gets its own connection.
        Return String.Format("{0}:{1}", ip, port)
    End Function

#End Region


End Class
End Namespace
