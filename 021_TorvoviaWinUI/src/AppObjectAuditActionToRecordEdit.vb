Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Interfaces.ImportConstants
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.XtraMessageBoxArgs
Imports DevExpress.XtraTab

''' <summary>
''' This edit form sets which audit actions apply to one business-object type, chosen by type name
''' from the types loaded in the running AppDomain. Saving stores the parent row, saves the checked
''' actions inside an event-cache block, notifies listeners and refreshes cached settings.
''' </summary>
Public Class AppObjectAuditActionToRecordEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

    Private mListSource As IFormListHelper

    Private mbFirstFocusSet As Boolean

    ''' <summary>
    ''' This is raised by the Id setter only when the key value changes.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

    Private Sub AppObjectAuditActionToRecordEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked

        AddNew()

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked

        Try

            ' The SaveRecord routine ensures the form 
            '   is error free before saving...
            If SaveRecord() = False Then Exit Sub
            ' Close the form if required
            If SaveClosesForm = True Then Me.Close()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked

        Try

            Me.Close()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_DoOpenRecord(ByVal recordId As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord

        ' ****************************************************************************************************************
        ' Code to open a new or existing record (id = 0 indicates a new record)
        ' ****************************************************************************************************************
        cancel = (OpenRecord(CInt(recordId)) = False)

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord

        ' ****************************************************************************************************************
        ' Code to save the record
        ' ****************************************************************************************************************
        Try

            cancel = (SaveRecord() = False)

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' If the image is missing or not a Bitmap, the error is swallowed and the form keeps
            ' its default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppObjectAuditActionToRecord).Name), System.Drawing.Bitmap))
        Catch
        End Try

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try

            ' The override forces focus to the combo even if it was already set once.
            FirstFocusSet(True)
        Catch
        End Try

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged

        Try

            BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Mark the entire form as containing unmet requirements
            If Not Me.CanIMoveOn Then
                ' Both flags are set so the close is refused while the form has unmet
                ' requirements.
                FormClosingCancel = True
                e.Cancel = True
            Else
                e.Cancel = False

                ' Close the Tabs, this updates the UI buttons to reflect the record state...
                BaseTabsClose()

                ' The control is closed and released only after the close has been accepted. Any
                ' handler that touches it after this would hit Nothing.
                Me.AppObjectAuditActionToRecordCheckedListCtrl.Close()

                Me.AppObjectAuditActionToRecordCheckedListCtrl = Nothing
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#Region " Form Management Routines "

    ' Declarations
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        ' Constructor when run without a parent
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObject As AppObjectAuditActionToRecord)
        ' Constructor when run using a parent
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(businessObject As AppObjectAuditActionToRecord, listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        ' Only this object's SysArgs is used. NewCommon creates the DataObject when none is set.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, listSource As IFormListHelper)
        ' Constructor
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents

        ' Create a new class module if none present
        If DataObject Is Nothing Then DataObject = New AppObjectAuditActionToRecord(sysArgs)

        DataBoundControlsInit()

        ' This is paired with the Remove in FormClosed, so the form is listed only while it is
        ' open.
        Application.Forms.Add(Me)
    End Sub

    Private Sub AppObjectAuditActionToRecordEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' ****************************************************************************************************************
        ' Destructor
        ' ****************************************************************************************************************
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        ' This is the counterpart of the Add made in NewCommon.
        Application.Forms.Remove(Me)

    End Sub

    ' ****************************************************************************************************************
    ' Useful Shared Properties/Methods 
    '   (for the form)
    ' ****************************************************************************************************************

    ' Properties
    <System.ComponentModel.Browsable(False)> _
    Public Property BusinessObject() As AppObjectAuditActionToRecord
        Get
            If TypeOf DataObject Is AppObjectAuditActionToRecord Then
                Return DirectCast(DataObject, AppObjectAuditActionToRecord)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As AppObjectAuditActionToRecord)
            DataObject = value
        End Set
    End Property

    Private mnMessageID As Integer

    <System.ComponentModel.Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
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

    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Public Property OldId() As Integer
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Integer)
            mOldKeyValue = value
        End Set
    End Property

    ' Methods
    Public Sub OpenForm(ByVal id As Integer)
        ' Opens with no default values.
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Sub AddNew()

        ' A new record opens only when the current one can be left. Otherwise nothing changes.
        If Me.CanIMoveOn Then
            If OpenRecord(0) Then
                DirtyReset()

                ' Only set the focus to the first control once (i.e., when the screen first opens)
                FirstFocusSet(True)
            End If
        End If

    End Sub

    Public Function OpenRecord(ByVal value As Integer) As Boolean ' Note For writability reasons this cannot be a Shared function
        ' Description:  Use this function to take the Form into either a New record
        '   entry mode or open an existing record.
        ' Returns:      The function returns True if the record could be loaded
        '   successfully.

        ' Declarations
        Dim mMethodResult As IMethodResult

        If DataObject Is Nothing Then
            ' This cannot happen after construction, because NewCommon always supplies a
            ' DataObject.
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        ' Call the business layer and load the class

        If value = 0 Then
            ' Add New...
            DataObject.AddNew()
            Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            ' Open Existing... get a fresh copy of the information from the DB
            mMethodResult = BusinessObject.OpenRecord(value)
            If mMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, mMethodResult)
                Return False ' Fail
            End If
        End If
        ' This is read after either branch, so a new record takes the value set by AddNew.
        CreatedDateTime = BusinessObject.CreatedDateTime

        ' Load the List Controls in case changes have occurred...
        Me.LoadListControls()

        ' Take the data from the business object to the form
        SetUIData()

        If BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            ' Apply the default values...
            MyBase.ApplyDefaultValues(Me)
        End If

        ' Clearing the check box raises CheckedChanged only if it was ticked (the designer starts
        ' it ticked). That handler reloads the combo without core types.
        If value = 0 Then
            ' New record
            IncludeTorvoviaCoreObjects = False
            ' This is assigned after SetUIData and the defaults, so a new record always starts on
            ' this placeholder text.
            AppObjectName = "< Select >"
        End If

        ' Setting Id raises IdChanged and updates the combo's enabled state, so this must run
        ' before the dirty flag is reset.
        Me.Id = value
        OldId = value

        ' Reset the dirty flag based on if the form is new or open for editing...
        DirtyReset()

        ' Enforce any errors in the UI document
        UIHasErrors()

        Return True ' Success

    End Function

    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then Return False ' Error
        Return BusinessObject.IsNew
    End Function

    ''' <summary>
    ''' Returns False after showing the error when validation, the re-open, the parent save or the
    ''' child save fails.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean

        ' Ensure the form is not blocked by an error
        Dim mMethodResult As IMethodResult
        Dim mDataObject As AppObjectAuditActionToRecord

        mMethodResult = FormIsValid()
        If mMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, mMethodResult)
            Return False
        End If

        ' Me.DataObject is a reference to this class... Data is stored here...
        mDataObject = BusinessObject

        ' Re-open an existing record before applying the changes
        If mDataObject.IsNew = False Then
            ' The record is re-read from the database using the last saved key before the UI
            ' values are applied. The save then works on a fresh copy and its concurrency stamp.
            mMethodResult = mDataObject.OpenRecord(Me.OldId)
            If mMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                mSysArgs.ShowErr(Me, mMethodResult)
                Return False
            End If
        End If

        ' Get the latest information from the controls
        GetUIData()

        ' The parent row is written only when something changed. The checked-list child data below
        ' is saved either way.
        If mDataObject.HasChanges Then
            ' Only save to the database if changes were made..., attempt the save...
            mMethodResult = mDataObject.SaveRecord()
            Select Case mMethodResult.Result
                Case IMethodResult.MethodResultStatus.NotFound ' Record does / did not exist
                    mSysArgs.ShowErr(Me, mMethodResult)
                    Return False
                Case IMethodResult.MethodResultStatus.ConcurrencyError
                    ' Concurrency error?
                    Dim rslt As DialogResult = MessageBoxShow(mMethodResult.ErrorMessage & vbNewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    ' On OK, a second form is opened on the same Id, and this save reports failure.
                    If rslt = DialogResult.OK Then
                        ' Open a new form
                        With New AppObjectAuditActionToRecordEdit(mSysArgs)
                            .OpenForm(CInt(Id))
                            .Text = "Re-opened: " & .Text
                        End With
                    End If
                    Return False

                Case IMethodResult.MethodResultStatus.Success ' Success

                Case Else ' Error
                    mSysArgs.ShowErr(Me, mMethodResult)
                    Return False
            End Select

            ' This flag is raised only while Id and record state are updated after a successful
            ' parent save.
            SavingParentRecord = True
            Me.Id = mDataObject.ID

            ' OldId follows the saved key, so the next save re-opens the same record.
            Me.OldId = CInt(Me.Id)
            ConcurTimeStamp = mDataObject.ConcurTimeStamp

            Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            SavingParentRecord = False
        End If

        ' Save Child Data
        Dim blnTabIsOpen As Boolean = Me.ShowBaseTabControl
        Dim errMsg As String = ""
        ' The object name must already be in the business object here, because GetUIData ran
        ' above.
        If AppObjectAuditActionToRecordCheckedListCtrlSave(errMsg) = False Then
            mSysArgs.ShowErr(Me, New MethodResult(IMethodResult.MethodResultStatus.Error, "Error Saving Child Records: " & errMsg))
            Return False
        End If
        ' Listeners are told and cached settings are refreshed only after both the parent and
        ' child saves succeed.
        objObjectEvents.ObjectChanged("AppObjectAuditActionToRecord", IObjectEvents.zalbeRexAction.changed, Nothing)
        mSysArgs.CoreApp.CachedSettingsRefresh()

        DirtyReset()

        mDataObject = Nothing

        ' A message goes out only when a MessageID was assigned. BusinessObject still reads
        ' DataObject, which clearing the local variable above does not affect.
        If mnMessageID <> 0 AndAlso BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString) ' Send a message to any other listening objects

        Return True

    End Function

