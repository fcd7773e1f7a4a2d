' Holds a set of filter arguments in three unrelated tables that are built entirely in code, with
' no schema file. The DataSet constructor creates the tables and adds them to its Tables
' collection. Each table's constructor names itself and adds its columns through
' TypedDataSetSupport.AddColumns. Overriding NewRowFromBuilder makes NewRow hand back the typed
' row classes. Row getters pass values through Nz so that DBNull reads as Nothing, and the Object
' setters turn Nothing back into DBNull.
Imports System.Data

''' <summary>
''' Typed DataSet that BaseFilterArguments.SaveToXML/LoadFromXML use to store filter arguments as xml:
''' one header row, the (dynamic and normal) filter parameters and the custom criteria options.
''' </summary>
<Serializable()> Partial Public Class FilterArgumentsStorageDataSet
    Inherits DataSet

    ''' <summary>
    ''' These auto properties are read-only, so the constructor fills them through their backing
    ''' fields, and they point to the same instances that sit in Tables.
    ''' </summary>
    Public ReadOnly Property FilterArguments As FilterArgumentsDataTable
    Public ReadOnly Property FilterParameters As FilterParametersDataTable
    Public ReadOnly Property CustomOptions As CustomOptionsDataTable

    Public Sub New()
        ' When the set is written as xml, the DataSet name becomes the root element's name.
        MyBase.New("FilterArgumentsStorageDataSet")
        ' The backing fields must be assigned before AddRange, because AddRange adds whatever the
        ' properties hold at that moment.
        _FilterArguments = New FilterArgumentsDataTable
        _FilterParameters = New FilterParametersDataTable
        _CustomOptions = New CustomOptionsDataTable
        ' No relations are defined, so the tables appear in the xml side by side, in this order,
        ' and their rows are not linked.
        Tables.AddRange({FilterArguments, FilterParameters, CustomOptions})
    End Sub

