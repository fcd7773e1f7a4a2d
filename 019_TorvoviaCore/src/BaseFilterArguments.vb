' Holds search criteria in three collections: a list of filter parameters keyed by table and
' parameter name, a separate list of dynamic parameters, and a dictionary of criteria options.
' Most setters pass through to the eight-argument SetFilter, which uses GetFilterParameter to find
' and update an existing parameter or else appends a new one, so setting the same table and name
' twice updates rather than duplicates. Getters read values back through GetFilterValue, which
' returns a caller-given fallback when no match exists and maps stored booleans to YesNoAnyState
' when that type is asked for. A date range is kept as two parameters whose names end in the _From
' and _To suffixes. SaveToXML flattens everything, plus OptionalStringArgument, into a
' FilterArgumentsStorageDataSet and then into XML; LoadFromXML reads it back through the
' Deserialize methods in the order header, plain parameters, dynamic parameters, options.
#Region "Imports directives"

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data
Imports System.Xml.Serialization
Imports Torvovia.Interfaces

#End Region

''' <summary>
''' Base class for the filter arguments used to build search criteria.
''' </summary>
''' <remarks>
'''  Holds the Criteria Options Dictionary of name / value pairs to store custom properties
'''  separate from the filter arguments. 
''' </remarks>
<Serializable()> Public MustInherit Class BaseFilterArguments
    Inherits BaseGenericClass
    Implements IFilterArguments, ISupportsDynamicUpdate

    ''' <summary>
    ''' Backing list for FilterParameters; the property creates it on first read, so it can be
    ''' Nothing here even on a live instance.
    ''' </summary>
    Protected _FilterParameters As List(Of IFilterParameter)
    ''' <summary>
    ''' Set only through SetSysArgs; nothing in this class reads it, so it is there for derived
    ''' classes.
    ''' </summary>
    Protected mSysArgs As ISystemArguments
    ''' <summary>
    ''' Also the default table used by the AddParameter overloads that take no table name, and by
    ''' the GetFilterValue overloads that take none.
    ''' </summary>
    Public ViewOrTableName As String = ""   ' The name of the view or table that the parameters were contructed from.

    ''' <summary>
    ''' Literal operator used by the AddParameter overloads, kept apart from EQUALS_OPERATOR, which
    ''' is the default of the optional-argument SetFilter.
    ''' </summary>
    Private Const ARITHOPERATOR_EQUALS As String = "="
    ''' <summary>
    ''' Appended to a field name to name the lower bound of a range, e.g. "Created" gives
    ''' "Created_From"; SetDateTimeRange and GetDateRange both depend on this exact suffix.
    ''' </summary>
    Public Const RANGE_FROM_SUFFIX As String = "_From"
    ''' <summary>
    ''' Appended for the upper bound, e.g. "Created" gives "Created_To".
    ''' </summary>
    Public Const RANGE_TO_SUFFIX As String = "_To"
    ''' <summary>
    ''' The equals operator under the names that derived filter arguments give their default operator.
    ''' </summary>
    Public Const EQUALS_OPERATOR As String = Constants.EqualsOperator
    Public Const ExactMatchOperator As String = EQUALS_OPERATOR
    Public Const IS_EQUAL_TO_OPERATOR As String = EQUALS_OPERATOR
    Public Const OpEquals As String = EQUALS_OPERATOR
    Public Const OPERATOR_EQUAL As String = EQUALS_OPERATOR
    Public Const OPERATOR_EQUALS As String = EQUALS_OPERATOR
    Public Const cEqualToArg As String = EQUALS_OPERATOR

    ''' <summary>
    ''' InitDefaults is overridable and runs from the base constructor, so an override runs before
    ''' the derived class's own field initializers and constructor body.
    ''' </summary>
    Public Sub New()
        InitDefaults()
    End Sub

    ''' <summary>
    ''' Empties the parameters, the dynamic parameters and the options, but leaves
    ''' OptionalStringArgument and ViewOrTableName as they are.
    ''' </summary>
    Public Sub Clear()
        ClearFilterParameters()
        ClearDynamicFilterParameters()
        CriteriaOptions.Clear()
    End Sub

    Public Sub SetSysArgs(sysArgs As ISystemArguments)
        mSysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Hook for derived classes to seed their default filters; it does nothing here.
    ''' </summary>
    Protected Overridable Sub InitDefaults()

    End Sub

    ''' <summary>
    ''' Lazily created, so callers can Add to it without a null check; assigning Nothing just makes
    ''' the next read create a fresh empty list.
    ''' </summary>
    Public Overridable Property FilterParameters As List(Of IFilterParameter) Implements IFilterArguments.FilterParameters
        Get
            If _FilterParameters Is Nothing Then
                _FilterParameters = New List(Of IFilterParameter)
            End If
            Return _FilterParameters
        End Get
        Set(ByVal value As List(Of IFilterParameter))
            _FilterParameters = value
        End Set
    End Property
    Public Overridable Sub ClearFilterParameters() Implements IFilterArguments.ClearFilterParameters
        FilterParameters.Clear()
    End Sub
    Public Sub ClearDynamicFilterParameters() Implements IFilterArguments.ClearDynamicFilterParameters
        DynamicParameters.Clear()
    End Sub
    ''' <summary>
    ''' Appends the other object's filter parameters only; its dynamic parameters, options and
    ''' OptionalStringArgument are not taken.
    ''' </summary>
    Public Overridable Sub MergeFilterArgs(filterArgs As IFilterArguments) Implements IFilterArguments.MergeFilterArgs
        MergeFilterParameters(filterArgs.FilterParameters)
    End Sub
    ''' <summary>
    ''' Adds the same object references with no check for duplicates, so if a table and name already
    ''' exist, GetFilterParameter keeps returning the earlier entry.
    ''' </summary>
    Public Overridable Sub MergeFilterParameters(filterParams As List(Of IFilterParameter)) Implements IFilterArguments.MergeFilterParameters
        For Each p As IFilterParameter In filterParams
            FilterParameters.Add(p)
        Next
    End Sub
    ''' <summary>
    ''' Round-tripped through the header row of the storage dataset by SaveToXML and
    ''' DeserializeHeader.
    ''' </summary>
    Public Property OptionalStringArgument As String Implements IFilterArguments.OptionalStringArgument
    ''' <summary>
    ''' Reads under an empty table name, the same key SetCustomFilter writes, so a custom filter is
    ''' read back by its parameter name alone.
    ''' </summary>
    Public Function GetCustomFilterValue(Of T)(ByVal parameterName As String, ByVal ifNull As T) As T Implements IFilterArguments.GetCustomFilterValue
        Return Me.GetFilterValue(Of T)(String.Empty, parameterName, ifNull)
    End Function
    Public Sub SetCustomFilter(ByVal parameterName As String, ByVal value As Object) Implements IFilterArguments.SetCustomFilter
        SetCustomFilter(parameterName, value, String.Empty)
    End Sub

    ''' <summary>
    ''' For example, SetCustomFilter("ShowArchived", True, "Include archived") adds a parameter
    ''' flagged IsCustom, and a second call with the same name only replaces its value and
    ''' description.
    ''' </summary>
    Public Sub SetCustomFilter(ByVal parameterName As String, ByVal value As Object, ByVal description As String) Implements IFilterArguments.SetCustomFilter
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''
        ''''    Custom filters are not tied to any table or field, they exist for a special purpose.
        ''''
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim param As FilterParameter = Nothing

        ' The lookup runs before the name is validated, so an empty name is rejected only when no
        ' existing parameter already matches it.
        param = Me.GetFilterParameter(String.Empty, parameterName)
        If param Is Nothing Then
            If String.IsNullOrEmpty(parameterName) Then
                Throw New ArgumentNullException("Parameter name not specified for Custom Filter.")
            End If
            param = New FilterParameter
            param.ParameterName = parameterName
            param.FieldValue = value
            param.IsCustom = True
            param.Description = description
            Me.FilterParameters.Add(param)
        Else
            param.FieldValue = value
            param.Description = description
        End If
    End Sub

    ''' <summary>
    ''' A list of values is stored as one DbType.Object parameter under ViewOrTableName;
    ''' GetFilterValues reads it back.
    ''' </summary>
    Public Sub AddParameter(fieldName As String, values As List(Of Object))
        SetFilter(ViewOrTableName, fieldName, DbType.Object, values, ARITHOPERATOR_EQUALS)
    End Sub
    ''' <summary>
    ''' Stores under an empty table name rather than ViewOrTableName, so the two-argument
    ''' GetFilterValue finds it only when ViewOrTableName is also empty.
    ''' </summary>
    Public Sub AddParameter(fieldName As String, value As Integer)
        SetFilter("", fieldName, DbType.Int32, value, ARITHOPERATOR_EQUALS)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, value As Integer)
        SetFilter(tableName, fieldName, DbType.Int32, value, ARITHOPERATOR_EQUALS)
    End Sub
    ''' <summary>
    ''' Chooses the DbType from the short type name of T; anything not listed, such as Decimal or
    ''' Nullable(Of Integer) (whose name is "Nullable`1"), becomes DbType.Object.
    ''' </summary>
    Public Sub AddParameter(Of T)(fieldName As String, value As T)
        Dim dataType As DbType

        Select Case GetType(T).Name
            Case "Int64"
                dataType = DbType.Int64
            Case "Int32"
                dataType = DbType.Int32
            Case "Int16"
                dataType = DbType.Int16
            Case "Boolean"
                dataType = DbType.Boolean
            Case "DateTime"
                dataType = DbType.DateTime
            Case "String"
                dataType = DbType.String
            Case "Guid"
                dataType = DbType.Guid
            Case Else
                dataType = DbType.Object
        End Select
        SetFilter(ViewOrTableName, fieldName, dataType, value, ARITHOPERATOR_EQUALS)
    End Sub
    Public Sub AddParameter(fieldName As String, value As Date)
        SetFilter(ViewOrTableName, fieldName, DbType.DateTime, value, ARITHOPERATOR_EQUALS)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, value As Date)
        SetFilter(tableName, fieldName, DbType.DateTime, value, ARITHOPERATOR_EQUALS)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, value As Integer, arithOperator As String)
        SetFilter(tableName, fieldName, DbType.Int32, value, arithOperator)
    End Sub
    Public Sub AddParameter(fieldName As String, value As Date, arithOperator As String)
        SetFilter(ViewOrTableName, fieldName, DbType.DateTime, value, arithOperator)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, value As Date, arithOperator As String)
        SetFilter(tableName, fieldName, DbType.DateTime, value, arithOperator)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, value As String)
        SetFilter(tableName, fieldName, DbType.String, value, ARITHOPERATOR_EQUALS)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, value As String, arithOperator As String)
        SetFilter(tableName, fieldName, DbType.String, value, arithOperator)
    End Sub
    Public Sub AddParameter(tableName As String, fieldName As String, dataType As DbType, value As Object, arithOperator As String) Implements IFilterArguments.AddParameter
        SetFilter(tableName, fieldName, dataType, value, arithOperator)
    End Sub
    ''' <summary>
    ''' Filters the field to values greater than or equal to Constants.ServerGetDateValue, stored as
    ''' a DateTime parameter under the field's own name.
    ''' </summary>
    Public Sub AddDefaultDeletedDateParameter(tableName As String, fieldName As String)
        SetFilter(tableName, fieldName, DbType.DateTime, Constants.ServerGetDateValue, ">=")
    End Sub

    ''' <summary>
    ''' Build a readable description of the filter parameters.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetFilterParametersDescription() As String Implements IFilterArguments.GetFilterParametersDescription
        ' Plain parameters come first, comma-separated, followed by each dynamic parameter's
        ' description; e.g. a parameter "Status" with no description, operator "=" and value 3
        ' adds "Status = 3".
        Dim description As New StringBuilder
        Dim param As IFilterParameter

        For Each param In FilterParameters
            ' A parameter whose table and field also have a dynamic parameter is left out here,
            ' since the dynamic loop below describes that field.
            If Not HasDynamicParameter(param.TableName, param.FieldName) AndAlso Not param.ExcludeFromDescription Then
                If description.Length > 0 Then
                    description.Append(", ")
                End If
                ' A stored description replaces the whole "name operator value" text; the name
                ' used there is ParameterName, or FieldName if ParameterName is empty.
                If param.Description <> "" Then
                    description.Append(param.Description)
                Else
                    If param.ParameterName <> "" Then
                        description.Append(param.ParameterName)
                    Else
                        description.Append(param.FieldName)
                    End If
                    description.Append(" ")
                    description.Append(param.ArithmeticOperator)
                    description.Append(" ")
                    description.Append(param.FieldValue)
                End If
            End If
        Next
        ' Dynamic parameters are always described by their Description text, even when it is
        ' empty, in which case only the separator is added.
        For Each dparam As IFilterParameter In DynamicParameters
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(dparam.Description)
        Next
        Return description.ToString()
    End Function

    ''' <summary>
    ''' Set a filter on whether the given field is null
    ''' </summary>
    ''' <param name="tableName">Optional table/viewname, of field.</param>
    ''' <param name="fieldName">The field to filter on.</param>
    ''' <param name="isNull">Whether the field must be null.</param>
    ''' <remarks></remarks>
    Public Overridable Sub SetNullFilter(tableName As String, fieldName As String, isNull As Boolean)
        SetNullFilter(tableName, fieldName, isNull, "")
    End Sub
    ''' <summary>
    ''' Keyed by fieldName as the parameter name; a parameter already under that key keeps its value
    ''' and null state, and only its description changes.
    ''' </summary>
    Public Overridable Sub SetNullFilter(tableName As String, fieldName As String, isNull As Boolean, description As String)
        Dim p As FilterParameter = Nothing

        p = GetFilterParameter(tableName, fieldName)
        If p Is Nothing Then
            p = New FilterParameter(tableName, fieldName, isNull)
            Me.FilterParameters.Add(p)
        End If
        p.Description = description
    End Sub
    ''' <summary>
    ''' Set the value of a given filter
    ''' </summary>
    ''' <param name="tableName">Optional table/viewname, of field.</param>
    ''' <param name="fieldName">The field to filter on.</param>
    ''' <param name="value">The value of the parameter criteria.</param>
    ''' <param name="arithOperator">The arithmetic operator to use for the parameter.</param>
    ''' <remarks></remarks>
    Public Overridable Sub SetYesNoAnyStateFilter(tableName As String, fieldName As String, value As Data.YesNoAnyState, arithOperator As String)
        SetYesNoAnyStateFilter(tableName, fieldName, value, arithOperator, "")
    End Sub
    ''' <summary>
    ''' Any removes the filter rather than storing a third value, so only True or False is ever
    ''' stored; the removal finds the same entry because the stored parameter name is fieldName.
    ''' </summary>
    Public Overridable Sub SetYesNoAnyStateFilter(tableName As String, fieldName As String, value As Data.YesNoAnyState, arithOperator As String, description As String)
        Dim boolValue As Boolean = False

        Select Case value
            Case Data.YesNoAnyState.Any
                RemoveFilter(tableName, fieldName)
                Return
            Case Data.YesNoAnyState.Yes
                boolValue = True
            Case Data.YesNoAnyState.No
                boolValue = False
        End Select

        ' Save Only a Boolean True/ False.
        SetFilter(tableName, fieldName, DbType.Boolean, boolValue, arithOperator, description, fieldName)
    End Sub
    ''' <summary>
    ''' Set the value of a given filter
    ''' </summary>
    ''' <param name="tableName">Optional table/viewname, of field.</param>
    ''' <param name="fieldName">The field to filter on.</param>
    ''' <param name="dataType">The datatype for the parameter.</param>
    ''' <param name="value">The value of the parameter criteria.</param>
    ''' <param name="arithOperator">The arithmetic operator to use for the parameter.</param>
    ''' <remarks></remarks>
    Public Overridable Sub SetFilter(tableName As String, fieldName As String, dataType As DbType, value As Object, arithOperator As String)
        ' An empty description is passed, so GetFilterParametersDescription builds the
        ' "field operator value" text for filters set through this overload.
        SetFilter(tableName, fieldName, dataType, value, arithOperator, "")
    End Sub
    ''' <summary>
    ''' Uses fieldName as the parameter name, so two filters on one field with this overload
    ''' overwrite each other; SetDateTimeRange passes its own names to keep both bounds.
    ''' </summary>
    Public Overridable Sub SetFilter(tableName As String, fieldName As String, dataType As DbType, value As Object, arithOperator As String, description As String)

        SetFilter(tableName, fieldName, dataType, value, arithOperator, description, fieldName, False)
    End Sub
    Public Overridable Sub SetFilter(tableName As String, fieldName As String, dataType As DbType, value As Object, Optional arithOperator As String = EQUALS_OPERATOR, Optional description As String = Nothing, Optional parameterName As String = Nothing)
        ' A left-out description or parameter name falls back to the field name.
        SetFilter(tableName, fieldName, dataType, value, arithOperator, If(description, fieldName), If(parameterName, fieldName), False)
    End Sub
    ''' <summary>
    ''' The key is tableName plus parameterName; an existing entry gets a new value, operator,
    ''' description and exclusion flag, but its field name and DbType stay as first created.
    ''' </summary>
    Public Overridable Sub SetFilter(tableName As String, fieldName As String, dataType As DbType, value As Object, arithOperator As String, description As String, parameterName As String, excludeFromDescription As Boolean)
        Dim param As FilterParameter = Nothing

        param = GetFilterParameter(tableName, parameterName)
        If param Is Nothing Then
            ' With no parameter name, the five-argument constructor decides the name of the new
            ' parameter.
            If Not String.IsNullOrEmpty(parameterName) Then
                param = New FilterParameter(tableName, fieldName, dataType, value, arithOperator, parameterName)
            Else
                param = New FilterParameter(tableName, fieldName, dataType, value, arithOperator)
            End If
            FilterParameters.Add(param)
        End If
        param.FieldValue = value
        param.ArithmeticOperator = arithOperator
        param.Description = description
        param.ExcludeFromDescription = excludeFromDescription
    End Sub

    ''' <summary>
    ''' Matches on FieldName rather than ParameterName, so the two range parameters of a field both
    ''' count as a filter on that field.
    ''' </summary>
    Public Function FilterParameterExists(tablename As String, fieldName As String) As Boolean

        For Each param As IFilterParameter In Me.FilterParameters
            If param.TableName = tablename AndAlso param.FieldName = fieldName Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Looks up the name in any table and joins the parts with no spaces, e.g. "Age", "&gt;=", "18"
    ''' gives "Age&gt;=18".
    ''' </summary>
    Public Sub SetFilterDescription(ByVal parameterName As String, ByVal displayName As String, ByVal description As String)
        Dim oParam As FilterParameter
        oParam = Me.GetFilterParameter(parameterName)
        If oParam IsNot Nothing Then
            oParam.Description = String.Concat(displayName, oParam.ArithmeticOperator, description)
        End If
    End Sub

    ''' <summary>
    '''  Get the value of the filterparameter from the Collection.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="parameterName"></param>
    ''' <param name="ifNull"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' This Where Condition method of creating Parameters does not create a field
    ''' value, instead it checks to see if a parameter is returned from the database
    ''' with a null FieldValue (may not be null in the database itself)... say
    ''' 
    ''' sELECT *
    ''' FROM vEmployeeCardList
    ''' WHERE (ExpiresOn IS NULL OR ExpiresOn >= '4/29/2021')
    ''' 
    ''' this would return an employee with no expiry date and ExpiresOn date that is
    ''' greater than or equal to the date above.
    '''</remarks>

    Public Overridable Function GetWhereConditionFilterValue(Of T)(ByVal parameterName As String, ByVal ifNull As T) As T
        ' Looks up by parameter name alone, matching how SetWhereConditionFilter stores these
        ' filters under an empty table name.
        Dim param As FilterParameter = Nothing

        param = Me.GetFilterParameter(parameterName)
        If param Is Nothing Then
            Return ifNull
        Else
            ' When T is YesNoAnyState, a Nothing value maps to Any and other values go through
            ' Convert.ToBoolean, so a stored 0 maps to No and 1 to Yes.
            If TypeOf ifNull Is Data.YesNoAnyState Then
                Dim ret As Object = Nothing

                If param.FieldValue Is Nothing Then
                    ret = Data.YesNoAnyState.Any
                ElseIf Convert.ToBoolean(param.FieldValue) Then
                    ret = Data.YesNoAnyState.Yes
                Else
                    ret = Data.YesNoAnyState.No
                End If
                Return Util.Nz(Of T)(ret, ifNull)
            Else
                Return Util.Nz(Of T)(param.FieldValue, ifNull)
            End If
        End If
    End Function
    Public Sub SetWhereConditionFilter(ByVal parameterName As String, ByVal description As String, ByVal whereCondition As String)
        SetWhereConditionFilter(parameterName, description, whereCondition, Nothing)
    End Sub
    ''' <summary>
    ''' The where condition text and an optional value are kept on the parameter; a later call with
    ''' the same name replaces the value, the condition and the description.
    ''' </summary>
    Public Sub SetWhereConditionFilter(ByVal parameterName As String, ByVal description As String, ByVal whereCondition As String, ByVal value As Object)
        Dim param As FilterParameter = Nothing

        param = Me.GetFilterParameter(String.Empty, parameterName)
        If param Is Nothing Then
            ' An empty name is checked only after the lookup fails, for the same reason as in
            ' SetCustomFilter.
            If String.IsNullOrEmpty(parameterName) Then
                Throw New ArgumentNullException("SetFilter Parameter name is missing.")
            End If
            param = New FilterParameter(parameterName, whereCondition, value)
            FilterParameters.Add(param)
        End If
        param.FieldValue = value
        param.WhereCondition = whereCondition
        param.Description = description
    End Sub
    ''' <summary>
    ''' Remove the specified filter from the collection.
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="parameterName"></param>
    ''' <remarks></remarks>
    Public Overridable Sub RemoveFilter(tableName As String, parameterName As String)
        ' Removes only the first parameter matching the table and name; duplicates added by
        ' merging or loading stay in the list.
        Dim param As FilterParameter = Nothing

        param = GetFilterParameter(tableName, parameterName)
        If param IsNot Nothing Then
            FilterParameters.Remove(param)
        End If
        param = Nothing
    End Sub
    ''' <summary>
    ''' Ignores the table, so it removes the first parameter with this name from whichever table it
    ''' belongs to.
    ''' </summary>
    Public Overridable Sub RemoveFilter(parameterName As String)
        Dim param As FilterParameter = Nothing

        param = GetFilterParameter(parameterName)
        If param IsNot Nothing Then
            FilterParameters.Remove(param)
        End If
        param = Nothing
    End Sub
    ''' <summary>
    ''' Set the daterange for the criteria arguments
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="fieldName"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetDateRange(ByVal tableName As String, ByVal fieldName As String, ByVal fromDate As Date, ByVal toDate As Date) Implements ISupportsDynamicUpdate.SetDateRange
        SetDateRange(tableName, fieldName, fromDate, toDate, "", "")
    End Sub
    ''' <summary>
    ''' Widens the bounds with StartOfDay on fromDate and EndOfDay on toDate before storing, so a
    ''' caller can pass whole dates.
    ''' </summary>
    Public Overridable Sub SetDateRange(ByVal tableName As String, ByVal fieldName As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal fromDescription As String, ByVal toDescription As String)

        SetDateTimeRange(tableName, fieldName, fromDate.StartOfDay(), toDate.EndOfDay(), fromDescription, toDescription)
    End Sub
    ''' <summary>
    ''' Set the datetimerange for the criteria arguments
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="fieldName"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetDateTimeRange(ByVal tableName As String, ByVal fieldName As String, ByVal fromDate As Date, ByVal toDate As Date)
        SetDateTimeRange(tableName, fieldName, fromDate, toDate, "", "")
    End Sub
    ''' <summary>
    ''' For field "Created" this stores "Created_From" with "&gt;=" and "Created_To" with "&lt;=",
    ''' both with FieldName "Created" and DbType.DateTime; calling it again updates the same two
    ''' parameters.
    ''' </summary>
    Public Overridable Sub SetDateTimeRange(ByVal tableName As String, ByVal fieldName As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal fromDescription As String, ByVal toDescription As String)
        Dim fromParamName As String = Me.GetFromParameterName(fieldName)
        Dim toParamName As String = Me.GetToParameterName(fieldName)

        SetFilter(tableName, fieldName, DbType.DateTime, fromDate, ">=", fromDescription, fromParamName)
        SetFilter(tableName, fieldName, DbType.DateTime, toDate, "<=", toDescription, toParamName)
    End Sub
    ''' <summary>
    ''' Get the First filter parameter matched with the criteria 
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="parameterName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Overridable Function GetFilterParameter(tableName As String, parameterName As String) As FilterParameter
        ' In Visual Basic, comparing strings with = treats Nothing as equal to an empty string, so
        ' a table name of Nothing matches "". The DirectCast requires every list entry to be a
        ' FilterParameter, and the result is Nothing when there is no match.
        Return DirectCast(FilterParameters.FirstOrDefault(Function(p As IFilterParameter)
                                                              Return (p.TableName = tableName AndAlso p.ParameterName = parameterName)
                                                          End Function), FilterParameter)
    End Function
    ''' <summary>
    ''' Get the First filter parameter matched with the criteria that does not check the table
    ''' </summary>
    ''' <param name="parameterName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Overridable Function GetFilterParameter(parameterName As String) As FilterParameter
        ' Returns the first match in list order, whichever table it belongs to, so the same name
        ' in two tables is ambiguous here.
        Return DirectCast(FilterParameters.FirstOrDefault(Function(p As IFilterParameter)
                                                              Return (p.ParameterName = parameterName)
                                                          End Function), FilterParameter)
    End Function
    ''' <summary>
    ''' Reads under ViewOrTableName; use the three-argument form with an explicit table to reach
    ''' parameters stored under another table.
    ''' </summary>
    Public Overridable Function GetFilterValue(Of T)(fieldName As String, ifNull As T) As T Implements IFilterArguments.GetFilterValue
        Return Me.GetFilterValue(Of T)(ViewOrTableName, fieldName, ifNull)
    End Function
    ''' <summary>
    ''' The result is a boxed Date, or ifNull when the filter is absent.
    ''' </summary>
    Public Overridable Function GetFilterValue(fieldName As String, ifNull As Date) As Object
        Return Me.GetFilterValue(Of Date)(ViewOrTableName, fieldName, ifNull)
    End Function

    ''' <summary>
    ''' Returns the stored list itself, not a copy, when the parameter exists; otherwise a new empty
    ''' list.
    ''' </summary>
    Public Overridable Function GetFilterValues(fieldName As String) As List(Of Object) Implements IFilterArguments.GetFilterValues
        Dim empty As New List(Of Object)
        Return Me.GetFilterValue(Of List(Of Object))(ViewOrTableName, fieldName, empty)
    End Function

    ''' <summary>
    ''' Looks up the prefix form "From" plus the field name under ViewOrTableName, e.g.
    ''' "FromCreated", rather than the suffix names built by CreateFromParameterName.
    ''' </summary>
    Public Overridable Function GetFilterFromValue(Of T)(fieldName As String, ifNull As T) As T Implements IFilterArguments.GetFilterFromValue
        Return Me.GetFilterValue(Of T)(ViewOrTableName, String.Format("From{0}", fieldName), ifNull)
    End Function
    ''' <summary>
    ''' Likewise looks up "To" plus the field name, e.g. "ToCreated".
    ''' </summary>
    Public Overridable Function GetFilterToValue(Of T)(fieldName As String, ifNull As T) As T Implements IFilterArguments.GetFilterToValue
        Return Me.GetFilterValue(Of T)(ViewOrTableName, String.Format("To{0}", fieldName), ifNull)
    End Function
    ''' <summary>
    ''' Lets a caller pass both names and have an empty parameter name fall back to the field name,
    ''' e.g. ("Orders", "Total", "", 0) looks up "Total" in "Orders".
    ''' </summary>
    Public Overridable Function GetFilterValue(Of T)(tableName As String, fieldName As String, parameterName As String, ifNull As T) As T
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''
        ''''    If the parameter name is not passed in, use the fieldName with the tableName, 
        ''''    otherwise use the parameterName with the tableName.
        ''''
        '' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If parameterName.Length = 0 Then
            parameterName = fieldName
        End If
        Return Me.GetFilterValue(Of T)(tableName, parameterName, ifNull)
    End Function
    ''' <summary>
    ''' The business objects' filter getters name the table and the parameter only: no filter gives
    ''' the type's default.
    ''' </summary>
    Public Overridable Function GetFilterValue(Of T)(tableName As String, parameterName As String) As T
        ' Passing Nothing as ifNull gives the default of T, such as 0 for numbers or Nothing for
        ' reference types, when no parameter matches.
        Return Me.GetFilterValue(Of T)(tableName, parameterName, Nothing)
    End Function
    ''' <summary>
    ''' Same YesNoAnyState mapping as GetWhereConditionFilterValue, but the match also requires the
    ''' table name.
    ''' </summary>
    Public Overridable Function GetFilterValue(Of T)(tableName As String, parameterName As String, ifNull As T) As T
        Dim param As FilterParameter = Nothing

        param = Me.GetFilterParameter(tableName, parameterName)
        If param Is Nothing Then
            Return ifNull
        Else
            ' TypeOf is tested on the boxed ifNull, so the mapping applies only when T is
            ' YesNoAnyState itself.
            If TypeOf ifNull Is Data.YesNoAnyState Then
                Dim ret As Object = Nothing

                If param.FieldValue Is Nothing Then
                    ret = Data.YesNoAnyState.Any
                ElseIf Convert.ToBoolean(param.FieldValue) Then
                    ret = Data.YesNoAnyState.Yes
                Else
                    ret = Data.YesNoAnyState.No
                End If
                Return Util.Nz(Of T)(ret, ifNull)
            Else
                Return Util.Nz(Of T)(param.FieldValue, ifNull)
            End If
        End If
    End Function
    ''' <summary>
    ''' Create the name of from parameter 
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateFromParameterName(ByVal fieldName As String) As String
        Return String.Concat(fieldName, RANGE_FROM_SUFFIX)
    End Function
    Public Function GetFromParameterName(ByVal fieldName As String) As String
        Return CreateFromParameterName(fieldName)
    End Function

    ''' <summary>
    ''' Create the name of the to parameter
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateToParameterName(ByVal fieldName As String) As String
        Return String.Concat(fieldName, RANGE_TO_SUFFIX)
    End Function
    Public Function GetToParameterName(ByVal fieldName As String) As String
        Return CreateToParameterName(fieldName)
    End Function

    ''' <summary>
    ''' Element 0 is the lower bound and element 1 the upper; a bound that was never set comes back
    ''' as Constants.EmptyDateValue.
    ''' </summary>
    Public Overridable Function GetDateRange(tableName As String, fieldName As String) As Date()
        Dim dateRange(1) As Date
        Dim fromParameterName As String
        Dim toParameterName As String

        fromParameterName = GetFromParameterName(fieldName)
        toParameterName = GetToParameterName(fieldName)

        dateRange(0) = Me.GetFilterValue(Of Date)(tableName, fromParameterName, Constants.EmptyDateValue)
        dateRange(1) = Me.GetFilterValue(Of Date)(tableName, toParameterName, Constants.EmptyDateValue)

        Return dateRange
    End Function

    ''' <summary>
    ''' Sets a public property by name through reflection, converting val to the property's type
    ''' first; parameterValues are the index arguments for an indexed property, Nothing for a plain
    ''' one.
    ''' </summary>
    Public Function SetProperty(ByVal propertyName As String, val As Object, parameterValues As Object()) As Boolean Implements IFilterArguments.SetProperty
        Dim oProp As Reflection.PropertyInfo

        ' Any failure, such as an unconvertible value or an ambiguous property name, is caught and
        ' reported as False rather than thrown.
        Try
            oProp = Me.GetType.GetProperty(propertyName)
            If oProp Is Nothing Then
                Return False
            End If

            ' Convert the Value into the Expected Property Type.
            val = Convert.ChangeType(val, oProp.PropertyType)

            oProp.SetValue(Me, val, parameterValues)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only a property whose type is a generic List is set, and it receives parameterValues as its
    ''' value; any other property type raises an exception that is caught, so the result is False.
    ''' </summary>
    Public Function SetProperty(ByVal propertyName As String, ByVal val As Object, parameterValues As List(Of Object)) As Boolean Implements IFilterArguments.SetProperty
        Dim oProp As Reflection.PropertyInfo

        Try
            oProp = Me.GetType.GetProperty(propertyName)
            If oProp Is Nothing Then
                Return False
            End If
            ' '' What is the Name of the Type of the Property Value?
            Dim sVarType As String = oProp.PropertyType.Name

            '' Assume this is a List(Of ?), so dont bother trying to 
            '' guess what the underlying generic parameter type is.
            If sVarType = "List`1" Then
                oProp.SetValue(Me, parameterValues, Nothing)
            Else
                Throw New ArgumentNullException("Property value not set for property type name=" & oProp.PropertyType.Name)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region " Dynamic Filter Arguments Code "
    ''' <summary>
    ''' Backing list for DynamicParameters; it is created on first read, like the other collections.
    ''' </summary>
    Private mDynamicParameters As List(Of IDynamicFilterParameter)
    Public Property DynamicParameters As List(Of IDynamicFilterParameter) Implements IFilterArguments.DynamicParameters
        Get
            If mDynamicParameters Is Nothing Then
                mDynamicParameters = New List(Of IDynamicFilterParameter)
            End If
            Return mDynamicParameters
        End Get
        Set(ByVal value As List(Of IDynamicFilterParameter))
            mDynamicParameters = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing when the property has no RadPropertyKey attribute; a property name that does
    ''' not exist makes Attribute.GetCustomAttribute throw ArgumentNullException.
    ''' </summary>
    Public Function GetRadPropertyKeyAttribute(propertyName As String) As RadPropertyKey
        Return DirectCast(Attribute.GetCustomAttribute(Me.GetType.GetProperty(propertyName), GetType(RadPropertyKey)), RadPropertyKey)
    End Function
    ''' <summary>
    ''' Look for a filter argument that uses the RadPropertyKey Attribute.
    ''' </summary>
    ''' <param name="radPropertyKey_attribute">The RadPropertyKey defining the field to check.</param>
    ''' <returns>Boolean True or false.</returns>
    ''' <remarks>Does not check the visibility/dockstate of the field.</remarks>
    Public Function FilterArgumentExistsForRadPropertyKeyAttribute(radPropertyKey_attribute As RadPropertyKey) As Boolean

        ' The typed loop variables cast each entry, so an entry of another IFilterParameter or
        ' IDynamicFilterParameter implementation throws InvalidCastException.
        For Each param As FilterParameter In Me.FilterParameters
            If param.TableName = radPropertyKey_attribute.TableName AndAlso
               param.FieldName = radPropertyKey_attribute.FieldName Then
                Return True
            End If
        Next
        For Each dparam As DynamicFilterParameter In Me.DynamicParameters
            If dparam.TableName = radPropertyKey_attribute.TableName AndAlso
               dparam.FieldName = radPropertyKey_attribute.FieldName Then
                Return True
            End If
        Next

        Return False

    End Function
#End Region

    ''' <summary>
    ''' Backing dictionary for CriteriaOptions, created on first read.
    ''' </summary>
    Private mCriteriaOptions As Dictionary(Of String, Object)

    ''' <summary>
    ''' Left out of XML and data-contract serialization; the options are persisted instead as
    ''' CustomOptions rows by SaveToXML.
    ''' </summary>
    <XmlIgnore()> <IgnoreDataMember()> <Browsable(False)> Public ReadOnly Property CriteriaOptions As Dictionary(Of String, Object) Implements IFilterArguments.CriteriaOptions
        Get
            If Me.mCriteriaOptions Is Nothing Then
                Me.mCriteriaOptions = New Dictionary(Of String, Object)
            End If
            Return Me.mCriteriaOptions
        End Get
    End Property

    ''' <summary>
    ''' A missing key gives Nothing, which cannot be told apart from a key whose stored value is
    ''' Nothing.
    ''' </summary>
    Public Function GetCriteriaOptionValue(key As String) As Object Implements IFilterArguments.GetCriteriaOptionValue
        If Not Me.CriteriaOptions.ContainsKey(key) Then
            Return Nothing
        Else
            Return Me.CriteriaOptions.Item(key)
        End If
    End Function

    ''' <summary>
    ''' A stored value must be convertible to T with CType, or an InvalidCastException is thrown; a
    ''' missing key gives ifNull.
    ''' </summary>
    Public Function GetCriteriaOptionValue(Of T)(key As String, ifNull As T) As T Implements IFilterArguments.GetCriteriaOptionValue
        If Not Me.CriteriaOptions.ContainsKey(key) Then
            Return ifNull
        Else
            Return CType(Me.CriteriaOptions.Item(key), T)
        End If
    End Function

    ''' <summary>
    ''' Adds or overwrites, so each key holds one value; a Nothing key raises ArgumentNullException
    ''' from the dictionary.
    ''' </summary>
    Public Sub SetCriteriaOption(key As String, value As Object) Implements IFilterArguments.SetCriteriaOption
        If Not Me.CriteriaOptions.ContainsKey(key) Then
            Me.CriteriaOptions.Add(key, value)
        Else
            Me.CriteriaOptions.Item(key) = value
        End If
    End Sub
    Public Sub ClearCriteriaOption(key As String)
        If Me.CriteriaOptions.ContainsKey(key) Then
            Me.CriteriaOptions.Remove(key)
        End If
    End Sub

