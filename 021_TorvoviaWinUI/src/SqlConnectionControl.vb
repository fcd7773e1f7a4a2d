' A user control for editing SQL Server connection settings: a server combo box, a
' Windows-authentication checkbox, user and password boxes, and a database combo box. The Server,
' WinAuthentication, UserName, Password and Database properties read and write those editors
' directly. ConnectionString combines them through BuildConnectionString when read, and splits a
' supplied string back into them when set. TestConnection opens a connection with the current
' values. FillDatabases fills the database combo from the server when its second button is
' clicked.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls
Imports Torvovia.WinUI.Helpers

''' ==============================================================================
''' <summary>
''' SQL Server Connection Control
''' </summary>
''' <remarks>
''' Use it when you like to test Sql Server connection with provided parameters
''' </remarks>
''' ==============================================================================
Public Class SqlConnectionControl
    Implements ISupportInitialize

    Private Const SQL_LOAD_DATABASES As String = _
                  "SELECT DISTINCT CATALOG_NAME FROM INFORMATION_SCHEMA.SCHEMATA WHERE (has_dbaccess(CATALOG_NAME) = 1)"
    ''' <summary>
    ''' FillDatabases runs this query against sys.databases. The alias gives it the CATALOG_NAME
    ''' column that FillDatabases reads from each row.
    ''' </summary>
    Private Const SQL_LOAD_DATABASE_OLDSQL As String = "SELECT name AS CATALOG_NAME FROM sys.databases"
    ''' <summary>
    ''' Set to True by BeginInit and back to False by EndInit.
    ''' </summary>
    Private mInitializing As Boolean
    '=========================================================================
    ''' <summary>
    ''' Clear all fields
    ''' </summary>
    '=========================================================================
    Public Sub Clear()
        ' The Windows-authentication checkbox is not reset here. The ConnectionString setter sets
        ' it itself after a successful parse.
        Server = ""
        Database = ""
        UserName = ""
        Password = ""
    End Sub
    '=========================================================================
    ''' <summary>
    ''' OR set the connection from an existing string
    ''' </summary>
    '=========================================================================
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ConnectionString() As String
        Get
            ' Rebuilt from the editors on every read, so it always matches what is currently typed
            ' or selected.
            Return BuildConnectionString(Server, WinAuthentication, UserName, Password, Database)
        End Get
        Set(ByVal value As String)
            ' Clearing first means an empty or unparsable string leaves every text field blank
            ' instead of keeping earlier values.
            Clear()
            If Not String.IsNullOrEmpty(value) Then
                Dim cs As SqlConnectionStringBuilder
                Try
                    cs = New SqlConnectionStringBuilder(value)
                Catch ex As Exception
                    ' The builder throws on malformed input. The fields stay cleared and no error
                    ' is shown.
                    Return
                End Try
                With cs
                    Server = .DataSource
                    Database = .InitialCatalog
                    ' With integrated security, user and password stay blank from Clear. For
                    ' example, "Data Source=srv;Initial Catalog=db;Integrated Security=True" gives
                    ' Server srv, Database db and a checked checkbox.
                    If .IntegratedSecurity Then
                        WinAuthentication = True
                    Else
                        WinAuthentication = False
                        UserName = .UserID
                        Password = .Password
                    End If
                End With
            End If
        End Set
    End Property
    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Server() As String
        Get
            ' Whatever text the combo shows, whether typed or picked from its list.
            Return CboServer.Text
        End Get
        Set(ByVal value As String)
            CboServer.Text = value
        End Set
    End Property
    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property WinAuthentication() As Boolean
        Get
            Return ChkWinAuth.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkWinAuth.Checked = value
        End Set
    End Property
    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UserName() As String
        Get
            Return txtUser.Text
        End Get
        Set(ByVal value As String)
            txtUser.Text = value
        End Set
    End Property
    <Browsable(False), _
 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Password() As String
        Get
            Return txtPassword.Text
        End Get
        Set(ByVal value As String)
            txtPassword.Text = value
        End Set
    End Property
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Database() As String
        Get
            Return CboDatabase.Text
        End Get
        Set(ByVal value As String)
            CboDatabase.Text = value
        End Set
    End Property
    '==============================================================================
    ''' <summary>
    ''' Build Sql Server connection string
    ''' </summary>
    '==============================================================================
    Public Shared Function BuildConnectionString(ByVal server As String, _
                                                 ByVal winAuth As Boolean, _
                                                 ByVal user As String, _
                                                 ByVal password As String, _
                                                 ByVal database As String _
                                                 ) As String
        ' The builder handles quoting of values. For example, srv, False, u, p, db gives a string
        ' with Data Source=srv, Initial Catalog=db, User ID=u and Password=p. When winAuth is
        ' True, user and password are ignored.
        Dim cs As New SqlConnectionStringBuilder
        With cs
            .DataSource = server
            .InitialCatalog = database
            If winAuth Then
                .IntegratedSecurity = True
            Else
                .UserID = user
                .Password = password
            End If
        End With
        Return cs.ConnectionString
    End Function
    '==============================================================================
    ''' <summary>
    ''' Test the validity of the connection string
    ''' </summary>
    ''' <remarks>
    ''' Shows an error message if no connection
    ''' </remarks>
    '==============================================================================
    Public Function IsConnectionStringValid() As Boolean
        ' Same as TestConnection, but a failure always shows the error message.
        Return _
            TestConnection(True)
    End Function
    '==============================================================================
    ''' <summary>
    ''' Test the validity of the connection string
    ''' </summary>
    ''' <remarks>
    ''' Shows an error message if no connection and showError is set
    ''' </remarks>
    '==============================================================================
    Public Function TestConnection(showError As Boolean) As Boolean
        ' Success means the connection can be opened. Any exception, such as an unknown server, a
        ' rejected login or a bad database name, returns False.
        Try
            ' Uses the connection string built from the editors at this moment.
            Using cn = New SqlConnection(ConnectionString())
                cn.Open()
                cn.Close()
            End Using
            Return True
        Catch ex As Exception
            If showError Then
                MessageBoxHelper.MessageBoxShowErr(ex.Message, "Test Conneciton Failed")
            End If
        End Try
        Return False
    End Function
    Private Sub CboDatabase_ButtonClick(ByVal sender As Object, _
                                              ByVal e As  _
                                              DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) _
    Handles CboDatabase.ButtonClick
        ' Only the combo's button at index 1 loads the database list.
        If e.Button.Index = 1 Then
            FillDatabases()
        End If

    End Sub
    Private Sub FillDatabases()
        ' No connection is attempted without a server, or with SQL authentication but a blank user
        ' or password. In those cases the existing list is left unchanged.
        If Server = "" Then Return
        If Not (WinAuthentication OrElse (UserName <> "" AndAlso Password <> "")) Then Return
        Using cn As New SqlConnection(ConnectionString)

            Dim cm As New SqlDataAdapter(SQL_LOAD_DATABASE_OLDSQL, cn)
            Dim dt As New DataTable

            Try
                cn.Open()
                ' The adapter runs the query on the connection already opened above.
                cm.Fill(dt)
                If cn.State = ConnectionState.Open Then cn.Close()
                ' BeginUpdate and EndUpdate bracket the clear and refill, so the editor applies
                ' the new list as one change. Sorted orders the names alphabetically.
                CboDatabase.Properties.BeginUpdate()
                CboDatabase.Properties.Items.Clear()
                ' Each row's CATALOG_NAME is turned into a string item.
                Dim lst = dt.AsEnumerable().Select(Function(n) CStr(n("CATALOG_NAME")))
                CboDatabase.Properties.Items.AddRange(lst.ToList())
                CboDatabase.Properties.Sorted = True
                CboDatabase.Properties.EndUpdate()
            Catch ex As Exception

            Finally
                ' Runs whether or not the query succeeded, disposing the adapter and table. The
                ' Using block disposes the connection.
                If Not (cm Is Nothing) Then
                    cm.Dispose()
                    cm = Nothing
                End If
                If Not (dt Is Nothing) Then
                    dt.Dispose()
                    dt = Nothing
                End If
            End Try
        End Using
    End Sub

    '==============================================================================================
    ''' <summary>
    ''' Start the init process
    ''' </summary>
    '==============================================================================================
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        ' Marks the start of a designer initialization batch through ISupportInitialize.
        mInitializing = True
    End Sub


    '==============================================================================================
    ''' <summary>
    ''' Finish the init process
    ''' </summary>
    '==============================================================================================
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
    End Sub


End Class
