Imports System.Reflection
Imports System.Linq.Expressions
Imports System.Runtime.CompilerServices

Public Class LinqFilterHelperV2
    Dim SourceType As Type
    Public Class Foo
    End Class
    Public Function CreateFilteredLinqQueryUsingFilterParameters(Of T)(ByVal source As IQueryable(Of T), ByVal fps As List(Of Torvovia.Interfaces.IFilterParameter)) As IQueryable
        ' SourceType is kept on the instance and overwritten by each call here and in the factory
        ' methods, so concurrent calls on one instance share it.
        SourceType = source.ElementType
        Dim ClassInstance As Object
        ' The element type needs a public parameterless constructor, or Activator.CreateInstance
        ' throws before any filter is built.
        ClassInstance = Activator.CreateInstance(SourceType)

        Dim p As Expression = GetWhereExp(Of T)(fps, ClassInstance)
        ' Make the method public generic for type T with a single parameter 
        Dim TypeArray(0) As Type
        TypeArray(0) = ClassInstance.GetType()

        ' Call the method informaiton and pass the type array to get a method to 
        ' represent the where clause.
        ' Method info contains an Expression tree for queries. 
        Dim methodExpression As System.Linq.Expressions.MethodCallExpression = Expression.Call(GetType(System.Linq.Queryable), "Where", TypeArray, source.Expression, p)
        ' CreateQuery returns the non-generic IQueryable, so callers have to cast back to
        ' IQueryable(Of T) themselves.
        Return source.Provider.CreateQuery(methodExpression)
    End Function


    Private Function GetFactory(Of T)() As Func(Of T, Boolean)
        Return CType(GetFactory(GetType(T)), Func(Of T, Boolean))
    End Function
    Private Function GetFactory(type As Type) As Object
        SourceType = type
        ' pull the Create method for the type
        Dim funcType = GetType(Func(Of ,)).MakeGenericType(type, GetType(Boolean))
        Dim genericCreateFoo = GetType(LinqFilterHelperV2).GetMethod("CreateFoo",
        BindingFlags.[Static] Or BindingFlags.NonPublic)
        ' return a delegate
        Return [Delegate].CreateDelegate(funcType, genericCreateFoo)
    End Function

    Public Function CreateFoo(Of T)() As Func(Of T, Boolean)
        Return CType(Activator.CreateInstance(SourceType), Func(Of T, Boolean))
    End Function

    Private Function GetWhereExp(Of T)(fps As List(Of Interfaces.IFilterParameter), item As Object) As Expression
        Dim itemType As Type = item.GetType
        ' Create a single parameter of type T (i.e. the type of the T in 
        ' IQueryable<T>) and name it as 'c' 
        Dim e As ParameterExpression = Expression.Parameter(itemType, "c")

        ' Create an unary expression with a null value this value 
        ' will be AND with the final Lamdaexpression 

        Dim Body As Expression = Nothing

        ' When fps is Nothing or empty, no condition is added and Body becomes a constant True below.
        If fps IsNot Nothing Then
            For Each fp As Interfaces.IFilterParameter In fps
                Dim exp As Expression = Nothing
                'if from or IList fields then need to generate linq statement for "IN"
                If TypeOf (fp.FieldValue) Is IList Then
                    exp = GetIListExpression(fp, itemType, e)
                Else
                    exp = GetOperatorSpecificExpression(fp, itemType, e)
                End If

                If Body Is Nothing Then
                    Body = exp
                Else
                    ' Conditions are only ever joined with AND. Expression.And is the
                    ' non-short-circuiting form on Boolean operands.
                    Body = Expression.And(Body, exp)
                End If
            Next
        End If

        ' Create the lamdaExpression with the two parameters
        ' p(POCO class created at run time) uses parameter expressions e and Body
        ' Result -->  p  new definition Func <c,bool> 
        If Body Is Nothing Then
            Body = Expression.Constant(True)
        End If
        Dim lambda As Expression = Expression.Lambda(GetType(Func(Of ,)).MakeGenericType(itemType, GetType(Boolean)), Body, New ParameterExpression() {e})
        Return lambda

    End Function


    Private Function GetIListExpression(ByVal fp As Interfaces.IFilterParameter, itemType As Type, pe As ParameterExpression) As Expression
        ' The lookup ignores case, so FieldName need not match the property's casing. An unknown
        ' name leaves pi Nothing, and pi.PropertyType then throws.
        Dim pi = itemType.GetProperty(fp.FieldName, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public)
        Dim Helper = GetTypeHelper(pi.PropertyType)
        Dim vals = New List(Of Object)(DirectCast(fp.FieldValue, IList)).ToArray
        ' The values are cast to the property's type so Contains matches it exactly. An element of
        ' another type makes Cast throw when the list is built.
        Dim lst = Helper.GetTypedList(vals)
        Dim mi = lst.GetType.GetMethod("Contains")
        'This will form "fieldname in" clause and adds field name to Argument
        Dim inexp As Expression = Expression.Call(Expression.Constant(lst), mi, Expression.Property(pe, pi.Name))
        Return inexp
    End Function

    Private Function GetOperatorSpecificExpression(ByVal fp As Interfaces.IFilterParameter, itemType As Type, pe As ParameterExpression) As Expression
        'local variables
        Dim flag As Boolean = True
        Dim pi As PropertyInfo = Nothing
        Dim val As Expression = Nothing  'Value expression (Right side expression for the comparison)
        Dim result As Expression = Nothing
        Dim Helper As ITypeHelper
        'actions
        pi = itemType.GetProperty(fp.FieldName, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public)
        ' The left side of the comparison: the parameter's property.
        Dim prop As Expression = Expression.Property(pe, pi)
        Helper = GetTypeHelper(pi.PropertyType)
        ' IsNull takes precedence: FieldValue and ArithmeticOperator are ignored, and the property
        ' is compared with its type's default. An Integer property is compared with 0, a String
        ' with Nothing.
        If fp.IsNull IsNot Nothing Then
            val = Expression.Constant(If(Helper Is Nothing, Nothing, Helper.GetNullableObject), pi.PropertyType)
            Select Case fp.IsNull.Value
                Case False
                    result = Expression.NotEqual(prop, val)
                Case True
                    If fp.IsNull.Value = flag Then
                        result = Expression.Equal(prop, val)
                    End If
            End Select
        Else
            ' Create right expression =  value to be compared with property name
            val = Expression.Constant(fp.FieldValue, pi.PropertyType)

            'Do operation on field
            Select Case fp.ArithmeticOperator
                Case "<"
                    result = Expression.LessThan(prop, val)
                Case ">"
                    result = Expression.GreaterThan(prop, val)
                Case ">="
                    result = Expression.GreaterThanOrEqual(prop, val)
                Case "<="
                    result = Expression.LessThanOrEqual(prop, val)
                Case "="
                    result = Expression.Equal(prop, val)
                Case "<>"
                    result = Expression.NotEqual(prop, val)
            End Select
        End If
        Return result
    End Function

    ''' <summary>
    ''' This non-generic interface lets the element type be chosen at run time from a PropertyInfo
    ''' while the typed work stays in TypeHelper(Of T1).
    ''' </summary>
    Private Interface ITypeHelper
        Function GetTypedList(list As IList(Of Object)) As Object
        Function GetNullableObject() As Object
    End Interface
    Private Class TypeHelper(Of T1)
        Implements ITypeHelper

        Public Function GetTypedList(list As IList(Of Object)) As List(Of T1)
            Return list.Cast(Of T1).ToList
        End Function

        Public Function GetNullableObject() As T1
            Return Nothing
        End Function

        Private Function ITypeHelper_GetTypedList(list As IList(Of Object)) As Object Implements ITypeHelper.GetTypedList
            Return GetTypedList(list)
        End Function

        Private Function ITypeHelper_GetNullableObject() As Object Implements ITypeHelper.GetNullableObject
            Return GetNullableObject()
        End Function
    End Class
    ''' <summary>
    ''' Only Integer, String, Decimal, Double and Date are handled. Any other property type,
    ''' Nullable(Of Integer) included, yields Nothing.
    ''' </summary>
    Private Function GetTypeHelper(propertyType As Type) As ITypeHelper
        Dim iHelper As ITypeHelper = Nothing
        Select Case propertyType
            Case GetType(Integer)
                iHelper = New TypeHelper(Of Integer)
            Case GetType(String)
                iHelper = New TypeHelper(Of String)
            Case GetType(Decimal)
                iHelper = New TypeHelper(Of Decimal)
            Case GetType(Double)
                iHelper = New TypeHelper(Of Double)
            Case GetType(Date)
                iHelper = New TypeHelper(Of Date)
        End Select
        Return iHelper
    End Function

End Class
