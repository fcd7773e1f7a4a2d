' Turns scale output into a weight: bytes are decoded as ASCII, chunks are buffered until one ends
' in CR LF, and seven fixed-position characters of the line are parsed as the weight.
Imports DorleZa.Interfaces
Imports InputResult = DorleZa.Interfaces.IHardwarePeripheralInputHandler.InputResult

Public Class PackingStationScale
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
      If Right(value, 2) = vbCrLf Then
        value = DataBuffer & value
        DataBuffer = String.Empty
      Else
        DataBuffer &= value
        ' Unterminated input accumulates here and is discarded once it exceeds 50 characters.
        If Len(DataBuffer) > 50 Then
          DataBuffer = String.Empty
        End If
        Return Result
      End If

      If String.IsNullOrEmpty(value) = True Then
        Return Result
      ElseIf Len(value) < 14 Then
        Return Result
      Else
        ' Example: the line "0000000 12.345 kg" plus CR LF gives characters 7 to 13, " 12.345",
        ' which parse as 12.345.
        value = value.Substring(7, 7)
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
