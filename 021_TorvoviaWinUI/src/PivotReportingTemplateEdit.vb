' Edits one pivot reporting template record. It loads a PivotReportingTemplate business object
' into editor controls and lets the user design its query and layout in the embedded
' ReportTemplateControl. OpenRecord fills the controls through LoadListControls and SetUIData.
' SaveRecord copies the pivot layout into the form, validates through UIHasErrors, re-reads the
' stored row by OldId, overlays the form values with GetUIData and saves. Layout XML is kept per
' display type in mLayoutCache, so DisplayTypeId must already hold the intended type whenever
' LayoutStringXML is read or written. Object-event messages close the form when its record is
' deleted or all data is refreshed, and reload the user and group lists when those change.
Imports DevExpress.XtraEditors.Controls
Imports Torvovia.Core.ControlsCodeModule
Imports Torvovia.Core
Imports Torvovia.WinUI.WelteLix
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Interfaces
Imports System.IO
Imports System.Data.Common
Imports System.Reflection

''' <summary>
''' Edit form built on BaseEditForm; the base form's Add, Save, Cancel, DoOpenRecord and
''' DoSaveRecord events are routed to AddNew, SaveRecord, OpenRecord and Close below.
''' </summary>
Public Class PivotReportingTemplateEdit
    Inherits BaseForms.BaseEditForm

#Region " Form Layout "
    ''' <summary>
    ''' The setter forwards the value to ReportTemplateControl, but the getter returns only the
    ''' stored field, so it does not see changes made directly on the control.
    ''' </summary>
    Public Property LinqDisabled As Boolean
        Get
            Return _LinqDisabled
        End Get
        Set(value As Boolean)
            _LinqDisabled = value
            Me.ReportTemplateControl.LinqDisabled = value
        End Set
    End Property
    Private _LinqDisabled As Boolean

#End Region

#Region " Form Instancing "