#Region "Save/Load from Xml -- Move to Interface Level"
    ''' <summary>
    ''' Given a typed data set create xml data and fill the dataset with values
    ''' </summary>
    ''' <returns>String of xml data</returns>
    Public Function SaveToXML() As String Implements IFilterArguments.SaveToXML
        ' Order matters only for rows in the shared FilterParameters table: dynamic rows are
        ' written before plain ones, and the IsDynamicParameter flag tells them apart on load.
        Dim dsData As New FilterArgumentsStorageDataSet

        SerializeHeader(dsData)
        SerializeDynamicParameters(dsData)
        SerializeFilterParameters(dsData)
        SerializeCustomOptions(dsData)

        ' Marks every row as unchanged so that the XML holds plain current values.
        dsData.AcceptChanges()
        Return SerializeFilterArgumentsStorageDataSet(dsData)
    End Function
    ''' <summary>
    ''' Populate the dataset header record with the data from the filterarguments
    ''' </summary>
    ''' <param name="dsData"></param>
    ''' <remarks></remarks>
    Private Sub SerializeHeader(dsData As FilterArgumentsStorageDataSet)
        ' One header row per save, carrying OptionalStringArgument.
        Dim header As FilterArgumentsStorageDataSet.FilterArgumentsRow

        header = dsData.FilterArguments.NewFilterArgumentsRow()
        With header
            .OptionalStringArgument = Me.OptionalStringArgument
        End With
        dsData.FilterArguments.AddFilterArgumentsRow(header)
    End Sub

    ''' <summary>
    ''' Each dynamic parameter must also be a FilterParameter for the DirectCast; the row is first
    ''' written as plain and then flagged as dynamic with its type ID.
    ''' </summary>
    Private Sub SerializeDynamicParameters(dsData As FilterArgumentsStorageDataSet)
        Dim cParam As FilterArgumentsStorageDataSet.FilterParametersRow

        For Each p As IDynamicFilterParameter In Me.DynamicParameters
            cParam = SerializeFilterParameterToRecord(DirectCast(p, FilterParameter), dsData)
            cParam.IsDynamicParameter = True
            cParam.DynamicParameterTypeID = p.DynamicParameterTypeID
        Next
    End Sub
    Private Sub SerializeFilterParameters(dsData As FilterArgumentsStorageDataSet)
        For Each p As FilterParameter In Me.FilterParameters
            SerializeFilterParameterToRecord(p, dsData)
        Next
    End Sub

    ''' <summary>
    ''' Values go into the row as they are, so an option value is restored only as faithfully as the
    ''' dataset's XML writes and reads it.
    ''' </summary>
    Private Sub SerializeCustomOptions(dsData As FilterArgumentsStorageDataSet)

        For Each co As KeyValuePair(Of String, Object) In Me.CriteriaOptions
            Dim custOption As FilterArgumentsStorageDataSet.CustomOptionsRow

            custOption = dsData.CustomOptions.NewCustomOptionsRow()
            With custOption
                .OptionName = co.Key
                .OptionValue = co.Value
            End With
            dsData.CustomOptions.AddCustomOptionsRow(custOption)
        Next
    End Sub

    ''' <summary>
    ''' Populate a detail record with the data from the given parameter record
    ''' </summary>
    ''' <param name="param">FilterParameter record</param>
    ''' <param name="dsData">typed dataset to receive the data</param>
    ''' <remarks></remarks>
    Private Shared Function SerializeFilterParameterToRecord(param As FilterParameter, dsData As FilterArgumentsStorageDataSet) As FilterArgumentsStorageDataSet.FilterParametersRow
        ' Each row records the operator, DbType, description, names, table, where condition and
        ' null state; the value passes through Util.ToSerializeableObject. IsCustom and
        ' ExcludeFromDescription are not columns.
        Dim r As FilterArgumentsStorageDataSet.FilterParametersRow

        r = dsData.FilterParameters.NewFilterParametersRow()
        With r
            .IsDynamicParameter = False
            .DynamicParameterTypeID = ""
            .ArithOperator = param.ArithmeticOperator
            .ParamDbType = param.DbType
            .Description = param.Description
            .FieldName = param.FieldName
            .FieldValue = Util.ToSerializeableObject(param.FieldValue)
            .IsParamNull = Util.NullableBooleanToString(param.IsNull)
            .ParameterName = param.ParameterName
            .TableName = param.TableName
            .WhereCondition = param.WhereCondition
        End With
        ' The row is added here and also returned, so the caller can still set the dynamic columns
        ' on it.
        dsData.FilterParameters.AddFilterParametersRow(r)
        Return r
    End Function

    ''' <summary>
    ''' Return xml representing the given datatset
    ''' </summary>
    ''' <param name="dsData">Typed datatset to be serialized</param>
    ''' <returns>String of xml data</returns>
    ''' <remarks></remarks>
    Private Shared Function SerializeFilterArgumentsStorageDataSet(dsData As FilterArgumentsStorageDataSet) As String
        Return Util.DataSetToXmlString(dsData)
    End Function

    ''' <summary>
    ''' Populate the filterparameter object from the given detail record
    ''' </summary>
    ''' <param name="param">Target parameter object.</param>
    ''' <param name="row">Source detail record.</param>
    ''' <remarks></remarks>
    Private Shared Sub DeserializeFilterParameterFromRecord(param As FilterParameter, row As FilterArgumentsStorageDataSet.FilterParametersRow)


        ' Reverses SerializeFilterParameterToRecord field by field; IsCustom and
        ' ExcludeFromDescription are not set, since the row does not hold them.
        param.ArithmeticOperator = row.ArithOperator
        param.DbType = CType(row.ParamDbType, DbType)
        param.Description = row.Description
        param.FieldName = row.FieldName
        param.FieldValue = Util.FromSerializeableObject(row.FieldValue)
        param.IsNull = Util.NullableBooleanFromString(row.IsParamNull)
        param.ParameterName = row.ParameterName
        param.TableName = row.TableName
        param.WhereCondition = row.WhereCondition

    End Sub
    ''' <summary>
    ''' Load the header record from the typed dataset
    ''' </summary>
    ''' <param name="dsData">Typed datatset to load from.</param>
    ''' <remarks></remarks>
    Friend Sub DeserializeHeader(dsData As DataSet) Implements IFilterArguments.DeserializeHeader
        ' Only the first header row is read; a dataset that is not a FilterArgumentsStorageDataSet
        ' makes the DirectCast throw InvalidCastException.
        Dim header As FilterArgumentsStorageDataSet.FilterArgumentsRow

        header = DirectCast(dsData, FilterArgumentsStorageDataSet).FilterArguments.FirstOrDefault
        If header IsNot Nothing Then
            Me.OptionalStringArgument = header.OptionalStringArgument
        End If
    End Sub
    ''' <summary>
    ''' Load the Dynamic Parameter records from the typed dataset
    ''' </summary>
    ''' <param name="dsData">Typed datatset to load from.</param>
    ''' <remarks></remarks>
    Friend Sub DeserializeDynamicParameters(dsData As DataSet) Implements IFilterArguments.DeserializeDynamicParameters

        With DirectCast(dsData, FilterArgumentsStorageDataSet)

            ' Reads the same table as DeserializeFilterParameters, taking only the rows flagged
            ' dynamic, and appends them to any dynamic parameters already present.
            For Each r As FilterArgumentsStorageDataSet.FilterParametersRow In .FilterParameters
                If r.IsDynamicParameter Then
                    Dim param As New DynamicFilterParameter()
                    DeserializeFilterParameterFromRecord(param, r)
                    param.DynamicParameterTypeID = r.DynamicParameterTypeID
                    Me.DynamicParameters.Add(param)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Load the Non-Dynamic Parameter records from the typed dataset
    ''' </summary>
    ''' <param name="dsData">Typed datatset to load from.</param>
    ''' <remarks></remarks>
    Friend Sub DeserializeFilterParameters(dsData As DataSet) Implements IFilterArguments.DeserializeFilterParameters

        With DirectCast(dsData, FilterArgumentsStorageDataSet)

            ' Takes only the unflagged rows and appends them, so loading into a non-empty object
            ' can leave duplicate table and name keys.
            For Each r As FilterArgumentsStorageDataSet.FilterParametersRow In .FilterParameters
                If r.IsDynamicParameter = False Then
                    Dim param As New FilterParameter()
                    DeserializeFilterParameterFromRecord(param, r)
                    Me.FilterParameters.Add(param)
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Load the custom option records from the typed dataset
    ''' </summary>
    ''' <param name="dsData">Typed datatset to load from.</param>
    ''' <remarks></remarks>
    Friend Sub DeserializeCustomOption(dsData As DataSet) Implements IFilterArguments.DeserializeCustomOption

        With DirectCast(dsData, FilterArgumentsStorageDataSet)

            ' Goes through SetCriteriaOption, so an option already present is overwritten rather
            ' than duplicated.
            For Each r As FilterArgumentsStorageDataSet.CustomOptionsRow In .CustomOptions
                Me.SetCriteriaOption(r.OptionName, r.OptionValue)
            Next
        End With
    End Sub


#End Region
    Public ReadOnly Property HasDynamicParameters As Boolean
        Get
            Return (DynamicParameters.Count > 0)
        End Get
    End Property
    ''' <summary>
    ''' Checks under an empty table name only.
    ''' </summary>
    Public Overridable Function HasDynamicParameter(fieldName As String) As Boolean Implements IFilterArguments.HasDynamicParameter
        Return HasDynamicParameter("", fieldName)
    End Function
    Public Overridable Function HasDynamicParameter(tableName As String, fieldName As String) As Boolean Implements IFilterArguments.HasDynamicParameter

        ' Matches on table and field name, not on parameter name.
        Return DynamicParameters.Any(Function(dp As IDynamicFilterParameter) dp.TableName = tableName AndAlso dp.FieldName = fieldName)

    End Function
    ''' <summary>
    ''' Looks up by table and field; the DbType is used only when a new parameter is created, while
    ''' the type ID and description are updated every time.
    ''' </summary>
    Public Overridable Sub SetDynamicFilter(tableName As String, fieldName As String, dataType As DbType, parameterTypeID As String, description As String) Implements IFilterArguments.SetDynamicFilter
        Dim p As DynamicFilterParameter = Nothing

        p = GetDynamicFilterParameter(tableName, fieldName)
        If p Is Nothing Then
            p = AddDynamicFilter(parameterTypeID, tableName, fieldName, dataType)
        End If
        p.DynamicParameterTypeID = parameterTypeID
        p.Description = description
    End Sub

    ''' <summary>
    ''' Overridable so a derived class can create its own DynamicFilterParameter; the new parameter
    ''' starts with a value of Nothing.
    ''' </summary>
    Protected Overridable Function AddDynamicFilter(parameterTypeID As String, tableName As String, fieldName As String, dataType As DbType) As DynamicFilterParameter

        Dim p As New DynamicFilterParameter(parameterTypeID, tableName, fieldName, dataType, Nothing)
        DynamicParameters.Add(p)
        Return p
    End Function

    ''' <summary>
    ''' The DirectCast requires every entry to be a DynamicFilterParameter.
    ''' </summary>
    Public Overridable Function GetDynamicFilterParameter(tableName As String, fieldName As String) As DynamicFilterParameter

        Return DirectCast(DynamicParameters.FirstOrDefault(Function(dp As IDynamicFilterParameter) dp.TableName = tableName AndAlso dp.FieldName = fieldName), DynamicFilterParameter)

    End Function
    ''' <summary>
    ''' A null or empty string gives Nothing; otherwise the XML is read into the typed dataset,
    ''' which is disposed once its rows have been copied into new parameter objects.
    ''' </summary>
    Public Shared Function LoadFromXML(xmlString As String) As FilterArguments
        If String.IsNullOrEmpty(xmlString) Then
            Return Nothing
        Else
            Using dsData As New FilterArgumentsStorageDataSet()

                dsData.ReadXml(Util.StringToStream(xmlString))
                Return LoadFromXML(dsData)
            End Using
        End If
    End Function

    ''' <summary>
    ''' Always builds a new FilterArguments, whatever derived class saved the XML, and fills it in
    ''' the order header, plain parameters, dynamic parameters, options.
    ''' </summary>
    Public Shared Function LoadFromXML(dsData As FilterArgumentsStorageDataSet) As FilterArguments
        If dsData Is Nothing Then
            Return Nothing
        Else

            Dim filterArgs As FilterArguments

            filterArgs = New FilterArguments()
            filterArgs.DeserializeHeader(dsData)
            filterArgs.DeserializeFilterParameters(dsData)
            filterArgs.DeserializeDynamicParameters(dsData)
            filterArgs.DeserializeCustomOption(dsData)
            Return filterArgs
        End If
    End Function

    ''' <summary>
    ''' Loads into an existing object: parameters are appended and options overwritten by key, so
    ''' call Clear first to replace its contents; an empty string leaves the object as it was.
    ''' </summary>
    Public Shared Sub LoadFromXML(filterArgs As FilterArguments, xmlString As String)

        If Not String.IsNullOrEmpty(xmlString) Then
            Using dsData As New FilterArgumentsStorageDataSet()

                dsData.ReadXml(Util.StringToStream(xmlString))
                LoadArgsFromXML(filterArgs, dsData)

            End Using
        End If
    End Sub

    ''' <summary>
    ''' Uses the same order as the dataset overload of LoadFromXML, through the interface members.
    ''' </summary>
    Private Shared Sub LoadArgsFromXML(args As IFilterArguments, dsData As FilterArgumentsStorageDataSet)
        args.DeserializeHeader(dsData)
        args.DeserializeFilterParameters(dsData)
        args.DeserializeDynamicParameters(dsData)
        args.DeserializeCustomOption(dsData)

    End Sub

    ''' <summary>
    ''' Copy the contents of the filterArguments object into this object.
    ''' </summary>
    ''' <param name="args">Source filtrer arguments copy from.</param>
    ''' <remarks></remarks>
    Protected Sub LoadFromBaseArgs(args As FilterArguments)

        ' AddRange copies references, so both objects share the same parameter instances and a
        ' change made through one shows in the other; options are copied by key.
        Me.OptionalStringArgument = args.OptionalStringArgument
        FilterParameters.AddRange(args.FilterParameters)
        DynamicParameters.AddRange(args.DynamicParameters)
        For Each [option] As KeyValuePair(Of String, Object) In args.CriteriaOptions
            Me.SetCriteriaOption([option].Key, [option].Value)
        Next
    End Sub

    ''' <summary>
    ''' Hands ViewOrTableName and this object to the DapperFilterArguments constructor.
    ''' </summary>
    Public Function ToDapperFilterArguments() As DapperFilterArguments
        Return New DapperFilterArguments(Me.ViewOrTableName, Me)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub
#End Region
End Class
