' Lets a control raise ParentFieldChanged with a BaseBusinessClass-derived object, a field name
' and its value.
Imports Torvovia.Core

Namespace WinUI

    Public Interface IParentControl(Of T As BaseBusinessClass)

        Event ParentFieldChanged(businessObject As T, fieldName As String, fieldValue As Object)

    End Interface

End Namespace