#Region " New and Dispose "
    ''' <summary>
    ''' Create a new form
    ''' </summary>
    Public Sub New()
        ' Falls back to the shared SysArgsCommon arguments, with no list source.
        Me.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub
    ''' <summary>
    ''' Create a new form
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Create a new form class for the associated CoreApp Instance
    ''' </summary>
    ''' <param name="sysArgs">Core Application</param>
    ''' <param name="listSource">Grid Control where new entries will be created</param>
    ''' <remarks></remarks>
    Public Sub New(sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' InitializeComponent has to run before NewCommon, because NewCommon calls Init on the
        ' designer-created controls.
        MyBase.New()
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub
    ''' <summary>
    ''' Create a new form class for the associated Business Object - ReadOnly
    ''' </summary>
    ''' <param name="businessObject">Business object Instance</param>
    ''' <remarks></remarks>
    Public Sub New(businessObject As PivotReportingTemplate)
        Me.New(businessObject, Nothing)
    End Sub
    ''' <summary>
    ''' Create a Form which is associated with the ListControl
    ''' </summary>
    ''' <param name="businessObject">Business Object</param>
    ''' <param name="listSource">Control which shows a list of Business Objects</param>
    ''' <remarks></remarks>
    Public Sub New(businessObject As PivotReportingTemplate, ByVal listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        ' Only the object's SysArgs are taken from businessObject; the record itself is not loaded
        ' here, so OpenForm or OpenRecord must still be called.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' With no system arguments the form returns before the layout cache exists and before it
        ' is registered in Application.Forms; LayoutStringXML's getter then returns an empty
        ' string.
        If sysArgs Is Nothing Then
            Exit Sub
        End If
        mSysArgs = sysArgs
        ' Keys are DisplayTypeId values and values are layout XML strings, so each display type
        ' keeps its own layout while the user switches between them.
        mLayoutCache = New Dictionary(Of Integer, String)
        Me.ReportTemplateControl.Init(mSysArgs)

        Me.rsSqlTableListTableOrViewName.Init(mSysArgs)

        DataBoundControlsInit()
        ' Registers the form in the application's form list; FormClosed removes it again.
        Application.Forms.Add(Me)

        UseLinqDataSourceVisibleRefresh()
    End Sub

    ''' <summary>
    ''' The LINQ checkbox is shown only for the PivotGrid and PivotGridWithChart display types, and
    ''' then only when AppRegistry.UseLinqAsSource is true. With display type 0 (nothing chosen) it
    ''' is hidden without reading the registry. Example: PivotGrid with UseLinqAsSource False gives
    ''' a hidden checkbox.
    ''' </summary>
    Private Sub UseLinqDataSourceVisibleRefresh()
        If DisplayTypeId = 0 Then
            Me.ChkUseLinqDataSource.Visible = False
            Return
        End If
        Dim appReg As New AppRegistry(mSysArgs)
        Select Case DisplayTypeId
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                Me.ChkUseLinqDataSource.Visible = appReg.UseLinqAsSource
            Case Else
                Me.ChkUseLinqDataSource.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Dispose of this instance
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PivotReportingTemplateEdit_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Setting the WithEvents field to Nothing unhooks its event handlers, so a closed form
        ' stops reacting to object events. The Remove mirrors the Add in NewCommon.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#End Region
#End Region

#Region " Form Events "
    ''' <summary>
    ''' AddNew first checks CanIMoveOn, so pending changes are dealt with before the record is
    ''' replaced by a blank one.
    ''' </summary>
    Private Sub PivotReportingTemplateEdit_AddButtonClicked(ByRef cancel As Boolean) Handles MyBase.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' The form closes only when SaveRecord returns True and SaveClosesForm is set; a refused or
    ''' failed save leaves it open.
    ''' </summary>
    Private Sub PivotReportingTemplateEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles MyBase.SaveButtonClicked
        Try
            If Not SaveRecord() Then
                Exit Sub
            End If
            If SaveClosesForm Then
                Me.Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub PivotReportingTemplateEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles MyBase.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' recordId goes through CInt, so a non-numeric value throws here. A failed open sets cancel
    ''' for the base form.
    ''' </summary>
    Private Sub PivotReportingTemplateEdit_DoOpenRecord(ByVal recordId As Object, ByRef cancel As Boolean) Handles MyBase.DoOpenRecord
        cancel = Not OpenRecord(CInt(recordId))
    End Sub

    ''' <summary>
    ''' Any exception during the save is reported and counted as a cancelled save.
    ''' </summary>
    Private Sub PivotReportingTemplateEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The icon comes first from the type's object image and is then replaced by
    ''' PivotReport.FormIcon when one is set; any failure keeps the default icon.
    ''' </summary>
    Private Sub PivotReportingTemplateEdit_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(PivotReportingTemplate).Name), System.Drawing.Bitmap))
            If PivotReport.FormIcon IsNot Nothing Then
                Me.Icon = PivotReport.FormIcon
            End If
        Catch
            '[Ignore] Keep the default icon
        End Try
    End Sub

    Private Sub PivotReportingTemplateEdit_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
            '[Ignore] Try to keep form open
        End Try
    End Sub

    Private Sub PivotReportingTemplateEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When CanIMoveOn refuses, both FormClosingCancel and e.Cancel are set so the base form also
    ''' knows the close was stopped. The SQL editor is closed only when closing goes ahead.
    ''' </summary>
    Private Sub PivotReportingTemplateEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False
            BaseTabsClose()
            Me.MEdtSqlQueryString.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region " Form Properties "
    ''' <summary>
    ''' Raised by the Id setter only when the key value actually changes.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)
    ''' <summary>
    ''' Business Object Property - Allows the BusinessObject to be accessed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BusinessObject() As PivotReportingTemplate
        Get
            ' Created on first access with the form's system arguments, so after that the getter
            ' never returns Nothing.
            If _BusinessObject Is Nothing Then
                _BusinessObject = New PivotReportingTemplate(mSysArgs)
            End If
            Return _BusinessObject
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Private _BusinessObject As PivotReportingTemplate
    ''' <summary>
    ''' Message to send to the List Event when changes are applied
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal Value As Integer)
            mnMessageID = Value
        End Set
    End Property
    ''' <summary>
    ''' ID - Primary Key Property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal Value As Object)
            ' Object.Equals copes with Nothing on either side. Example: Nothing to 0 raises
            ' IdChanged, while 5 to a boxed 5 does not.
            Dim fChanged As Boolean = Not Object.Equals(mKeyValue, Value)
            mKeyValue = Value
            If fChanged Then
                RaiseEvent IdChanged(Value)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Dim sTitle As String
            Try
                ' A conversion failure on EditValue is caught and turned into an empty string, so
                ' the getter does not throw.
                sTitle = CStr(Me.TxtTitle.EditValue)
            Catch
                sTitle = ""
            End Try
            Return sTitle
        End Get
        Set(ByVal value As String)
            ' Nothing and empty strings are both written as "", so this property never puts
            ' Nothing into the control.
            If String.IsNullOrEmpty(value) Then
                Me.TxtTitle.EditValue = ""
            Else
                Me.TxtTitle.EditValue = value
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    Public Property ConnectionControlsVisible() As Boolean
        Get
            Return _ConnectionControlsVisible
        End Get
        Set(value As Boolean)
            ' Shows or hides the connection panel; the BuildAppFromFBX application index turns it
            ' on.
            _ConnectionControlsVisible = value
            Me.PnlConnection.Visible = value
        End Set
    End Property
    Private _ConnectionControlsVisible As Boolean = False
    Public Property SqlQueryString() As String
        Get
            Dim sSqlQueryString As String
            Try
                sSqlQueryString = CStr(Me.MEdtSqlQueryString.EditValue)
            Catch
                sSqlQueryString = ""
            End Try
            Return sSqlQueryString
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtSqlQueryString.EditValue = ""
            Else
                Me.MEdtSqlQueryString.EditValue = value
            End If
        End Set
    End Property

    Public Property IsCustomQuery() As Boolean
        Get
            Return Me.ChkIsCustomQuery.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.ChkIsCustomQuery.Checked = value
        End Set
    End Property

    Public Property AppUserId() As Integer
        Get
            ' EditValue is converted implicitly, so an empty combo (Nothing, for example after the
            ' Delete key) reads as 0.
            Return Me.CmbAppUserId.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbAppUserId.EditValue = value
        End Set
    End Property

    Public ReadOnly Property AppUser() As AppUser
        Get
            ' The cached AppUser follows AppUserId. It is re-read only when its ID differs, a 0 id
            ' gives a blank new record, and a failed open clears the cache before throwing, so the
            ' next access tries again.
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property
    Private mAppUser As AppUser

    Private Sub AppUserIdControlLoad()
        ' Passes CreatedDateTime to the list load. OpenRecord assigns CreatedDateTime before
        ' LoadListControls, so the list is built with the current record's creation time.
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserId.Properties, "[MASTER TEMPLATE]", Me.CreatedDateTime)
    End Sub

    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal Value As Date)
            mdteCreatedDateTime = Value
        End Set
    End Property
    Private mdteCreatedDateTime As Date

    ''' <summary>
    ''' Filled from the business object by SetUIData, written back by GetUIData, and refreshed after
    ''' a successful save. The RecordChanged result in SaveRecord depends on the value carried here.
    ''' </summary>
    Public Property ConcurTimestamp() As Byte()
        Get
            Return mwConcurTimestamp
        End Get
        Set(ByVal value() As Byte)
            mwConcurTimestamp = value
        End Set
    End Property
    Private mwConcurTimestamp() As Byte

    Public Property MasterTemplateId() As Integer?
        Get
            ' A combo value of 0, or Nothing (which CInt turns into 0), reads as no master
            ' template. Writing 0, as LoadListControls and OpenForm do, therefore reads back as
            ' Nothing.
            If CInt(CmbMasterTemplateId.EditValue) = 0 Then
                Return Nothing
            Else
                Return New Integer?(CInt(CmbMasterTemplateId.EditValue))
            End If
        End Get
        Set(ByVal value As Integer?)
            CmbMasterTemplateId.EditValue = value
        End Set
    End Property

    Public ReadOnly Property MasterTemplate() As PivotReportingTemplate
        Get
            If mMasterTemplate Is Nothing Then
                mMasterTemplate = New PivotReportingTemplate(mSysArgs)
                mMasterTemplate.AddNew()
            End If
            With mMasterTemplate
                ' The cached template is kept when the ids match, reset to a blank record when
                ' there is no master id, and otherwise re-read; a failed read clears the cache
                ' before throwing.
                If MasterTemplateId.HasValue AndAlso .Id = MasterTemplateId.Value Then
                    'Do nothing
                ElseIf Not MasterTemplateId.HasValue Then
                    .AddNew()
                Else
                    Dim result As IMethodResult = .OpenRecord(MasterTemplateId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        mMasterTemplate = Nothing
                        Throw New ApplicationException("Unable to open " & .ToWords() & " record. " & result.ErrorMessage)
                    End If
                End If
            End With
            Return mMasterTemplate
        End Get
    End Property
    Private mMasterTemplate As PivotReportingTemplate

    Private Sub MasterTemplateIdControlLoad()
        ControlLoadsModule.CmbPivotReportingMasterTemplateIdLoad(mSysArgs, Me.CmbMasterTemplateId, Constants.addItemIndex.FHString)
    End Sub

    Public Property PivotReportingTemplateGroupId() As Integer
        Get
            Return Me.CmbPivotReportingTemplateGroupId.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbPivotReportingTemplateGroupId.EditValue = value
        End Set
    End Property

    Public ReadOnly Property PivotReportingTemplateGroup() As PivotReportingTemplateGroup
        Get
            If mPivotReportingTemplateGroup Is Nothing Then
                mPivotReportingTemplateGroup = New PivotReportingTemplateGroup(mSysArgs)
                mPivotReportingTemplateGroup.AddNew()
            End If
            With mPivotReportingTemplateGroup
                ' Same caching rule as AppUser: re-read only when the id differs, blank for 0,
                ' cache cleared on a failed open.
                If .Id <> PivotReportingTemplateGroupId Then
                    If PivotReportingTemplateGroupId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PivotReportingTemplateGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mPivotReportingTemplateGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ToWords() & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mPivotReportingTemplateGroup
        End Get
    End Property
    Private mPivotReportingTemplateGroup As PivotReportingTemplateGroup

    Public Property TableOrViewName() As String
        Get
            Return Me.rsSqlTableListTableOrViewName.EditValue
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.rsSqlTableListTableOrViewName.EditValue = ""
            Else
                Me.rsSqlTableListTableOrViewName.EditValue = value
            End If
        End Set
    End Property

    Private Sub PivotReportingTemplateGroupIdControlLoad()
        ControlLoadsModule.CmbPivotReportingTemplateGroupIdLoad(mSysArgs, Me.CmbPivotReportingTemplateGroupId, Constants.addItemIndex.ShowNone)
    End Sub

    Public Property UseLinqDataSource() As Boolean
        Get
            Return Me.ChkUseLinqDataSource.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.ChkUseLinqDataSource.Checked = value
        End Set
    End Property

    Public Property UseCurrentConnection() As Boolean
        Get
            Return Me.ChkUseCurrentConnection.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.ChkUseCurrentConnection.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' The editor is disabled while UseCurrentConnection is checked (see
    ''' ChkUseCurrentConnection_CheckedChanged), but its value is still copied to the business
    ''' object.
    ''' </summary>
    Public Property AlternativeConnectionString() As String
        Get
            Return Me.SqlConnAlternativeConnectionString.ConnectionString
        End Get
        Set(ByVal value As String)
            Me.SqlConnAlternativeConnectionString.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' OldId is the key the record was opened or last saved with. SaveRecord re-reads the business
    ''' object by this key before laying the form values over it.
    ''' </summary>
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal Value As Object)
            mOldKeyValue = Value
        End Set
    End Property


    Private mLayoutCache As Dictionary(Of Integer, String)


    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Set by FirstFocusSet, so that without the override the title box gets focus only once.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    Private mKeyValue, mOldKeyValue As Object
    Private mnMessageID As Integer
