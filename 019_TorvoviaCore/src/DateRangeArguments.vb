''' <summary>
''' Carries a from/to date pair and a dynamic parameter type ID, all set by the constructor and
''' still writable afterward.
''' </summary>
Public Class DateRangeArguments
    Public Property FromDateTime As Date
    Public Property ToDateTime As Date
    Public Property DynamicParameterTypeID As String

    Public Sub New(ByVal fromDateTime As Date, ByVal toDateTime As Date, ByVal dynamicParameterTypeID As String)
        Me.FromDateTime = fromDateTime
        Me.ToDateTime = toDateTime
        Me.DynamicParameterTypeID = dynamicParameterTypeID
    End Sub
End Class
