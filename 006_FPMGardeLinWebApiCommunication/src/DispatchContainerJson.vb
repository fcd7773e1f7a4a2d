''' <summary>
''' Describes one dispatched container for JSON exchange: number, seal, temperature recorder,
''' climate settings, type, and pallets in two separate collections. Id is typed Object, so any
''' identifier form fits.
''' </summary>
Public Class DispatchContainerJson
    Public Property Id As Object
    Public Property ContainerNumber As String
    Public Property TemperatureSetting As Decimal
    Public Property SealNumber As String
    Public Property TempRecorder As String
    Public Property VentSetting As Integer
    Public Property ContainerTypeCode As String
    Public Property HumiditySetting As Decimal
    Public Property Pallets As IEnumerable(Of PalletJson)
    Public Property SohPallets As IEnumerable(Of SohPalletJson)
    Public Property ContainerType As ContainerTypeJson
End Class
