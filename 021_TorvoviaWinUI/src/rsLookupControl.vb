' Implements a lookup control that ties a key value to a row of a table, showing a find text box
' (CboFind), a description label, a caption and lookup, clear and all buttons. Setting Value
' resolves the description, either through FindName's SQL or through a business object, and then
' raises Changed. Typing in CboFind runs the reverse path: CboFind_EditValueChanged refills the
' auto-complete list, resolves the typed text to a value and description with FindName, and raises
' Changed. mInitializing, mQueryInProgress and the UI update counter stop the control's own writes
' to CboFind.Text from re-entering that handler. FindName and FillAutoCompleteList query only
' through msysArgs.DalvaVanProvider, so they do nothing useful until an Init overload taking
' sysArgs or a business object has run; Connection and ConnectionString feed only Tables and
' TableFields.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports DevExpress.XtraEditors

''' <summary>
''' Implementing ISupportInitialize lets designer code bracket property assignments between
''' BeginInit and EndInit, during which Value, the edit handler and the key handler do nothing.
''' </summary>
<ToolboxItem(True)>
Public Class rsLookupControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISupportInitialize
    Implements Torvovia.Interfaces.IRadUserControl

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' InitializeComponent must run before any property setter is used, because the setters write
    ''' straight to the child controls it creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region


    ''' <summary>
    ''' Current value of the control; the Value setter assigns it as given, but the edit handler
    ''' stores a String, so after typing its type can differ from what was set.
    ''' </summary>
    Private mEditValue As Object = Nothing
    ''' <summary>
    ''' True only while the Value setter is resolving a description; CboFind_EditValueChanged exits
    ''' while it is set, so text the setter writes into the find box does not trigger a second,
    ''' reverse lookup.
    ''' </summary>
    Private mQueryInProgress As Boolean
    Private mEditValueFieldName As String
    Private mSearchFieldName As String
    Private mDescriptionFieldName As String
    ''' <summary>
    ''' Empty means "use the default"; the FindSQLCondition and AutoCompleteSqlCondition getters
    ''' substitute the DEFAULT_ constants lazily.
    ''' </summary>
    Private mszFindSQLCondition As String = ""
    Private mszAutoCompleteSqlCondition As String = ""
    Private mDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
    ''' <summary>
    ''' Last find text read from or written to CboFind; FindText and the lookup button report this
    ''' copy rather than reading CboFind.Text.
    ''' </summary>
    Private mFindText As String

    ''' <summary>
    ''' Read only by TableFields and Tables, which open their own connection from it.
    ''' </summary>
    Private mszConnectString As String

    Private mConnection As System.Data.SqlClient.SqlConnection
    Private mTableName As String


    ''' <summary>
    ''' Raised by F4 in the find box with CboFind.Text and by the lookup button with FindText,
    ''' carrying the text the user searched for.
    ''' </summary>
    Public Event LookupClick(ByVal sender As Object, ByVal searchText As String)
    ''' <summary>
    ''' Raised by F5 without clearing and by the All button after Clear has run.
    ''' </summary>
    Public Event AllClick(ByVal sender As Object)
    ''' <summary>
    ''' Raised after the value changes, either through the Value setter or through typing; the typed
    ''' path skips it when the control is read-only.
    ''' </summary>
    Public Event Changed(ByVal sender As Object, ByVal editValue As Object)

    Private mAutoComplete As Boolean = False
    <Description("Use Autocomplete when using the Find featuer, the AutoCompleteSqlCondition Property must be set correctly to use this"), DefaultValue(False)> _
    Public Property AutoComplete() As Boolean
        Get
            Return mAutoComplete
        End Get
        Set(ByVal value As Boolean)
            ' Copying the flag to the editor is immediately undone by
            ' AutoCompleteControlStateRefresh, so mAutoComplete alone decides whether
            ' FillAutoCompleteList supplies items.
            mAutoComplete = value
            Me.CboFind.Properties.AutoComplete = mAutoComplete
            AutoCompleteControlStateRefresh()

        End Set
    End Property

    Private mDisplayTextBorderStyle As DevExpress.XtraEditors.Controls.BorderStyles = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    <DefaultValue(DevExpress.XtraEditors.Controls.BorderStyles.NoBorder)> _
    Public Property DisplayTextBorderStyle() As DevExpress.XtraEditors.Controls.BorderStyles
        Get
            Return mDisplayTextBorderStyle
        End Get
        Set(ByVal value As DevExpress.XtraEditors.Controls.BorderStyles)
            mDisplayTextBorderStyle = value
            Me.LblDisplayText.BorderStyle = mDisplayTextBorderStyle
        End Set
    End Property

    ''' <summary>
    ''' Compared with the length of the typed text in FillAutoCompleteList; with 3, typing "ab"
    ''' empties the list and runs no query, while "abc" queries.
    ''' </summary>
    Private mMinCharactersForAutoComplete As Integer = 1
    <Description("Minimun number of characters required before using AutoComplete (only used If AutoComplte = True)"), DefaultValue(1)> _
    Public Property MinCharactersForAutoComplete() As Integer
        Get
            Return mMinCharactersForAutoComplete
        End Get
        Set(ByVal value As Integer)
            mMinCharactersForAutoComplete = value
        End Set
    End Property

    ''' <summary>
    ''' When True, FillAutoCompleteList opens the drop-down after filling it, unless the only item
    ''' equals the typed text.
    ''' </summary>
    Private mAutoShowCompleteList As Boolean
    <Description("Automatically show the drop do list of auto complete items when user starts typing.")> _
    Public Property AutoShowCompleteList() As Boolean
        Get
            Return mAutoShowCompleteList
        End Get
        Set(ByVal value As Boolean)
            mAutoShowCompleteList = value
        End Set
    End Property

    ''' <summary>
    ''' The cast succeeds only while CboFind's Properties is a RepositoryItemTextEdit or derives
    ''' from one; otherwise both accessors throw InvalidCastException.
    ''' </summary>
    Public Property CharacterCasing() As System.Windows.Forms.CharacterCasing
        Get
            Return CType(Me.CboFind.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).CharacterCasing
        End Get
        Set(ByVal value As System.Windows.Forms.CharacterCasing)
            CType(CboFind.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).CharacterCasing = value
        End Set
    End Property

    Private mAllowLookup As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowLookup() As Boolean
        Get
            Return mAllowLookup
        End Get
        Set(ByVal value As Boolean)
            mAllowLookup = value
            ' Hiding the button does not stop F4; CboFind_KeyDown checks AllowLookup separately.
            Me.SimpleButtonLookUp.Visible = value
            If mInitializing Then
                Return
            End If
        End Set
    End Property

    Private mAllowClear As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowClear() As Boolean
        Get
            Return mAllowClear
        End Get
        Set(ByVal value As Boolean)
            mAllowClear = value
            Me.SimpleButtonClear.Visible = value
            If mInitializing Then
                Return
            End If
        End Set
    End Property

    Private mAllowFind As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowFind() As Boolean
        Get
            Return mAllowFind
        End Get
        Set(ByVal value As Boolean)
            mAllowFind = value
            Me.CboFind.Visible = value
            If value = True Then
                ' With the find box visible, the lookup button is kept out of the focus chain so
                ' keyboard focus stays in the text box; F4 still reaches the lookup.
                Me.SimpleButtonLookUp.AllowFocus = False
                ' Gives a zero-width find box a usable width of 100 when it is first shown.
                If FindWidth = 0 Then FindWidth = 100
            Else
                Me.SimpleButtonLookUp.AllowFocus = True
            End If
            AutoCompleteControlStateRefresh()
            If mInitializing Then
                Return
            End If

        End Set
    End Property

    ''' <summary>
    ''' Whatever AllowFind says, leaves the editor's built-in AutoComplete off and its first button
    ''' hidden, so the item list appears only through ShowPopup in FillAutoCompleteList.
    ''' </summary>
    Private Sub AutoCompleteControlStateRefresh()
        With Me.CboFind.Properties
            .AutoComplete = False
            If Me.AllowFind Then
                .Buttons(FindButtonEnum.DropDown).Visible = False
            Else
                .Buttons(FindButtonEnum.DropDown).Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Names the index of the drop-down button in CboFind's Buttons collection; DropDown is 0.
    ''' </summary>
    Private Enum FindButtonEnum
        DropDown
    End Enum


    Private mAllowAll As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowAll() As Boolean
        Get
            Return mAllowAll
        End Get
        Set(ByVal value As Boolean)
            Me.SimpleButtonAll.Visible = value
            mAllowAll = value
            If mInitializing Then
                Return
            End If

        End Set
    End Property

    ''' <summary>
    ''' LeftPadding reports 0 while the padding label is hidden, whatever width it still has;
    ''' setting 0 hides the label but leaves its width untouched.
    ''' </summary>
    Dim mLeftPaddingVisible As Boolean = False
    Public Property LeftPadding() As Integer
        Get
            If mLeftPaddingVisible = False Then
                Return 0
            Else
                Return Me.LabelControlLeftPadding.Width
            End If
        End Get
        Set(ByVal value As Integer)
            With Me.LabelControlLeftPadding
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

    ''' <summary>
    ''' Reads and writes CboFind.Width directly; AllowFind replaces a zero width with 100.
    ''' </summary>
    <Description("Width of Find Text Area. This is relative size and will be scaled when size of control is changed."), DefaultValue(54)> _
    Public Property FindWidth() As Integer
        Get
            Return Me.CboFind.Width
        End Get
        Set(ByVal value As Integer)
            Me.CboFind.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the FindText setter, which turns exactly "0" into an empty find box; "00" or "
    ''' 0" stay as they are.
    ''' </summary>
    Private mBlankIfZero As Boolean = False
    <DefaultValue(False)> _
    Public Property BlankIfZero() As Boolean
        Get
            Return mBlankIfZero
        End Get
        Set(ByVal value As Boolean)
            mBlankIfZero = value

        End Set
    End Property

    Private mShowCaption As Boolean = True
    <Description("Show the Caption text thats in front of the Find text box"), DefaultValue(True)> _
        Public Property ShowCaption() As Boolean
        Get
            Return mShowCaption
        End Get
        Set(ByVal value As Boolean)
            mShowCaption = value
            Me.LabelControlCaption.Visible = value
        End Set
    End Property

    Public Property CaptionText() As String
        Get
            Return Me.LabelControlCaption.Text
        End Get
        Set(ByVal value As String)
            Me.LabelControlCaption.Text = value
        End Set
    End Property

    Public Property CaptionWidth() As Integer
        Get
            Return Me.LabelControlCaption.Width
        End Get
        Set(ByVal value As Integer)
            Me.LabelControlCaption.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Text maps to the find box, not to the description label.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return Me.CboFind.Text
        End Get
        Set(ByVal value As String)
            Me.CboFind.Text = value
        End Set
    End Property

