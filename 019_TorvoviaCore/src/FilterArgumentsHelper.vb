Imports Torvovia.Interfaces

''' <summary>
''' Operator names for filter argument properties declared outside BaseFilterArguments.
''' </summary>
Public NotInheritable Class FilterArgumentsHelper
    Public Const EQUALS_OPERATOR As String = Constants.EqualsOperator
End Class
