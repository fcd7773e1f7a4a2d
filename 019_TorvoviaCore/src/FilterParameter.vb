' Describes one filter condition for a database query: a table and field with a DbType, a value
' and a comparison operator, a ready-made where condition, or a null test. The overloaded
' constructors chain together to fill those properties. The CreateParameter methods add the value
' to a DbCommand as an input parameter through an Enterprise Library Database, named either by the
' sanitized ParameterName or by its position. Shared helpers look up values in a list of filters
' and convert between lists and arrays.
Imports System
Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Collections.Generic
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' ExtensionData lets data-contract serialization keep any members it does not recognise, so they
''' survive a round trip.
''' </summary>
<Serializable()> _
Public Class FilterParameter
    Implements IFilterParameter
    Implements IExtensibleDataObject

    Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Overloads without a table name pass an empty string, and overloads without an operator pass
    ''' "="; all of them end in the five-argument constructor.
    ''' </summary>
    Public Sub New(ByVal fieldName As String, ByVal dbType As DbType, ByVal fieldValue As Object)
        Me.New("", fieldName, dbType, fieldValue, "=")
    End Sub

    Public Sub New(ByVal tableName As String, ByVal fieldName As String, ByVal dbType As DbType, ByVal fieldValue As Object)
        Me.New(tableName, fieldName, dbType, fieldValue, "=")
    End Sub

    Public Sub New(ByVal fieldName As String, ByVal dbType As DbType, ByVal fieldValue As Object, ByVal arithOperator As String)
        Me.New("", fieldName, dbType, fieldValue, arithOperator)
    End Sub

    Public Sub New(ByVal tableName As String, ByVal fieldName As String, ByVal dbType As DbType, ByVal fieldValue As Object, ByVal arithOperator As String)
        Me.TableName = tableName
        Me.FieldName = fieldName
        Me.DbType = dbType
        Me.FieldValue = fieldValue
        Me.ArithmeticOperator = arithOperator
    End Sub

    ''' <summary>
    ''' For keeping when working with a Routine or other non-obvious fields
    ''' </summary>
    ''' <param name="parameterName"></param>
    ''' <param name="whereCondition"></param>
    ''' <param name="fieldValue"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal parameterName As String, ByVal whereCondition As String, ByVal fieldValue As Object)
        ' This overload sets neither FieldName nor DbType, so DbType keeps its enum default of
        ' AnsiString, and the parameter is named only by parameterName.
        Me.TableName = String.Empty
        Me.ParameterName = parameterName
        Me.FieldValue = fieldValue
        Me.WhereCondition = whereCondition
    End Sub

    ''' <summary>
    ''' Removes every "@", not just a leading one, then turns spaces into underscores and drops
    ''' square brackets; for example "@[Order Date]" becomes "[Order Date]" and then "Order_Date".
    ''' Null or empty input is returned unchanged.
    ''' </summary>
    Public Shared Function GetSafeParameterName(ByVal parameterName As String) As String
        If String.IsNullOrEmpty(parameterName) Then Return parameterName
        If parameterName.StartsWith("@") Then parameterName = parameterName.Replace("@", String.Empty)

        Return parameterName.Replace(" "c, "_"c).Replace("[", String.Empty).Replace("]", String.Empty)
    End Function

    Public Sub New(ByVal fieldName As String, ByVal isNull As Boolean)
        Me.New("", fieldName, isNull)
    End Sub

    ''' <summary>
    ''' A null-test filter: DbType, FieldValue and ArithmeticOperator keep their defaults.
    ''' </summary>
    Public Sub New(ByVal tableName As String, ByVal fieldName As String, ByVal isNull As Boolean)
        Me.TableName = tableName
        Me.FieldName = fieldName
        Me.IsNull = isNull
    End Sub

    ''' <summary>
    ''' Only WhereCondition is set here, so TableName stays Nothing rather than "", and
    ''' ParameterName falls back to a FieldName of Nothing.
    ''' </summary>
    Public Sub New(ByVal whereCondition As String)
        Me.WhereCondition = whereCondition
    End Sub

    Public Sub New(ByVal tableName As String, ByVal fieldName As String, ByVal dbType As DbType, ByVal value As Object, ByVal arithOperator As String, ByVal alternativeParamName As String)
        Me.TableName = tableName
        Me.FieldName = fieldName
        Me.DbType = dbType
        Me.ArithmeticOperator = arithOperator
        ' A non-empty alternativeParamName replaces FieldName as the parameter name, which lets
        ' two filters on the same field get distinct parameters.
        Me.ParameterName = alternativeParamName
        Me.FieldValue = value
    End Sub

    Public Overridable Sub CreateParameter(ByVal db As Database, ByVal cmd As DbCommand,
                                       ByVal szNamedParameter As String, ByVal parameterValue As Object) Implements IFilterParameter.CreateParameter

        ' The caller's name is used exactly as given, without GetSafeParameterName.
        db.AddInParameter(cmd, szNamedParameter, DbType, parameterValue)

    End Sub

    Public Overridable Sub CreateParameter(ByVal db As Database, ByVal cmd As DbCommand) Implements IFilterParameter.CreateParameter

        ' Uses the sanitized name, so bracketed or spaced field names still give a valid parameter
        ' name.
        db.AddInParameter(cmd, Me.ParameterNameSafe, DbType, Me.FieldValue)

    End Sub

    Public Overridable Sub CreateNumberedParameter(ByVal db As Database, ByVal cmd As DbCommand) Implements IFilterParameter.CreateNumberedParameter

        ' Names the parameter by its position on the command: with two parameters already present,
        ' this adds "@p3".
        Dim szNamedParameter As String = "@p" & (cmd.Parameters.Count + 1)
        db.AddInParameter(cmd, szNamedParameter, DbType, Me.FieldValue)

    End Sub

    Public Property DbType As DbType Implements IFilterParameter.DbType

    Public Overridable Property FieldName As String Implements IFilterParameter.FieldName

    Public Overridable Property FieldValue As Object Implements IFilterParameter.FieldValue

    Public Overridable Property TableName As String Implements IFilterParameter.TableName

    Property IsNull As Boolean? Implements IFilterParameter.IsNull

    Property ArithmeticOperator As String = "=" Implements IFilterParameter.ArithmeticOperator

    Private mParameterName As String = ""
    Public Overridable Property ParameterName As String Implements IFilterParameter.ParameterName
        Get
            ' Len of Nothing is 0, so both a null and an empty stored name fall back to FieldName.
            If Len(mParameterName) = 0 Then
                Return Me.FieldName
            End If
            Return Me.mParameterName
        End Get
        Set(ByVal value As String)
            Me.mParameterName = value
        End Set
    End Property

    Public ReadOnly Property ParameterNameSafe As String
        Get
            Return GetSafeParameterName(Me.ParameterName)
        End Get
    End Property

    Property WhereCondition As String = "" Implements IFilterParameter.WhereCondition

    Public Overridable Property Description As String Implements IFilterParameter.Description

    ''' <summary>
    ''' Returns the value of the first filter whose table and field both match. VB string "=" treats
    ''' Nothing and "" as equal, and Nothing is returned both when no filter matches and when the
    ''' matched value is Nothing.
    ''' </summary>
    Public Shared Function GetFilterParameterValue(ByVal filterParameters As List(Of IFilterParameter), ByVal tableName As String, ByVal fieldName As String) As Object
        If filterParameters Is Nothing Then Return Nothing
        For Each fp As IFilterParameter In filterParameters
            If fp.TableName = tableName AndAlso fp.FieldName = fieldName Then
                Return fp.FieldValue
            End If
        Next

        Return Nothing
    End Function

    Public Shared Function GetFilterParameterValue(ByVal filterParameters As List(Of IFilterParameter), ByVal parameterName As String) As Object
        If filterParameters Is Nothing Then Return Nothing
        For Each fp As IFilterParameter In filterParameters
            ' For FilterParameter instances this compares the name returned by the property
            ' getter, so a filter with no explicit name matches on its FieldName.
            If fp.ParameterName = parameterName Then
                Return fp.FieldValue
            End If
        Next

        Return Nothing
    End Function

    Public Shared Function IFilterArgumentsToArray(ByVal filterArgs As IFilterArguments) As FilterParameter()

        Dim parameters As List(Of IFilterParameter) = Nothing
        ' A null argument yields an empty array rather than Nothing.
        If filterArgs IsNot Nothing Then parameters = filterArgs.FilterParameters

        Return IFilterParameterToArray(parameters)

    End Function

    Public Shared Function IFilterParameterToArray(ByVal filterParameters As List(Of IFilterParameter)) As FilterParameter()

        Dim publicPathParameters As New List(Of FilterParameter)
        If filterParameters IsNot Nothing Then
            ' The For Each casts each element to FilterParameter, so every item must be that type
            ' or a subclass of it.
            For Each r As FilterParameter In filterParameters
                publicPathParameters.Add(r)
            Next
        End If

        Return publicPathParameters.ToArray

    End Function

    ''' <summary>
    ''' Expects a non-null array; the order of the items is kept.
    ''' </summary>
    Public Shared Function FilterParameterArrayToList(ByVal filterParameters() As FilterParameter) As List(Of IFilterParameter)
        Dim parameters As New List(Of IFilterParameter)
        For i As Int32 = 0 To filterParameters.Length - 1
            parameters.Add(filterParameters(i))
        Next

        Return parameters
    End Function

    Public Property IsCustom As Boolean Implements IFilterParameter.IsCustom
    Public Property ExcludeFromDescription As Boolean Implements IFilterParameter.ExcludeFromDescription
End Class
