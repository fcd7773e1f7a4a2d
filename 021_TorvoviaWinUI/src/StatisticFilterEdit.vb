' Edits one StatisticFilter record: a base filter picked from a list, a filter operator whose
' choices depend on the base filter's SQL data type, and a value whose editor and list depend on
' the operator. OpenRecord copies the business object into the controls through SetUIData, and
' GetUIData copies them back before validation and saving. Changing the base filter reloads the
' operator list, and changing the operator enables the value combo and reloads its list, which for
' text values is read from a lookup or source table by SQL. The related Statistic,
' StatisticBaseFilter, FilterOperator and AppUser objects are cached in fields and reopened only
' when their Id no longer matches. Every constructor passes through NewCommon, so mSysArgs and
' DataObject are set before OpenRecord can run.
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DevExpress.XtraTab

''' <summary>
''' The Add, Save, Cancel, DoOpenRecord and DoSaveRecord events handled below come from
''' BaseEditForm, which also holds DataObject and the dirty-state and data-bound-control helpers
''' this form calls.
''' </summary>
Public Class StatisticFilterEdit
    Inherits BaseForms.BaseEditForm

#Region " BaseEditForm Form Events"

    Private Sub StatisticFilterEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        ' The cancel flag is left unchanged. AddNew does nothing when CanIMoveOn refuses to leave
        ' the current record.
        Call AddNew()
    End Sub

    Private Sub StatisticFilterEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' SaveRecord shows its own error before returning False, so a failed save leaves the
            ' form open with the user's edits in place.
            If Not SaveRecord() Then Exit Sub
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub StatisticFilterEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            ' Closing still passes through StatisticFilterEdit_FormClosing, which can keep the
            ' form open.
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub StatisticFilterEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' OpenRecord has already shown any error, so a failed open only needs to report cancel
        ' back to the base form.
        cancel = Not OpenRecord(id)
    End Sub

    Private Sub StatisticFilterEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            ' An exception is shown to the user, but cancel keeps the value it came in with.
            cancel = Not SaveRecord()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub StatisticFilterEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The image is looked up by the StatisticFilter type name. The Using block disposes
            ' the bitmap once the icon has been made, and any failure keeps the form's existing
            ' icon.
            Using bmp As Bitmap = DirectCast(ObjectImageManager.LoadObjectImage(GetType(StatisticFilter).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    Private Sub StatisticFilterEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Passing True moves focus to the base filter combo even when the first focus was
            ' already set.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub StatisticFilterEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            ' The Id setter raises this event only when the key actually changes.
            Call BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub StatisticFilterEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' When moving on is refused, both FormClosingCancel and e.Cancel are set, so the base
            ' form and WinForms both see the close as cancelled.
            If Not Me.CanIMoveOn Then
                Me.FormClosingCancel = True
                e.Cancel = True
            Else
                e.Cancel = False
                Me.BaseTabsClose()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region " Form Procedures"

    Public Sub New()
        ' With no arguments the form uses the shared BaseBusinessClass.SysArgsCommon.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call NewCommon(sysArgs, listSource)

    End Sub

    Public Sub New(ByVal businessObject As StatisticFilter)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As StatisticFilter, ByVal listSource As IFormListHelper)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If (businessObject Is Nothing) Then
            ' The null check comes after InitializeComponent, so the controls exist even when this
            ' throws. The object's SysArgs is used in place of a separate argument.
            Throw New System.ArgumentNullException("businessObject", "businessObject is null.")
        End If
        Call NewCommon(DirectCast(businessObject, BaseBusinessClass).SysArgs, listSource)

    End Sub

    ''' <summary>
    ''' Shared by every constructor. It throws on a null sysArgs, stores it, creates the data object
    ''' if none exists, overlays the date editor on the value combo, registers the bindings and
    ''' registers the form in Application.Forms.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        If (sysArgs Is Nothing) Then
            Throw New System.ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        mSysArgs = sysArgs

        ' A fresh StatisticFilter is created only when no data object has been assigned, and it
        ' uses the same sysArgs as the form.
        If Me.DataObject Is Nothing Then Me.DataObject = New StatisticFilter(sysArgs)

        ' Due to the formatting process of the ControlNavigator1, the  FilterOperatorId 
        '  edit control doesn't display properly. It is quicker to move/resize the
        '  ValueTextEdit and EditDate control than to work out why the ControlNavigator1
        '  displayed by the editor forms overwrites the FilterOperatorId edit control.
        '  This control was displayed but had zero height and width.
        DateEditValue.Location = CmbEdValue.Location
        ' Both value editors now share one position. DateEditValueEnabled later shows one of them
        ' and hides the other.
        DateEditValue.Size = CmbEdValue.Size

        ' At first "Value" is bound to CmbEdValue. DateEditValueEnabled moves this binding to
        ' DateEditValue when the operator takes a date.
        Call DataBoundControlsInit()

        ' The form stays in Application.Forms until StatisticFilterEdit_FormClosed removes it.
        Call Application.Forms.Add(Me)

    End Sub

    ''' <summary>
    ''' Clears the event source, list source and system arguments, then unregisters the form.
    ''' OpenForm also calls this directly when opening fails.
    ''' </summary>
    Private Sub StatisticFilterEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Call Application.Forms.Remove(Me)
    End Sub

#End Region

#Region " Business Object Properties"

    Public Event IdChanged(ByVal value As Object)

    ''' <summary>
    ''' Returns Nothing whenever DataObject is not a StatisticFilter. Code that uses it with With or
    ''' a member access then fails with a null reference.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property BusinessObject As StatisticFilter
        Get
            ' TypeOf is False for Nothing, so an unset DataObject also returns Nothing here.
            If TypeOf Me.DataObject Is StatisticFilter Then
                Return DirectCast(Me.DataObject, StatisticFilter)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As StatisticFilter)
            Me.DataObject = value
        End Set
    End Property

    ' The Setup SoftAction message ID to send, if required, at the close of this form
    <System.ComponentModel.Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal Value As Integer)
            mnMessageID = Value
        End Set
    End Property

    ' NB: A String or Integer value may come in as an "Object"
    Private mKeyValue As Object
    ''' <summary>
    ''' Holds the key loaded or saved last. SaveRecord reopens this record before copying the UI
    ''' values into it.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' Zero means SaveRecord sends no change message.
    ''' </summary>
    Private mnMessageID As Integer

    ''' <summary>
    ''' Compared with Object.Equals, so a boxed Integer 5 matches 5 but the String "5" does not, and
    ''' changing 5 to "5" still raises IdChanged.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            Dim bRaiseEvent As Boolean
            ' Assigning the same key twice raises IdChanged only the first time.
            bRaiseEvent = Not Object.Equals(mKeyValue, value)

            mKeyValue = value
            If bRaiseEvent Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Private mnStatisticId As Integer
    Private mStatistic As Statistic

    Public Property StatisticId() As Integer
        Get
            Return mnStatisticId
        End Get
        Set(ByVal value As Integer)
            ' Setting the id refreshes the label through the Statistic property, which may open a
            ' record and can throw if that open fails.
            mnStatisticId = value
            Me.LblStatisticName.Text = Me.Statistic.UniqueDescription
        End Set
    End Property

    ''' <summary>
    ''' Lazily cached. It is created with AddNew on first use and reloaded only when its ID differs
    ''' from StatisticId. For example, StatisticId 7 against a cached ID 3 calls OpenRecord(7).
    ''' </summary>
    Public ReadOnly Property Statistic() As Statistic
        Get
            If mStatistic Is Nothing Then
                mStatistic = New Statistic(mSysArgs)
                Call mStatistic.AddNew()
            End If

            With mStatistic
                If CInt(.ID) <> Me.StatisticId Then
                    ' An id of 0 resets the cached object to a blank new record and does not open
                    ' one.
                    If Me.StatisticId = 0 Then
                        Call .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.StatisticId)
                        If m.Result <> IMethodResult.MethodResultStatus.ksOK Then
                            ' The cache is cleared before throwing, so the next access starts
                            ' again from a new object.
                            mStatistic = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mStatistic
        End Get
    End Property

    Private mStatisticBaseFilter As StatisticBaseFilter

    ''' <summary>
    ''' Has no backing field and reads the combo directly. A Nothing EditValue converts to 0, which
    ''' StatisticBaseFilter and GetValueControlDataSource treat as no base filter.
    ''' </summary>
    Public Property StatisticBaseFilterId As Integer
        Get
            Return Me.CmbStatisticBaseFilterId.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbStatisticBaseFilterId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same cached pattern as Statistic, keyed on the combo's current value, so its
    ''' data always tracks the selection.
    ''' </summary>
    Public ReadOnly Property StatisticBaseFilter() As StatisticBaseFilter
        Get
            If mStatisticBaseFilter Is Nothing Then
                mStatisticBaseFilter = New StatisticBaseFilter(mSysArgs)
                Call mStatisticBaseFilter.AddNew()
            End If

            With mStatisticBaseFilter
                If CInt(.ID) <> Me.StatisticBaseFilterId Then
                    If Me.StatisticBaseFilterId = 0 Then
                        Call .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.StatisticBaseFilterId)
                        If m.Result <> IMethodResult.MethodResultStatus.ksOK Then
                            mStatisticBaseFilter = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mStatisticBaseFilter
        End Get
    End Property

    Private Sub StatisticBaseFilterIdControlLoad()
        ' OpenRecord sets CreatedDateTime before LoadListControls reaches this call, so the list
        ' load receives the loaded record's creation time.
        Call ControlLoadsModule.CmbStatisticBaseFilterIdLoad(mSysArgs, Me.CmbStatisticBaseFilterId, Constants.addItemIndex.SelectDefaultItem, Me.CreatedDateTime)
    End Sub

    ''' <summary>
    ''' Reads and writes the operator combo directly, in the same way as StatisticBaseFilterId.
    ''' </summary>
    Public Property FilterOperatorId As Integer
        Get
            Return Me.CmbFilterOperatorId.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbFilterOperatorId.EditValue = value
        End Set
    End Property

    Private mFilterOperator As FilterOperator

    ''' <summary>
    ''' Cached and reopened whenever the operator combo value changes. ValueDataType and
    ''' ValueRequired, read here, decide which value editor and list are used.
    ''' </summary>
    Public ReadOnly Property FilterOperator() As FilterOperator
        Get
            If mFilterOperator Is Nothing Then
                mFilterOperator = New FilterOperator(mSysArgs)
                Call mFilterOperator.AddNew()
            End If

            With mFilterOperator
                If CInt(.ID) <> Me.FilterOperatorId Then
                    If Me.FilterOperatorId = 0 Then
                        Call .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.FilterOperatorId)
                        If m.Result <> IMethodResult.MethodResultStatus.ksOK Then
                            mFilterOperator = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mFilterOperator
        End Get
    End Property

    Private Sub FilterOperatorIdControlLoad()
        ' Maps the base filter's SQL data type to a field data type, so the operator list offers
        ' only operators for that type. Reading StatisticBaseFilter may open a record and throw,
        ' and the calling event handlers catch that.
        Dim sFieldDataType As String = FilterSQLDataType.FilterSQLDataTypeToFieldDataType(StatisticBaseFilter.FilterSQLDataTypeId)
        Call ControlLoadsModule.CmbFilterOperatorIdLoadByFieldDataType(mSysArgs, Me.CmbFilterOperatorId, sFieldDataType, Constants.addItemIndex.SelectDefaultItem)
    End Sub

    ''' <summary>
    ''' Nothing when the value has no list (no base filter, no value required, a number or date
    ''' operator). Otherwise it holds one column, or a code in column 0 and a description in column
    ''' 1.
    ''' </summary>
    Private _ValueDataTable As DataTable = Nothing

    ''' <summary>
    ''' The combo holds descriptions, so the getter maps them back to codes. For example, with rows
    ''' ("A","Active") and ("I","Inactive") and "Inactive" shown, the getter returns "I". Any
    ''' exception gives an empty string.
    ''' </summary>
    Public Property Value As String
        Get
            Try
                If _ValueDataTable Is Nothing Then
                    ' The date editor is only active when the table is Nothing, because
                    ' GetValueControlDataSource returns Nothing for date operators.
                    Select Case FilterOperator.ValueDataType
                        Case "date"
                            ' Stored as a four-digit year, a two-digit month and a two-digit day
                            ' joined by hyphens, whatever the display culture.
                            Return DateEditValue.DateTime.ToString("yyyy-MM-dd")
                        Case Else
                            If CmbEdValue.Enabled Then
                                Return CmbEdValue.EditValue
                            Else
                                ' A disabled combo means the operator takes no value, so any
                                ' leftover text is not saved.
                                Return String.Empty
                            End If
                    End Select
                Else
                    ' We converted all statistic filter text objects to combobox
                    ' Use the .Text property to get the corresponding value
                    Dim nColumnCount As Integer = _ValueDataTable.Columns.Count
                    If nColumnCount = 1 Then
                        Return CmbEdValue.EditValue
                    Else
                        ' Returned value field always in column 0
                        ' Return description field always in column 1
                        Dim sDescription As String = CmbEdValue.EditValue
                        ' A linear search on the description text in which the first matching row
                        ' wins. No match returns an empty string, not the typed text.
                        For Each row As DataRow In _ValueDataTable.Rows
                            If CStr(row(1)) = sDescription Then
                                Return CStr(row(0))
                            End If
                        Next
                        Return String.Empty
                    End If
                End If
            Catch
                Return String.Empty
            End Try

        End Get
        Set(ByVal value As String)
            ' An empty value clears only the combo text. The date editor keeps whatever it held.
            If value = "" Then
                CmbEdValue.Text = ""
            Else
                Select Case FilterOperator.ValueDataType
                    Case "date"
                        With Me.DateEditValue
                            Try
                                ' The string is converted implicitly to a date. The Catch below
                                ' handles text that does not convert.
                                .DateTime = value
                            Catch
                                ' Text that cannot be read as a date falls back to Constants.EmptyDateValue
                                ' rather than failing the load.
                                .DateTime = Constants.EmptyDateValue
                            End Try
                        End With
                    Case Else
                        ' With no list loaded, the code is shown as entered.
                        If _ValueDataTable Is Nothing Then
                            CmbEdValue.EditValue = value
                        Else
                            ' We converted all statistic filter text objects to combobox
                            ' Use the .Text property to get the corresponding value
                            Dim nColumnCount As Integer = _ValueDataTable.Columns.Count
                            If nColumnCount = 1 Then
                                CmbEdValue.EditValue = value
                            Else
                                ' Returned value field always in column 0
                                ' Return description field always in column 1
                                For Each row As DataRow In _ValueDataTable.Rows
                                    If CStr(row(0)) = value Then
                                        CmbEdValue.EditValue = CStr(row(1))
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Must run after the operator is chosen, since GetValueControlDataSource reads FilterOperator
    ''' and may switch between the combo and the date editor. The items are plain strings, so the
    ''' code-to-description mapping lives only in _ValueDataTable.
    ''' </summary>
    Private Sub ValueControlLoad()
        _ValueDataTable = GetValueControlDataSource()

        With Me.CmbEdValue.Properties
            Call .Items.Clear()

            ' The items have already been cleared, so an operator with no list leaves an empty
            ' combo for free entry.
            If _ValueDataTable Is Nothing Then
                Exit Sub
            End If

            ' if more than one column, then 
            '   Data is returned as "Value[0], Description[1]"
            '       Value loaded into .EditValue, i.e. the Code
            '       The Description field is displayed. i.e. .Text
            Dim nDisplayMember As Integer
            ' For example, a two-column lookup shows column 1, the descriptions, while a
            ' single-column result shows its only column.
            Dim nColumnCount As Integer = _ValueDataTable.Columns.Count
            If nColumnCount = 1 Then
                nDisplayMember = 0
            Else
                nDisplayMember = 1
            End If
            For Each row As DataRow In _ValueDataTable.Rows
                Call .Items.Add(row(nDisplayMember).ToString)
            Next

        End With

    End Sub

    ''' <summary>
    ''' Wraps a name that contains a space, so "Start Date" becomes "[Start Date]". A name with no
    ''' space is returned unchanged.
    ''' </summary>
    Private Function AddSquareBracketsIfNecessary(ByVal fieldName As String) As String
        If InStr(fieldName, " ") > 0 Then
            fieldName = "[" & fieldName & "]"
        End If
        Return fieldName
    End Function

    ' We can use the DateEditValue control instead of the ValueTextEdit control
    ' This flag determines which control we want.
    Private Property DateEditValueEnabled As Boolean
        Get
            Return _DateEditValueEnabled
        End Get
        Set(value As Boolean)
            ' Setting the current value again does nothing, so the binding is not removed and
            ' re-added without need.
            If value = _DateEditValueEnabled Then
                ' No change
            Else
                _DateEditValueEnabled = value
                ' Because we are using different Data connectors we need to remove one and add the other
                Call RemoveDataBoundControl("Value")
                If value Then
                    Call AddDataBoundControl(DateEditValue, "Value")
                Else
                    Call AddDataBoundControl(CmbEdValue, "Value")
                End If
                DateEditValue.Visible = value
                CmbEdValue.Visible = Not value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts False, which matches DataBoundControlsInit binding "Value" to CmbEdValue.
    ''' </summary>
    Private _DateEditValueEnabled As Boolean

    ''' <summary>
    ''' Returns the value list for the selected base filter and operator, or Nothing when no list
    ''' applies. It also sets DateEditValueEnabled as a side effect for number, date and text
    ''' operators.
    ''' </summary>
    Private Function GetValueControlDataSource() As DataTable
        If Me.StatisticBaseFilterId = 0 Then Return Nothing

        ' When no value is required it returns before DateEditValueEnabled is touched, so the
        ' previous editor choice stays as it was.
        If Not Me.FilterOperator.ValueRequired Then Return Nothing

        Select Case Me.FilterOperator.ValueDataType
            Case "number"
                Me.DateEditValueEnabled = False
                Return Nothing
            Case "date"
                Me.DateEditValueEnabled = True
                Return Nothing
            Case Else
                Me.DateEditValueEnabled = False
        End Select

        Dim sSql As String
        Dim bDeletedDateExists As Boolean
        Dim sDeletedDateCriteria As String

        With Me.StatisticBaseFilter

            ' A lookup table, when named, supplies the list. Otherwise the distinct values already
            ' stored in the filtered field are offered.
            If .LookUpTableName.Length > 0 Then
                bDeletedDateExists = SQLServerClient.ColumnExistsInTable(mSysArgs, .LookUpTableName, "DeletedDate")
                If (.LookUpValueFieldName = .LookUpDisplayFieldName) Or (.LookUpDisplayFieldName.Length = 0) Then
                    ' With one usable field the result is a single distinct column. For table T
                    ' and field F with deletion tracking, this becomes "SELECT F FROM T WHERE
                    ' (DeletedDate = @DeletedDate)  GROUP BY F ORDER BY F".
                    sSql = String.Format("SELECT {1} FROM {0}**WHERE** GROUP BY {1} ORDER BY {1}", .LookUpTableName, .LookUpValueFieldName)
                Else
                    ' Value first, then display, ordered by display. This is the column 0 and
                    ' column 1 layout that the Value property relies on.
                    sSql = String.Format("SELECT {1}, {2} FROM {0}**WHERE** ORDER BY {2}", .LookUpTableName, .LookUpValueFieldName, .LookUpDisplayFieldName)
                End If
            Else
                bDeletedDateExists = SQLServerClient.ColumnExistsInTable(mSysArgs, .FullTableName, "DeletedDate")
                ' The criteria text begins with a space, so the placeholder placed directly after
                ' the table name still yields valid SQL, and an empty criteria leaves "FROM T
                ' GROUP BY ...".
                sSql = String.Format("SELECT {1} FROM {0}**WHERE** GROUP BY {1} ORDER BY {1}", .FullTableName, .FieldName)
            End If

        End With

        ' Tables with a DeletedDate column keep only rows whose DeletedDate equals Constants.EmptyDateValue.
        ' Other tables return every row, because the placeholder is replaced with an empty string.
        If bDeletedDateExists Then
            sDeletedDateCriteria = " WHERE (DeletedDate = @DeletedDate) "
        Else
            sDeletedDateCriteria = String.Empty
        End If

        ' The cast requires mSysArgs to be a SystemArguments, since only that type's Db object is
        ' used to run the query.
        With DirectCast(mSysArgs, SystemArguments).Db
            Try
                sSql = sSql.Replace("**WHERE**", sDeletedDateCriteria)
                Dim dbCommand As Common.DbCommand = .GetSqlStringCommand(sSql)
                ' The parameter is added only when the criteria text refers to @DeletedDate.
                If bDeletedDateExists Then .AddInParameter(dbCommand, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue)
                ' Only the first table of the result set is used.
                Return .ExecuteDataSet(dbCommand).Tables(0)
            Catch ex As Exception
                Throw ex
            End Try
        End With

    End Function

    Private mdteDeletedDate As Date
    ''' <summary>
    ''' Has no control. It is carried through GetUIData and SetUIData so that saving keeps the
    ''' stored value.
    ''' </summary>
    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As Date)
            mdteDeletedDate = value
        End Set
    End Property

    Private mdteCreatedDateTime As Date
    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    Private mwConcurTimeStamp As Byte()
    ''' <summary>
    ''' Set from the business object on load and refreshed after each successful save, so the next
    ''' save sends the latest stamp.
    ''' </summary>
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Private mnAppUserId As Integer
    ''' <summary>
    ''' When IsUserSpecific is set, the getter always returns the current user's id and ignores the
    ''' stored field.
    ''' </summary>
    Public Property AppUserId As Integer
        Get
            If IsUserSpecific Then
                Return mSysArgs.AppUserId
            Else
                Return mnAppUserId
            End If
        End Get
        Set(ByVal value As Integer)
            mnAppUserId = value
        End Set
    End Property

    Private mAppUser As AppUser
    ''' <summary>
    ''' Cached and reopened whenever AppUserId changes, in the same way as the other lookups.
    ''' </summary>
    Public ReadOnly Property AppUser As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs)
                Call mAppUser.AddNew()
            End If

            With mAppUser
                If CInt(.ID) <> Me.AppUserId Then
                    If Me.AppUserId = 0 Then
                        Call .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(Me.AppUserId)
                        If m.Result <> IMethodResult.MethodResultStatus.ksOK Then
                            mAppUser = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAppUser
        End Get
    End Property

    ''' <summary>
    ''' Set together with Id on open and on save. SaveRecord reads it to reopen the stored record.
    ''' </summary>
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property

#End Region

#Region " Form Methods: Called from outside the Form"

    Public Sub LoadListControls()
        ' Only the base filter list is loaded here. The operator and value lists follow from the
        ' EditValueChanged handlers once SetUIData sets the ids.
        Call StatisticBaseFilterIdControlLoad()
    End Sub

    Public Overloads Sub OpenForm(ByVal id As Integer)
        ' Opens with an empty list of default values.
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Overloads Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        ' On failure the cleanup normally done in FormClosed is run directly, so the form is
        ' unregistered and disposed without ever being shown.
        If Not OpenRecord(id) Then
            Me.Close()
            Call StatisticFilterEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
        Else
            BaseTabsRefresh()
            ' Shown without blocking the caller.
            Me.Show()
        End If
    End Sub

    Public Sub AddNew()
        If Me.CanIMoveOn Then
            If OpenRecord(0) Then
                Call Me.DirtyReset()
                Call FirstFocusSet(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An id of 0 starts a new record. The steps run in order: record state, CreatedDateTime, list
    ''' loads, SetUIData, defaults, user id, then Id and OldId. Each later step depends on the
    ''' values set before it.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean

        ' Thrown as a null reference, not an argument error, when no data object exists.
        If Me.DataObject Is Nothing Then Throw New System.NullReferenceException("DataObject is not set, call Init first!")

        If value = 0 Then
            Me.DataObject.AddNew()
            Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            With BusinessObject

                Dim m As IMethodResult = .OpenRecord(value)
                If m.Result = IMethodResult.MethodResultStatus.ksOK Then
                    Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                Else
                    Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                    mSysArgs.ShowErr(Me, m)
                    Return False
                End If

            End With
        End If

        ' Must come before LoadListControls, because the base filter list load receives
        ' CreatedDateTime.
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime
        Call Me.LoadListControls()
        ' Setting the base filter id and then the operator id fires their EditValueChanged
        ' handlers when the values change, so the operator and value lists exist before Value is
        ' assigned.
        Call SetUIData()

        ' If no record found, use Defaults.
        If Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            ' Applied after SetUIData, so default values overwrite the blank fields of a new
            ' record.
            Call MyBase.ApplyDefaultValues(Me)
        End If

        If Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            If IsUserSpecific Then
                AppUserId = mSysArgs.AppUserId
            Else
                ' A new shared record stores -1. A user-specific record stores the current user,
                ' though the getter already returns that user.
                AppUserId = -1
            End If
        End If


        ' Set after the data is loaded, so an IdChanged refresh sees the new record. A new record
        ' gets key 0.
        Id = value
        OldId = value

        ' Reset clean status
        Call DirtyReset()

        ' Validate data and inform user.
        Call UIHasErrors()

        Return True

    End Function

    ''' <summary>
    ''' A form without a StatisticFilter reports itself as not new.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew
        End If
    End Function

    ''' <summary>
    ''' Joins the base filter description, the operator text and the displayed value. For example,
    ''' with "Status" and the operator "occurs N times" and 5 shown, the result is "Status occurs 5
    ''' times". Without " N " the value follows the operator, as in "Status equals Active".
    ''' </summary>
    Private Function CompileDescription() As String
        Dim sb As New StringBuilder
        sb.Append(Me.StatisticBaseFilter.Description)
        sb.Append(" ")
        Dim sDescription = Me.FilterOperator.UniqueDescription
        ' The operator text contains the marker, so the value is placed inside the phrase in place
        ' of after it.
        If InStr(sDescription, N_Times) > 0 Then
            sDescription = sDescription.Replace(N_Times, " " & Me.CmbEdValue.Text & " ")
            sb.Append(sDescription)
        Else
            sb.Append(sDescription)
            sb.Append(" ")
            Select Case Me.FilterOperator.ValueDataType
                Case "date"
                    sb.Append(Me.DateEditValue.Text)
                Case Else
                    sb.Append(Me.CmbEdValue.Text)
            End Select
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Validates the form, reopens an existing record by OldId, copies the UI into it, rebuilds the
    ''' description, and saves only when there are changes. It returns False on any failure after
    ''' showing the reason.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim m As IMethodResult
        Dim mr As DialogResult
        Dim sMsg As String

        m = FormIsValid()
        If m.Result <> IMethodResult.MethodResultStatus.ksOK Then
            mSysArgs.ShowErr(Me, m)
            Return False
        End If

        With BusinessObject
            Dim bIsNewRecord As Boolean = .IsNew
            If Not .IsNew Then
                ' Reopening reloads the stored row before GetUIData, so the controls are the only
                ' source of the new values.
                m = .OpenRecord(Me.OldId)
                If m.Result <> IMethodResult.MethodResultStatus.ksOK Then
                    mSysArgs.ShowErr(Me, m)
                    Return False
                End If
            End If

            GetUIData()
            ' Rebuilt on every save, so the description always matches the current base filter,
            ' operator and value.
            .Description = CompileDescription()

            If .HasChanges Then

                m = .SaveRecord()

                Select Case m.Result
                    Case IMethodResult.MethodResultStatus.ksNoChanges
                        ' No changes from the business object is shown to the user and treated as
                        ' a failed save.
                        mSysArgs.ShowErr(Me, m)
                        Return False

                    Case IMethodResult.MethodResultStatus.ksRecordAlreadyExists
                        sMsg = String.Format("{0}{1}Re-open this record now?", m.ErrorMessage, vbCrLf)
                        mr = MessageBoxShow(sMsg, Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        ' After a new window is opened on this Id, the save returns False.
                        If mr = DialogResult.OK Then
                            Dim newBaseEditForm As New StatisticFilterEdit(mSysArgs)
                            Call newBaseEditForm.OpenForm(Me.Id)
                            newBaseEditForm.Text = "Re-opened: " & newBaseEditForm.Text
                            newBaseEditForm = Nothing
                        End If
                        Return False

                    Case IMethodResult.MethodResultStatus.ksOK

                    Case Else
                        mSysArgs.ShowErr(Me, m)
                        Return False

                End Select

                Me.SavingParentRecord = True
                ' For a new record this is the first real key, so IdChanged fires and the tabs
                ' refresh while SavingParentRecord is True.
                Me.Id = .ID
                Me.OldId = CInt(Me.Id)
                Me.ConcurTimeStamp = .ConcurTimeStamp
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                Me.SavingParentRecord = False
            End If

            If Me.ShowBaseTabControl Then
                Dim sTabName As String = String.Empty
            End If

            ' All changes saved, remove .HasChanged
            Call DirtyReset()

        End With

        ' Send a 'ChangedNotify' message containing the actual Id of this table 
        '   row (instead of a list of Id values) because if we send a list, then
        '   all records will use a fresh Id list to re-Open this form.
        If Me.mnMessageID <> 0 Then
            If Me.BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                Call BusinessObject.SysArgs.ObjectEvents.SendMessage(Me.mnMessageID, Me.Id.ToString)
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Records whether the first focus has already been set, so later calls without override do
    ''' nothing.
    ''' </summary>
    Private mbFirstFocusSet As Boolean

    ' Sets the focus to the first edit control
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            ' Focus moves on the first call, or on any call with override True. Focus errors are
            ' ignored.
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                Me.CmbStatisticBaseFilterId.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " Form Methods: Validation"

    ''' <summary>
    ''' Copies the controls into the business object before validating, so a check always sees the
    ''' current edits and also leaves them in the object. Errors are shown on the controls, and the
    ''' result wraps the error list or returns OK.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        Dim lstError As List(Of IValidateRecordResult)

        Call ErrorsClear()

        If Me.BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ksError, "Business Object not set.")
        End If

        Call GetUIData()
        lstError = BusinessObject.ValidateRecord()

        Call AddErrorsToUI(lstError)

        If lstError.Count > 0 Then
            Return New MethodResult(lstError)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.ksOK)
        End If

    End Function

