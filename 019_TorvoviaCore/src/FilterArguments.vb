' Filter argument set for querying a view or table, holding fixed filter parameters and dynamic
' ones in the lists from BaseFilterArguments. Callers build it from parameters or from another
' IFilterArguments. They then call UpdateDynamicParameters so that ReportDataFactory sets each
' dynamic parameter's value, and can test for a filter by field name.
Imports Torvovia.Interfaces

<Serializable()> _
Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Const _DEFAULT_ARITH_OPERATOR As String = EQUALS_OPERATOR

    Public Sub New()
        
    End Sub

    Public Sub New(ByVal filterParameters() As FilterParameter)
        Me.FilterParameters.AddRange(filterParameters)
    End Sub

    Public Sub New(ByVal filterParameters As List(Of IFilterParameter))
        Me.FilterParameters.AddRange(filterParameters)
    End Sub

    Public Sub New(ByVal filterArgs As IFilterArguments, ByVal viewOrTableName As String)
        ' MyClass.New binds to this class's list constructor, so the fixed parameters are copied
        ' before the dynamic ones are appended.
        MyClass.New(filterArgs.FilterParameters)
        DynamicParameters.AddRange(filterArgs.DynamicParameters)
        Me.ViewOrTableName = viewOrTableName
    End Sub

    Public Sub New(ByVal viewOrTableName As String)
        FilterParameters = New List(Of IFilterParameter)
        DynamicParameters = New List(Of IDynamicFilterParameter)
        Me.ViewOrTableName = viewOrTableName
    End Sub

    Public Sub UpdateDynamicParameters(ByVal sysArgs As ISystemArguments)
        UpdateDynamicParameters(sysArgs, False)
    End Sub

    Public Sub UpdateDynamicParameters(ByVal sysArgs As ISystemArguments, ByVal updateDescriptions As Boolean)

        Dim args As SetDynamicFilterParameterValueArgs
        ' Every entry must be a DynamicFilterParameter; any other IDynamicFilterParameter raises
        ' InvalidCastException at this loop.
        For Each parameter As DynamicFilterParameter In DynamicParameters
            args = New SetDynamicFilterParameterValueArgs(sysArgs, parameter)
            args.UpdateDescriptions = updateDescriptions
            ReportDataFactory.RequestSetDynamicFilterParameterValue(Me, args)
        Next

    End Sub

    Public Function FilterValueExists(ByVal fieldName As String) As Boolean
        Return GetFilter(fieldName) IsNot Nothing
    End Function

    Private Function GetFilter(ByVal fieldName As String) As FilterParameter
        ' Returns the first parameter whose FieldName matches, so later duplicates are ignored;
        ' returns Nothing when none match.
        Return Me.FilterParameters.FirstOrDefault(Function(c) c.FieldName = fieldName)
    End Function

End Class
