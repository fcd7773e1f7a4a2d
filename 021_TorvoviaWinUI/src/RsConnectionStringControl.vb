' Lets the user edit a SQL Server connection string in one text editor, which both EditValue and
' ConnectionString read and write. Three visibility flags each show or hide a panel: the caption,
' the test button or the lookup button. Testing opens and closes a SqlConnection, then reports
' success or the error text. Lookup opens a login dialog seeded with the current string and writes
' its result back through EditValue.
Imports System.ComponentModel
Imports System.Data.SqlClient


Public Class RsConnectionStringControl
    Inherits rsBaseEdit
    Implements ISupportInitialize

    Private _initializing As Boolean

    ''' <summary>
    ''' Drives lookup: it shows the dialog's database list and picks which of the dialog's strings
    ''' comes back.
    ''' </summary>
    Private _CatalogRequired As Boolean = True

    Private _CaptionVisible As Boolean = True
    Private _TestButtonVisible As Boolean = True
    Private _LookUpButtonVisible As Boolean = True

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False
    End Sub

    Public Overrides Property EditValue As Object
        Get
            Return MEdtConnectionString.Text
        End Get
        Set(value As Object)
            ' Nothing becomes an empty string, so the editor never gets a null; any other value is
            ' stored through ToString.
            If value Is Nothing Then
                Me.MEdtConnectionString.Text = String.Empty
            Else
                Me.MEdtConnectionString.Text = value.ToString
            End If

        End Set
    End Property

    Public Property ConnectionString As String
        Get
            Return Me.MEdtConnectionString.Text
        End Get
        Set(value As String)
            Me.MEdtConnectionString.Text = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property CatalogRequired As Boolean
        Get
            Return _CatalogRequired
        End Get

        Set(value As Boolean)
            _CatalogRequired = value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return Me.LblCaption.Text
        End Get
        Set(value As String)
            Me.LblCaption.Text = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property CaptionVisible As Boolean
        Get
            Return _CaptionVisible
        End Get

        Set(value As Boolean)
            _CaptionVisible = value
            ' The getter returns the stored flag, not PnlTop.Visible, which WinForms reports as
            ' False while the control itself is hidden.
            PnlTop.Visible = value


        End Set
    End Property

    <DefaultValue(True)>
    Public Property TestButtonVisible As Boolean
        Get
            Return _TestButtonVisible
        End Get

        Set(value As Boolean)
            _TestButtonVisible = value
            PnlBottom.Visible = value

        End Set
    End Property

    <DefaultValue(True)>
    Public Property LookUpButtonVisible As Boolean
        Get
            Return _LookUpButtonVisible
        End Get

        Set(value As Boolean)
            _LookUpButtonVisible = value
            PnlRight.Visible = value

        End Set
    End Property

    Private Sub MEdtConnectionString_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtConnectionString.EditValueChanged
        Try
            ' Re-raises the inner editor's change as this control's own event; an exception from a
            ' subscriber is shown here instead of being passed on.
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            ShowException(ex)
        End Try


    End Sub

    Private Sub BtnTestConnection_Click(sender As Object, e As EventArgs) Handles BtnTestConnection.Click
        Try
            TestConnection()
        Catch ex As Exception
            ' Each ". " becomes a line break, so "Login failed. Check the name." shows on two
            ' lines.
            MessageBoxShow($"{ex.Message.Replace(". ", "." & vbCrLf)}", "Test Connection", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    Public Sub TestConnection()

        Dim errString = String.Empty
        Dim cnstr As String = Me.ConnectionString

        ' Opening is the whole test: a malformed string or unreachable server throws to the click
        ' handler, so the success box only appears after Open returns.
        Using cn As New SqlClient.SqlConnection(cnstr)
            cn.Open()
            cn.Close()
        End Using
        MessageBoxShow($"Connection Successful", "Test Connection", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub BtnLookUp_Click(sender As Object, e As EventArgs) Handles BtnLookUp.Click
        Try
            DoLookUp()
        Catch ex As Exception
            ' The error is labelled with the type and method name, for example
            ' "RsConnectionStringControl.BtnLookUp_Click".
            ShowException(ex, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub DoLookUp()
        Dim frm As New SQLServerLogin
        frm.ConnectionNameVisible = False

        frm.DatabaseComboBoxVisible = Me.CatalogRequired

        frm.ConnectionString = Me.ConnectionString
        frm.OpenForm("")
        ' Only an OK result replaces the value; setting EditValue changes the editor text, which
        ' raises this control's change event.
        If frm.Ok Then
            If Me.CatalogRequired Then
                Me.EditValue = frm.ConnectionStringWithCatalogName
            Else
                Me.EditValue = frm.ConnectionString
            End If

        End If
        frm = Nothing
    End Sub

End Class