#End Region

#Region " Form Control Methods"

    Private Sub DataBoundControlsInit()
        ' Each control is bound by property name. The "Value" binding can later move to
        ' DateEditValue.
        Call AddDataBoundControl(CmbStatisticBaseFilterId, "StatisticBaseFilterId")
        Call AddDataBoundControl(CmbFilterOperatorId, "FilterOperatorId")
        Call AddDataBoundControl(CmbEdValue, "Value")
    End Sub

    Private Sub CmbStatisticBaseFilterId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbStatisticBaseFilterId.EditValueChanged
        Try
            Call DirtyChanged()
            ' A new base filter can change the SQL data type, so the operator list is rebuilt to
            ' match.
            Call FilterOperatorIdControlLoad()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbStatisticBaseFilterId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbStatisticBaseFilterId.Validated
        ' Each Validated handler reruns the full record validation, not a check of one field.
        Call UIHasErrors()
    End Sub

    Private Sub CmbFilterOperatorId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFilterOperatorId.Validated
        Call UIHasErrors()
    End Sub

    Private Sub CmbEdValue_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbEdValue.EditValueChanged
        Try
            Call DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbEdValue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbEdValue.Validated
        Call UIHasErrors()
    End Sub

    Private Sub DateEditValue_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateEditValue.EditValueChanged
        Try
            Call DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            ' Refreshes the tab contents each time the user selects another page.
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If Me.ShowBaseTabControl Then
            Dim sTabName As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
            Select Case sTabName
                Case Else

            End Select
        End If
    End Sub

    Private Sub BaseTabsClose()
        ' Not needed by this form
    End Sub

