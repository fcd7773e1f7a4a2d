' Turns raw scale output into a weight reading: bytes are decoded as ASCII, the last "kg" unit
' marker is located, and the fixed-width number in front of it is parsed with invariant culture.
' Any failure, including null, empty or unit-less input, is caught and returned as a result with
' weight 0 and Valid False.
Imports DorleZa.Interfaces

Public Class BrasaZacale
    Implements IHardwarePeripheralInputHandler

    Public Function ConsumeInput(input() As Byte) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput
        Return ConsumeInput(System.Text.Encoding.ASCII.GetString(input))
    End Function

    Public Function ConsumeInput(input As String) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput
        Dim returnValue As IHardwarePeripheralInputHandler.InputResult
        Try
            ' Every call with a string blocks the calling thread for 100 ms before parsing starts.
            Threading.Thread.Sleep(100)

            If String.IsNullOrEmpty(input) = True Then Throw New Exception()
            Dim lastIndex As Integer = input.LastIndexOf("kg")
            ' Takes the 8 characters that end two places before "kg", which skips one separator
            ' character. In "   1.250 kg", "kg" is at index 9, so characters 0–7 give "   1.250",
            ' which parses as 1.25. Without "kg", lastIndex is -1, so the start is negative and
            ' the call throws, giving an invalid result.
            input = input.Substring(lastIndex - 9, 8)

            Dim weight As Double
            If Not Double.TryParse(input, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, weight) Then
                Throw New Exception
            End If

            returnValue = New IHardwarePeripheralInputHandler.InputResult With {.Weight = weight, .Valid = True}
        Catch ex As Exception
            returnValue = New IHardwarePeripheralInputHandler.InputResult With {.Weight = 0.00, .Valid = False}
        End Try

        Return returnValue
    End Function


End Class
