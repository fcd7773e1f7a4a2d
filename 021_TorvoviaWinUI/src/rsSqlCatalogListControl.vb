''' <summary>
''' A user control that wraps the CmbSqlCatalogs combo and fills it with the names of SQL Server
''' databases the current login can open. The list leaves out databases with database_id of 4 or
''' less, databases in state 6, and any name in the semicolon-separated CatalogsToExclude list. Init
''' must run first, because the query and SelectedConnectionString both read the stored system
''' arguments. The selected database name is EditValue, and SelectedConnectionString places it into
''' the default connection string. Changes to the combo are passed on through evtEditValueChanged.
''' </summary>
Public Class rsSqlCatalogListControl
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
        CmbSqlCatalogsLoad()
    End Sub

    Public ReadOnly Property SelectedConnectionString() As String
        Get
            ' This returns an empty string until Init has stored the system arguments and a
            ' database is selected.
            If EditValue Is Nothing Or _SysArgs Is Nothing Then Return String.Empty
            ' The chosen database is swapped into the default connection string. For example, a
            ' default database of Main with Archive selected gives the same connection settings with
            ' the database set to Archive.
            Dim CatalogBuilder = New System.Data.SqlClient.SqlConnectionStringBuilder(_SysArgs.CoreApp.DefaultConnectionString)
            CatalogBuilder.InitialCatalog = EditValue.ToString
            Return CatalogBuilder.ConnectionString
        End Get
    End Property

    Public _CatalogsToExclude As String = ""
    <ComponentModel.DefaultValue("")>
    Public Property CatalogsToExclude() As String
        Get
            Return _CatalogsToExclude
        End Get
        Set(ByVal value As String)
            _CatalogsToExclude = value
        End Set
    End Property

    ''' <summary>
    ''' This adds " AND name NOT IN(...)" to the filter, which relies on the script already having a
    ''' WHERE clause. For example, "Test;Old" gives " AND name NOT IN('Test','Old')". Each single
    ''' quote is doubled so a name cannot end the SQL literal early.
    ''' </summary>
    Private Sub AddExcludeCondition(ByRef whereCondition As String)

        If Not CatalogsToExclude.Length = 0 Then

            Dim toExclude = CatalogsToExclude.Split(";")
            Dim excludeList As New System.Text.StringBuilder
            For Each str As String In toExclude
                If excludeList.Length > 0 Then excludeList.Append(",")
                excludeList.Append(String.Format("'{0}'", str.Replace("'", "''")))
            Next
            whereCondition &= String.Format(" AND name NOT IN({0})", excludeList.ToString)
        End If
    End Sub

    Public Overrides Property EditValue As Object
        Get
            Return CmbSqlCatalogs.EditValue
        End Get
        Set(value As Object)
            CmbSqlCatalogs.EditValue = value
        End Set
    End Property

    Private Sub CmbSqlCatalogsLoad()

        Dim whereCondition = String.Empty

        ' The exclusion filter is built before the script, so the script picks up any change to
        ' CatalogsToExclude when the list is reloaded.
        AddExcludeCondition(whereCondition)

        Dim script = "SELECT TOP (100) PERCENT  name AS database_name" _
                   & " FROM sys.databases" _
                   & " WHERE (state <> 6) AND (database_id > 4)" _
                   & " AND (HAS_DBACCESS(name) = 1)" _
                   & whereCondition _
                   & " ORDER BY database_name"

        Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(_SysArgs, Nothing, script)
        ' The result table is passed to AddItemToDataTable with the DefaultProperty index before
        ' it is bound. The bound list is therefore more than the query rows alone.
        Torvovia.Core.Data.AddItemToDataTable(dt, Torvovia.Interfaces.Constants.addItemIndex.DefaultProperty)
        With CmbSqlCatalogs.Properties
            ' The single database_name column serves as both the value and the displayed text.
            .ValueMember = dt.Columns(0).ColumnName
            .DisplayMember = dt.Columns(0).ColumnName
            .DataSource = dt
        End With
    End Sub

    Private Sub CmbSqlCatalogs_EditValueChanged(sender As Object, e As EventArgs) Handles CmbSqlCatalogs.EditValueChanged
        ' A failing handler of the control's own event is reported in a message box, so the
        ' exception does not leave the combo's change event.
        Try
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            MessageBoxShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

End Class
