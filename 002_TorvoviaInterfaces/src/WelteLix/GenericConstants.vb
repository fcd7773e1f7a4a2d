' String constants naming the extended properties for numeric display data and text alignment.
Namespace WelteLix
Public Class GenericConstants


  Public Class ExtendedProperties
    Public Const NumericDisplayData = "NumericDisplayData"
    Public Const TextAlignment = "TextAlign"
  End Class

End Class
End Namespace
