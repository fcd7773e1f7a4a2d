''' <summary>
''' Builds a HardwarePeripheralIOHandler for one configured peripheral from two independent choices.
''' The data format id picks the input handler that parses received data into a weight, and the
''' comms method id picks a TCP/IP handler or the OpenNETCF-based serial handler. An unrecognised id
''' leaves that part Nothing rather than throwing, so callers must check both before use. Serial and
''' IP settings are all placed on the handler whatever the comms method, because each comms handler
''' reads only the fields it needs. Each call creates new instances, so no parse buffer or socket is
''' shared between peripherals.
''' </summary>
Public Class HardwarePeripheralIOHandlerFactory

  Public Shared Function GetHandlerInstance(hardwarePeripheral As HardwarePeripheral) As BusinessObjects.HardwarePeripheralIOHandler
    Dim handler As New BusinessObjects.HardwarePeripheralIOHandler
    Select Case hardwarePeripheral.HardwareDataFormatId
      Case HardwareDataFormat.HardwareDataFormatIndex.EvrenexScale : handler.InputHandler = New EvrenexScale()
      Case HardwareDataFormat.HardwareDataFormatIndex.PackingStationScale : handler.InputHandler = New PackingStationScale()
      Case HardwareDataFormat.HardwareDataFormatIndex.BrasaZacale : handler.InputHandler = New BrasaZacale()
      Case HardwareDataFormat.HardwareDataFormatIndex.EvvazoScale : handler.InputHandler = New EvvazoScale()
      Case HardwareDataFormat.HardwareDataFormatIndex.IxvinixScale : handler.InputHandler = New IxvinixScale()
      Case HardwareDataFormat.HardwareDataFormatIndex.ElvalinScale : handler.InputHandler = New ElvalinScale()
      Case HardwareDataFormat.HardwareDataFormatIndex.ANDScale : handler.InputHandler = New ANDScale()

      Case Else : handler.InputHandler = Nothing
    End Select

    Select Case hardwarePeripheral.HardwareCommsMethodId
      Case HardwareCommsMethod.HardwareCommsMethodIndex.Tcpip : handler.CommsHandler = New TcpIpCommsHandler()
      Case HardwareCommsMethod.HardwareCommsMethodIndex.Serial : handler.CommsHandler = New SerialCommsHandler()
      Case Else : handler.CommsHandler = Nothing
    End Select


    Dim connectionSettings As New Interfaces.IHardwarePeripheralCommsHandler.ConnectionSettings
    connectionSettings.ComPort = hardwarePeripheral.ComPort
    connectionSettings.Baudrate = hardwarePeripheral.BaudRate
    connectionSettings.ByteSize = hardwarePeripheral.DataBits
    connectionSettings.Parity = hardwarePeripheral.Parity
    connectionSettings.IpAddress = hardwarePeripheral.IpAddress
    connectionSettings.IpPort = hardwarePeripheral.Port
    handler.ConnectionSettings = connectionSettings

    Return handler
  End Function

End Class
