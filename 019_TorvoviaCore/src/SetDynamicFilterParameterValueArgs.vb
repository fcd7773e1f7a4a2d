' Bundles the system arguments and one dynamic filter parameter for
' ReportDataFactory.RequestSetDynamicFilterParameterValue, along with flags for description
' updates and handling.
Imports Torvovia.Interfaces

Public Class SetDynamicFilterParameterValueArgs
    Inherits EventArgs
    Public Property Parameter As DynamicFilterParameter
    Public Property SysArgs As ISystemArguments
    Public Property Handled As Boolean
    Public Property UpdateDescriptions As Boolean
    Public Sub New(sysArgs As ISystemArguments, ByVal p As DynamicFilterParameter)
        Me.SysArgs = sysArgs
        Me.Parameter = p
    End Sub
End Class
