' Collects named filter values for one table and turns them into a Dapper WHERE clause plus a
' matching DynamicParameters set, so the text and the parameter values share the same names. Each
' entry lives in _items, keyed by its parameter name (the alias, or the field name when no alias
' is given), and holds the field, operator, table and value. Add is the one entry point that fills
' _items; the constructor, SetDateRange and AddDateRange all go through it. ToString/AsWhereText
' and BuildParameters then read the same dictionary, and ConvertToFilterArguments maps it back to
' FilterParameter objects. A separate, lazily created list holds dynamic filter descriptors that
' SetDynamicFilter finds or creates by table and field.
Imports System.Text
Imports Torvovia.Interfaces
Imports Dapper
Public Class DapperFilterArguments
    Implements IDapperFilterArguments
    Implements ISupportsDynamicUpdate
    Implements IWelteLix

    ''' <summary>
    ''' Keyed by parameter name, not field name, so one field can appear several times under
    ''' different keys, as a date range does with its From and To entries.
    ''' </summary>
    Private _items As New Dictionary(Of String, FilterValue)
    Public Class FilterValue
        Public Property LogicalOperator As String
        Public Property TableName As String
        Public Property FieldName As String
        Public Property Value As Object
    End Class

    Public ReadOnly Property Count() As Integer Implements IDapperFilterArguments.Count
        Get
            Return _items.Count
        End Get
    End Property


    Public Property TableName As String Implements IDapperFilterArguments.TableName

    Public Const RANGE_FROM_SUFFIX = "_From"
    Public Const RANGE_TO_SUFFIX = "_To"

    Public Sub New(ByVal tableName As String)
        Me.TableName = tableName
    End Sub
    Public Sub New(ByVal tableName As String, args As Interfaces.IFilterArguments)
        ' There is no arg that maps directly to the Dapper arguments
        ' First, set table (or alias if supplied in args)
        ' Then, copy over All parameters from args into dictionary.
        '       This will add Range suffix as necessary
        Me.TableName = tableName
        _items.Clear()
        ' Each source parameter goes through Add, so two parameters with the same ParameterName
        ' collapse into one entry holding the later operator and value.
        For Each fp In args.FilterParameters
            Add(fp.FieldName, fp.FieldValue, fp.ArithmeticOperator, fp.ParameterName, fp.TableName)
        Next

        ' Runs after the plain parameters are copied, handing this instance and each dynamic
        ' parameter to DynamicDateParameterInfo.
        For Each dp In args.DynamicParameters
            DynamicDateParameterInfo.ApplyDynamicDateFilterParameter(Me, dp, False)
        Next

    End Sub

    Public Sub Add(ByVal fieldName As String, value As Object, Optional logicalOperator As String = "=", Optional paramAlias As String = "", Optional tableName As String = "") Implements IDapperFilterArguments.Add
        If String.IsNullOrEmpty(paramAlias) Then
            paramAlias = fieldName
        End If
        Dim paramName = $"{paramAlias}"
        ' A new key stores all four values; a repeated key only replaces operator and value,
        ' keeping the first FieldName and TableName. Example: Add("Status", 3) then Add("Status",
        ' 5, "<>") leaves key "Status" with operator "<>" and value 5.
        If _items.ContainsKey(paramName) = False Then
            ' A blank or whitespace table name falls back to the instance TableName.
            Dim tName = If(String.IsNullOrWhiteSpace(tableName), Me.TableName, tableName)
            _items.Add(paramName, New FilterValue With {.LogicalOperator = logicalOperator, .Value = value, .FieldName = fieldName, .TableName = tName})
        Else
            Dim existing = _items(paramName)
            existing.LogicalOperator = logicalOperator
            existing.Value = value
        End If
    End Sub


    Public Shared Function CreateFromParameterName(ByVal fieldName As String) As String
        Return fieldName & RANGE_FROM_SUFFIX
    End Function

    Public Function GetFromParameterName(ByVal fieldName As String) As String
        Return CreateFromParameterName(fieldName)
    End Function

    Public Shared Function CreateToParameterName(ByVal fieldName As String) As String
        Return fieldName & RANGE_TO_SUFFIX
    End Function

    Public Function GetToParameterName(ByVal fieldName As String) As String
        Return CreateToParameterName(fieldName)
    End Function

    ''' <summary>
    ''' The tableName argument is not passed on; both entries take the instance TableName.
    ''' </summary>
    Public Sub SetDateRange(tableName As String, fieldName As String, fromDate As Date, toDate As Date) Implements ISupportsDynamicUpdate.SetDateRange
        SetDateRange(fieldName, fromDate, toDate)
    End Sub
    Public Sub SetDateRange(fieldName As String, fromDate As Date, toDate As Date)
        ' For field "OrderDate" these are "OrderDate_From" and "OrderDate_To", giving two distinct
        ' keys on the same field, bound with >= and <=.
        Dim fromFieldName As String = GetFromParameterName(fieldName)
        Dim toFieldName As String = GetToParameterName(fieldName)
        Add(fieldName, fromDate, ">=", fromFieldName)
        Add(fieldName, toDate, "<=", toFieldName)
    End Sub
    Public Sub Clear() Implements IDapperFilterArguments.Clear
        _items.Clear()
    End Sub

    Public Sub AddDateRange(fieldName As String, fromDate As Date, toDate As Date) Implements IDapperFilterArguments.AddDateRange
        ' Keys here have no underscore, so AddDateRange("OrderDate", ...) creates "OrderDateFrom"
        ' and "OrderDateTo".
        Add(fieldName, fromDate, ">=", $"{fieldName}From")
        Add(fieldName, toDate, "<=", $"{fieldName}To")
    End Sub

    Public Overrides Function ToString() As String Implements IDapperFilterArguments.ToString
        Dim whereClause As String = ""
        Dim SB As New StringBuilder
        For Each item In _items
            ' Entries are joined with AND in dictionary order; there is no OR grouping.
            If SB.Length > 0 Then SB.Append(" AND ")
            ' A byte array is an IList but is bound as one value, so it gets a normal comparison
            ' rather than IN.
            If TypeOf item.Value.Value Is IList AndAlso item.Value.Value.GetType.Name <> "Byte[]" Then
                Dim lst As IList = CType(item.Value.Value, IList)
                If lst.Count > 0 Then
                    ' Dapper expands the list parameter supplied by BuildParameters into individual parameters
                    SB.Append(String.Format(" {0}.{1} IN @{2}", Me.TableName, item.Value.FieldName, item.Key))
                End If
            Else
                ' The placeholder name is the dictionary key, which is the name BuildParameters
                ' gives the value. With TableName "Orders" and key "Status", this yields "
                ' Orders.Status = @Status".
                SB.Append(String.Format(" {0}.{1} {2} @{3}", Me.TableName, item.Value.FieldName, item.Value.LogicalOperator, item.Key))
            End If

        Next
        If SB.Length = 0 Then
            whereClause = String.Empty
        Else
            ' The clause begins with a space, so callers can append it directly after a FROM
            ' clause; with no entries the result is empty.
            whereClause = $" WHERE {SB.ToString}"
        End If
        Return whereClause
    End Function
    Public Function AsWhereText() As String Implements IDapperFilterArguments.AsWhereText
        Return ToString()
    End Function

    Public Function BuildParameters() As Dapper.DynamicParameters Implements IDapperFilterArguments.BuildParameters
        Dim result = New Dapper.DynamicParameters
        For Each item In _items
            ' Passes list values as they are, which Dapper expands to match the IN text built by
            ' ToString.
            result.Add(item.Key, item.Value.Value)
        Next
        Return result
    End Function

    Public Function ConvertToFilterArguments() As Interfaces.IFilterArguments Implements IDapperFilterArguments.ConvertToFilterArguments
        Dim result As New FilterArguments
        For Each item In _items
            ' The database type comes from each value's runtime type.
            Dim dbType = Util.GetDbType(item.Value.Value.GetType)
            result.FilterParameters.Add(
                New FilterParameter(item.Value.TableName, item.Value.FieldName, dbType, item.Value.Value, item.Value.LogicalOperator, item.Key)
            )
        Next
        Return result
    End Function

    Public Function GetUIControlData(standardGapBetweenControlsInPixels As Integer, onlyListFilters As Boolean) As Microsoft.VisualBasic.Collection Implements IWelteLix.GetUIControlData
        Throw New NotImplementedException()
    End Function

    Public Function GetFetchListForComboControlForProperty(propertyName As String, addItem As Interfaces.Constants.addItemIndex) As DataTable Implements IWelteLix.GetFetchListForComboControlForProperty
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Looks up by parameter key (alias), returning defaultValue when absent.
    ''' </summary>
    Public Function GetPropertyValue(key As String, defaultValue As Object) As Object Implements IWelteLix.GetPropertyValue
        Dim v As Object
        If _items.ContainsKey(key) Then
            v = _items(key).Value
        Else
            v = defaultValue
        End If
        Return v
    End Function

    Public Sub SetPropertyValue(key As String, value As Object) Implements IWelteLix.SetPropertyValue
        ' Only replaces the value of an entry that already exists; use Add to create one.
        If Not _items.ContainsKey(key) Then
            Throw New ArgumentException($"Value not found For key = '{key}'.")
        Else
            _items(key).Value = value
        End If
    End Sub

    Public Function FilterValueExists(key As String) As Boolean
        Return _items.ContainsKey(key)
    End Function

    Public Function PropertyIsReadOnly(propertyName As String) As Boolean Implements IWelteLix.PropertyIsReadOnly
        Throw New NotImplementedException()
    End Function

    Private mDynamicParameters As List(Of DynamicFilterParameter)

    <System.ComponentModel.Browsable(False)>
    <System.Xml.Serialization.XmlIgnore()>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DynamicParameters() As List(Of DynamicFilterParameter)
        Get
            ' Created on first read, so callers never get Nothing unless the setter assigns it.
            If mDynamicParameters Is Nothing Then mDynamicParameters = New List(Of DynamicFilterParameter)
            Return mDynamicParameters
        End Get
        Set(value As List(Of DynamicFilterParameter))
            mDynamicParameters = value
        End Set
    End Property

    Public ReadOnly Property HasDynamicParameters() As Boolean
        Get
            Return DynamicParameters.Count > 0
        End Get
    End Property

    Public Property AddItem As Interfaces.Constants.addItemIndex Implements IDapperFilterArguments.AddItem
    Public Property MaxRecordCount As Integer Implements IDapperFilterArguments.MaxRecordCount

