''' <summary>
''' Contract for a handler that writes log messages and reports progress as a Decimal percentage
''' with a message, and exposes both callbacks as delegate properties.
''' </summary>
Public Interface IApiHandler
    Delegate Sub OnProgressChangedDelegate(ByVal percentage As Decimal, ByVal message As String)
    Delegate Sub OnMessageReceivedDelegate(ByVal message As String)
    Sub WriteToLog(ByVal message As String)
    Sub ReportProgress(ByVal percentage As Decimal, message As String)
    Property OnMessageReceived As OnMessageReceivedDelegate
    Property OnProgressChanged As OnProgressChangedDelegate
End Interface
