Imports Torvovia.Interfaces

''' <summary>
''' The arithmetic operators that filter argument properties take as their optional operator.
''' </summary>
Public NotInheritable Class RadFilterOperators
    Public Shadows Const Equals As String = Constants.EqualsOperator
    Public Const GreaterEqual As String = Constants.ArithmaticOperator.GreaterThanOrEqualTo
    Public Const LessEqual As String = "<="
End Class
