' Produces up to numberToCreate colours by stepping one value up and another down by 30,
' restarting offset when they leave 0–255.
Imports System.Drawing

Public Class ColourGenerator
    Public Shared Function CreateRgbColours(numberToCreate As Integer) As List(Of Color)
        Dim colours As New List(Of Color)
        Try
            Dim red As Integer = 0
            Dim green As Integer = 255
            Dim step1 As Integer = 30
            Dim inc As Integer = 1
            For n As Integer = 0 To numberToCreate - 1
                If red > 255 OrElse green < 0 Then
                    red = (9 * inc)
                    green = (255 - (9 * inc))
                    ' Each restart shifts the start by 9; at inc 26 the start 234 exceeds 225, so
                    ' the list stops short.
                    If red > (255 - step1) OrElse green < step1 Then
                        Exit For
                    End If
                    inc += 1
                End If
                ' Blue takes red and red takes |red-green|; the first colour is (255,255,0).
                colours.Add(Color.FromArgb(
                            If((red - green) < 0, ((red - green) * -1), (red - green)),
                            green,
                            red))
                red = red + step1
                green = green - step1
            Next
            Return colours
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
