' Narrows an IQueryable by a list of filter parameters, turning each one into a Where lambda built
' as an expression tree on a property found by name at runtime. A parameter whose value is a list
' becomes a Contains test against a list typed to the property. Any other parameter becomes a null
' test or a comparison operator through GetOperatorSpecificExpression. TypeHelper bridges runtime
' types to generic code by building typed lists and default values. The Where calls are chained,
' so every parameter must hold, and the result stays deferred until it is enumerated.
Imports System.Linq.Expressions
Imports System.Reflection
Imports Torvovia.Interfaces

Public Class LinqFilterHelper(Of T)

	Public Shared Function CreateFilteredLinqQuery(query As IQueryable(Of T),
																								 args As IFilterArguments) As IQueryable

		' Only the FilterParameters list of args is used.
		Return LinqFilterHelper(Of T).CreateFilteredLinqQueryUsingFilterParameters(query, args.FilterParameters)
	End Function

	Public Shared Function CreateFilteredLinqQueryUsingFilterParameters(query As IQueryable(Of T),
																																			fps As List(Of IFilterParameter)) As IQueryable
		Dim result As IQueryable(Of T) = query
		' Every lambda built in the loop is typed on the query's element type.
		Dim elementType As System.Type = query.ElementType
		For Each fp As IFilterParameter In fps
			' ----------------------------------------------------------------------------------
			' This code actually builds a Linq expression like the following statements....
			'
			'' Find All Entries where EntryID is the value contained in entryID
			'result = result.Where(Function(q) q.EntryID = arg.FieldValue)
			'
			'' Find All Entries where EntryDate is equal to or after the value contained in entryID
			'result = result.Where(Function(q) q.EntryDate >= CDate(arg.FieldValue))
			' ----------------------------------------------------------------------------------

			Dim argParam As ParameterExpression = Expression.Parameter(elementType, elementType.Name)
			' IgnoreCase lets a FieldName of "entryid" match a property named EntryID.
			Dim propertyInfo As PropertyInfo = elementType.GetProperty(fp.FieldName, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public)
			Dim propEx As MemberExpression = Expression.MakeMemberAccess(argParam, propertyInfo)

			Dim propType As System.Type = propertyInfo.PropertyType
			Dim helper As ITypeHelper = Nothing
			' Only these nine property types get a helper, which types the values for list filters
			' and supplies the value that IsNull tests compare against.
			Select Case propType
				Case GetType(Nullable(Of Integer))
					helper = New TypeHelper(Of Nullable(Of Integer))()
				Case GetType(Nullable(Of Decimal))
					helper = New TypeHelper(Of Nullable(Of Decimal))()
				Case GetType(Nullable(Of Double))
					helper = New TypeHelper(Of Nullable(Of Double))()
				Case GetType(Nullable(Of DateTime))
					helper = New TypeHelper(Of Nullable(Of DateTime))()
				Case GetType(Integer)
					helper = New TypeHelper(Of Integer)()
				Case GetType(String)
					helper = New TypeHelper(Of String)()
				Case GetType(Decimal)
					helper = New TypeHelper(Of Decimal)()
				Case GetType(Double)
					helper = New TypeHelper(Of Double)()
				Case GetType(DateTime)
					helper = New TypeHelper(Of DateTime)()
			End Select

			Dim opExpression As Expression = Nothing
			' For example, FieldValue {1, 2} on an Integer property becomes List(Of Integer){1,
			' 2}.Contains(q.Prop), which a query provider can turn into an IN test.
			If TypeOf fp.FieldValue Is System.Collections.IList Then
				'this value is indication of multiple value search (like ComboBox with EnableMultiSelect = True)
				Dim values = New System.Collections.Generic.List(Of Object)(CType(fp.FieldValue, System.Collections.IList)).ToArray()
				'be sure that type matches with property type!
				Dim typedList = helper.GetTypedList(values)
				' The Cast in GetTypedList only unboxes and never converts, so each list element
				' must already be the property's exact type; a Long in the list for an Integer
				' property throws InvalidCastException.
				Dim contains = typedList.[GetType]().GetMethod("Contains")
				' Contains is the instance method of List(Of T1), called on the constant list with
				' the property access as its argument.
				opExpression = Expression.[Call](Expression.Constant(typedList), contains, New Expression(){Expression.[Property](argParam, propertyInfo.Name)}) 'property value from collection
			Else
				opExpression = LinqFilterHelper(Of T).GetOperatorSpecificExpression(fp, helper, propEx, propertyInfo)
			End If

			' The body and the lambda must share the same argParam instance for the expression to
			' bind.
			Dim ex As Linq.Expressions.Expression(Of Func(Of T, Boolean)) = System.Linq.Expressions.Expression.Lambda(Of Func(Of T, Boolean))(opExpression, argParam)

			' Each pass wraps the previous result, so the filters combine with AND.
			result = result.Where(ex)
		Next
		Return result
	End Function

	Private Shared Function GetOperatorSpecificExpression(arg As IFilterParameter,
																												typeHelper As ITypeHelper,
																												prop As Expression,
																												propertyInfo As PropertyInfo) As Expression

		Dim constant As ConstantExpression = Nothing
		Dim exp As Expression = Nothing

		' When IsNull is set, it takes precedence over ArithmeticOperator and FieldValue.
		If (arg.IsNull IsNot Nothing) Then
			' The compared value is Nothing of the property type, which is null for String and
			' Nullable types but 0 for an Integer property, so IsNull True there matches zero.
			constant = Expression.Constant(typeHelper.GetNullableObject)
			Select Case arg.IsNull
				Case True
					exp = Expression.Equal(prop, constant)
				Case False
					exp = Expression.NotEqual(prop, constant)
			End Select

		Else
			' The constant is typed to the property, so FieldValue has to match that type or
			' building the constant fails.
			constant = System.Linq.Expressions.Expression.Constant(arg.FieldValue, propertyInfo.PropertyType)

			' An operator string outside these six leaves exp as Nothing.
			Select Case arg.ArithmeticOperator
				Case Is = "<"
					exp = Expression.LessThan(prop, constant)
				Case Is = ">"
					exp = Expression.GreaterThan(prop, constant)
				Case Is = ">="
					exp = Expression.GreaterThanOrEqual(prop, constant)
				Case Is = "<="
					exp = Expression.LessThanOrEqual(prop, constant)
				Case Is = "="
					exp = Expression.Equal(prop, constant)
				Case Is = "<>"
					exp = Expression.NotEqual(prop, constant)
			End Select

		End If

		Return exp

	End Function

	''' <summary>
	''' Uses the same type-to-helper mapping as the loop in
	''' CreateFilteredLinqQueryUsingFilterParameters.
	''' </summary>
	Private Shared Function GetTypeHelper(propertyType As System.Type) As ITypeHelper
		Dim result As ITypeHelper = Nothing
		Select Case propertyType
			Case GetType(Nullable(Of Integer))
				result = New TypeHelper(Of Nullable(Of Integer))()
			Case GetType(Nullable(Of Decimal))
				result = New TypeHelper(Of Nullable(Of Decimal))()
			Case GetType(Nullable(Of Double))
				result = New TypeHelper(Of Nullable(Of Double))()
			Case GetType(Nullable(Of DateTime))
				result = New TypeHelper(Of Nullable(Of DateTime))()
			Case GetType(Integer)
				result = New TypeHelper(Of Integer)()
			Case GetType(String)
				result = New TypeHelper(Of String)()
			Case GetType(Decimal)
				result = New TypeHelper(Of Decimal)()
			Case GetType(Double)
				result = New TypeHelper(Of Double)()
			Case GetType(DateTime)
				result = New TypeHelper(Of DateTime)()
		End Select
		Return result
	End Function


	''' <summary>
	''' Lets non-generic code call typed helpers, with results returned as Object.
	''' </summary>
	Private Interface ITypeHelper

		Function GetTypedList(list As System.Collections.Generic.IList(Of Object)) As Object
		Function GetNullableObject() As Object

	End Interface

	''' <summary>
	''' This TypeHelper class simply allows us to do static casing and list creation on a runtime type.
	''' </summary>
	''' <typeparam name="T1"></typeparam>
	''' <remarks></remarks>
	Private Class TypeHelper(Of T1)
		Implements ITypeHelper

		Public Function GetTypedList(list As System.Collections.Generic.IList(Of Object)) As System.Collections.Generic.List(Of T1)
			Return list.Cast(Of T1)().ToList()
		End Function

		''' <summary>
		''' Gives the default of T1: null for String and Nullable types, zero or MinValue for other
		''' value types.
		''' </summary>
		Public Function GetNullableObject() As T1
			Return Nothing
		End Function

		''' <summary>
		''' Explicit implementations box the typed results for callers that use ITypeHelper.
		''' </summary>
		Private Function ITypeHelper_GetTypedList(list As System.Collections.Generic.IList(Of Object)) As Object Implements ITypeHelper.GetTypedList
			Return GetTypedList(list)
		End Function

		Private Function ITypeHelper_GetNullableObject() As Object Implements ITypeHelper.GetNullableObject
			Return GetNullableObject()
		End Function

	End Class

End Class
