' Defines fixed string keys for extended properties, grouped in one nested class.
Namespace WelteLix
Public Class GenericConstants
    Public Class ExtendedProperties
        Public Const NumericDisplayData As String = "NumericDisplayData"
        Public Const TextAlignment As String = "TextAlign"
    End Class
End Class
End Namespace
