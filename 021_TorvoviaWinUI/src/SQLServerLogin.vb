' Lets the user pick a SQL Server instance, an authentication mode and a database, and turns those
' choices into a connection string. The public properties read and write the editor controls
' directly, so the controls are the only state apart from a few flags. The server and database
' lists load when their popups open. The OK button closes the dialog only after LoginIsOk has
' tried a real connection or the user has chosen to continue anyway. Callers can preload the form
' by setting ConnectionString, or call OpenForm, and then read Ok and one of the connection string
' properties.
#Region " Imports "

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient

#End Region ' Imports

Public Class SQLServerLogin
    Inherits WinUI.BaseForms.BaseForm

#Region " Constructors "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region ' Constructors

#Region " Properties "

#Region " Declarations "
    ''' <summary>
    ''' Read by OpenForm to preset the database box, but nothing in this class assigns it.
    ''' </summary>
    Private mszDefaultDatabaseName As String
    ''' <summary>
    ''' Set by LoginIsOk and by Cancel, and exposed through Ok.
    ''' </summary>
    Private mbOk As Boolean
#End Region ' Declarations()

#Region " public "

    Public Property NewDatabaseEnabled() As Boolean
        Get
            Return _NewDatabaseEnabled
        End Get
        Set(ByVal Value As Boolean)
            _NewDatabaseEnabled = Value
        End Set
    End Property
    Private _NewDatabaseEnabled As Boolean

    Public Property ConnectionName() As String
        Get
            Return TextBoxConnectionName.Text
        End Get
        Set(ByVal Value As String)
            TextBoxConnectionName.Text = Value
        End Set
    End Property

    Public Property MDEServer() As String
        Get
            Return AvailableSQLServerComboBox.Text
        End Get
        Set(ByVal Value As String)
            AvailableSQLServerComboBox.Text = Value

        End Set
    End Property
    Public Property MDECatalog() As String
        Get
            Return DatabaseComboBox.Text
        End Get
        Set(ByVal Value As String)
            DatabaseComboBox.Text = Value
        End Set
    End Property
    <ComponentModel.DefaultValue(True)> _
    Public Property DatabaseComboBoxVisible() As Boolean
        Get
            Return _DatabaseComboBoxVisible
        End Get
        Set(ByVal value As Boolean)
            ' The field keeps the value so the getter reports it regardless of whether the control
            ' is currently shown.
            _DatabaseComboBoxVisible = value
            DatabaseComboBox.Visible = value
            LabelDatabaseComboBoxCaption.Visible = value
        End Set
    End Property
    Private _DatabaseComboBoxVisible As Boolean = True

    Public ReadOnly Property NewDatabaseIsRequired() As Boolean
        Get
            ' True when the user picked the placeholder entry that LoadDatabaseComboBox adds first
            ' when NewDatabaseEnabled is set.
            Return (MDECatalog = cNewDatabaseItem)
        End Get
    End Property

    Public Property MDEUser() As String
        Get
            Return TxtMDEUser.Text
        End Get
        Set(ByVal Value As String)
            TxtMDEUser.Text = Value
        End Set
    End Property
    Public Property MDEPassword() As String
        Get
            Return TxtMDEPassword.Text
        End Get
        Set(ByVal Value As String)
            TxtMDEPassword.Text = Value
        End Set

    End Property

    Public ReadOnly Property ConnectString() As String
        Get
            ' A database that is still to be created cannot be named as the initial catalog, so
            ' the catalog is left out and the server's default database is used.
            If (NewDatabaseIsRequired) Then
                Return GetConnectionString(False)
            End If
            Return GetConnectionString(True)
        End Get
    End Property


    Public ReadOnly Property Ok() As Boolean
        Get
            Return mbOk
        End Get
    End Property


    ''' <summary>
    ''' Builds the string from the current control values. For example, server "HOST\SQLEXPRESS"
    ''' with Windows authentication and catalog "Sales" gives Data Source, Integrated Security=True
    ''' and Initial Catalog=Sales; with includeDatabase False the Initial Catalog part is omitted.
    ''' </summary>
    Private Function GetConnectionString(includeDatabase As Boolean) As String
        Dim connStrBuilder As New SqlConnectionStringBuilder
        With connStrBuilder
            .DataSource = MDEServer

            ' SQL Server authentication puts the typed credentials in the string; otherwise only
            ' integrated security is set.
            If UseSqlServerAuthentication Then
                .UserID = MDEUser
                .Password = MDEPassword
            Else
                .IntegratedSecurity = True
            End If
            If (includeDatabase) Then .InitialCatalog = MDECatalog
        End With

        Return connStrBuilder.ConnectionString
    End Function


    <ComponentModel.DefaultValue(True)> _
    Public Property ConnectionNameVisible() As Boolean
        Get
            Return _ConnectionNameVisible
        End Get
        Set(ByVal value As Boolean)
            _ConnectionNameVisible = value
            LabelConnectionNameCaption.Visible = value
            TextBoxConnectionName.Visible = value
        End Set
    End Property
    Private _ConnectionNameVisible As Boolean = True


#End Region ' public()

#End Region ' Properties()

#Region " Methods "

#Region " public "


    Public ReadOnly Property ConnectionStringWithCatalogName As String
        Get
            Return GetConnectionString(includeDatabase:=True)
        End Get
    End Property

    ''' <summary>
    ''' The getter leaves out the catalog, while ConnectString and ConnectionStringWithCatalogName
    ''' include it.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return GetConnectionString(IncludeDatabase:=False)
        End Get
        Set(value As String)
            ' The setter parses an existing string back into the controls. "Data
            ' Source=HOST;Integrated Security=True;Initial Catalog=Sales" selects the Windows
            ' option, sets the server to HOST and the catalog to Sales, and leaves the user and
            ' password boxes unchanged. An invalid string makes the builder throw here.
            Dim connStrBuilder As New SqlConnectionStringBuilder(value)
            MDEServer = connStrBuilder.DataSource
            ' Changing the radio group's selection also raises its EditValueChanged handler, which
            ' enables or disables the credential boxes.
            If (connStrBuilder.IntegratedSecurity) Then
                Me.UseWindowsAuthentication = True
            Else
                Me.UseSqlServerAuthentication = True
                MDEUser = connStrBuilder.UserID
                MDEPassword = connStrBuilder.Password
            End If
            Me.MDECatalog = connStrBuilder.InitialCatalog
        End Set
    End Property

    ''' <summary>
    ''' Tries to open a connection with ConnectString. Any exception, including a malformed string,
    ''' leads to a Yes/No prompt, and Yes still reports success.
    ''' </summary>
    Public Function LoginIsOk() As Boolean

        Dim oConn As New SqlConnection()

        Try
            ' Reset first so that a failed attempt followed by No leaves Ok False.
            mbOk = False
            oConn.ConnectionString = ConnectString
            oConn.Open()
            mbOk = True
            Return True
        Catch eX As Exception
            Dim iResult As DialogResult
            iResult = MessageBoxShow(String.Format("Login Failure{0} Continue anyway", vbNewLine), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If iResult = DialogResult.Yes Then
                mbOk = True
                Return True
            Else
                Return False
            End If
        Finally
            'close the connection
            oConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Preloads the server and default database, then blocks until the modal dialog closes.
    ''' </summary>
    Public Sub OpenForm(ByVal szServerName As String)
        MDEServer = szServerName
        MDECatalog = mszDefaultDatabaseName
        Me.ShowDialog()
    End Sub

#End Region ' public()

#End Region ' Methods()

#Region " private "

    ''' <summary>
    ''' Focuses the first field that still needs input: the server if it is empty, then the user
    ''' name, otherwise the password. Focus errors are ignored.
    ''' </summary>
    Private Sub FirstFocusSet()
        Try
            If Me.MDEServer = "" Then
                AvailableSQLServerComboBox.Focus()
            ElseIf MDEUser = "" Then
                TxtMDEUser.Focus()
            Else
                TxtMDEPassword.Focus()
            End If
        Catch
        End Try
    End Sub

#Region " Event Handlers "

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Assigning DialogResult closes the modal form, so the dialog stays open when the login is
        ' rejected.
        If LoginIsOk() Then DialogResult = DialogResult.OK
    End Sub


    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        mbOk = False
        DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Runs on every activation, not just the first one.
    ''' </summary>
    Private Sub SQLServerLogin_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        FirstFocusSet()
    End Sub

#End Region ' Event handlers

#End Region ' private

#Region " DataControls"

#Region " Ava"
    Private Sub ShowErr(ByVal message As String)

        MessageBoxShowErr(message, Text)
    End Sub

    ''' <summary>
    ''' The Finally block restores the cursor even when enumeration throws partway after setting the
    ''' wait cursor.
    ''' </summary>
    Private Sub AvailableSQLServerComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles AvailableSQLServerComboBox.QueryPopUp

        Try
            LoadCmbSQLDataSources()

        Catch ex As Exception
            ShowErr(Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private mCmbSQLDataSourcesInitialised As Boolean

    Private Sub LoadCmbSQLDataSources()

        ' The network scan runs only once per form instance; later popups reuse the list that is
        ' already loaded.
        If mCmbSQLDataSourcesInitialised Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' Lists the SQL Server instances that the framework's enumerator reports, one row per
        ' instance.
        Dim dt As DataTable = System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources()
        dt.Columns.Add("FullName")
        Dim items As New List(Of String)

        Dim datasource As String
        Dim instancename As String
        For Each dr As DataRow In dt.Rows
            ' A default instance has a DBNull instance name. Server "HOST" with instance
            ' "SQLEXPRESS" becomes "HOST\SQLEXPRESS", while a default instance stays "HOST".
            If (dr("InstanceName").Equals(DBNull.Value)) Then
                instancename = ""
            Else
                instancename = CStr(dr("InstanceName"))
            End If
            datasource = CStr(dr("ServerName"))
            If Len(instancename) > 0 Then datasource += "\" + instancename
            dr("FullName") = datasource
            items.Add(datasource)
        Next

        With AvailableSQLServerComboBox.Properties
            .Items.Clear()
            .Items.AddRange(items)
        End With
        mCmbSQLDataSourcesInitialised = True

        dt = Nothing
        Cursor = Cursors.Default
    End Sub

#End Region ' Ava


#Region " Database "

    ''' <summary>
    ''' Queries the chosen server each time the popup opens, so the list follows changes to the
    ''' server or credentials.
    ''' </summary>
    Private Sub LoadDatabaseComboBox()
        UseWaitCursor = True
        Dim items As New List(Of String)
        Dim sqlConn As SqlConnection = Nothing
        Try
            ' Uses the string without a catalog so the query works before any database is chosen.
            ' The 5-second timeout limits how long the popup waits on an unreachable server.
            sqlConn = New SqlConnection(String.Format("{0};Connection Timeout=5;", ConnectionString))
            sqlConn.Open()
            Dim sqlCmd As SqlCommand
            sqlCmd = sqlConn.CreateCommand
            ' Database ids 1 to 4 are SQL Server's system databases (master, tempdb, model, msdb),
            ' so only user databases are listed, in alphabetical order.
            sqlCmd.CommandText = "select name from sys.databases d where d.database_id > 4 order by name"

            ' The placeholder goes first so it appears at the top of the list.
            If Me.NewDatabaseEnabled Then items.Add(cNewDatabaseItem)

            Using rdr As SqlDataReader = sqlCmd.ExecuteReader
                Do While (rdr.Read)
                    items.Add(rdr.GetString(0))
                Loop
            End Using

            With DatabaseComboBox.Properties
                .Items.Clear()
                .Items.AddRange(items)
            End With

        Catch ex As Exception
            ' Any failure just leaves the list empty, with no message shown.
            DatabaseComboBox.Properties.Items.Clear()
        Finally
            If Not (sqlConn Is Nothing) Then sqlConn.Close()
        End Try
        UseWaitCursor = False
    End Sub


    Private Sub ShowErr(ByVal Message As String, ByVal ex As System.Exception)
        Dim szMessage As String = ""
        If ex Is Nothing Then
            szMessage = Message
        Else
            szMessage = Message & vbNewLine & ex.Message
        End If
        MsgBox(szMessage, MsgBoxStyle.Exclamation, Name)
    End Sub

#End Region ' Database

#Region " Authentication "

    Private Sub AuthTypeRadioGroup_EditValueChanged(sender As Object, e As System.EventArgs) Handles AuthTypeRadioGroup.EditValueChanged
        OnAuthenticationTypeChanged()
    End Sub

    ''' <summary>
    ''' Index 0 of the radio group means Windows authentication and index 1 means SQL Server
    ''' authentication. The two properties are complementary, so setting either to False selects the
    ''' other option.
    ''' </summary>
    Public Property UseWindowsAuthentication() As Boolean
        Get
            Return AuthTypeRadioGroup.SelectedIndex = 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                AuthTypeRadioGroup.SelectedIndex = 0
            Else
                AuthTypeRadioGroup.SelectedIndex = 1
            End If
        End Set
    End Property

    Public Property UseSqlServerAuthentication() As Boolean
        Get
            Return AuthTypeRadioGroup.SelectedIndex = 1
        End Get
        Set(ByVal value As Boolean)
            If value Then
                AuthTypeRadioGroup.SelectedIndex = 1
            Else
                AuthTypeRadioGroup.SelectedIndex = 0
            End If
        End Set
    End Property


    ''' <summary>
    ''' The user and password boxes are editable only in SQL Server authentication mode, the only
    ''' mode where GetConnectionString uses them.
    ''' </summary>
    Private Sub OnAuthenticationTypeChanged()
        If UseSqlServerAuthentication Then
            TxtMDEUser.Enabled = True
            TxtMDEPassword.Enabled = True
        Else
            TxtMDEUser.Enabled = False
            TxtMDEPassword.Enabled = False
        End If
    End Sub

#End Region

    Private Sub DatabaseComboBox_QueryPopUp(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles DatabaseComboBox.QueryPopUp
        LoadDatabaseComboBox()
    End Sub

#End Region ' DataControls

#Region "Private constants"

    ''' <summary>
    ''' Sentinel text compared by NewDatabaseIsRequired. A real database with this exact name would
    ''' be treated as a request for a new one.
    ''' </summary>
    Private Const cNewDatabaseItem As String = "< New Database >"

#End Region ' "Private constants"


End Class