#Region "Database connection properties"

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Connection() As SqlConnection
        Get
            Return mConnection
        End Get
        Set(ByVal value As SqlConnection)
            ' Copies the connection string so Tables and TableFields can open their own
            ' connection; assigning Nothing keeps the previous string.
            mConnection = value
            If Not mConnection Is Nothing Then
                mszConnectString = mConnection.ConnectionString
            End If
        End Set
    End Property


    <Description(" Connection string to use, Please try to use Data source or Connection property instead. (for backwards compatibility only)"), Category("Data")> _
    <DefaultValue("")> _
    Public Property ConnectionString() As String
        Get
            Return mszConnectString
        End Get
        Set(ByVal ConnectString As String)
            mszConnectString = ConnectString
        End Set
    End Property

    <Description("Table or view to use as the 'FROM' Sql"), Category("Data")> _
    Public Property TableName() As String
        Get
            Return mTableName
        End Get
        Set(ByVal Table As String)
            ' All table and column names are trimmed on entry, so ValidateRequiredSettings treats
            ' a name of only spaces as empty.
            mTableName = Trim(Table)
        End Set
    End Property

    <Category("Data")> _
    Public Property DisplayMember() As String
        Get
            Return mDescriptionFieldName
        End Get
        Set(ByVal Value As String)
            mDescriptionFieldName = Trim(Value)
        End Set
    End Property

    <Category("Data")> _
    Public Property ValueMember() As String
        Get
            Return mEditValueFieldName
        End Get
        Set(ByVal Value As String)
            mEditValueFieldName = Trim(Value)
        End Set
    End Property

    <Category("Data")> _
    Public Property FindMember() As String
        Get
            Return mSearchFieldName
        End Get
        Set(ByVal Value As String)
            mSearchFieldName = Trim(Value)
        End Set
    End Property