#End Region

#Region " Form Events Handlers"

    Private mListSource As IFormListHelper

    ''' <summary>
    ''' Reacts to change notifications for other objects. Another form deleting this record, or the
    ''' database becoming read-only, closes this form. Changes to base filters or operators reload
    ''' their lists.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try

            If Me.IsNew Then
                ' Every notification refreshes the creation time of an unsaved record, whatever
                ' object it concerns.
                Me.CreatedDateTime = Now()
            End If
            ' mKeyValue is Nothing only before the first OpenRecord, so notifications arriving
            ' earlier are ignored.
            If mKeyValue Is Nothing Then Exit Sub

            Select Case ObjectType
                Case "StatisticFilter"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.evtDelete
                            If TypeOf Values Is IList Then
                                ' Closes on the first matching key. The Equals comparison matches
                                ' only when the stored key is a boxed Integer.
                                For Each nKeyValue As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(nKeyValue) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                If mKeyValue.Equals(CInt(Values)) Then
                                    Me.Close()
                                End If
                            End If

                        Case IObjectEvents.zalbeRexAction.evtReadOnlyDB
                            Me.Close()

                    End Select

                Case "StatisticBaseFilter"
                    ' List of Statistic Filter objects may have changed
                    Call StatisticBaseFilterIdControlLoad()

                Case "FilterOperator"
                    ' List of Statistic operator objects may have changed
                    Call FilterOperatorIdControlLoad()

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

