' A user control that pairs a caption label and a connection-string text box with a look-up button
' that opens a SQLServerLogin dialog. Most properties pass straight through to the child labels,
' text box and button, so setting them changes what is shown at once. DoLookUp starts the dialog
' from the current text and, on Ok, writes the result back through EditValue. That write, like
' typing, fires the text box's change handler, which forwards to evtEditValueChanged. Both
' handlers catch exceptions and report them with the type and handler name.
Imports Torvovia.Core
Imports System.ComponentModel

<ToolboxItem(True)>
Public Class rsSQLServerLookUpControl
    Implements ISupportInitialize

#Region "Private Variables"

    Private mInitializing As Boolean
    ''' <summary>
    ''' Tracks whether the padding label is shown, so LeftPadding reports 0 while it is hidden,
    ''' whatever width the label keeps.
    ''' </summary>
    Private mLeftPaddingVisible As Boolean = False
    Private mShowCaption As Boolean = True
    Private mAllowLookup As Boolean = True
    Private mDialogTitle As String = ""
    Private mReadOnly As Boolean = False

#End Region

#Region "Constructor & Dispose"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        mInitializing = False
    End Sub

    Public Property LeftPadding As Integer
        Get
            ' While hidden the padding is 0, even if a width was set earlier.
            If Not mLeftPaddingVisible Then
                Return 0
            Else
                Return LabelControlLeftPadding.Width
            End If
        End Get
        Set(value As Integer)
            With LabelControlLeftPadding
                ' Zero hides the label; any other value shows it with that width, so setting 12
                ' gives a visible 12-wide label and the getter then returns 12.
                If value = 0 Then
                    mLeftPaddingVisible = False
                    .Visible = False
                Else
                    mLeftPaddingVisible = True
                    .Visible = True
                    .Width = value
                End If
            End With
        End Set
    End Property

    <DefaultValue(True),
    Description("Show the Caption textin front of the directory path text box")>
    Public Property ShowCaption As Boolean
        Get
            ShowCaption = mShowCaption
        End Get
        Set(value As Boolean)
            mShowCaption = value
            LabelControlCaption.Visible = value
        End Set
    End Property

    Public Property CaptionText As String
        Get
            CaptionText = LabelControlCaption.Text
        End Get
        Set(value As String)
            LabelControlCaption.Text = value
        End Set
    End Property

    Public Property CaptionWidth As Integer
        Get
            Return LabelControlCaption.Width
        End Get
        Set(value As Integer)
            LabelControlCaption.Width = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property AllowLookUp As Boolean
        Get
            Return mAllowLookup
        End Get
        Set(value As Boolean)
            ' Only shows or hides the button; ReadOnly enables or disables it separately, so a
            ' visible but disabled button is possible.
            mAllowLookup = value
            SimpleButtonConnectionStringLookUp.Visible = value
        End Set
    End Property

    <DefaultValue("")>
    Public Overrides Property EditValue As Object
        Get
            Return TextEditConnectionString.EditValue
        End Get
        Set(value As Object)
            TextEditConnectionString.EditValue = value
        End Set
    End Property

    Public Property DialogTitle As String
        Get
            Return mDialogTitle
        End Get
        Set(value As String)
            mDialogTitle = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)>
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return mReadOnly
        End Get
        Set(value As Boolean)
            mReadOnly = value
            TextEditConnectionString.Properties.ReadOnly = value
            ' Disables the look-up too, so the dialog cannot replace a read-only value.
            SimpleButtonConnectionStringLookUp.Enabled = Not value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property CatalogRequired As Boolean = False

    ''' <summary>
    ''' The dialog hides the connection name and shows the database list only when CatalogRequired.
    ''' If the dialog is not confirmed with Ok, EditValue is left unchanged.
    ''' </summary>
    Public Sub DoLookUp()
        Dim kConnection As New SQLServerLogin
        kConnection.ConnectionNameVisible = False
        kConnection.DatabaseComboBoxVisible = CatalogRequired
        ' Seeds the dialog from the displayed text, so it opens on the current string.
        kConnection.ConnectionString = TextEditConnectionString.Text
        kConnection.OpenForm("")
        If kConnection.Ok Then
            If CatalogRequired Then
                ' With a catalog required, the result includes the chosen database name.
                EditValue = kConnection.ConnectionStringWithCatalogName
            Else
                EditValue = kConnection.ConnectionString
            End If
        End If
    End Sub

    Private Sub SimpleButtonConnectionStringLookUp_Click(sender As Object, e As EventArgs) Handles SimpleButtonConnectionStringLookUp.Click
        Try
            DoLookUp()
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TextEditConnectionString_EditValueChanged(sender As Object, e As EventArgs) Handles TextEditConnectionString.EditValueChanged
        Try
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

End Class
