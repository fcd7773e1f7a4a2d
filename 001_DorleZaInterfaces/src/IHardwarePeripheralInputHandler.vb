''' <summary>
''' Turns what a scale sends into a weight.
''' </summary>
Public Interface IHardwarePeripheralInputHandler

    Function ConsumeInput(input As String) As InputResult

    Function ConsumeInput(input As Byte()) As InputResult

    ''' <summary>
    ''' Valid is False when the input held no weight; RawInput keeps the text read.
    ''' </summary>
    Class InputResult
        Public Property Weight As Double
        Public Property Valid As Boolean
        Public Property RawInput As String
    End Class

End Interface