#Region "IDynamic Filters"
    Protected Overridable Function HasDynamicParameter(fieldName As String) As Boolean
        ' Matches only dynamic filters stored with an empty table name.
        Return HasDynamicParameter("", fieldName)
    End Function

    Protected Overridable Function HasDynamicParameter(tableName As String, fieldName As String) As Boolean
        Return DynamicParameters.Any(Function(dp) dp.TableName = tableName AndAlso dp.FieldName = fieldName)
    End Function

    Public Overridable Sub SetDynamicFilter(tableName As String, fieldName As String, ByVal dataType As DbType, parameterTypeID As String, ByVal description As String) Implements ISupportsDynamicUpdate.SetDynamicFilter

        Dim dp As DynamicFilterParameter = Nothing

        'First, get or create a dynamic filter
        dp = GetDynamicFilterParameter(tableName, fieldName)
        ' Looks up by exact table and field; a missing pair is created with the given data type,
        ' while an existing one keeps its original data type.
        If dp Is Nothing Then
            dp = AddDynamicFilter(parameterTypeID, tableName, fieldName, dataType)
        End If

        'Now set necessary properties of dynamic filter
        dp.DynamicParameterTypeID = parameterTypeID
        dp.Description = description

    End Sub

    Protected Overridable Function AddDynamicFilter(parameterTypeID As String, tableName As String, fieldName As String, dataType As DbType) As DynamicFilterParameter
        Dim result As New DynamicFilterParameter(parameterTypeID, tableName, fieldName, dataType, Nothing)
        DynamicParameters.Add(result)
        Return result
    End Function

    Protected Overridable Function GetDynamicFilterParameter(tableName As String, fieldName As String) As DynamicFilterParameter
        Return DynamicParameters.FirstOrDefault(Function(dp) dp.TableName = tableName AndAlso dp.FieldName = fieldName)
    End Function

#End Region

End Class
