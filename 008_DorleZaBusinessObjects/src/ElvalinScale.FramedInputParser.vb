' Parses a framed scale message. The text between the first STX (Chr(2)) and the next ETX (Chr(3))
' is cut out, its first four characters are dropped, and the rest is parsed as an
' invariant-culture number. Byte input is decoded as ASCII first, and any failure is caught and
' returned with weight 0.
Imports DorleZa.Interfaces

Public Class ElvalinScale
    Implements IHardwarePeripheralInputHandler

    Public Function ConsumeInput(input() As Byte) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput
        Return ConsumeInput(System.Text.Encoding.ASCII.GetString(input))
    End Function

    Public Function ConsumeInput(input As String) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput
        Dim returnValue As IHardwarePeripheralInputHandler.InputResult
        Try
            ' Null input makes Contains throw, and the Catch turns that into a failed result like
            ' any other bad frame.
            If Not input.Contains(Chr(3)) OrElse Not input.Contains(Chr(2)) Then Throw New Exception()

            Dim indexOf2 As Integer = input.IndexOf(Chr(2), 0)
            ' The ETX search starts at the STX, so an ETX that appears only before it yields -1
            ' and the input is rejected.
            Dim indexOf3 As Integer = input.IndexOf(Chr(3), indexOf2)

            If indexOf3 = -1 OrElse indexOf2 = -1 Then Throw New Exception()

            input = input.Substring(indexOf2, indexOf3 - indexOf2)
            ' The previous cut keeps the STX itself, so dropping four characters removes it plus
            ' the three that follow. STX + "ABC" + " 12.5" + ETX leaves " 12.5", which parses as
            ' 12.5.
            input = input.Substring(4)

            Dim weight As Double
            If Not Double.TryParse(input, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, weight) Then
                Throw New Exception
            End If

            returnValue = New IHardwarePeripheralInputHandler.InputResult With {.Weight = weight, .Valid = True}
        Catch ex As Exception
            returnValue = New IHardwarePeripheralInputHandler.InputResult With {.Weight = 0.00, .Valid = Nothing}
        End Try

        Return returnValue
    End Function

End Class