#Region "Tables"
    Public Class FilterArgumentsDataTable
        Inherits TypedTableBase(Of FilterArgumentsRow)
        Public Sub New()
            ' The table has one column, so its single header row carries only this string.
            TypedDataSetSupport.AddColumns(Me, "FilterArguments", "OptionalStringArgument", GetType(String))
        End Sub
        ''' <summary>
        ''' The cast is valid only because NewRowFromBuilder below builds a FilterArgumentsRow. The
        ''' new row stays detached until AddFilterArgumentsRow adds it.
        ''' </summary>
        Public Function NewFilterArgumentsRow() As FilterArgumentsRow
            Return CType(NewRow(), FilterArgumentsRow)
        End Function
        Public Sub AddFilterArgumentsRow(row As FilterArgumentsRow)
            Rows.Add(row)
        End Sub
        ''' <summary>
        ''' DataTable calls this for every row it creates, including rows read from xml, so all rows
        ''' in the table are FilterArgumentsRow instances.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New FilterArgumentsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(FilterArgumentsRow)
        End Function
    End Class

    Public Class FilterParametersDataTable
        Inherits TypedTableBase(Of FilterParametersRow)
        Public Sub New()
            ' FieldValue is typed Object and so takes a value of any type, while IsParamNull is
            ' stored as a string rather than a Boolean. The names and types must alternate in
            ' pairs.
            TypedDataSetSupport.AddColumns(Me, "FilterParameters", "IsDynamicParameter", GetType(Boolean), "DynamicParameterTypeID", GetType(String),
                "ArithOperator", GetType(String), "ParamDbType", GetType(Integer), "Description", GetType(String), "FieldName", GetType(String),
                "FieldValue", GetType(Object), "IsParamNull", GetType(String), "ParameterName", GetType(String), "TableName", GetType(String),
                "WhereCondition", GetType(String))
        End Sub
        Public Function NewFilterParametersRow() As FilterParametersRow
            Return CType(NewRow(), FilterParametersRow)
        End Function
        Public Sub AddFilterParametersRow(row As FilterParametersRow)
            Rows.Add(row)
        End Sub
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New FilterParametersRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(FilterParametersRow)
        End Function
    End Class

    Public Class CustomOptionsDataTable
        Inherits TypedTableBase(Of CustomOptionsRow)
        Public Sub New()
            TypedDataSetSupport.AddColumns(Me, "CustomOptions", "OptionName", GetType(String), "OptionValue", GetType(Object))
        End Sub
        Public Function NewCustomOptionsRow() As CustomOptionsRow
            Return CType(NewRow(), CustomOptionsRow)
        End Function
        Public Sub AddCustomOptionsRow(row As CustomOptionsRow)
            Rows.Add(row)
        End Sub
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New CustomOptionsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(CustomOptionsRow)
        End Function
    End Class
#End Region

#Region "Rows"
    Public Class FilterArgumentsRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property OptionalStringArgument As String
            Get
                ' A DBNull column comes back as Nothing through Nz, so an unset argument reads as
                ' Nothing and never throws a DBNull cast error.
                Return TypedDataSetSupport.Nz(Me("OptionalStringArgument"))
            End Get
            Set(value As String)
                Me("OptionalStringArgument") = value
            End Set
        End Property
    End Class

    Public Class FilterParametersRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property IsDynamicParameter As Boolean
            Get
                ' Nz turns DBNull into Nothing, and the implicit conversion to Boolean makes that
                ' False. A row whose column was never set therefore reads as False.
                Return TypedDataSetSupport.Nz(Me("IsDynamicParameter"))
            End Get
            Set(value As Boolean)
                Me("IsDynamicParameter") = value
            End Set
        End Property
        Public Property DynamicParameterTypeID As String
            Get
                Return TypedDataSetSupport.Nz(Me("DynamicParameterTypeID"))
            End Get
            Set(value As String)
                Me("DynamicParameterTypeID") = value
            End Set
        End Property
        Public Property ArithOperator As String
            Get
                Return TypedDataSetSupport.Nz(Me("ArithOperator"))
            End Get
            Set(value As String)
                Me("ArithOperator") = value
            End Set
        End Property
        Public Property ParamDbType As Integer
            Get
                ' As with the Boolean above, an unset column reads as 0 because Nothing converts
                ' to the Integer default.
                Return TypedDataSetSupport.Nz(Me("ParamDbType"))
            End Get
            Set(value As Integer)
                Me("ParamDbType") = value
            End Set
        End Property
        Public Property Description As String
            Get
                Return TypedDataSetSupport.Nz(Me("Description"))
            End Get
            Set(value As String)
                Me("Description") = value
            End Set
        End Property
        Public Property FieldName As String
            Get
                Return TypedDataSetSupport.Nz(Me("FieldName"))
            End Get
            Set(value As String)
                Me("FieldName") = value
            End Set
        End Property
        Public Property FieldValue As Object
            Get
                Return TypedDataSetSupport.Nz(Me("FieldValue"))
            End Get
            Set(value As Object)
                ' Nothing is stored as DBNull, and the getter's Nz turns it back into Nothing, so
                ' a null value round-trips through the row unchanged.
                Me("FieldValue") = If(value, DBNull.Value)
            End Set
        End Property
        Public Property IsParamNull As String
            Get
                Return TypedDataSetSupport.Nz(Me("IsParamNull"))
            End Get
            Set(value As String)
                Me("IsParamNull") = value
            End Set
        End Property
        Public Property ParameterName As String
            Get
                Return TypedDataSetSupport.Nz(Me("ParameterName"))
            End Get
            Set(value As String)
                Me("ParameterName") = value
            End Set
        End Property
        Public Property TableName As String
            Get
                Return TypedDataSetSupport.Nz(Me("TableName"))
            End Get
            Set(value As String)
                Me("TableName") = value
            End Set
        End Property
        Public Property WhereCondition As String
            Get
                Return TypedDataSetSupport.Nz(Me("WhereCondition"))
            End Get
            Set(value As String)
                Me("WhereCondition") = value
            End Set
        End Property
    End Class

    Public Class CustomOptionsRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public Property OptionName As String
            Get
                Return TypedDataSetSupport.Nz(Me("OptionName"))
            End Get
            Set(value As String)
                Me("OptionName") = value
            End Set
        End Property
        Public Property OptionValue As Object
            Get
                Return TypedDataSetSupport.Nz(Me("OptionValue"))
            End Get
            Set(value As Object)
                ' This uses the same Nothing-to-DBNull mapping as FieldValue, so an option saved
                ' with no value reads back as Nothing.
                Me("OptionValue") = If(value, DBNull.Value)
            End Set
        End Property
    End Class
#End Region
End Class

''' <summary>
''' Shared helpers of the typed DataSets written in code (FilterArgumentsStorageDataSet, UITranslationDataSet).
''' </summary>
Friend NotInheritable Class TypedDataSetSupport
    ''' <summary>
    ''' Names the table and adds its columns, given as pairs of name and type.
    ''' </summary>
    Friend Shared Sub AddColumns(table As DataTable, tableName As String, ParamArray nameTypePairs() As Object)
        ' Any existing table name is overwritten. That name is also the xml element name used for
        ' each of the table's rows.
        table.TableName = tableName
        ' The loop steps by 2 over name/type pairs. For ("A", GetType(String), "B",
        ' GetType(Integer)), i takes the values 0 and 2. An odd count makes nameTypePairs(i + 1)
        ' throw IndexOutOfRangeException on the last name.
        For i As Integer = 0 To nameTypePairs.Length - 1 Step 2
            ' A non-Type value in an odd position makes the CType throw InvalidCastException. A
            ' repeated name makes Columns.Add throw DuplicateNameException.
            table.Columns.Add(CStr(nameTypePairs(i)), CType(nameTypePairs(i + 1), Type))
        Next
    End Sub
    ''' <summary>
    ''' A null column value reads as Nothing (the default of the typed property).
    ''' </summary>
    Friend Shared Function Nz(value As Object) As Object
        ' Only DBNull is mapped; any other value, Nothing included, is returned as it is.
        If IsDBNull(value) Then Return Nothing
        Return value
    End Function
End Class