#End Region

#Region " Form Procedures: Private"

    Private Sub FirstFocusSet()
        ' Sets focus only if it has not yet been set.
        Call FirstFocusSet(False)
    End Sub

    Private Function FormIsValid() As IMethodResult
        ' Checked here as well as in UIHasErrors, so a missing object is reported before any UI
        ' data is copied.
        If Me.BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ksError, "Business Object not set.")
        End If

        Return UIHasErrors()

    End Function

    Private Sub GetUIData()
        With Me.BusinessObject
            .StatisticId = Me.StatisticId
            .StatisticBaseFilterId = Me.StatisticBaseFilterId
            .FilterOperatorId = Me.FilterOperatorId
            ' Read through the Value property, so a list description is stored as its code and a
            ' date in its fixed text format.
            .Value = Me.Value
            .DeletedDate = Me.DeletedDate
            .ConcurTimeStamp = Me.ConcurTimeStamp
            .AppUserId = Me.AppUserId
        End With
    End Sub

    Private Sub SetUIData()
        With BusinessObject
            ' Each setter has side effects: StatisticId updates the label, and the two combo ids
            ' set off list reloads. Value must therefore be set after FilterOperatorId.
            Me.StatisticId = .StatisticId
            Me.StatisticBaseFilterId = .StatisticBaseFilterId
            Me.FilterOperatorId = .FilterOperatorId
            Me.Value = .Value
            Me.DeletedDate = .DeletedDate
            Me.CreatedDateTime = .CreatedDateTime
            Me.ConcurTimeStamp = .ConcurTimeStamp
            Me.AppUserId = .AppUserId
        End With
    End Sub