#End Region

    Private mShowDisplayText As Boolean = True
    <DefaultValue(True)> _
    Public Property ShowDisplayText() As Boolean
        Get
            Return mShowDisplayText
        End Get
        Set(ByVal value As Boolean)
            mShowDisplayText = value
            Me.LblDisplayText.Visible = value
        End Set
    End Property

    <Description("Text shown in the description label to the right of the find text box")> _
    Public Property DisplayText() As String
        Get
            Return Me.LblDisplayText.Text
        End Get
        Set(ByVal value As String)
            Me.LblDisplayText.Text = value
        End Set
    End Property

    Private mReadOnly As Boolean = False
    <DefaultValue(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' Disables all three buttons and makes the find box read-only;
            ' CboFind_EditValueChanged also keeps updating mEditValue while read-only but stops
            ' raising Changed.
            mReadOnly = value
            Me.SimpleButtonAll.Enabled = Not value
            Me.SimpleButtonClear.Enabled = Not value
            Me.SimpleButtonLookUp.Enabled = Not value
            Me.CboFind.Properties.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the value of the control.  The Description or Display text 
    ''' will automatically be filled in as well, when the value is set.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As Object
        Get
            Return mEditValue
        End Get
        Set(ByVal value As Object)
            ' During initialization an assigned value is dropped, not deferred, so it must be set
            ' again after EndInit.
            If mInitializing Then
                Return
            End If

            Dim DescriptionString As String = ""

            mEditValue = value

            ' Equals(0) compares with a boxed Integer, so only Integer zero counts as empty; a
            ' Long 0 or the string "0" goes on to a database lookup.
            If value Is Nothing OrElse value.Equals(0) Then
                DisplayText = String.Empty
                ' Suspending UI updates makes CboFind_EditValueChanged return at once instead of
                ' reverse-resolving the blanked text.
                BeginUIUpdate()
                Me.CboFind.Text = ""
                EndUIUpdate()
                RaiseEvent Changed(Me, value)
                Return
            End If

            ' Set before any lookup so that the FindText write below cannot re-enter
            ' CboFind_EditValueChanged.
            mQueryInProgress = True
            Try
            If mBusinessObject Is Nothing Then
                ' Looks up DisplayMember where ValueMember matches; with TableName "Staff",
                ' DisplayMember "Name", ValueMember "RecNo" and value 12, FindName runs SELECT
                ' [Name] FROM Staff WHERE RecNo = '12'. This path leaves the find box text
                ' unchanged.
                DescriptionString = FindName(TableName, DisplayMember, ValueMember, value)
            ElseIf mBusinessObject.OpenRecord(Value).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                If UseUniqueDescriptionAsDisplayText Then
                    DescriptionString = mBusinessObject.UniqueDescription
                Else
                    ' Nz turns a null DisplayMember column into "", so the label never receives
                    ' Nothing from this path.
                    DescriptionString = Torvovia.Core.Util.Nz(Of String)(mBusinessObject.GetDataRowValue(DisplayMember), "")
                End If
                ' Only the business-object path copies the record's FindMember column into the
                ' find box, and only when the find box is enabled and a FindMember is set.
                If AllowFind = True And Len(FindMember) > 0 Then
                    BeginUIUpdate()
                    FindText = Torvovia.Core.Util.Nz(Of String)(mBusinessObject.GetDataRowValue(FindMember), "")
                    EndUIUpdate()
                End If
            Else
                DescriptionString = ""
            End If

            DisplayText = DescriptionString
            Finally
                mQueryInProgress = False
            End Try
            ' Raised with the value as assigned, after DisplayText has been updated, so handlers
            ' can read the new description.
            RaiseEvent Changed(Me, value)

        End Set
    End Property

    ''' <summary>
    ''' Nesting counter for BeginUIUpdate/EndUIUpdate; while it is above zero
    ''' CboFind_EditValueChanged ignores text changes. EndUIUpdate clamps at zero so an unmatched
    ''' call cannot leave the count negative, and ResetUIUpdate forces it to zero.
    ''' </summary>
    Private mUIUpdateCount As Integer
    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub
    Public Sub EndUIUpdate()
        mUIUpdateCount -= 1
        If mUIUpdateCount < 0 Then mUIUpdateCount = 0
    End Sub
    Public ReadOnly Property IsUIUpdateSuspended As Boolean
        Get
            Return (mUIUpdateCount > 0)
        End Get
    End Property
    Public Sub ResetUIUpdate()
        mUIUpdateCount = 0
    End Sub

    ''' <summary>
    ''' Hides the base Validated event for callers typed as this control; CboFind_Validated raises
    ''' it with the control itself as sender.
    ''' </summary>
    Public Shadows Event Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    Private mUseUniqueDescriptionAsDisplayText As Boolean = False
    <DefaultValue(False)> _
    Public Property UseUniqueDescriptionAsDisplayText() As Boolean
        Get
            Return mUseUniqueDescriptionAsDisplayText
        End Get
        Set(ByVal value As Boolean)
            mUseUniqueDescriptionAsDisplayText = value
        End Set
    End Property


    ''' <summary>
    ''' Alias of Value, so assignments go through the same lookup and Changed logic.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property EditValue() As Object
        Get
            Return Value
        End Get
        Set(ByVal value As Object)
            Me.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Format templates for the WHERE part: {0} receives the column name and {1} the value with
    ''' single quotes doubled; for FindMember "Name" and typed "O'Br" the auto-complete template
    ''' gives Name Like 'O''Br%'.
    ''' </summary>
    Public Const DEFAULT_FindSQLCondition As String = "{0} = '{1}'"
    Public Const DEFAULT_AutoCompleteSqlCondition As String = "{0} Like '{1}%'"

    ''' <summary>
    ''' Sql Where part filled by parameters, uses String.Format() to fill values
    ''' Remember to use ' quotes around text fields
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Sql Where part filled by parameters, uses String.Format() to fill values. Remember to use ' quotes around text fields"), _
    DefaultValue(DEFAULT_FindSQLCondition)> _
    Public Property FindSQLCondition() As String
        Get
            ' Storing the default on read means assigning "" or Nothing later reverts to
            ' DEFAULT_FindSQLCondition.
            If mszFindSQLCondition = "" Then
                mszFindSQLCondition = DEFAULT_FindSQLCondition
            End If
            Return mszFindSQLCondition
        End Get
        Set(ByVal Condition As String)
            mszFindSQLCondition = Condition
        End Set
    End Property

    ''' <summary>
    ''' Sql Where part used when searching for auto complete matches
    ''' uses String.Format() to fill values. 
    ''' Remember to use ' quotes around text values.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Sql Where part used when searching for auto complete matches, uses String.Format() to fill values. Remember to use ' quotes around text values."), _
       DefaultValue(DEFAULT_AutoCompleteSqlCondition)> _
    Public Property AutoCompleteSqlCondition() As String
        Get
            ' Same lazy default as FindSQLCondition, used only by FillAutoCompleteList.
            If mszAutoCompleteSqlCondition = "" Then
                mszAutoCompleteSqlCondition = DEFAULT_AutoCompleteSqlCondition
            End If
            Return mszAutoCompleteSqlCondition
        End Get
        Set(ByVal Condition As String)
            mszAutoCompleteSqlCondition = Condition
        End Set
    End Property

    <Description("Text Displayed in the Find Text box"), _
    Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
       Public Property FindText() As String
        Get
            Return mFindText
        End Get
        Set(ByVal value As String)
            ' Blanks "0" only when BlankIfZero is set; writing CboFind.Text also raises
            ' EditValueChanged unless updates are suspended or a query is in progress.
            If BlankIfZero Then
                If value = "0" Then value = ""
            End If
            Me.CboFind.Text = value
            mFindText = value
        End Set
    End Property

    ''' <summary>
    ''' Return the list of fields from the selected table 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Friend ReadOnly Property TableFields() As ArrayList
        Get
            ' Lists the column names of mTableName from syscolumns, for design-time choices. Entry
            ' 0 is always "" so a list can offer no choice; with no connection string or table it
            ' returns just that entry, and any error returns Nothing. The table name is passed as
            ' a parameter, and reader and connection are closed in Finally.
            Dim drReader As SqlDataReader = Nothing

            Dim cnConnection As New System.Data.SqlClient.SqlConnection
            Dim szSqlString As String

            Dim alFields As New ArrayList
            alFields.Add("")

            If Len(mszConnectString) = 0 Or Len(mTableName) = 0 Then
                Return alFields
            End If

            Try
                cnConnection.ConnectionString = mszConnectString
                With cnConnection
                    .Open()
                    Dim myCommand As SqlCommand = .CreateCommand()

                    szSqlString = "SELECT syscolumns.name FROM sysobjects LEFT OUTER JOIN syscolumns ON sysobjects.id = syscolumns.id WHERE sysobjects.name = @TableName"

                    myCommand.CommandText = szSqlString
                    myCommand.Parameters.AddWithValue("@TableName", mTableName)
                    drReader = myCommand.ExecuteReader
                    With drReader
                        While .Read
                            alFields.Add(.GetString(0))
                        End While
                    End With
                End With
                Return alFields
            Catch
                Return Nothing
            Finally
                If Not drReader Is Nothing Then drReader.Close()
                cnConnection.Close()
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns a list of tables
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Friend ReadOnly Property Tables() As ArrayList
        Get
            ' Lists user tables (xtype 'U') by name, skipping dtproperties; in the PATINDEX
            ' pattern the underscore is a single-character wildcard, so any name with PJOB after
            ' its first character is left out, such as XPJOB as well as A_PJOB. The result starts
            ' with "" and is Nothing on any error.
            Dim drReader As SqlDataReader = Nothing

            Dim cnConnection As New System.Data.SqlClient.SqlConnection
            Dim szSqlString As String

            Dim alFields As New ArrayList
            alFields.Add("")

            If Len(mszConnectString) = 0 Then
                Return alFields
            End If

            Try
                cnConnection.ConnectionString = mszConnectString
                With cnConnection
                    .Open()
                    Dim myCommand As SqlCommand = .CreateCommand()

                    szSqlString = "SELECT name AS TableName,name AS TableName2 " & _
                        "FROM dbo.sysobjects " & _
                        "WHERE (xtype = 'U') AND (name <> N'dtproperties')" & _
                        " AND PATINDEX('%_PJOB%', name) = 0 " & _
                        "ORDER BY name"

                    myCommand.CommandText = szSqlString
                    drReader = myCommand.ExecuteReader
                    With drReader
                        While .Read
                            alFields.Add(.GetString(0))
                        End While
                    End With
                End With
                Return alFields
            Catch
                Return Nothing
            Finally
                If Not drReader Is Nothing Then drReader.Close()
                cnConnection.Close()
            End Try
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsInitialized() As Boolean
        Get
            ' Checks only that the four names are set, not that any data source is available.
            Return ValidateRequiredSettings()
        End Get
    End Property

    <Description("Sets the max number of items to show in the type ahead drop down"), DefaultValue(7)> _
    Public Property MaxAutoCompleteItems() As Integer
        Get
            ' Also used as the TOP n limit in the auto-complete query, so it caps both the rows
            ' fetched and the visible drop-down rows.
            Return Me.CboFind.Properties.DropDownRows
        End Get
        Set(ByVal value As Integer)
            Me.CboFind.Properties.DropDownRows = value
        End Set
    End Property

#Region "Components of this control we allow reference to"

    ''' <summary>
    ''' Exposes inner controls so forms can adjust them directly.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property LookUpButton() As SimpleButton
        Get
            Return SimpleButtonLookUp
        End Get
    End Property

    Public ReadOnly Property DisplayControl() As LabelControl
        Get
            Return LblDisplayText
        End Get
    End Property

#End Region

#Region "Initilization methods"


    ''' <summary>
    ''' This function returns true if the control has all the required bits of data set.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateRequiredSettings() As Boolean
        ' Used by IsInitialized, and so by FindName, and by FillAutoCompleteList; either does
        ' nothing when any of the four names is empty.
        If String.IsNullOrEmpty(Me.ValueMember) Then
            Return False
        End If
        If String.IsNullOrEmpty(Me.DisplayMember) Then
            Return False
        End If
        If String.IsNullOrEmpty(Me.FindMember) Then
            Return False
        End If
        If String.IsNullOrEmpty(Me.TableName) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Initilize the lookup control using a business object.
    ''' </summary>
    ''' <param name="businessObject"></param>
    ''' <remarks></remarks>
    Public Sub Init(ByVal businessObject As BaseBusinessClass)
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If
        With businessObject
            ' Takes all names from the business object; the table comes from
            ' GetTableNameAsInnerJoin and is placed verbatim after FROM, so it may be a join
            ' expression.
            Me.Init(businessObject, .ValueMember, .DisplayMember, .FindMember, .GetTableNameAsInnerJoin())
        End With
    End Sub

    ''' <summary>
    ''' Initilize the find control using a business object, table fields and table name passed in as strings.
    ''' </summary>
    ''' <param name="businessObject"></param>
    ''' <param name="valueMember"></param>
    ''' <param name="displayMember"></param>
    ''' <param name="findMember"></param>
    ''' <param name="tableName"></param>
    ''' <remarks></remarks>
    Public Sub Init(ByVal businessObject As BaseBusinessClass, ByVal valueMember As String, ByVal displayMember As String, ByVal findMember As String, ByVal tableName As String)
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If
        ' Storing the business object first makes the Value setter use OpenRecord instead of
        ' FindName; its SysArgs supply the provider that FindName and auto-complete query through.
        mBusinessObject = businessObject
        Me.Init(businessObject.SysArgs, valueMember, displayMember, findMember, tableName)
    End Sub


    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property BusinessObject() As BaseBusinessClass
        Get
            Return mBusinessObject
        End Get
    End Property


    ''' <summary>
    ''' Init the control using the system arguments object
    ''' </summary>
    ''' <param name="sysArgs">System arguments class containing full database connection information</param>
    ''' <param name="valueMember">Database column for the value of this control</param>
    ''' <param name="displayMember">Database column for to display to the user that the values is representing</param>
    ''' <param name="findMember">Field to used for connecting to the control with. Difference can be seen in tables that
    ''' display RecNo or Name.  Name is the default found member.  Other tables have Staff as the display field and
    ''' RecNo as the Find member.</param>
    ''' <param name="tableName">Table name to get valueMember, displayMember and findMember from</param>
    ''' <remarks></remarks>
    Public Sub Init(ByVal sysArgs As Interfaces.ISystemArguments, ByVal valueMember As String, ByVal displayMember As String, ByVal findMember As String, ByVal tableName As String)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs is Nothing")
        End If
        ' Only this overload sets msysArgs, the sole route by which FindName and
        ' FillAutoCompleteList reach the database.
        msysArgs = sysArgs
        Me.ValueMember = valueMember
        Me.DisplayMember = displayMember
        Me.FindMember = findMember
        ' An empty FindMember falls back to DisplayMember, so the user searches by the displayed
        ' text, e.g. DisplayMember "Name" gives FindMember "Name".
        If String.IsNullOrEmpty(Me.FindMember) AndAlso Not String.IsNullOrEmpty(Me.DisplayMember) Then
            Me.FindMember = Me.DisplayMember
        End If

        Me.TableName = tableName
    End Sub

    Public Sub Init(ByVal connection As SqlConnection, ByVal valueMember As String, ByVal displayMember As String, ByVal findMember As String, ByVal tableName As String)
        If connection Is Nothing Then
            Throw New ArgumentNullException("connection")
        End If
        ' Sets only the connection and names; msysArgs is not touched, so lookups depend on a
        ' sysArgs Init having run.
        Me.Connection = connection
        Me.ValueMember = valueMember
        Me.DisplayMember = displayMember
        Me.FindMember = findMember
        Me.TableName = tableName
    End Sub

    Public Sub Init(ByVal connectionString As String, ByVal valueMember As String, ByVal displayMember As String, ByVal findMember As String, ByVal tableName As String)
        If String.IsNullOrEmpty(connectionString) Then
            Throw New ArgumentNullException("connectionString")
        End If
        Me.ConnectionString = connectionString
        ' The Connection setter copies this connection's string back, so ConnectionString ends up
        ' set twice to the same value.
        Me.Connection = New SqlConnection(connectionString)
        Me.ValueMember = valueMember
        Me.DisplayMember = displayMember
        Me.FindMember = findMember
        Me.TableName = tableName
    End Sub

#End Region

    ''' <summary>
    ''' Clear the selcted value 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Blanks state directly before assigning Value = Nothing; that setter then empties
        ' DisplayText and raises Changed(Nothing). During initialization the setter returns early,
        ' so the label keeps " " and no event is raised.
        mEditValue = Nothing
        DisplayText = " "
        BeginUIUpdate()
        Me.CboFind.Text = ""
        EndUIUpdate()
        Value = Nothing
    End Sub

#Region "findName method"
    Public Function FindName(ByVal searchValue As String) As String
        ' Looks up DisplayMember in the row whose FindMember equals searchValue.
        Return FindName(TableName, DisplayMember, FindMember, searchValue)
    End Function

    Public Function FindName(ByVal tableName As String, ByVal textFieldName As String, ByVal IdFieldName As String, ByVal IdValue As Object) As String
        Return FindName(tableName, textFieldName, IdFieldName, IdValue, "", "")
    End Function

    ''' <summary>
    ''' Retrieve text value for given Id/Value.  
    ''' This lookup is done manually each time, we 
    ''' may add caching in the future if necessary.
    ''' </summary>
    ''' <param name="tableName">Sql select table(s), uses String.Format() for filling parameters</param>
    ''' <param name="textFieldName">Sql value to retrien, uses String.Format() for filling parameters</param>
    ''' <param name="IdFieldName">Sql select table(s), uses String.Format() for filling parameters</param>
    ''' <param name="IdValue">value to search for, always passed by value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindName(ByVal tableName As String, ByVal textFieldName As String, ByVal IdFieldName As String, _
                ByVal IdValue As Object, ByVal FieldName2 As String, _
                ByRef ReturnValue2 As String) As String


        ' All guards return "" before any SQL is built, so callers cannot tell "not configured"
        ' from "no match".
        If IsInitialized = False Then
            Return ""
        End If
        If msysArgs Is Nothing Then
            Return ""
        End If
        If msysArgs.DalvaVanProvider Is Nothing Then
            Return ""
        End If

        Dim szSql As String = ""
        Dim szFields As String = ""
        Dim szWhere As String = Me.FindSQLCondition

        ' Bare column names are bracketed and names already starting with "[" are used as given,
        ' e.g. Name becomes [Name].
        If Not textFieldName.StartsWith("[") Then
            szFields = "[" & textFieldName & "]"
        Else
            szFields = textFieldName
        End If

        'Optionally allow a second field to be used as a return value 
        If Len(FieldName2) > 0 AndAlso textFieldName <> FieldName2 Then
            If Len(szFields) > 0 Then szFields &= ", "
            If Not FieldName2.StartsWith("[") Then
                szFields &= "[" & FieldName2 & "]"
            Else
                szFields &= FieldName2
            End If
        End If

        ' A Nothing id returns "" without querying; ReturnValue2 is left as the caller passed it.
        If IdValue Is Nothing Then
            Return ""
        End If

        Dim Type As String = IdValue.GetType.ToString
        ' Only strings have quotes doubled, e.g. O'Neil becomes O''Neil; other types go through
        ' CStr, so 12 becomes 12.
        If Type = "System.String" Then
            IdValue = CStr(IdValue).Replace("'", "''")
        End If

        szSql = "SELECT " & szFields & " FROM " & tableName & " WHERE " & szWhere
        ' String.Format runs over the whole statement, including the table and field names, so any
        ' literal brace in them must be doubled or Format throws.
        szSql = String.Format(szSql, IdFieldName, CStr(IdValue))
        Try

            Dim dt As DataTable = msysArgs.DalvaVanProvider.ExecuteDataTable(szSql)
            Dim dr As DataRow
            ' No row returns ""; when several rows match only the first is used.
            If dt.Rows.Count = 0 Then Return ""
            dr = dt.Rows(0)

            If Len(FieldName2) > 0 Then
                ' ReturnValue2 is written only when a second field was requested; if it equals
                ' textFieldName it was not added to the select list but is still read from the
                ' same column.
                ReturnValue2 = Convert.ToString(dr(Torvovia.Core.Data.GetFieldName(FieldName2)))
            End If

            Return Convert.ToString(dr(Torvovia.Core.Data.GetFieldName(textFieldName)))
        Catch ex As Exception
            ' Rethrows unchanged, so a query error reaches the Value setter or the edit handler.
            Throw
        End Try

    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' Refills the drop-down list from rows whose FindMember starts with the typed text, e.g.
    ''' SELECT TOP 7 Name FROM Staff WHERE Name Like 'ab%'. Unlike FindName, the column name is not
    ''' bracketed here.
    ''' </summary>
    Private Sub FillAutoCompleteList(ByVal searchValue As String)

        Dim szSql As String = ""
        Dim szTextFieldName As String
        If AutoComplete = False Then Exit Sub
        If ValidateRequiredSettings() = False Then Exit Sub

        With Me.CboFind.Properties
            .BeginUpdate()
            ' The list is cleared before the length check, so text shorter than the minimum leaves
            ' an empty list.
            .Items.Clear()

            If Len(searchValue) < MinCharactersForAutoComplete Then
                .EndUpdate()
                Exit Sub
            End If
        End With

        szSql = "SELECT TOP " & MaxAutoCompleteItems.ToString & " " & FindMember & " FROM " & TableName & " WHERE " & AutoCompleteSqlCondition
        szSql = String.Format(szSql, FindMember, Replace(searchValue, "'", "''"))
        Try
            ' Exiting inside Try still runs Finally, so the BeginUpdate above is always matched by
            ' EndUpdate.
            If msysArgs Is Nothing Then Exit Sub
            If msysArgs.DalvaVanProvider Is Nothing Then Exit Sub

            Dim dt As DataTable = msysArgs.DalvaVanProvider.ExecuteDataTable(szSql)

            szTextFieldName = FindMember

            For Each dr As DataRow In dt.Rows
                ' A null FindMember value fails the String conversion; the error is swallowed
                ' below and items already added stay in the list.
                Me.CboFind.Properties.Items.Add(CType(dr.Item(szTextFieldName), String))
            Next

        Catch ex As Exception

        Finally
            Me.CboFind.Properties.EndUpdate()
        End Try

        If AutoShowCompleteList Then
            If Me.CboFind.Properties.Items.Count > 0 Then
                ' Suppresses the popup when the single suggestion equals the typed text exactly,
                ' e.g. typing "Smith" when only "Smith" comes back.
                If Me.CboFind.Properties.Items.Count = 1 AndAlso CType(Me.CboFind.Properties.Items(0), String) = searchValue Then

                Else
                    Me.CboFind.ShowPopup()
                End If
            End If
        End If

    End Sub


#End Region


#Region "ClearError and SetError"
    ''' <summary>
    ''' Find the last visible control, so error messages appear in the right place
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LastVisibleControl() As Control
        ' Checks All, Clear, Lookup and the find box in that order and falls back to the
        ' description label, so the error icon attaches to a visible part.
        If Me.SimpleButtonAll.Visible Then
            Return Me.SimpleButtonAll
        ElseIf Me.SimpleButtonClear.Visible Then
            Return Me.SimpleButtonClear
        ElseIf Me.SimpleButtonLookUp.Visible Then
            Return Me.SimpleButtonLookUp
        ElseIf Me.CboFind.Visible Then
            Return Me.CboFind
        Else
            Return Me.LblDisplayText
        End If
    End Function

    Public Sub SetError(ByVal value As String) Implements Torvovia.Interfaces.IRadUserControl.SetError
        ' Attaches the message to that control; ClearError removes every error held by the
        ' provider.
        ErrProvLookUp.SetError(LastVisibleControl, value)
    End Sub

    Public Sub ClearError() Implements Torvovia.Interfaces.IRadUserControl.ClearError
        ErrProvLookUp.Clear()
    End Sub
#End Region

    ''' <summary>
    ''' Returns "" for any failure, such as a missing column or a null value that cannot convert to
    ''' String.
    ''' </summary>
    Private Function ReaderGetString(ByVal drReader As SqlClient.SqlDataReader, ByVal szFieldName As String) As String

        Try
            Return CType(drReader.Item(szFieldName), String)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Runs on every text change in the find box; the guards skip changes made during
    ''' initialization, under BeginUIUpdate or while the Value setter is querying.
    ''' </summary>
    Private Sub CboFind_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFind.EditValueChanged
        If mInitializing Then
            Return
        End If
        If IsUIUpdateSuspended Then
            Return
        End If

        Dim newEditValue As String = ""
        If mQueryInProgress Then Exit Sub
        mFindText = Me.CboFind.Text

        ' Auto-complete is refreshed before resolving, so suggestions update even when the text
        ' matches no row.
        FillAutoCompleteList(mFindText)
        ' When the search column differs from the value column, one query returns both the
        ' description and the value through the ByRef newEditValue; with FindMember "Code",
        ' ValueMember "RecNo" and typed "AB", it runs SELECT [Name], [RecNo] ... WHERE Code = 'AB'
        ' and newEditValue may become "12".
        If FindMember <> ValueMember Then
            DisplayText = FindName(TableName, DisplayMember, FindMember, mFindText, ValueMember, newEditValue)
            ' Compares as strings; CStr(Nothing) is "", so text that matches no row while the
            ' value is already Nothing raises no event.
            If CStr(mEditValue) <> newEditValue Then
                mEditValue = newEditValue
                ' Read-only mode still records the new value but does not announce it.
                If mReadOnly Then Exit Sub
                RaiseEvent Changed(Me, mEditValue)

            End If
        Else
            ' When find and value columns are the same, the typed text itself becomes the value
            ' and only the description is looked up.
            DisplayText = FindName(mFindText)
            If CStr(mEditValue) <> mFindText Then
                mEditValue = Me.CboFind.Text
                If mReadOnly Then Exit Sub
                RaiseEvent Changed(Me, mEditValue)
            End If
        End If

    End Sub

    Public Event FindKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    ''' <summary>
    ''' F4 is marked handled even when lookup is not allowed; F5 is not marked handled; all other
    ''' keys are forwarded through FindKeyDown with the inner editor as sender.
    ''' </summary>
    Private Sub CboFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFind.KeyDown
        If mInitializing Then
            Return
        End If

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F4
                e.Handled = True
                If AllowLookup = False Then Return
                RaiseEvent LookupClick(Me, Me.CboFind.Text)
            Case System.Windows.Forms.Keys.F5
                If AllowAll = False Then Return
                RaiseEvent AllClick(Me)
            Case Else
                RaiseEvent FindKeyDown(sender, e)
        End Select

    End Sub

#Region "Initializing"

    ''' <summary>
    ''' Set by BeginInit and cleared by EndInit; blocks the Value setter, the edit handler and the
    ''' key handler.
    ''' </summary>
    Private mInitializing As Boolean = False

    <Browsable(False)> _
    Public ReadOnly Property IsInitializing() As Boolean
        Get
            Return mInitializing
        End Get
    End Property

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

#End Region

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        ' Nothing held back during initialization is applied here, so values set inside the
        ' bracket must be assigned again.
        mInitializing = False
    End Sub

    Private Sub SimpleButtonLookUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButtonLookUp.Click
        ' Passes the stored find text, whereas F4 passes CboFind.Text directly.
        RaiseEvent LookupClick(Me, FindText)
    End Sub

    Private Sub SimpleButtonClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButtonClear.Click
        Clear()
    End Sub

    Private Sub SimpleButtonAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButtonAll.Click
        ' Clearing first raises Changed(Nothing) before AllClick, so AllClick handlers see an
        ' empty control.
        Clear()
        RaiseEvent AllClick(Me)
    End Sub

    Private Sub CboFind_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFind.Validated
        ' Re-raised through the shadowing Validated event with the lookup control as sender.
        RaiseEvent Validated(Me, e)
    End Sub

    Public Shadows Sub Close()
        ' Closing disposes the control, so it cannot be shown again afterwards.
        Dispose()
    End Sub

    ''' <summary>
    ''' Source of DalvaVanProvider for FindName and FillAutoCompleteList; set only by the sysArgs
    ''' Init overload.
    ''' </summary>
    Private msysArgs As Interfaces.ISystemArguments
    Private mBusinessObject As BaseBusinessClass
End Class
