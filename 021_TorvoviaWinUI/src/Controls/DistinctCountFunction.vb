Imports DevExpress.Data.Filtering

''' <summary>
''' The criteria function "DistinctCount([Field])" that CustomPivotWithChartControl registers and
''' puts in a field's UnboundExpression for a distinct count: the number of different non-null
''' values among the operands (a single list operand is counted item by item).
''' </summary>
Public Class DistinctCountFunction
    Implements ICustomFunctionOperator

    Public ReadOnly Property Name As String Implements ICustomFunctionOperator.Name
        Get
            Return "DistinctCount"
        End Get
    End Property

    Public Function ResultType(ParamArray operands() As Type) As Type Implements ICustomFunctionOperator.ResultType
        Return GetType(Integer)
    End Function

    Public Function Evaluate(ParamArray operands() As Object) As Object Implements ICustomFunctionOperator.Evaluate
        Dim values As IEnumerable = operands
        If operands.Length = 1 AndAlso TypeOf operands(0) Is IEnumerable AndAlso Not TypeOf operands(0) Is String Then values = CType(operands(0), IEnumerable)
        Return values.Cast(Of Object).Where(Function(v) v IsNot Nothing AndAlso Not IsDBNull(v)).Distinct().Count()
    End Function

End Class