#End Region

#Region " User Specific Record Management "

    ''' <summary>
    ''' The spaces around N mean only a standalone N in the operator text is replaced, not a capital
    ''' N inside a word.
    ''' </summary>
    Private Const N_Times As String = " N "

    ' Each User Control will set the IsUserSpecific Property appropriately.
    ' Any Container Form, e.g. a Tabbed Form, will check the IsUserSpecific
    '   property of the Container Forms[0], i.e. the first FormControl.

    Public Property IsUserSpecific As Boolean = False

    Private Sub CmbFilterOperatorId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbFilterOperatorId.EditValueChanged
        Try
            Call Me.DirtyChanged()
            ' The value combo is enabled only when the operator takes a value. ValueControlLoad
            ' then loads the matching list or date editor.
            CmbEdValue.Enabled = Me.FilterOperator.ValueRequired
            Call Me.ValueControlLoad()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region " ComboBoxEdit controls "

    Private Sub ComboBoxEditValue_EditValueChanged(sender As Object, e As EventArgs) Handles CmbEdValue.EditValueChanged
        Try
            ' Marks the form dirty when the value combo changes.
            Call DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ComboBoxEditValue_Validated(sender As Object, e As EventArgs) Handles CmbEdValue.Validated
        ' Leaving the value combo reruns the full validation and refreshes the error display.
        Call UIHasErrors()
    End Sub

#End Region

End Class