#End Region

#Region " Screen UI Management Routines "

    ' Public constants
    Public Sub FirstFocusSet(ByVal override As Boolean) ' This forces the focus to be set, and the mbFirstFocusSet to be set to True
        Try

            ' Only set the focus to the first control once (i.e., when the form first opens)
            If mbFirstFocusSet = False Or override = True Then
                mbFirstFocusSet = True
                CmbAppObjectName.Focus()
            End If
        Catch
        End Try
    End Sub

    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' This has a side effect: GetUIData copies the controls into the business object before
    ''' validation runs.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ' If errors are present then:
        '   1. Changes to the ui controls are saved to the businessobject (where possible 
        '       and where safe/compatible with the businessobject).
        '   2. ErrorProviders are used to mark controls with errors.
        '   3. The form save operation fails (and the user is notified of the cause of the
        '       failure via a Message Box by the calling routine)

        Dim objReqResults As List(Of IValidateRecordResult)

        ErrorsClear()

        ' Check the Businessobject is available
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.NoClass, "Business Object not set.") ' Fail

        ' Retrieve data from the UI and validate changes (if any) in the businessobject
        GetUIData()

        ' Ask the businessobject to validate its state
        objReqResults = BusinessObject.ValidateRecord()

        ' Mark the controls that have errors
        AddErrorsToUI(objReqResults)

        ' Check for business layer (validation) errors and return the result
        If objReqResults.Count > 0 Then
            Return New MethodResult(objReqResults) 'Fail
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.NoClass, "Business Object not set.") ' Fail
        Return UIHasErrors()
    End Function

    Private Sub DataBoundControlsInit()
        AddDataBoundControl(Me.CmbAppObjectName, "AppObjectName")
    End Sub

    Private Sub CmbAppObjectName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppObjectName.Validated
        UIHasErrors()

    End Sub


#Region " Tab Support Methods"

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The designer turns the tab control off, so this method returns immediately on this screen.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        ' Because the parent screen gets refreshed when closed we don't need to ensure 
        '   the pages get updated

        If Me.ShowBaseTabControl = False Then Exit Sub

        ' Identify the tab that is currently in focus and update the child screen as required
        Select Case XtraTabCtrlBase.SelectedTabPage.Name
            Case "TabPageDetails"
                ' Do nothing
        End Select
    End Sub


    ''' <summary>
    ''' It is kept because the FormClosing handler calls it.
    ''' </summary>
    Private Sub BaseTabsClose()
        ' This form has no tabs to close
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal messageNumber As System.Int64, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub
#End Region

