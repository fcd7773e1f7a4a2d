''' <summary>
''' A user control with two combos: a schema list and a list of tables and views, both read from
''' INFORMATION_SCHEMA.TABLES. Both lists obey TableType and the semicolon-separated
''' TableSchemasToExclude list, which defaults to "pvt". RefreshData loads the schemas while
''' LoadingData is set, then loads the tables once. After that, each schema change reloads only the
''' tables, filtered to that schema. A table's value is its bracketed "[schema].[name]", and the
''' separate schema and name are read from the selected row.
''' </summary>
Public Class rsSqlTableListControl
    Private _SysArgs As Torvovia.Interfaces.ISystemArguments
    Private LoadingData As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "ISupportInitialize"
    Private _initializing As Boolean
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        _initializing = False
    End Sub
#End Region

    Public Sub Init(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        _SysArgs = sysArgs
        RefreshData()
    End Sub
    Public Sub RefreshData()
        Try
            ' While LoadingData is set, the schema combo's change handler does nothing, so filling
            ' the schema list does not trigger its own table reload. Finally clears the flag even
            ' when the load fails.
            LoadingData = True
            CmbTableSchemasLoad()
        Catch ex As Exception
            Throw ex
        Finally
            LoadingData = False
        End Try
        ' The tables are loaded after the flag is cleared, so this call uses whatever schema the
        ' schema combo now holds.
        CmbSqlTablesLoad()
    End Sub

    Private _TableType As TableTypeIndex = TableTypeIndex.Any
    Public Enum TableTypeIndex
        Any
        Table
        View
    End Enum
    <ComponentModel.DefaultValue(TableTypeIndex.Any)>
    Public Property TableType() As TableTypeIndex
        Get
            Return _TableType
        End Get
        Set(ByVal value As TableTypeIndex)
            _TableType = value
        End Set
    End Property

    Private _SchemaFilterEnabled As Boolean = True
    <ComponentModel.DefaultValue(True)>
    Public Property SchemaFilterEnabled() As Boolean
        Get
            Return _SchemaFilterEnabled
        End Get
        Set(ByVal value As Boolean)
            _SchemaFilterEnabled = value
        End Set
    End Property

    Private _SchemaFilter As String = String.Empty
    <ComponentModel.DefaultValue("")>
    Public Property SchemaFilter() As String
        Get
            ' The getter reads the schema combo, not _SchemaFilter, so the value is whatever
            ' schema the user picked. Setting the property changes the combo, and that reloads the
            ' tables through the combo's change handler.
            If CmbTableSchema.EditValue Is Nothing Then Return String.Empty
            Return CmbTableSchema.EditValue.ToString()
        End Get
        Set(ByVal value As String)
            CmbTableSchema.EditValue = value
        End Set
    End Property

    Public _TableSchemasToExclude As String = "pvt"
    <ComponentModel.DefaultValue("pvt")>
    Public Property TableSchemasToExclude() As String
        Get
            Return _TableSchemasToExclude
        End Get
        Set(ByVal value As String)
            _TableSchemasToExclude = value
        End Set
    End Property
    Private Sub AddExcludeCondition(ByRef whereCondition As String)

        If Not TableSchemasToExclude.Length = 0 Then

            Dim toExclude = TableSchemasToExclude.Split(";")
            ' Split always returns at least one element, so the clause joiner is always added once
            ' this point is reached.
            If toExclude.Length >= 1 Then
                ' With an empty condition, "pvt" gives " WHERE  TABLE_SCHEMA NOT IN('pvt')". After
                ' a type filter, it gives "... AND   TABLE_SCHEMA NOT IN('pvt')". Quotes inside
                ' names are doubled.
                If whereCondition.Length = 0 Then
                    whereCondition = " WHERE "
                Else
                    whereCondition &= " AND  "
                End If
            End If
            Dim excludeList As New System.Text.StringBuilder
            For Each str As String In toExclude
                If excludeList.Length > 0 Then excludeList.Append(",")
                excludeList.Append(String.Format("'{0}'", str.Replace("'", "''")))
            Next
            whereCondition &= String.Format(" TABLE_SCHEMA NOT IN({0})", excludeList.ToString)
        End If
    End Sub

    Public Overrides Property EditValue As Object
        Get
            Return CmbSqlTables.EditValue
        End Get
        Set(value As Object)
            CmbSqlTables.EditValue = value
        End Set
    End Property

    Public ReadOnly Property SelectedTableSchema() As String
        Get
            ' Both selected-row properties return an empty string when nothing is selected.
            Dim row As DataRow = CmbSqlTables.GetSelectedDataRow
            If row Is Nothing Then Return String.Empty
            Return row.Item("TABLE_SCHEMA").ToString
        End Get
    End Property

    Public ReadOnly Property SelectedTableName() As String
        Get
            Dim row As DataRow = CmbSqlTables.GetSelectedDataRow
            If row Is Nothing Then Return String.Empty
            Return row.Item("TABLE_NAME").ToString
        End Get
    End Property

    Private Sub CmbSqlTablesLoad()
        Dim tableCondition As String
        Select Case TableType
            Case TableTypeIndex.Table
                tableCondition = " WHERE (TABLE_TYPE = 'BASE TABLE')"
            Case TableTypeIndex.View
                tableCondition = " WHERE (TABLE_TYPE = 'VIEW')"
            Case Else ' TableTypeIndex.Any
                tableCondition = String.Empty
        End Select
        Dim displayColumn As String
        ' With a schema chosen, the list shows bare table names and is limited to that schema.
        ' With no schema, each row shows the name followed by its schema, such as "Orders (sales)"
        ' for sales.Orders, so that equal names in different schemas stay apart.
        If SchemaFilter.Length > 0 Then
            displayColumn = "TABLE_NAME"
            If tableCondition.Length = 0 Then
                tableCondition &= " WHERE "
            Else
                tableCondition &= " AND "
            End If
            tableCondition &= String.Format(" TABLE_SCHEMA = '{0}'", SchemaFilter.Replace("'", "''"))
        Else
            displayColumn = "TABLE_NAME + ' (' + TABLE_SCHEMA + ')'"
        End If

        ' The exclusion is added last, so it joins with WHERE or AND depending on what the type
        ' and schema steps produced.
        AddExcludeCondition(tableCondition)

        ' The SELECT order matters: column 0, the bracketed "[schema].[name]", becomes the value,
        ' and column 1, Description, is both the display text and the sort key.
        Dim SqlCommand = "SELECT TOP (100) PERCENT '[' + " _
                       & "TABLE_SCHEMA + '].[' + TABLE_NAME + ']' AS TableOrViewName" _
                       & String.Format(", {0} AS Description, TABLE_NAME, TABLE_SCHEMA", displayColumn) _
                       & " FROM INFORMATION_SCHEMA.TABLES" _
                       & String.Format(" {0} ORDER BY Description", tableCondition)
        Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(_SysArgs, Nothing, SqlCommand)
        Torvovia.Core.Data.AddItemToDataTable(dt, "")
        ' The key, TABLE_NAME and TABLE_SCHEMA columns are marked Hidden, leaving Description as
        ' the only column with a normal mapping. TABLE_NAME and TABLE_SCHEMA stay in the row for
        ' SelectedTableName and SelectedTableSchema.
        dt.Columns(0).ColumnMapping = MappingType.Hidden
        dt.Columns("TABLE_NAME").ColumnMapping = MappingType.Hidden
        dt.Columns("TABLE_SCHEMA").ColumnMapping = MappingType.Hidden
        With CmbSqlTables.Properties
            .ValueMember = dt.Columns(0).ColumnName
            .DisplayMember = dt.Columns(1).ColumnName
            .DataSource = dt
        End With
    End Sub
    Private Sub CmbTableSchemasLoad()
        Dim tableCondition As String
        ' The same type filter and exclusions as the table query are used, so only schemas that
        ' hold a matching table or view appear. GROUP BY gives one row per schema.
        Select Case TableType
            Case TableTypeIndex.Table
                tableCondition = " WHERE (TABLE_TYPE = 'BASE TABLE')"
            Case TableTypeIndex.View
                tableCondition = " WHERE (TABLE_TYPE = 'VIEW')"
            Case Else ' TableTypeIndex.Any
                tableCondition = String.Empty
        End Select

        AddExcludeCondition(tableCondition)

        Dim SqlCommand = "SELECT TOP (100) PERCENT TABLE_SCHEMA AS [Schema] FROM INFORMATION_SCHEMA.TABLES" _
                       & String.Format(" {0} ", tableCondition) _
                       & " GROUP BY TABLE_SCHEMA ORDER BY [Schema]"
        Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(_SysArgs, Nothing, SqlCommand)
        Torvovia.Core.Data.AddItemToDataTable(dt, "")
        With CmbTableSchema.Properties
            .ValueMember = dt.Columns(0).ColumnName
            .DisplayMember = dt.Columns(0).ColumnName
            .DataSource = dt
        End With
    End Sub

    Private Sub CmbSqlTables_EditValueChanged(sender As Object, e As EventArgs) Handles CmbSqlTables.EditValueChanged
        Try
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            MessageBoxShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub CmbTableSchema_EditValueChanged(sender As Object, e As EventArgs) Handles CmbTableSchema.EditValueChanged
        Try
            ' This check keeps RefreshData's schema load from reloading the tables before its own
            ' single table load.
            If LoadingData Then Exit Sub
            CmbSqlTablesLoad()
        Catch ex As Exception
            MessageBoxShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

End Class
