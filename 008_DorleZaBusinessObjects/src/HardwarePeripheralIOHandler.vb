' Couples a comms handler that talks to a peripheral with an input handler that parses what the
' peripheral sends. When the comms handler raises DataReceived, the payload goes through
' ConsumeInput to the input handler, the parsed result is re-raised as InputConsumed, and the
' comms handler's ConnectionState is set back to Open. Both handlers must be assigned before use:
' ConnectionSettings, InitDevice, StartListening and SendMessage go straight to CommsHandler, and
' the ConsumeInput overloads go to InputHandler. StopListening, and so Dispose and Reset, swallows
' comms errors.
Imports DorleZa.Interfaces

Public Class HardwarePeripheralIOHandler
    Implements IDisposable

    Private WithEvents _inputHandler As IHardwarePeripheralInputHandler
    Public Property InputHandler As IHardwarePeripheralInputHandler
        Get
            Return _inputHandler
        End Get
        Set(value As IHardwarePeripheralInputHandler)
            _inputHandler = value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on DataReceived follows whichever handler the
    ''' property assigns and detaches from the previous one.
    ''' </summary>
    Private WithEvents _commsHandler As IHardwarePeripheralCommsHandler
    Public Property CommsHandler As IHardwarePeripheralCommsHandler
        Get
            Return _commsHandler
        End Get
        Set(value As IHardwarePeripheralCommsHandler)
            _commsHandler = value
        End Set
    End Property

    Public Property ConnectionSettings As IHardwarePeripheralCommsHandler.ConnectionSettings
        Get
            Return CommsHandler.Config
        End Get
        Set(value As IHardwarePeripheralCommsHandler.ConnectionSettings)
            CommsHandler.Config = value
        End Set
    End Property

    Public Sub InitDevice()
        CommsHandler.InitDevice()
    End Sub

    Public Sub StartListening()

        ' A ElvalinScale is refused before the comms handler is touched.
        If TypeOf InputHandler Is ElvalinScale Then Throw New Exception("Listener not supported by this scale type")
        CommsHandler.StartListening()

    End Sub

    Public Sub StopListening()

        Try

            CommsHandler.StopListening()

        Catch ex As Exception

        End Try

    End Sub

    Public Sub Reset()
        ' StopListening swallows its own errors, so Reset always reaches StartListening.
        ' StartListening still throws for an ElvalinScale, after the listener has already been
        ' stopped.
        StopListening()

        StartListening()

    End Sub

    Public Function ConsumeInput(input As String) As IHardwarePeripheralInputHandler.InputResult
        Return InputHandler.ConsumeInput(input)
    End Function

    Public Function ConsumeInput(input() As Byte) As IHardwarePeripheralInputHandler.InputResult
        Return InputHandler.ConsumeInput(input)
    End Function

    Public Event InputConsumed(inputResult As IHardwarePeripheralInputHandler.InputResult)

    ''' <summary>
    ''' An exception from the input handler or from an InputConsumed subscriber is swallowed here.
    ''' Either way, the connection state below is still set to Open.
    ''' </summary>
    Sub DataReceived(input As IHardwarePeripheralCommsHandler.DataReceivedEventArgs) Handles _commsHandler.DataReceived

        Try

            Dim inputResult As IHardwarePeripheralInputHandler.InputResult = ConsumeInput(input.Input)

            RaiseEvent InputConsumed(inputResult)


        Catch ex As Exception

        End Try

        CommsHandler.ConnectionState = ConnectionState.Open

    End Sub


    ''' <summary>
    ''' Disposing only stops listening, and any comms error raised while doing so is ignored.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose

        Me.StopListening()

    End Sub

    Public Sub SendMessage(message As String)
        CommsHandler.SendMessage(message)
    End Sub
End Class