#Region " Form Specific Methods "

    'Property to track whether core objects are included in the object list. 
    Public Property IncludeTorvoviaCoreObjects() As Boolean
        Get
            Return Me.CheckEditIncludeTorvoviaCoreObjects.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.CheckEditIncludeTorvoviaCoreObjects.Checked = value
        End Set
    End Property

    'Add or remove the core objects from the list of available objects. 
    Private Sub CheckEditIncludeTorvoviaCoreObjects_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditIncludeTorvoviaCoreObjects.CheckedChanged

        Try

            ' Populate Selected object 
            CmbAppObjectNameLoad(CmbAppObjectName, Interfaces.Constants.addItemIndex.None)
            ' Making ValueMember equal DisplayMember means EditValue holds the type name string,
            ' not the auto-increment Id. AppObjectName and the business object depend on that.
            CmbAppObjectName.Properties.ValueMember = CmbAppObjectName.Properties.DisplayMember 'Reset VALUEMEMBER property of the control
            AppObjectName = "< Select >"

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    'Retrieve the names of all types in the current application domain that inherit directly from BaseBusinessClass
    Private Sub RequestListOfDataObjectNames(ByVal datObjectNames As Microsoft.VisualBasic.Collection)

        ' This is a length threshold for the full assembly name, not a count of items.
        Const intTORVOVIA As Integer = 9
        Dim appDomainCurrent As System.AppDomain = System.AppDomain.CurrentDomain
        Dim appDomainEvidence As System.Security.Policy.Evidence = appDomainCurrent.Evidence
        Dim assemblyArray() As System.Reflection.Assembly = appDomainCurrent.GetAssemblies()
        Dim strAssemblyName, strAssemblyPrefix As String

        Dim mAssembly As System.Reflection.Assembly
        Dim mType As System.Type
        For Each mAssembly In assemblyArray
            strAssemblyName = mAssembly.FullName
            ' Full names of nine characters or fewer skip the prefix filter and are always
            ' scanned.
            If strAssemblyName.Length > intTORVOVIA Then
                ' Mid is 1-based, so this takes the first seven characters. For example,
                ' "DevExpress.Data, Version=..." gives "DevExpr".
                strAssemblyPrefix = Mid(strAssemblyName, 1, 7)
                Select Case strAssemblyPrefix          'Ignore assemblies based on the assembly name prefix
                    ' "System," matches the assembly named exactly System, whose full name
                    ' continues with a comma.
                    Case "mscorli", "DevExpr", "Microso", "System.", "System,", "Plossum", "Present"      'Ignore standard Microsoft DotNet and widely used third-party components. 
                        Continue For
                    Case Else
                        If IncludeTorvoviaCoreObjects = False Then
                            'Ignore the core assembly unless its objects are requested
                            If Mid(strAssemblyName, 1, 13) = "Torvovia.Core" Then
                                Continue For
                            End If
                        End If
                End Select
            End If
            ' GetTypes throws if any type in an assembly cannot be loaded. The exception is not
            ' caught here and goes to the caller.
            For Each mType In mAssembly.GetTypes
                ' Only classes whose immediate base is named BaseBusinessClass are listed, in any
                ' namespace. Deeper subclasses are skipped. Same-named types from two assemblies
                ' are both added, because the Collection is filled without keys.
                If mType.BaseType IsNot Nothing AndAlso mType.BaseType.Name = "BaseBusinessClass" Then
                    datObjectNames.Add(mType.Name)
                End If
            Next
        Next
    End Sub

    'Convenience routines to get/set the Selected object value
    Public Property AppObjectName() As String
        Get
            Try
                ' Returns an empty string when EditValue cannot be converted to a string.
                Return CType(CmbAppObjectName.EditValue, String)
            Catch
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)
            CmbAppObjectName.EditValue = value
        End Set
    End Property

    'Populate LookUp list combo with core objects from current AppDomain.
    Private Sub CmbAppObjectNameLoad(ByVal ctrl As LookUpEdit, addItem As Interfaces.Constants.addItemIndex)

        'Load the combo box with the list of DataObject types from the loaded assemblies
        Dim dtAppObjects As New DataTable("dtAppObjects")
        Dim clmnAppObjectsIdentity As DataColumn = New DataColumn("Id", GetType(Integer))
        ' This Id exists only to give rows a key. It is not the value the combo returns.
        clmnAppObjectsIdentity.AutoIncrement = True        ' AutoIncrement starts at 0
        dtAppObjects.Columns.Add(clmnAppObjectsIdentity)

        Dim clmnAppObjectsDescription As New DataColumn("Description", GetType(String))
        dtAppObjects.Columns.Add(clmnAppObjectsDescription)

        Dim datObjectNames As New Microsoft.VisualBasic.Collection
        Call RequestListOfDataObjectNames(datObjectNames)         'Return the list of all DataObject names in the current application domain.

        'Copy list of dataobject type names into LookUp table. 
        For Each strObjectNames As String In datObjectNames
            Dim rowAppObjects As DataRow = dtAppObjects.NewRow
            ' The column is addressed by position, so index 1 must remain the Description column
            ' added above.
            rowAppObjects.Item(1) = strObjectNames
            dtAppObjects.Rows.Add(rowAppObjects)
        Next

        ' The Added row-state filter keeps every row only because AcceptChanges has not run yet;
        ' moving the AcceptChanges call above this line would leave the lookup empty. ToTable
        ' copies the rows sorted by Description, so the combo lists names alphabetically.
        Dim dtTable As DataTable = New DataView(dtAppObjects, "", "Description", DataViewRowState.Added).ToTable
        Torvovia.Core.Data.AddItemToDataTable(dtTable, addItem)
        ' This must stay after the DataView copy above. It only marks the source table's rows as
        ' unchanged and does not touch the bound copy.
        dtAppObjects.AcceptChanges()

        'Bind the Lookup control to the Lookup table
        UIHelper.ComboBoxBindDataTable(dtTable, ctrl)

    End Sub

    Public Overrides Property Id() As Object    'Trigger change of DataObject based on change of primary Id for form.
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            Dim blnHasChanged As Boolean
            ' CInt converts Nothing to 0 and throws on non-numeric values. IdChanged fires only
            ' when the key actually differs.
            If mKeyValue <> CInt(value) Then
                blnHasChanged = True
            End If
            mKeyValue = CInt(value)
            ' The combo is enabled only for a new record (key 0). The object name of an existing
            ' record cannot be changed from this screen.
            If blnHasChanged = True Then RaiseEvent IdChanged(value)

            ' Set the UI according to whether the current record is new...
            Me.CmbAppObjectName.Enabled = (mKeyValue = 0)
        End Set
    End Property

    Private mKeyValue As Integer = 0
    Private mOldKeyValue As Integer = 0

    Public Sub LoadListControls()
        CmbAppObjectNameLoad(CmbAppObjectName, Interfaces.Constants.addItemIndex.None)
        With CmbAppObjectName.Properties
            .ValueMember = .DisplayMember
        End With
        ' Assigning the name raises EditValueChanged, which marks the form dirty and reloads the
        ' checked list. OpenRecord clears the dirty flag afterwards with DirtyReset.
        AppObjectName = ""
        AppObjectAuditActionToRecordCheckedListCtrlLoad()
    End Sub

    Private Sub AppObjectAuditActionToRecordCheckedListCtrlLoad()
        With AppObjectAuditActionToRecordCheckedListCtrl
            .ForeignKeyObject = AppObjectAuditActionToRecordCheckedListControl.ForeignKeyObjectIndex.AppObjectAuditActionToRecord
            .Init(mSysArgs)
            .RefreshCheckedListItems()
            ' The checked list is keyed by the selected type name. It is rebuilt whenever the name
            ' changes, including the blank or placeholder value.
            .RefreshData(AppObjectName)
        End With
    End Sub

    Public Sub OpenForm(id As Integer, defaultValues As List(Of DefaultValue))
        ' Call this method when running as a stand-alone form
        If OpenRecord(id) = False Then
            Me.Close() ' Close the form
            Me.Dispose() ' Clean up
            Exit Sub
        End If
        BaseTabsRefresh()
        Me.Show()
    End Sub

    Private Function AppObjectAuditActionToRecordCheckedListCtrlSave(ByRef errMsg As String) As Boolean
        ' Save the audit actions of the selected object...

        Try

            ' Start the caching
            objObjectEvents.CacheStart()

            ' Every exit ends the caching started above: a failed child save or an exception drops
            ' it, and success commits it.
            If Me.AppObjectAuditActionToRecordCheckedListCtrl.SaveData(errMsg) = False Then
                ' Cancel all the records we have saved
                objObjectEvents.CacheDrop()
                Return False
            End If

            ' Remove the caching
            objObjectEvents.CacheCommit()

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            ' The exception is passed on after the cache is dropped. SaveRecord does not catch it;
            ' the button handlers that call SaveRecord do.
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Changing the name marks the form dirty and reloads the actions for the new type.
    ''' </summary>
    Private Sub CmbAppObjectName_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbAppObjectName.EditValueChanged
        Try
            DirtyChanged()

            ' Reload the audit actions for the selected object
            AppObjectAuditActionToRecordCheckedListCtrlLoad()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Private Sub AppObjectAuditActionToRecordCheckedListCtrl_SelectedValueChanged(sender As Object, e As EventArgs) Handles AppObjectAuditActionToRecordCheckedListCtrl.SelectedValueChanged
        Try

            DirtyChanged()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged

    End Sub

#End Region

#End Region

    Private Sub GetUIData()
        ' IMPORTANT - This code transfers data from the UI to the BusinessObject 
        ' **************************************************************************************
        ' Note: Put all the data into the DataObject that we collect from the UIs 
        '**************************************************************************************

        With BusinessObject
            .AppObjectName = AppObjectName
            ' This is a fixed value written on every UI-to-object transfer and is not read from
            ' any control.
            .AuditActionId = 2
        End With
    End Sub

    Private Sub SetUIData()
        ' IMPORTANT - This code transfers data from the BusinessObject to the UI
        ' *************************************************************************************
        'Note: Put all the data from the DataObject onto the UI
        '*************************************************************************************
        With BusinessObject

            'Set the UI Document Data
            AppObjectName = .AppObjectName

        End With

    End Sub

End Class
