Imports Torvovia.Interfaces

Namespace Packing
    ''' <summary>
    ''' Listens for print requests from packing lines and raises LabelRequested when they are
    ''' detected. Failures come through LabelRequestException so listeners can clean up or restart.
    ''' ConnectionStateChanged reports the new System.Data.ConnectionState. Pair StartListening with
    ''' StopListening.
    ''' </summary>
    Public Interface IPrintingRequestService

        ReadOnly Property PackrunId() As Integer

        ''' <summary>
        ''' Tells the service to start listing for labels to print.
        ''' Raises the LabelRequested event as and when print requests are detected.
        ''' </summary>
        Sub StartListening()

        ''' <summary>
        ''' Tells the service to stop listing for labels to print.
        ''' </summary>
        Sub StopListening()

        ''' <summary>
        ''' Notifies the subscribers if LabelRequest Is failed
        ''' </summary>
        Sub NotifyLabelRequestedFailed(sender As Object, e As LabelRequestedEventArgs)

        ''' <summary>
        '''Creates a printing service to receive label requests.
        ''' </summary>
        Function CreatePrintingService() As IPrintingService

        ''' <summary>
        ''' Print requests have been detected that require the printing station to print labels
        ''' </summary>
        Event LabelRequested(ByVal sender As Object, ByVal e As LabelRequestedEventArgs)


        ''' <summary>
        ''' An exception has been thrown. Allow listeners to hear about it and perform any cleanup or restarts.
        ''' </summary>
        Event LabelRequestException(ByVal sender As Object, ByVal ex As Exception)

        ''' <summary>
        ''' Connection state has changed. Let listeners know.
        ''' </summary>
        Event ConnectionStateChanged(ByVal sender As Object, ByVal state As System.Data.ConnectionState)

    End Interface
End Namespace
