' Turns one raw scale reading into an InputResult. The byte overload decodes ASCII and passes the
' text to the string overload. That overload waits 100 ms, keeps only the text after the last
' comma and strips line breaks. It then needs a leading "+" and a trailing "kg", and parses what
' lies between them. Any failure gives Weight 0 and Valid False instead of an exception.
Imports DorleZa.Interfaces

Public Class ANDScale
    Implements IHardwarePeripheralInputHandler

#Region "IScale"

    Public Function ConsumeInput(input As Byte()) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput
        Return ConsumeInput(System.Text.ASCIIEncoding.ASCII.GetString(input))
    End Function

    Public Function ConsumeInput(input As String) As IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput

        Try
            ' The 100 ms pause blocks the calling thread on every call, including calls whose
            ' input is then rejected.
            Threading.Thread.Sleep(100)
            If String.IsNullOrEmpty(input) = True Then Throw New Exception

            ' Format : +00001.2kg

            input = input.Split(",").Last()

            ' Line breaks are removed first so that EndsWith("kg") can see the unit as the final
            ' characters.
            input = input.Replace(vbCrLf, "")
            input = input.Replace(vbCr, "")
            input = input.Replace(vbLf, "")

            ' A reading that starts with "-" fails this check and is reported as invalid, not as a
            ' negative weight.
            If input.StartsWith("+") = False OrElse _
                    input.EndsWith("kg") = False Then

                Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = CDbl(0), .Valid = False}

            End If

            ' For example, "+00001.2kg" has length 10, so Substring(1, 7) gives "00001.2", which
            ' parses to 1.2.
            input = input.Substring(1, input.Length - 3)

            Dim output As Double
            If (Double.TryParse(input, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, output) = False) Then Throw New Exception

            Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = output, .Valid = True}

        Catch ex As Exception

            Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = CDbl(0), .Valid = False}

        End Try

    End Function

#End Region

End Class
