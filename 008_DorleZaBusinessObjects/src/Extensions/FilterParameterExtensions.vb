' Extension helpers for lists of filter parameters. DeepCopy builds a new list of new
' FilterParameter objects carrying the same property values. ConvertToReadableString joins the
' filters into one comma-separated line of text.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Namespace Extensions
Public Module FilterParameterExtensions

  <System.Runtime.CompilerServices.Extension()>
  Public Function DeepCopy(filterParameters As List(Of IFilterParameter)) As List(Of IFilterParameter)

    Dim ret As New List(Of IFilterParameter)

    For Each filter As IFilterParameter In filterParameters

      ' Each entry is a new object, so setting a copy's properties leaves the source list's
      ' objects unchanged; FieldValue is assigned as is.
      Dim newFilter As IFilterParameter = New FilterParameter With {
        .ArithmeticOperator = filter.ArithmeticOperator,
        .DbType = filter.DbType,
        .Description = filter.Description,
        .ExcludeFromDescription = filter.ExcludeFromDescription,
        .FieldName = filter.FieldName,
        .FieldValue = filter.FieldValue,
        .IsCustom = filter.IsCustom,
        .IsNull = filter.IsNull,
        .ParameterName = filter.ParameterName,
        .TableName = filter.TableName,
        .WhereCondition = filter.WhereCondition
      }

      ret.Add(newFilter)

    Next

    Return ret

  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function ConvertToReadableString(filterParameters As List(Of IFilterParameter)) As String

    Dim ret = String.Empty

    For Each filter As IFilterParameter In filterParameters
      ' The separator goes only between entries, so an empty list gives an empty string and two
      ' filters give "FieldName ArithmeticOperator FieldValue, FieldName ArithmeticOperator
      ' FieldValue".
      If ret.Length > 0 Then
        ret += ", "
      End If
      ret += String.Format("{0} {1} {2}", filter.FieldName, filter.ArithmeticOperator, filter.FieldValue)
    Next

    Return ret

  End Function

End Module
End Namespace
