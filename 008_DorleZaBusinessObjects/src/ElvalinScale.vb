' Turns one raw scale reading into an InputResult. The byte overload decodes ASCII and delegates
' to the string overload. That overload waits 100 ms and keeps the trimmed text before the first
' carriage return. It drops the last two characters as the unit and parses the rest with the
' invariant culture. Any failure gives Weight 0 and Valid False.
Imports DorleZa.Interfaces

Public Class ElvalinScale
    Implements IHardwarePeripheralInputHandler


    Public Function ConsumeInput(input As Byte()) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput
        Return ConsumeInput(System.Text.ASCIIEncoding.ASCII.GetString(input))
    End Function

    Public Function ConsumeInput(input As String) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput

        Try

            Threading.Thread.Sleep(100)
            If String.IsNullOrEmpty(input) Then Throw New Exception
            Dim value As String = String.Empty
            ' Clean up the input.  Strip out any \r and trailing characters
            value = input.Split(vbCr)(0).Trim
            ' Strip off the weight measure
            value = value.Substring(0, value.Length - 2)

            ' The value should now be numeric - if not throw an exception
            Dim weight As Double
            ' For example, "  12.50kg" followed by CR LF becomes "12.50kg", then "12.50", which
            ' parses to 12.5. Text shorter than two characters makes Substring throw, and it is
            ' reported as invalid.
            If Not Double.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, weight) Then Throw New Exception
            Return New IHardwarePeripheralInputHandler.InputResult With {
                .Weight = weight,
                .Valid = True
            }
        Catch ex As Exception
            Return New IHardwarePeripheralInputHandler.InputResult With {
               .Weight = CDbl(0),
               .Valid = False
           }
        End Try

    End Function

End Class
