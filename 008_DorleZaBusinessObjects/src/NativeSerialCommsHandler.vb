' Serial comms handler built on System.IO.Ports.SerialPort. StartListening creates or reconfigures
' the port from Config through InitDevice and then opens it. After that, the port's DataReceived
' event forwards each batch of characters to this class's DataReceived event. Config must be set
' first, since InitDevice reads it. StopListening closes and disposes the port and clears the
' reference, so the next start builds a fresh one.
Imports DorleZa.Interfaces
Imports DataReceivedEventArgs = DorleZa.Interfaces.IHardwarePeripheralCommsHandler.DataReceivedEventArgs
Imports System.Diagnostics.CodeAnalysis
Imports System.Net.Sockets


Public Class NativeSerialCommsHandler
  Implements IHardwarePeripheralCommsHandler

#Region " Variables "

  Private WithEvents mSerialPort As System.IO.Ports.SerialPort

#End Region

#Region " Public Methods "

  Public Property ConnectionState As System.Data.ConnectionState _
    Implements IHardwarePeripheralCommsHandler.ConnectionState
  Public Overloads Function InitDevice() As Torvovia.Interfaces.IMethodResult _
    Implements IHardwarePeripheralCommsHandler.InitDevice
    Try
      If mSerialPort Is Nothing Then
        ' The port is only constructed on first use, with read and write buffers fixed at 999
        ' bytes.
        mSerialPort = New System.IO.Ports.SerialPort(Config.ComPort, Config.Baudrate, Config.Parity, Config.ByteSize)
        mSerialPort.ReadBufferSize = 999
        mSerialPort.WriteBufferSize = 999
      Else
        ' On an existing port only PortName is refreshed from Config. The port is closed so the
        ' name can change and is reopened only if it had been open.
        Dim wasOpen As Boolean = mSerialPort.IsOpen
        If mSerialPort.IsOpen Then
          mSerialPort.Close()
          ConnectionState = Data.ConnectionState.Closed
        End If
        mSerialPort.PortName = Config.ComPort
        If wasOpen Then
          mSerialPort.Open()
          ConnectionState = Data.ConnectionState.Open
        End If
      End If

      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      ' Failures are reported through the result rather than thrown. If construction failed,
      ' mSerialPort stays Nothing and StartListening leaves the port unopened without raising
      ' anything.
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try

  End Function
  Public Property Config As Interfaces.IHardwarePeripheralCommsHandler.ConnectionSettings _
    Implements IHardwarePeripheralCommsHandler.Config

#End Region

#Region " Events "

  Private Sub mSerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles mSerialPort.DataReceived
    ConnectionState = Data.ConnectionState.Fetching
    Dim receivedData As String = String.Empty
    ' Only Chars events are forwarded; any other event type still sets the state to Fetching but
    ' raises nothing.
    Select Case e.EventType
      Case System.IO.Ports.SerialData.Chars
        ' ReadExisting takes everything currently buffered. The appended CR LF makes each batch
        ' look terminated to input handlers that wait for CR LF before parsing.
        receivedData = mSerialPort.ReadExisting & vbCrLf
        RaiseEvent DataReceived(New DataReceivedEventArgs(System.Text.Encoding.Unicode.GetBytes(receivedData)))
    End Select
  End Sub

  ''' <summary>
  ''' Raised when data has been received on the serial port
  ''' </summary>
  ''' <param name="bytesReceived">The data received by the serial port</param>
  Public Event DataReceived(bytesReceived As DataReceivedEventArgs) _
    Implements IHardwarePeripheralCommsHandler.DataReceived


#End Region

#Region " IHardwarePeripheralCommsHandler "

  Public Sub StartListening() _
    Implements IHardwarePeripheralCommsHandler.StartListening
    InitDevice()

    If mSerialPort IsNot Nothing Then
      If mSerialPort.IsOpen = True Then
        ConnectionState = Data.ConnectionState.Open
        Exit Sub
      End If
      mSerialPort.Open()
      ConnectionState = Data.ConnectionState.Open
    End If

  End Sub

  Public Sub StopListening() _
    Implements IHardwarePeripheralCommsHandler.StopListening
    If mSerialPort IsNot Nothing Then
      If mSerialPort.IsOpen Then
        mSerialPort.Close()
        ConnectionState = Data.ConnectionState.Closed
      End If
      ' Clearing the reference makes the next InitDevice build a new port that picks up every
      ' Config value, not just the port name.
      mSerialPort.Dispose()
      mSerialPort = Nothing
    End If
  End Sub

  Public Sub SendMessage(message As String) _
    Implements Interfaces.IHardwarePeripheralCommsHandler.SendMessage
    Throw New NotImplementedException("Sending messages is not currently supported by Serial communication")
  End Sub

#End Region

End Class
