' Compares the non-key, non-unique indexes of two SQL Server catalogs on a settings page that
' reports itself hidden to anyone who is not a super admin. When lookup controls load, both
' catalog pickers are initialised and the compare picker is preset to the database in the default
' connection string. Clicking the compare button reads index columns from each picked catalog,
' checks each row against the other catalog in both directions, and writes one line per missing
' row to the results editor. Load, save and validation do nothing and always report success.
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports System.Text
Public Class ToolsSettingsControl
        Inherits BaseSettingsControl
#Region "interface properties"
    ''' <summary>
    ''' Each call builds a new page through the constructor that takes the system arguments, rather
    ''' than the designer's parameterless one.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal sysArgs As Interfaces.ISystemArguments) As ISettingsUI
        Return New ToolsSettingsControl(sysArgs)
    End Function
    'The Name of the Settings page defult will be the name of the class
    'if not overridden
    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Tools"
        End Get
    End Property
    'allows you to only show the page for certain user e.g. Super Admin
    'only need to override in child classes - default will 
    'always return result from base class
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility( _
     System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides ReadOnly Property Hidden() As Boolean
        Get
            ' Hidden is true for every user who is not a super admin.
            Return (Not mSysArgs.IsSuperAdminUser)
        End Get
    End Property
#End Region
#Region "Constructors"
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

    Private Sub ToolsSettingsControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls
        RsSqlCatalogCtrlCompare.Init(mSysArgs)
        ' The connection is never opened; it only parses the default connection string, so its
        ' Database property yields the catalog name to preselect.
        Dim conn As New SqlConnection(mSysArgs.CoreApp.DefaultConnectionString)

        CompareCatalog = conn.Database

        RsSqlCatalogCtrlWith.Init(mSysArgs)

    End Sub

#Region "DB Compare"
    ''' <summary>
    ''' Both catalog properties return an empty string when their picker has no selection, so
    ''' callers never receive Nothing.
    ''' </summary>
    Property CompareCatalog() As String
        Get
            With RsSqlCatalogCtrlCompare
                If .EditValue Is Nothing Then
                    Return String.Empty
                Else
                    Return .EditValue.ToString
                End If
            End With
        End Get
        Set(ByVal value As String)
            RsSqlCatalogCtrlCompare.EditValue = value
        End Set
    End Property
    Property WithCatalog() As String
        Get
            With RsSqlCatalogCtrlWith
                If .EditValue Is Nothing Then
                    Return String.Empty
                Else
                    Return .EditValue.ToString
                End If
            End With
        End Get
        Set(ByVal value As String)
            RsSqlCatalogCtrlWith.EditValue = value
        End Set
    End Property
#End Region
    Public Overrides Function LoadSettings() As Boolean
        Return True
    End Function

    Public Overrides Function SaveSettings() As Boolean
        Return True
    End Function

    Public Overrides Function ValidateSettings(ByVal showWarnings As Boolean) As Boolean
        Return True
    End Function

    Private Sub BtnDoCompare_Click(sender As System.Object, e As System.EventArgs) Handles BtnDoCompare.Click
        Try
            DoCompare()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Function GetIndexesForCatalog(connectionString As String) As DataTable
        ' The query returns one row per index column of user tables, leaving out primary keys,
        ' unique indexes and unique constraints, sorted by table, index and column; a three-column
        ' index therefore gives three rows.
        Dim sqlTxt As String = "SELECT TOP (100) PERCENT t.name AS TableName, ind.name AS IndexName, col.name AS ColumnName, " & _
"ind.type_desc, ind.is_unique, ind.is_primary_key, ind.is_unique_constraint " & _
"FROM sys.indexes AS ind INNER JOIN " & _
"sys.index_columns AS ic ON ind.object_id = ic.object_id AND ind.index_id = ic.index_id INNER JOIN " & _
"sys.columns AS col ON ic.object_id = col.object_id AND " & _
"ic.column_id = col.column_id INNER JOIN " & _
"sys.tables AS t ON ind.object_id = t.object_id " & _
"WHERE (ind.is_primary_key = 0) AND (ind.is_unique = 0) AND (ind.is_unique_constraint = 0) " & _
"AND (t.is_ms_shipped = 0) " & _
"ORDER BY TableName, IndexName, " & _
"ColumnName"
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter
        Dim conn As SqlConnection = Nothing

        Try
            conn = New SqlConnection(connectionString)


            conn.Open()
            Dim comm As New SqlCommand(sqlTxt, conn)
            da.SelectCommand = comm
            da.Fill(dt)

            ' Naming the table after the catalog lets CompareIndexes say which catalog a row is
            ' missing from.
            dt.TableName = conn.Database

            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            ' Closing in Finally releases the connection whether the fill succeeds or throws.
            If Not conn Is Nothing Then
                conn.Close()
            End If
        End Try
    End Function

    Private Sub DoCompare()
        ' Both catalogs are read before any comparison, so a failure on either reaches the click
        ' handler's error display and no results are written.
        Dim dtCompare As DataTable = GetIndexesForCatalog(RsSqlCatalogCtrlCompare.SelectedConnectionString)
        Dim dtWith As DataTable = GetIndexesForCatalog(RsSqlCatalogCtrlWith.SelectedConnectionString)

        Dim sbResults As New StringBuilder

        ' Each call reports only rows of its first table that are absent from its second, so
        ' running it both ways finds gaps on either side.
        CompareIndexes(dtCompare, dtWith, sbResults)
        CompareIndexes(dtWith, dtCompare, sbResults)

        MEdtResults.Text = sbResults.ToString

        ' An empty builder means every row matched in both directions.
        If MEdtResults.Text.Length = 0 Then MEdtResults.Text = "*** No differences found. ***"

    End Sub

    ''' <summary>
    ''' A row counts as present when the other table has a row with the same table, index and column
    ''' names; index type and flags take no part in the match.
    ''' </summary>
    Private Sub CompareIndexes(ByVal dt1 As DataTable, ByVal dt2 As DataTable, ByRef sbResults As StringBuilder)
        Dim tableName As String
        Dim indexName As String
        Dim rVal As String
        Dim compareColumn As String
        Dim filter As String

        For Each dr As DataRow In dt1.Rows
            tableName = dr("TableName").ToString
            indexName = dr("IndexName").ToString
            compareColumn = dr("ColumnName").ToString
            rVal = dr("type_desc").ToString

            ' Single quotes are doubled so names containing them stay valid in the
            ' DataTable.Select expression; for example, a table named O'Brien becomes
            ' TableName='O''Brien'.
            filter = String.Format("TableName='{0}' AND IndexName='{1}' AND ColumnName='{2}'", tableName.Replace("'", "''"), indexName.Replace("'", "''"), compareColumn.Replace("'", "''"))

            Dim drCompareWith() As DataRow = dt2.Select(filter)

            If drCompareWith.Length = 0 Then
                ' For example, table Orders, index IX_Date and column OrderDate absent from
                ' catalog B give the line "Missing From [B]: TableName='Orders' AND
                ' IndexName='IX_Date' AND ColumnName='OrderDate'" followed by a line break.
                sbResults.Append(String.Format("Missing From [{0}]: {1}{2}", dt2.TableName, filter, vbCrLf))
            End If
        Next
    End Sub

End Class