#End Region

#Region " Control Populating / Loads "
    ''' <summary>
    ''' Order matters here. DefaultValues are set before OpenRecord so that ApplyDefaultValues can
    ''' use them on a new record. A failed open closes and disposes the form. The display type is
    ''' pushed to the control after Show. The stored query runs automatically only for an existing
    ''' record that has both a layout and a query and that passes CanExecuteQuery. DirtyReset at the
    ''' end keeps the automatic loading from marking the form as changed.
    ''' </summary>
    Public Sub OpenForm(id As Integer, defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        If Not OpenRecord(id) Then
            Me.Close()
            Application.Forms.Remove(Me)
            Me.Dispose()
            Exit Sub
        End If
        Me.BaseTabsRefresh()
        Me.Show()
        Me.ReportTemplateControl.DisplayType = CType(DisplayTypeId, PivotReportingTemplate.DisplayTypeIndex)
        If BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord AndAlso _
                    Not String.IsNullOrEmpty(LayoutStringXML) AndAlso _
                    Not String.IsNullOrEmpty(SqlQueryString) AndAlso _
                    CanExecuteQuery() Then
            ExecuteQuery()
        End If
        ' When the entry executable's name carries the prefix tested in AppIsFreshInsights, the
        ' user and master template are cleared and locked, so the template is kept as an unowned
        ' master.
        If AppIsFreshInsights() Then
            AppUserId = 0
            CmbAppUserId.ReadOnly = True
            Me.MasterTemplateId = 0
            Me.CmbMasterTemplateId.ReadOnly = True
        End If
        DirtyReset()
    End Sub

    Private Function AppIsFreshInsights() As Boolean
        Return Path.GetFileNameWithoutExtension(Assembly.GetEntryAssembly.Location).StartsWith("FreshInsight")
    End Function

    Public Sub OpenForm(id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' CanIMoveOn guards against discarding unsaved edits. Focus is reset only when the blank
    ''' record was actually opened.
    ''' </summary>
    Public Sub AddNew()
        If Not CanIMoveOn() Then Exit Sub
        Dim result As Boolean = OpenRecord(0)
        If result Then
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub

    ''' <summary>
    ''' A value of 0 starts a new blank record. Any other value loads that record, and a failed load
    ''' shows the error, sets NoRecord and returns False before the UI is touched.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If value = 0 Then
            BusinessObject.AddNew()
            BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim methodResult As IMethodResult = BusinessObject.OpenRecord(value)
            If methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, methodResult)
                Return False
            End If
        End If

        ' Set before LoadListControls because the user list load reads CreatedDateTime.
        CreatedDateTime = BusinessObject.CreatedDateTime

        ' LoadListControls reloads the lookups and clears their values, and SetUIData then fills
        ' them from the record, so this order must be kept. Defaults are applied after SetUIData,
        ' and only to new records, so they override the blank values.
        LoadListControls()
        SetUIData()
        If BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            MyBase.ApplyDefaultValues(Me)
        End If
        UseLinqDataSourceVisibleRefresh()

        ' A template that points to a master (MasterTemplateId greater than 0) cannot be designed
        ' here. Example: MasterTemplateId 12 is refused, while Nothing or 0 continues. The refusal
        ' comes after the controls are filled, and Id and OldId keep their previous values.
        If BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord Then
            If MasterTemplateId IsNot Nothing AndAlso MasterTemplateId > 0 Then
                mSysArgs.ShowErr(Me, "Can not design a Non-Master template")
                Return False
            End If
        End If


        ' Id changes last, which can raise IdChanged. UIHasErrors then marks any validation errors
        ' straight away, and its result is not used.
        Id = value
        OldId = value
        DirtyReset()
        UIHasErrors()
        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew
        End If
    End Function

    Public Overrides Function SaveRecord() As Boolean
        ' Runs first because validation and GetUIData read LayoutStringXML from the form's cache,
        ' not from the pivot control. If copying fails the error is shown and the previously
        ' cached layout is saved.
        UpdateLayoutStringXMLFromPivot() 'Copy Pivot to LayoutStringXML
        Dim result As IMethodResult = FormIsValid()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, result)
            Return False
        End If

        With BusinessObject
            .ApplicationIndex = ApplicationIndex
            Dim bIsNew As Boolean = .IsNew

            ' For an existing record the stored row is re-read by OldId, so the save starts from
            ' the stored data with the form's values applied on top by GetUIData.
            If Not .IsNew Then
                result = .OpenRecord(OldId)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, result)
                    Return False
                End If
            End If
            ' GetUIData also writes back the ConcurTimestamp the form has held since the record
            ' was loaded, not the one just re-read.
            GetUIData()


            ' When nothing differs no save is made, but the dirty flag is still reset, the message
            ' is still sent and True is returned.
            If .HasChanges Then
                result = .SaveRecord()
                ' Only Success goes on. RecordChanged offers to open a new form on the same Id and
                ' reports the save as not done in both cases, and every other status shows the
                ' error.
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.RecordChanged
                        ' On OK, a fresh form is opened on the same Id so the user can see the
                        ' stored version. The save is still reported as not done.
                        Dim Dr As DialogResult = MessageBoxShow(result.ErrorMessage & vbNewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If Dr = Windows.Forms.DialogResult.OK Then
                            Dim objForm As New PivotReportingTemplateEdit(mSysArgs)
                            objForm.OpenForm(Id)
                            objForm.Text = "Re-opened: " & objForm.Text
                            objForm = Nothing
                            Return False
                        Else
                            Return False
                        End If
                    Case IMethodResult.MethodResultStatus.Failed
                        mSysArgs.ShowErr(Me, result)
                        Return False
                    Case IMethodResult.MethodResultStatus.Success
                        'Do nothing
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Return False
                End Select

                ' SavingParentRecord brackets the key updates. A new record gets its stored Id and
                ' OldId here, and the IsNew and ConcurTimestamp updates make the next save an
                ' update carrying the fresh timestamp.
                SavingParentRecord = True

                Id = .Id
                OldId = CInt(Id)
                .IsNew = False
                ConcurTimestamp = .ConcurTimestamp
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord

                SavingParentRecord = False
            End If

            If ShowBaseTabControl Then
                Dim A As String = String.Empty
            End If
            DirtyReset()
        End With

        ' Tells whoever supplied MessageID which key was just saved.
        If mnMessageID <> 0 Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' With override True the title box gets focus every time; with False only on the first call.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                Me.TxtTitle.Focus()
            End If
        Catch ex As Exception
            '[Ignore] Try to keep form open
        End Try
    End Sub

    ''' <summary>
    ''' GetUIData is called before ValidateRecord, so each call, including every control's Validated
    ''' handler, copies all form values into BusinessObject. Returns a result that lists the errors,
    ''' or Success when there are none.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult

        ErrorsClear() 'ALWAYS clear the UI errors first
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Business Object not set.")
        End If
        GetUIData()

        Dim listOfErrors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()
        AddErrorsToUI(listOfErrors)
        If listOfErrors.Count > 0 Then
            Return New MethodResult(listOfErrors)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

#Region " Validation "
    ''' <summary>
    ''' Each control's Validated event re-validates the whole form rather than just that field, so
    ''' error marks stay current for every control.
    ''' </summary>
    Private Sub TxtTitle_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTitle.Validated
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' EditValueChanged handlers only mark the form dirty; any failure is shown to the user rather
    ''' than thrown.
    ''' </summary>
    Private Sub MEdtSqlQueryString_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtSqlQueryString.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtSqlQueryString_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtSqlQueryString.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkIsCustomQuery_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkIsCustomQuery.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkIsCustomQuery_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkIsCustomQuery.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbMasterTemplateId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMasterTemplateId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbMasterTemplateId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMasterTemplateId.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbPivotReportingTemplateGroupId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbPivotReportingTemplateGroupId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbPivotReportingTemplateGroupId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbPivotReportingTemplateGroupId.Validated
        UIHasErrors()
    End Sub

    Private Sub rsSqlTableListTableOrViewName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rsSqlTableListTableOrViewName.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkUseLinqDataSource_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUseLinqDataSource.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkUseLinqDataSource_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUseLinqDataSource.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkUseCurrentConnection_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUseCurrentConnection.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkUseCurrentConnection_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUseCurrentConnection.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtAlternativeConnectionString_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SqlConnAlternativeConnectionString.Validated
        UIHasErrors()
    End Sub

#End Region
#Region " Tab Context Controls "

    ''' <summary>
    ''' Changing tab page goes through the same refresh as an Id change.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl = False Then
            Exit Sub
        End If
        Dim sHeading As String = XtraTabCtrlBase.SelectedTabPage.Name
    End Sub
    Private Sub BaseTabsClose()

    End Sub

#End Region

#Region " Business Object Messages from AppEvents"
    'Pickup how and when things change
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        ' Every incoming object event on a new record moves CreatedDateTime to the current time.
        ' The disposed check detaches the events if FormClosed did not.
        Try
            If IsNew() Then
                CreatedDateTime = Now
            End If

            If Me.IsDisposed Then 'In case missed
                objObjectEvents = Nothing
                Exit Sub
            End If
            Select Case ObjectType
                Case "PivotReportingTemplate"
                    Select Case Action
                        ' Values is either a list of deleted ids or a single id. The form closes
                        ' if its own key is among them. Example: key 7 and Values {3, 7} closes;
                        ' key 7 and Values 4 does not.
                        Case Interfaces.IObjectEvents.zalbeRexAction.evtDataDeleted
                            'Deleted 
                            If TypeOf Values Is IList Then
                                For Each nSelectedId As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(nSelectedId) Then
                                        Me.Close() 'The focus should go back to the list
                                        Exit Sub
                                    End If
                                Next
                            ElseIf mKeyValue.Equals(CInt(Values)) Then
                                Me.Close()
                            End If
                        Case Interfaces.IObjectEvents.zalbeRexAction.evtDataRefreshAll
                            Me.Close()
                    End Select
                ' User and group changes only reload the matching lookup list; the template form
                ' stays open.
                Case "AppUser"
                    AppUserIdControlLoad()

                Case "PivotReportingTemplateGroup"
                    PivotReportingTemplateGroupIdControlLoad()

            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal nMessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        Try
            If Me.IsDisposed Then 'In case missed
                objObjectEvents = Nothing
                Exit Sub
            End If
            ' Answers the request made in CmbPivotReportingTemplateGroupId_ButtonClick. The id is
            ' reset to 0 so only the first matching message is used, and Message is assigned to
            ' the group id by implicit conversion.
            If nMessageId = AddNewGroupMessageID Then
                AddNewGroupMessageID = 0
                Me.PivotReportingTemplateGroupId = Message
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub


#End Region

#Region " Sub Class Functions "
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' The null check never fails because BusinessObject creates itself, so the result is that of
    ''' UIHasErrors.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Business Object not set.")
        End If
        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' Copies every form property into the business object. Because UIHasErrors calls it,
    ''' validation also updates BusinessObject.
    ''' </summary>
    Private Sub GetUIData()

        With BusinessObject
            .Title = Title '1
            .Description = Description '3
            .SqlQueryString = SqlQueryString '4
            .LayoutStringXML = LayoutStringXML '5
            .ParameterInfoXML = ParameterInfoXML '6
            .IsCustomQuery = IsCustomQuery '7
            .AppUserId = AppUserId
            .ConcurTimestamp = ConcurTimestamp
            .DisplayTypeId = DisplayTypeId
            .MasterTemplateId = MasterTemplateId
            .PivotReportingTemplateGroupId = PivotReportingTemplateGroupId
            .TableOrViewName = TableOrViewName
            .UseLinqDataSource = UseLinqDataSource
            .UseCurrentConnection = UseCurrentConnection
            .AlternativeConnectionString = AlternativeConnectionString
        End With
    End Sub

    ''' <summary>
    ''' BeginUIUpdate stops the display-type change handler from pushing values into
    ''' ReportTemplateControl while fields load. The layout is first cached under the display type
    ''' left by LoadListControls (0) and is cached again below under the record's type. Example: for
    ''' a record of type 2 the cache ends with keys 0 and 2, and entries for other types from
    ''' earlier records stay in the cache.
    ''' </summary>
    Private Sub SetUIData()

        BeginUIUpdate()
        'Load data
        With BusinessObject
            Title = .Title '1
            Description = .Description '3
            SqlQueryString = .SqlQueryString '4
            LayoutStringXML = .LayoutStringXML '5
            ParameterInfoXML = .ParameterInfoXML '6
            IsCustomQuery = .IsCustomQuery '7
            AppUserId = .AppUserId
            CreatedDateTime = .CreatedDateTime
            ConcurTimestamp = .ConcurTimestamp
            DisplayTypeId = .DisplayTypeId
            MasterTemplateId = .MasterTemplateId
            PivotReportingTemplateGroupId = .PivotReportingTemplateGroupId
            TableOrViewName = .TableOrViewName
            UseLinqDataSource = .UseLinqDataSource
            UseCurrentConnection = .UseCurrentConnection
            AlternativeConnectionString = .AlternativeConnectionString
        End With

        LayoutStringXML = BusinessObject.LayoutStringXML 'Is last selected display type
        EndUIUpdate()
        ' Assigned again once the suspension has ended, so any change event it raises is no longer
        ' skipped by IsUIUpdateSuspended.
        DisplayTypeId = BusinessObject.DisplayTypeId 'Update UI

    End Sub

    ''' <summary>
    ''' Pairs each control with the business object property it shows; the strings must match those
    ''' property names.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(Me.TxtTitle, "Title") '1
        AddDataBoundControl(Me.ReportTemplateControl, "Description") '3
        AddDataBoundControl(Me.MEdtSqlQueryString, "SqlQueryString") '4 
        AddDataBoundControl(Me.ChkIsCustomQuery, "IsCustomQuery") '6
        AddDataBoundControl(Me.CmbAppUserId, "AppUserId") '7
        AddDataBoundControl(Me.CmbDisplayTypeId, "DisplayTypeId")
        AddDataBoundControl(Me.CmbMasterTemplateId, "MasterTemplateId")
        AddDataBoundControl(Me.CmbPivotReportingTemplateGroupId, "PivotReportingTemplateGroupId")
        AddDataBoundControl(Me.rsSqlTableListTableOrViewName, "TableOrViewName")
        AddDataBoundControl(Me.ChkUseLinqDataSource, "UseLinqDataSource")
        AddDataBoundControl(Me.ChkUseCurrentConnection, "UseCurrentConnection")
        AddDataBoundControl(Me.SqlConnAlternativeConnectionString, "AlternativeConnectionString")
    End Sub

    ''' <summary>
    ''' Description is kept in the report control's Comments, not in a separate text box.
    ''' </summary>
    Public Property Description() As String
        Get
            Return Me.ReportTemplateControl.Comments
        End Get
        Set(ByVal value As String)
            Me.ReportTemplateControl.Comments = value
        End Set
    End Property


#End Region

    Public Property DisplayTypeId As Integer
        Get
            ' Converted implicitly from the combo, so an empty combo reads as 0. This value is
            ' also the key used by LayoutStringXML.
            Return CmbDisplayTypeId.EditValue
        End Get
        Set(value As Integer)
            CmbDisplayTypeId.EditValue = value
        End Set
    End Property

#Region " Current Application "
    <System.ComponentModel.Browsable(False)>
    Public Property ApplicationIndex As Constants.ApplicationIndex
        Get
            Return _ApplicationIndex
        End Get
        Set(value As Constants.ApplicationIndex)
            'Do First
            _ApplicationIndex = value
            ' Only BuildAppFromFBX changes the UI: it hides the custom-query checkbox, the hint,
            ' the user-view button and the control's save-layout and refresh buttons, and shows
            ' the connection panel. Setting another value later does not restore them.
            Select Case value
                Case Constants.ApplicationIndex.BuildAppFromFBX
                    ChkIsCustomQuery.Visible = False
                    ConnectionControlsVisible = True
                    LblFieldNameHint.Visible = False
                    UsersViewButtonVisible = False
                    With ReportTemplateControl
                        .ShowSaveLayout = False
                        .ShowRefreshDataButton = False
                    End With

                    If BusinessObject IsNot Nothing Then
                        BusinessObject.ApplicationIndex = value
                    End If
                Case Else
                    'nothing
            End Select
        End Set
    End Property
    Private _ApplicationIndex As Constants.ApplicationIndex
#End Region

#Region " Layout Control Load"
    ''' <summary>
    ''' Reload all UI Controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadListControls()

        AppUserIdControlLoad()
        Me.AppUserId = 0 'Clear

        ControlLoadsModule.CmbDisplayTypeIdLoad(mSysArgs, Me.CmbDisplayTypeId, Constants.addItemIndex.ShowPleaseSelect)
        Me.DisplayTypeId = 0
        MasterTemplateIdControlLoad()
        Me.MasterTemplateId = 0 'Clear

        PivotReportingTemplateGroupIdControlLoad()
        Me.PivotReportingTemplateGroupId = -1 'Clear

        Me.MEdtSqlQueryString.Init(mSysArgs)

    End Sub

#End Region

#Region " Current Layout "
    <System.ComponentModel.DefaultValue(True)>
    Public Property UsersViewButtonVisible As Boolean
        Get
            Return _UsersViewButtonVisible
        End Get
        Set(value As Boolean)
            ' Drives the layout item's visibility rather than the button itself, so the space is
            ' also removed.
            _UsersViewButtonVisible = value
            If value Then
                Me.LcUsersView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                Me.LcUsersView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
        End Set
    End Property
    Private _UsersViewButtonVisible As Boolean = True


    ''' <summary>
    ''' The form is marked dirty even while updates are suspended, but the control's display type
    ''' and the LINQ checkbox are updated only outside SetUIData.
    ''' </summary>
    Private Sub CmbDisplayTypeId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbDisplayTypeId.EditValueChanged
        Try
            Me.DirtyChanged()
            If IsUIUpdateSuspended Then Return 'avoid nasty entity errors
            Me.ReportTemplateControl.DisplayType = CType(Me.DisplayTypeId, PivotReportingTemplate.DisplayTypeIndex)
            UseLinqDataSourceVisibleRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub UpdateLayoutStringXMLFromPivot()
        Try
            LayoutStringXML = Me.ReportTemplateControl.GetLayoutStringXML()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " LayoutStringXML Property Access "
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property LayoutStringXML() As String
        Get
            ' A missing cache gives an empty string, and a display type with no entry gives "".
            ' The setter expects the cache to exist, because NewCommon creates it.
            If mLayoutCache Is Nothing Then
                Return String.Empty
            ElseIf mLayoutCache.ContainsKey(Me.DisplayTypeId) Then
                Return mLayoutCache.Item(Me.DisplayTypeId)
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            ' Writes under the current DisplayTypeId. Example: with type 3, assigning "X" stores
            ' {3: "X"}; switching to type 1 then reads "" until a layout is stored for 1.
            If mLayoutCache.ContainsKey(Me.DisplayTypeId) Then
                mLayoutCache.Item(Me.DisplayTypeId) = Value
            Else
                mLayoutCache.Add(Me.DisplayTypeId, Value)
            End If
        End Set
    End Property

#End Region

#Region " ParameterInfoXML  Property Access "
    Public Property ParameterInfoXML() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
#End Region

#Region " Grid Container Title Controls "
    Private Sub TxtTitle_EditValueChanged(sender As Object, e As EventArgs) Handles TxtTitle.EditValueChanged
        Try
            Me.DirtyChanged()
            ' Keeps the pivot grid's title in step with the title box as the user types.
            Me.ReportTemplateControl.GridTitleName = Me.Title
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " Load Data / New Query "

    ''' <summary>
    ''' Dirty edits are saved first and the control is re-opened on the saved Id, so the query runs
    ''' against the stored template. A failed save stops here.
    ''' </summary>
    Private Sub BtnLoadData_Click(sender As Object, e As EventArgs) Handles BtnLoadData.Click
        Try
            If IsDirty Then
                If Not SaveRecord() Then Return
                Me.ReportTemplateControl.ReOpen(Id)
            End If
            If Not CanExecuteQuery() Then
                Exit Sub
            End If
            ExecuteQuery()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub BtnExecuteNewQuery_Click(sender As Object, e As EventArgs) Handles BtnExecuteNewQuery.Click
        Try
            If IsDirty Then
                If Not SaveRecord() Then Return
                Me.ReportTemplateControl.ReOpen(Id)
            End If
            If Not CanExecuteQuery() Then
                Exit Sub
            End If
            ExecuteNewQuery()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order. A blank or whitespace-only query prompts and focuses the editor. A
    ''' custom query needs PivotReport.CustomRequestDataHandler. Finally the control's IsQuerySafe
    ''' check must pass, and its reason is shown when it does not.
    ''' </summary>
    Private Function CanExecuteQuery() As Boolean
        Dim sReason As String = ""
        Dim sSql As String = Me.SqlQueryString
        If Trim(sSql) = "" Then
            mSysArgs.ShowErr(Me, "Please enter a Sql Query first", IRenreLorError.ErrorDisplayStyle.PopupToUser)
            Me.MEdtSqlQueryString.Focus()
            Return False
        End If
        If IsCustomQuery AndAlso PivotReport.CustomRequestDataHandler Is Nothing Then
            mSysArgs.ShowErr(Me, "Unable to load data for custom queries" & vbNewLine & _
                         "Custom queries are loaded in code by the caller " & _
                         "OR " & _
                         "set the Util.CustomRequestDataHandler Handler to override globaly", IRenreLorError.ErrorDisplayStyle.PopupToUser)
            Return False
        End If

        If Not Me.ReportTemplateControl.IsQuerySafe(sSql, sReason) Then
            mSysArgs.ShowErr(Me, sReason, IRenreLorError.ErrorDisplayStyle.PopupToUser)
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Tokens in the query are replaced first. A custom query goes to the caller's handler, and
    ''' data is set only if the handler supplies a DataSource; otherwise the control opens the
    ''' template by Id. The cached layout for the current display type is then restored.
    ''' </summary>
    Private Sub ExecuteQuery()
        Try
            Me.ReportTemplateControl.AutoPopulateFields = True
            Dim sSql As String = mSysArgs.CoreApp.TokenManager.GetTextAfterTokenReplacement(SqlQueryString)
            If IsCustomQuery AndAlso PivotReport.CustomRequestDataHandler IsNot Nothing Then
                Dim e As New RequestDataArgs(sSql, IsCustomQuery)
                PivotReport.CustomRequestDataHandler.Invoke(Me, e)
                If e.DataSource IsNot Nothing Then
                    Me.ReportTemplateControl.SetDataSource(e.DataSource)
                End If
            Else
                Me.ReportTemplateControl.OpenRecord(Id)
            End If
            If Not String.IsNullOrEmpty(LayoutStringXML) Then
                Me.ReportTemplateControl.RestoreLayout(LayoutStringXML)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The layout is cleared before loading so fields are populated fresh. A non-custom query runs
    ''' directly as a command with PivotReport.CommandTimeoutDefault, and no saved layout is
    ''' restored afterwards.
    ''' </summary>
    Private Sub ExecuteNewQuery()
        Try
            Me.ReportTemplateControl.RestoreLayout("")
            Me.ReportTemplateControl.AutoPopulateFields = True

            Dim sSql As String = mSysArgs.CoreApp.TokenManager.GetTextAfterTokenReplacement(SqlQueryString) 'Custom Query
            If IsCustomQuery AndAlso PivotReport.CustomRequestDataHandler IsNot Nothing Then
                Dim e As New RequestDataArgs(sSql, IsCustomQuery)
                PivotReport.CustomRequestDataHandler.Invoke(Me, e)
                If e.DataSource IsNot Nothing Then
                    Me.ReportTemplateControl.SetDataSource(e.DataSource)
                End If
            Else

                Dim Command As DbCommand = CType(mSysArgs, IDalvaVanbase).Db.GetSqlStringCommand(sSql)
                Command.CommandTimeout = PivotReport.CommandTimeoutDefault
                Me.ReportTemplateControl.SetDataSource(Core.Util.ExecuteDataTable(mSysArgs, Nothing, Command))
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region " User's View "
    Private Sub PivotControl_LayoutChanged(sender As Object, e As LayoutChangedEventArgs)
        Me.DirtyChanged()
    End Sub
#End Region

#Region " To be Added "


    Private Sub CmbAppUserId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles CmbAppUserId.KeyDown
        ' Delete empties the user combo, which AppUserId then reads as 0.
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            Me.CmbAppUserId.EditValue = Nothing
        End If
    End Sub

#End Region

#Region " UI Updates "
    ''' <summary>
    ''' Nesting counter for BeginUIUpdate and EndUIUpdate; updates count as suspended while it is
    ''' above zero. Example: Begin, Begin, End leaves 1, so still suspended. EndUIUpdate clamps at
    ''' 0, so extra calls cannot push it negative.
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
            Return mUIUpdateCount > 0
        End Get
    End Property
#End Region

#Region " Report Template Changed "

    ''' <summary>
    ''' Layout edits in the pivot control mark the form dirty, so the save buttons and the dirty
    ''' checks in the button handlers pick them up.
    ''' </summary>
    Private Sub ReportTemplateControl_LayoutChanged(sender As Object, e As LayoutChangedEventArgs) Handles ReportTemplateControl.LayoutChanged
        Me.DirtyChanged()
    End Sub
#End Region

    Private Sub BtnUserView_Click(sender As Object, e As EventArgs) Handles BtnUserView.Click
        Try
            ' The user must agree to save pending edits before the display form opens, so it shows
            ' the stored template. A refused or failed save cancels.
            If IsDirty Then
                If MessageBoxShow("This will save your changes first, continue?", "Save changes and continue?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) _
                    <> System.Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                If Not SaveRecord() Then
                    Exit Sub
                End If
            End If

            Dim objPivotReportingDisplayForm As New Torvovia.WinUI.PivotReportingDisplayForm(mSysArgs)


            ' Opens with the current key, which is 0 for a new record that was never saved.
            objPivotReportingDisplayForm.OpenForm(mKeyValue)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Private Sub BtnUpdateAllUsersLayouts_Click(sender As Object, e As EventArgs) Handles BtnUpdateAllUsersLayouts.Click
        ResetAllUsersLayoutForThisTemplate()
    End Sub
    Private Sub ResetAllUsersLayoutForThisTemplate()

        Dim result As IMethodResult
        Dim sMessage As String = "This will reset all user customizations to match the layout shown here" & vbNewLine & _
                              "Do you want to overwrite all user customizations for this template?"
        ' Only a master template (no master id, or 0) may push its layout to users; others get a
        ' notice.
        If (MasterTemplateId IsNot Nothing) AndAlso MasterTemplateId > 0 Then
            MessageBoxShow("This is not a master template, can only do this action from a master template", "Reset All User Layouts for this template.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        If MessageBoxShow(sMessage, "Reset All User Layouts for this template?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) _
            <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' The save comes after the user confirms the reset and before the reset runs, so users
        ' receive the layout shown here.
        If IsDirty Then
            If MessageBoxShow("This will save your changes first, continue?", "Save changes and continue?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) _
                <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            If Not SaveRecord() Then
                Exit Sub
            End If
        End If

        Try
            result = BusinessObject.ResetUserLayoutsForThisTemplate()
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                MessageBoxShowInfo("All user layouts have been updated successfully", "Reset All User Layouts for this template.")
            Else
                mSysArgs.ShowErr(Me, result)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbPivotReportingTemplateGroupId_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles CmbPivotReportingTemplateGroupId.ButtonClick
        ' Button 1 asks ObjectEvents for a message id and opens a new-group form with it, so
        ' evtSendMessage can select the created group. Button 2 opens the group list, and other
        ' buttons do nothing.
        Select Case e.Button.Index
            Case 1
                AddNewGroupMessageID = objObjectEvents.RequestMessageID
                With WelteLix.Generic.GetGenericEditForm(Me, New PivotReportingTemplateGroup(mSysArgs))
                    .OpenForm(0, Me, AddNewGroupMessageID)
                End With
            Case 2
                With WelteLix.Generic.GetGenericListForm(Me, New PivotReportingTemplateGroup(mSysArgs))
                    .OpenForm(False, 0)
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Holds the pending new-group request; evtSendMessage sets it back to 0 once answered.
    ''' </summary>
    Private Property AddNewGroupMessageID As Long

#Region " Connections "
    Private Sub ChkUseCurrentConnection_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUseCurrentConnection.CheckedChanged
        Try
            ' When the current connection is used, the alternative connection editor is disabled.
            SqlConnAlternativeConnectionString.Enabled = Not ChkUseCurrentConnection.Checked
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

End Class
