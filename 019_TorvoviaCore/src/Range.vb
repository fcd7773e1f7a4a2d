''' <summary>
''' Two public fields holding the from and to bounds of a range.
''' </summary>
Public Class Range(Of dataType)

    Public RangeFrom As dataType
    Public RangeTo As dataType

End Class
