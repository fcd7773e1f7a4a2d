' Serial comms handler built on the OpenNETCF Port class. StartListening runs InitDevice to create
' or reconfigure the port from Config and then opens it, throwing if the port cannot be opened.
' The port's DataReceived event forwards the raw input bytes through this class's DataReceived
' event. StopListening closes and disposes the port and clears the reference, so the next start
' rebuilds it from Config.
Imports DorleZa.Interfaces
Imports DataReceivedEventArgs = DorleZa.Interfaces.IHardwarePeripheralCommsHandler.DataReceivedEventArgs
Imports System.Diagnostics.CodeAnalysis
Imports OpenNETCF.IO.Serial
Imports System.Net.Sockets


Public Class SerialCommsHandler
  Implements IHardwarePeripheralCommsHandler

#Region " Variables "

  Private WithEvents mSerialPort As OpenNETCF.IO.Serial.Port

#End Region

#Region " Public Methods "

  Public Property ConnectionState As System.Data.ConnectionState _
    Implements IHardwarePeripheralCommsHandler.ConnectionState
  Public Overloads Function InitDevice() As Torvovia.Interfaces.IMethodResult _
    Implements IHardwarePeripheralCommsHandler.InitDevice
    Try
      ' Baud rate, byte size and parity are gathered on every call, but they only reach the port
      ' when it is first constructed.
      Dim settings As New BasicPortSettings
      settings.BaudRate = Config.Baudrate
      settings.ByteSize = Config.ByteSize
      settings.Parity = Config.Parity
      If mSerialPort Is Nothing Then
        mSerialPort = New OpenNETCF.IO.Serial.Port(Config.ComPort, settings)
      Else
        ' For an existing port only the port name changes: the port is closed first and reopened
        ' only if it was open before.
        Dim wasOpen As Boolean = mSerialPort.IsOpen
        If mSerialPort.IsOpen Then
          ' Open and Close report success as a Boolean, so the state is updated only when they
          ' return True.
          If mSerialPort.Close = True Then
            ConnectionState = Data.ConnectionState.Closed
          End If
        End If
        mSerialPort.PortName = Config.ComPort
        If wasOpen = True Then
          If mSerialPort.Open = True Then ConnectionState = Data.ConnectionState.Open
        End If
      End If

      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try

  End Function
  Public Property Config As Interfaces.IHardwarePeripheralCommsHandler.ConnectionSettings _
    Implements IHardwarePeripheralCommsHandler.Config

#End Region

#Region " Events "
  Private Sub mSerialPort_DataReceived() Handles mSerialPort.DataReceived
    ConnectionState = Data.ConnectionState.Fetching
    ' The input bytes are passed on unchanged, with no CR LF added, so a consuming handler waits
    ' for the device's own terminator.
    RaiseEvent DataReceived(New DataReceivedEventArgs(mSerialPort.Input))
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
    ' The InitDevice result is ignored. If it failed and left no port, the code falls through to
    ' the exception below.
    InitDevice()

    If mSerialPort IsNot Nothing Then
      If mSerialPort.IsOpen = True Then
        ConnectionState = Data.ConnectionState.Open
        Exit Sub
      End If
      If mSerialPort.Open = True Then
        ConnectionState = Data.ConnectionState.Open
        Exit Sub
      End If
    End If
    ' Reached when there is no port or Open returned False. The state is set to Closed before
    ' throwing so ConnectionState reflects the failure.
    ConnectionState = Data.ConnectionState.Closed
    Throw New ApplicationException("Unable to open COM Port: " & Config.ComPort)

  End Sub

  Public Sub StopListening() _
    Implements IHardwarePeripheralCommsHandler.StopListening
    If mSerialPort IsNot Nothing Then
      If mSerialPort.IsOpen Then
        If mSerialPort.Close() = True Then
          ConnectionState = Data.ConnectionState.Closed
        End If

      End If
      ' The port is disposed even when Close reported failure, and the reference is cleared.
      mSerialPort.Dispose()
      mSerialPort = Nothing
    End If
  End Sub

  Public Sub SendMessage(message As String) _
    Implements Interfaces.IHardwarePeripheralCommsHandler.SendMessage
    ' Callers using serial communication get NotImplementedException for any message.
    Throw New NotImplementedException("Sending messages is not currently supported by Serial communication")
  End Sub

#End Region

End Class
