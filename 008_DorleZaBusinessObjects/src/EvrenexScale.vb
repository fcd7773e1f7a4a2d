' Turns scale output into a weight: bytes are decoded as ASCII, chunks are buffered until one ends
' in CR LF, and the joined line is split on commas, with its third field parsed as the weight. Any
' rejected input returns the default InputResult, which is not marked Valid.
Imports DorleZa.Interfaces
Imports InputResult = DorleZa.Interfaces.IHardwarePeripheralInputHandler.InputResult

Public Class EvrenexScale
  Implements IHardwarePeripheralInputHandler

#Region " Variables "

  Private Property DataBuffer As String

#End Region

#Region " TCP Scale handler "

  Public Function ConsumeInput(value() As Byte) As InputResult _
    Implements Interfaces.IHardwarePeripheralInputHandler.ConsumeInput
    Return Me.ConsumeInput(System.Text.Encoding.ASCII.GetString(value))
  End Function

  Public Function ConsumeInput(value As String) As InputResult _
    Implements IHardwarePeripheralInputHandler.ConsumeInput
    Dim Result As New InputResult

    If String.IsNullOrEmpty(value) = True Then
      Return Result
    Else
      ' A chunk without the CR LF terminator is held in DataBuffer. If more than 50 characters
      ' pile up without one, the buffer is dropped.
      If Right(value, 2) = vbCrLf Then
        value = DataBuffer & value
        DataBuffer = String.Empty
      Else
        DataBuffer &= value
        If Len(DataBuffer) > 50 Then
          DataBuffer = String.Empty
        End If
        Return Result
      End If

      If String.IsNullOrEmpty(value) = True Then
        Return Result
      ElseIf Len(value) = 0 Then
        Return Result
      Else
        Dim splitted As String() = value.Split(Chr(44))
        If splitted.Length < 3 Then Return Result
        ' Example: the line "A,B,+12.50kg" plus CR LF gives field 2 "+12.50kg" plus CR LF. That is
        ' stripped to "12.50" and parsed as 12.5, since Float allows trailing white space.
        value = splitted(2)
        value = value.Replace("+", String.Empty)
        value = value.Replace("kg", String.Empty)
        Dim Weight As Double
        If Double.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Weight) = False Then
          Return Result
        End If
        Result.Weight = Weight
        Result.Valid = True
      End If
    End If

    Return Result
  End Function


#End Region


End Class
