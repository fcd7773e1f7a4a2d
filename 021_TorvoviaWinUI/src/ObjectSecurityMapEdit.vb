Option Explicit On
Option Infer Off
Option Strict On

Imports System.Linq

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.sysArgs
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Reporting
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Mask
Imports System.Data.SqlClient

''' <summary>
''' The ObjectSecurityMap editing form.
''' </summary>
''' <remarks></remarks>
Public Class ObjectSecurityMapEdit
  Inherits BaseForms.BaseEditForm


#Region " Private Vars "
  Private mListSource As IFormListHelper
  Private mbFirstFocusSet As Boolean
  Private mKeyValue, mOldKeyValue As Object
  Private mnMessageID As Integer
  
  Private mObjectSecurityGroup As ObjectSecurityGroup
  Private mObjectSecurity As ObjectSecurity

  Private mdteCreatedDateTime As DateTime
  Private mwConcurTimeStamp As Byte()


  Private mObjectSecurityMessageId As Int64
  Private mObjectSecurityList As ObjectSecurityList

#End Region
  
#Region " Objects' Initial settings (Control EventHandlers, etc) "

  Private Sub ObjectSecurityMapEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
    Me.AddNew()
  End Sub

  Private Sub ObjectSecurityMapEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
    Try
      If Me.SaveRecord = False Then Exit Sub
      ' The form closes only after a successful save.
      If Me.SaveClosesForm = True Then Me.Close()
    Catch ex As Exception
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  Private Sub ObjectSecurityMapEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
    Try
      Me.Close()
    Catch ex As Exception
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub


  Private Sub ObjectSecurityMapEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
    ' The id must be convertible to Integer.
    cancel = Not Me.OpenRecord(CInt(id))
  End Sub

  Private Sub ObjectSecurityMapEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord
    Try
      cancel = Not Me.SaveRecord()
    Catch ex As Exception
      cancel = True
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  Private Sub ObjectSecurityMapEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      ' If the icon fails to load, the error is ignored and the default icon stays.
      Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(ObjectSecurityMap).Name), System.Drawing.Bitmap))
    Catch ex As Exception
    End Try
  End Sub


  Private Sub ObjectSecurityMapEdit_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    Try
      Me.FirstFocusSet(True)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub ObjectSecurityMapEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
    Try
      BaseTabsRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  Private Sub ObjectSecurityMapEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Try
      ' CanIMoveOn decides whether unsaved changes may be left. False keeps the form open.
      If CanIMoveOn() = False Then
        'If form has changes and user cancels closing the form, then keep the form open without cancel.
        FormClosingCancel = True
        e.Cancel = True
      Else
        e.Cancel = False
        BaseTabsClose()
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Intialize a new instance of ObjectSecurityMapEdit.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    Me.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon, Nothing)
  End Sub

  ''' <summary>
  ''' Initialize a new instance of ObjectSecurityMapEdit.
  ''' </summary>
  ''' <param name="sysArgs">The ISystemArguments to use.</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal sysArgs As ISystemArguments)
    Me.New(sysArgs, Nothing)
  End Sub

  ''' <summary>
  ''' Initialize a new instance of ObjectSecurityMapEdit.
  ''' </summary>
  ''' <param name="sysArgs">The ISystemArguments to use.</param>
  ''' <param name="listSource">The list form that called the _Edit form.
  ''' If it is a zalbeRex List form, then Me.MdiParent = listSource.MdiParent. 
  ''' I.E. Not child of ListSource.FormControl's parent.
  ''' </param>
  ''' <remarks></remarks>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
    InitializeComponent()
    Me.NewCommon(sysArgs, listSource)
  End Sub

  ''' <summary>
  ''' Initialize a new instance of ObjectSecurityMapEdit.
  ''' </summary>
  ''' <param name="businessObject">A ObjectSecurityMap object to use.</param>
  ''' <remarks>All search bars will be disabled, except Create New.
  ''' Use the focus bars and/or EditLinks to select the Parent(s) of this Form's 
  ''' record.</remarks>
  Public Sub New(ByVal businessObject As ObjectSecurityMap)
    Me.New(businessObject, Nothing)
  End Sub

  ''' <summary>
  ''' Initialize a new instance of ObjectSecurityMapEdit.
  ''' </summary>
  ''' <param name="businessObject">A ObjectSecurityMap object to use.</param>
  ''' <remarks>All search bars will be disabled, except Create New.
  ''' Use the focus bars and/or EditLinks to select the Parent(s) of this Form's 
  ''' record.</remarks>
  Public Sub New(ByVal businessObject As ObjectSecurityMap, ByVal listSource As IFormListHelper)
    InitializeComponent()
    ' This check runs before businessObject.SysArgs is read in NewCommon.
    If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

    Me.NewCommon(businessObject.SysArgs, listSource)
  End Sub

#Region " NewCommon "
  ''' <summary>
  ''' Common initialize routine for New overloads.
  ''' </summary>
  ''' <param name="sysArgs">ISystemArguments</param>
  ''' <remarks></remarks>
  Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
    If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

    'Set private and/or protected variables
    mSysArgs = sysArgs
    Me.objObjectEvents = sysArgs.ObjectEvents
    If Me.DataObject Is Nothing Then Me.DataObject = New ObjectSecurityMap(sysArgs)
    Me.rsLookupCtlObjectSecurityId.Init(New ObjectSecurity(mSysArgs))

    Me.DataBoundControlsInit()

    ' The form is registered here and removed in FormClosed.
    Application.Forms.Add(Me)

  End Sub
#End Region

  Private Sub ObjectSecurityMapEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    ' Assigning Nothing to a WithEvents field detaches its handlers, so object events no longer
    ' reach this closed form.
    Me.objObjectEvents = Nothing
    mListSource = Nothing
    mSysArgs = Nothing
    ' This pairs with the Application.Forms.Add in NewCommon.
    Application.Forms.Remove(Me)
  End Sub


#End Region

#Region " properties "

  ''' <summary>
  ''' ObjectSecurityMapEditIdChangedEventHandler
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  Public Delegate Sub IdChangedEventHandler(ByVal value As Object)

  ''' <summary>
  ''' IdChangedEvent
  ''' </summary>
  ''' <remarks></remarks>
  Public Event IdChanged As IdChangedEventHandler


  ''' <summary>
  ''' Gets or sets the ObjectSecurityMapEdit object
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <Browsable(False)> Public Property BusinessObject() As Torvovia.Core.ObjectSecurityMap
    Get
      If TypeOf Me.DataObject Is Torvovia.Core.ObjectSecurityMap Then
        Return CType(Me.DataObject, Torvovia.Core.ObjectSecurityMap)
      Else
        Return Nothing
      End If
    End Get
    Set(ByVal value As Torvovia.Core.ObjectSecurityMap)
      Me.DataObject = value
    End Set
  End Property


  ''' <summary>
  ''' Gets or sets MessageId used by other form's 
  ''' RequestMessageID and SendMessage to directly communicate.
  ''' </summary>
  ''' <value>Int32</value>
  ''' <returns></returns>
  <Browsable(False)> _
  Public Property MessageID() As Integer
    Get
      Return mnMessageID
    End Get
    Set(ByVal Value As Integer)
      mnMessageID = Value
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the _id.  
  ''' Setting the _id raises IdChanged when the value changes.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Overrides Public Property Id() As Object
    Get
      Return mKeyValue
    End Get
    Set(ByVal Value As Object)
      Dim blnFire As Boolean
      ' Object.Equals handles Nothing on either side. IdChanged fires only on a real change:
      ' setting 5 when the id is already 5 raises nothing.
      blnFire = Not Object.Equals(mKeyValue, Value)
      mKeyValue = Value

      If blnFire = True Then
        RaiseEvent IdChanged(Value)
      End If

    End Set
  End Property
#End Region

#Region " ObjectSecurityGroup ID and object"

  ''' <summary>
  ''' Gets or sets the ObjectSecurityGroupId.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ObjectSecurityGroupId() As Integer
    Get
      ' CInt of Nothing is 0, so an empty combo reads as group 0.
      Return CInt(Me.CmbObjectSecurityGroupId.EditValue)
    End Get
    Set(ByVal Value As Integer)
      Me.CmbObjectSecurityGroupId.EditValue = Value
    End Set
  End Property


  ''' <summary>ObjectSecurityGroup object of the selected row.</summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property ObjectSecurityGroup() As ObjectSecurityGroup
    Get
      If mObjectSecurityGroup Is Nothing Then
        mObjectSecurityGroup = New ObjectSecurityGroup(mSysArgs)
        mObjectSecurityGroup.AddNew()
      End If
      With mObjectSecurityGroup
        ' The cached record is reopened only when the combo's id differs from the cached one. An
        ' id of 0 resets it to a blank new record.
        If CInt(.ID) <> Me.ObjectSecurityGroupId Then
          If Me.ObjectSecurityGroupId = 0 Then
            .AddNew()
          Else
            Dim oResult As IMethodResult = .OpenRecord(Me.ObjectSecurityGroupId)
            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared on failure, so the next access retries the open instead of
              ' returning a stale record.
              mObjectSecurityGroup = Nothing
              Throw New ApplicationException("Unable to open ObjectSecurityGroup record. " & oResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return mObjectSecurityGroup
    End Get
  End Property

  Private Sub ObjectSecurityGroupControlLoad()
    Dim oldVal As Integer
    ' The selection is captured and restored around the reload only while an object-changed event
    ' is being handled. On the normal open path, SetUIData sets the value after the lists load.
    If Me.ObjectChangedEventProcessing = True Then oldVal = ObjectSecurityGroupId
    ControlLoadsModule.CmbObjectSecurityGroupIdLoad(mSysArgs, Me.CmbObjectSecurityGroupId, addItemIndex.None, Me.CreatedDateTime)
    If Me.ObjectChangedEventProcessing = True Then ObjectSecurityGroupId = oldVal
  End Sub

#End Region

#Region " ObjectSecurity ID and object"

  ''' <summary>Gets or sets the ObjectSecurity ID.</summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ObjectSecurityId() As Integer
    Get
      Try
        ' If the value cannot be converted, the empty Catch lets the Get fall through to the
        ' Integer default of 0, the same as no selection.
        Return CInt(Me.rsLookupCtlObjectSecurityId.Value)
      Catch
      End Try
    End Get
    Set(ByVal Value As Integer)
      Me.rsLookupCtlObjectSecurityId.Value = Value
    End Set
  End Property
  ''' <summary>ObjectSecurity object of the selected row.</summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property ObjectSecurity() As ObjectSecurity
    Get
      If mObjectSecurity Is Nothing Then
        mObjectSecurity = New ObjectSecurity(mSysArgs)
        mObjectSecurity.AddNew()
      End If
      With mObjectSecurity
        ' This has the same rule as ObjectSecurityGroup. It reopens only on an id change, and 0
        ' gives a blank new record.
        If CInt(.ID) <> Me.ObjectSecurityId Then
          If Me.ObjectSecurityId = 0 Then
            .AddNew()
          Else
            Dim oResult As IMethodResult = .OpenRecord(Me.ObjectSecurityId)
            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
              mObjectSecurity = Nothing
              Throw New ApplicationException("Unable to open ObjectSecurity record. " & oResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return mObjectSecurity
    End Get
  End Property

#End Region

  ''' <summary>Gets or sets the CreatedDateTime,
  ''' needed because the MinValue for a date in this DB is ''8/1/1855''.</summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property CreatedDateTime() As DateTime
    Get
      Return mdteCreatedDateTime
    End Get
    Set(ByVal Value As DateTime)
      mdteCreatedDateTime = Value
    End Set
  End Property

  ''' <summary>Gets or sets the ConcurTimeStamp.</summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ConcurTimeStamp() As [Byte]()
    Get
      Return mwConcurTimeStamp
    End Get
    Set(ByVal Value As [Byte]())
      mwConcurTimeStamp = Value
    End Set
  End Property

  ''' <summary>
  ''' Used in SaveRecord to reload the record with OldId before saving.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property OldId() As Object
    Get
      Return mOldKeyValue
    End Get
    Set(ByVal Value As Object)
      mOldKeyValue = Value
    End Set
  End Property


#Region " Form Methods "

  ''' <summary>
  ''' Open the form in edit mode with the specified Id, then show it.
  ''' </summary>
  ''' <param name="Id"></param>
  ''' <param name="owner">The form that called this method.</param>
  ''' <remarks></remarks>
  Public Sub OpenForm(ByVal Id As Integer, ByVal owner As Form)
    Me.LoadListControls()
    ' On failure the form is closed and disposed, so the caller must not use this instance
    ' afterwards.
    If Me.OpenRecord(Id) = False Then
      Me.Close()
      Me.Dispose()
      Exit Sub
    End If
    Me.Owner = owner
    Me.Show()

  End Sub

  ''' <summary>
  ''' Open the form in edit mode with the specified ID in a modal setting.
  ''' </summary>
  ''' <param name="id">Int32 value of the record to open.</param>
  ''' <remarks></remarks>
  Public Sub OpenForm(ByVal id As Integer)

    Me.OpenForm(id, New System.Collections.Generic.List(Of DefaultValue))

  End Sub

  ''' <summary>Open the form in edit mode with the specified ID in a modal setting.</summary>
  ''' <param name="id">Int32 value of the record to display.</param>
  ''' <remarks></remarks>
  Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As System.Collections.Generic.List(Of DefaultValue))
    ' The defaults are applied in OpenRecord only when id is 0.
    Me.DefaultValues = defaultValues
    If Me.OpenRecord(id) = False Then
      Me.Close()
      ObjectSecurityMapEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
      Me.Dispose()
      Exit Sub
    End If
    Me.BaseTabsRefresh()
    Me.Show()
  End Sub

  ''' <summary>
  ''' Add a new record.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overloads Sub AddNew()

    If Me.CanIMoveOn = False Then Exit Sub
    ' OpenRecord(0) starts a new record. Leaving the current one first goes through CanIMoveOn.
    If Me.OpenRecord(0) = False Then Exit Sub
    Me.DirtyReset()
    Me.FirstFocusSet(True)

  End Sub

  Public Overloads Function OpenRecord(ByVal value As Integer) As Boolean

    If Me.DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

    ' An id of 0 always means a new, unsaved record.
    If value = 0 Then
      '-----------------------------------------
      'New Record
      '-----------------------------------------
      Me.DataObject.AddNew()
      Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
    Else
      '-----------------------------------------
      'Existing Record
      '-----------------------------------------
      Dim oResult As IMethodResult = Me.BusinessObject.OpenRecord(value)
      If oResult.Result = IMethodResult.MethodResultStatus.Success Then
        Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
      Else
        Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
        mSysArgs.ShowErr(Me, oResult)
        Return False
      End If
    End If

    ' This has to be set before LoadListControls, because the group list load is passed
    ' CreatedDateTime.
    Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime


    Me.LoadListControls()
    Me.SetUIData()
    If Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
      ' Defaults are applied after SetUIData, so they override the blank values of a new record.
      ' They are also applied before DirtyReset, so they do not count as user changes.
      Me.ApplyDefaultValues(Me)
    End If
    Me.Id = value
    Me.OldId = value
    ' Setting the controls raises EditValueChanged, which marks the form dirty. Resetting here
    ' means a freshly opened record starts clean.
    Me.DirtyReset()
    ' Validation marks are shown immediately. The result is ignored, and the record opens even if
    ' it is invalid.
    Me.UIHasErrors()

    Return True

  End Function

  Public Overrides Function IsNew() As Boolean
    If Me.BusinessObject Is Nothing Then Return False
    Return Me.BusinessObject.IsNew
  End Function
#Region " Save Record "
  ''' <summary>
  ''' Save the UI data to the database.
  ''' </summary>
  ''' <returns>Returns True if save was successful.</returns>
  ''' <remarks></remarks>
  Public Overrides Function SaveRecord() As Boolean

    Dim oResult As IMethodResult = Me.FormIsValid()
    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
      mSysArgs.ShowErr(Me, oResult)
      Return False
    End If
    With Me.BusinessObject
      Dim blnNew As Boolean = .IsNew

      'If the record is not new, synchronize ConcurTimeStamp with the database before saving.
      'This doesn't need to be done in a transaction as the actual save does the concurrency check preventing multiple updates.
      If .IsNew = False Then
        ' The record is reread before saving, but GetUIData then writes back the ConcurTimeStamp
        ' this form has held since it loaded. So the concurrency check in SaveRecord compares
        ' against the version the user started editing, not the one just reread.
        oResult = .OpenRecord(Me.OldId)
        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
          mSysArgs.ShowErr(Me, oResult)
          Return False
        End If
      End If

      ' This must come after the reread above. Otherwise the reread would overwrite the user's
      ' edits in the business object.
      Me.GetUIData()
      ' When nothing differs, no save is attempted. The method still resets dirtiness, sends the
      ' MessageID notification and returns True.
      If .HasChanges Then
        oResult = .SaveRecord()
        Select Case oResult.Result
          Case IMethodResult.MethodResultStatus.Cancel
            mSysArgs.ShowErr(Me, oResult)
            Return False

          Case IMethodResult.MethodResultStatus.ConcurrencyError
            'Message does not always fit on the messagebox, putting in it's own control fixes that problem.
            'Ask the form to be reopened
            Dim dr As System.Windows.Forms.DialogResult = Me.MessageBoxShow(oResult.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If dr = Windows.Forms.DialogResult.OK Then
              ' A separate form loads the current database row for the same Id. This form stays
              ' open with the user's values.
              Dim frmAsk As New ObjectSecurityMapEdit(mSysArgs)
              frmAsk.OpenForm(CInt(Me.Id))
              frmAsk.Text = "Re-opened: " & frmAsk.Text
            End If
            Return False

          Case IMethodResult.MethodResultStatus.Success
            'No reaction necessary.

          Case Else
            Me.MessageBoxShowErr(oResult)
            Return False
        End Select

        Me.SavingParentRecord = True
        Me.Id = .ID
        ' The next SaveRecord reopens by OldId. For a new record this changes it from 0 to the id
        ' the save assigned.
        Me.OldId = CInt(Me.Id)
        Me.ConcurTimeStamp = .ConcurTimeStamp
        Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
        Me.SavingParentRecord = False
      End If

      If Me.ShowBaseTabControl Then
      End If

      Me.DirtyReset()

    End With

    If mnMessageID <> 0 Then
      If Me.BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
        Me.BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString)
      End If
    End If

    Return True

  End Function
#End Region


  ''' <summary>
  ''' Sets focus to the form's first control
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub FirstFocusSet(ByVal override As Boolean)
    Try
      ' With override True, focus is set again even if it was already set once.
      If mbFirstFocusSet = False Or override = True Then
        mbFirstFocusSet = True
        CmbObjectSecurityGroupId.Focus()
      End If
    Catch ex As Exception
    End Try
  End Sub
#Region " Control Events "

#Region "Error and DirtyChanged handlers"
  ''' <summary>Check the data in UI for errors.</summary>
  ''' <returns>A result that is not Success if errors were found.</returns>
  ''' <remarks></remarks>
  Public Function UIHasErrors() As IMethodResult

    ErrorsClear()
    If Me.BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Business Object not set.")
    ' This has a side effect: every validation copies the control values into the business object.
    Me.GetUIData()
    Dim lst As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord
    AddErrorsToUI(lst)
    ' Success is returned only when ValidateRecord reports no entries. Otherwise the result
    ' carries the full list.
    If lst.Count > 0 Then Return New MethodResult(lst)
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

  End Function

  Private Sub CmbObjectSecurityGroupId_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbObjectSecurityGroupId.EditValueChanged
    Try
      ' This skips dirty marking while an object-changed event reloads the list and restores the
      ' selection, so an outside change does not look like a user edit.
      If Me.ObjectChangedEventProcessing = True Then Exit Sub
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  Private Sub CmbObjectSecurityGroupId_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbObjectSecurityGroupId.Validated
    UIHasErrors()
  End Sub


  Private Sub rsLookupCtlObjectSecurityId_Changed(ByVal sender As System.Object, ByVal editValue As Object) Handles rsLookupCtlObjectSecurityId.Changed
    Me.DirtyChanged()
  End Sub

  ''' <summary>Forwards the rsLookupCtrl's lookup button click to the ObjectSecurityList in the Lookup mode.</summary>
  ''' <param name="searchText">Current text in the lookup control.</param>
  ''' <remarks></remarks>
  Private Sub rsLookupCtlObjectSecurityId_LookupClick(ByVal sender As System.Object, ByVal searchText As String) Handles rsLookupCtlObjectSecurityId.LookupClick
    Try
      If Not mObjectSecurityList Is Nothing Then
        mObjectSecurityList.Close()
      End If
      ' Any previous selection list is closed, so only one lookup is pending. A fresh message id
      ' ties the list's reply to this request in evtSendMessage.
      Me.mObjectSecurityMessageId = Me.objObjectEvents.RequestMessageID
      Dim fList As New ObjectSecurityList(mSysArgs)
      With fList
        .SelectMessageId = mObjectSecurityMessageId
        .Mode = Application.ListFormMode.SelectMode
        .RememberSizeKeySet(Me.Name, CType(sender, Control))
        .OpenForm()
        If .RememberSizeKeyHasValues = False Then
          ' The list is centred over this form only when no remembered size exists. For example,
          ' Left 100, Width 787 and list width 500 give 100 + 143.5 = 243.5, which CInt rounds to
          ' 244 (halves go to even).
          .Left = CInt(Me.Left + ((Me.Width - .Width) / 2))
          .Top = CInt(Me.Top + ((Me.Height - .Height) / 2))
        End If
        Dim obFilter As ObjectSecurityListControl = .ObjectSecurityListControl1
        obFilter.AutoRefreshOnFilterChanged = False
        obFilter.AutoRefreshOnFilterChanged = True
        obFilter.RefreshData()
      End With

      Me.mObjectSecurityList = fList
    Catch ex As Exception
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  Private Sub rsLookupCtlObjectSecurityId_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rsLookupCtlObjectSecurityId.Validated
    UIHasErrors()
  End Sub

#End Region

#Region "Tab code"

  Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
    Try
      Me.BaseTabsRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  Private Sub BaseTabsRefresh()
    If Me.ShowBaseTabControl = True Then
      Dim s As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
    End If


  End Sub
  Private Sub BaseTabsClose()
    'called by formclosing
  End Sub


#End Region

#End Region

#End Region

#Region "objObjectEvents Event Handler"

  Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
    Try
      ' The flag stays set for the whole handler. Finally clears it even on the early Exit Sub
      ' paths below.
      Me.ObjectChangedEventProcessing = True
      Select Case ObjectType
        Case "ObjectSecurityMap"
          Select Case Action
            Case IObjectEvents.zalbeRexAction.NotifyOnDelete
              'If the current record is deleted, exit this form.
              If TypeOf Values Is System.Collections.IList Then
                For Each item As Integer In CType(Values, System.Collections.Generic.List(Of Integer))
                  If mKeyValue.Equals(item) = True Then
                    Me.Close()
                    ' The Finally block still runs, so the processing flag is cleared.
                    Exit Sub
                  End If
                Next
              Else
                Dim idVal As Integer = CInt(Values)
                If mKeyValue.Equals(idVal) = True Then
                  Me.Close()
                  Exit Sub
                End If
              End If

            Case IObjectEvents.zalbeRexAction.NotifyOnClose
              Me.Close()
          End Select


        ' A group was changed elsewhere, so the combo is reloaded while keeping the current
        ' selection.
        Case "ObjectSecurityGroup"
          Me.ObjectSecurityGroupControlLoad()


      End Select
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    Finally
      Me.ObjectChangedEventProcessing = False
    End Try
  End Sub
#End Region

#Region "Get ObjectSecurity Form ID"


  Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    Try
      ' Only the reply to the pending request is accepted. The id is cleared to 0, so a repeated
      ' message does not change the selection again.
      If Me.mObjectSecurityMessageId = MessageId Then
        Me.mObjectSecurityMessageId = 0L
        Me.ObjectSecurityId = CInt(Message)
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
    End Try
  End Sub

#End Region

#Region "Non-Base methods"

#Region "FirstFocusSet"
  ''' <summary>Sets the focus to the first control on the form</summary>
  ''' <remarks></remarks>
  Private Sub FirstFocusSet()
    Me.FirstFocusSet(False)
  End Sub
#End Region

#Region " FormIsValid "
  Private Function FormIsValid() As IMethodResult
    If Me.BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Business Object not set.")
    Return Me.UIHasErrors()
  End Function
#End Region

#Region " UI Methods "

  Private Sub GetUIData()
    With Me.BusinessObject
      .ObjectSecurityGroupId = Me.ObjectSecurityGroupId
      .ObjectSecurityId = Me.ObjectSecurityId
      .PropertyName = Me.PropertyName
      'The values below are set when the record is loaded and saved, but not modified by the UI.
      .ConcurTimeStamp = Me.ConcurTimeStamp
    End With
  End Sub

  Private Sub SetUIData()
    With Me.BusinessObject
      Me.ObjectSecurityGroupId = .ObjectSecurityGroupId
      Me.ObjectSecurityId = .ObjectSecurityId
      Me.PropertyName = .PropertyName
      Me.CreatedDateTime = .CreatedDateTime
      Me.ConcurTimeStamp = .ConcurTimeStamp
    End With
  End Sub
#End Region

#Region "Bind UI to DataObject "

  Private Sub DataBoundControlsInit()
    Me.AddDataBoundControl(CmbObjectSecurityGroupId, "ObjectSecurityGroupId")

    Me.AddDataBoundControl(rsLookupCtlObjectSecurityId, "ObjectSecurityId")

    Me.AddDataBoundControl(CmbPropertyName, "PropertyName")


  End Sub
  <Browsable(False)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property PropertyName() As String
    Get
      Try
        Return CStr(Me.CmbPropertyName.EditValue)
      Catch
        Return ""
      End Try
    End Get
    Set(ByVal Value As String)
      ' Nothing and the empty string both map to "", which selects the "[ None ]" row.
      If String.IsNullOrEmpty(Value) Then
        Me.CmbPropertyName.EditValue = ""
      Else

        Me.CmbPropertyName.EditValue = Value
      End If
    End Set
  End Property

#End Region

#Region " Control Load Routines "

  Public Sub LoadListControls()
    Me.ObjectSecurityGroupControlLoad()

    Me.CmbPropertyNameLoad()
    ' A freshly loaded list starts on "[ None ]". SetUIData later sets the record's value.
    Me.PropertyName = ""

  End Sub

#Region " CmbPropertyName "

  Private Function CmbPropertyNameDataSourceGet() As DataTable

    Dim dt As New DataTable("dtPropertyName")

    Dim col As DataColumn = New DataColumn("ID", Type.GetType("System.String"))
    dt.Columns.Add(col)

    col = New DataColumn("Display Text", Type.GetType("System.String"))
    dt.Columns.Add(col)

    Dim row As DataRow

    row = dt.NewRow
    ' The ID column is what is saved as PropertyName. An empty value means neither Disabled nor
    ' Hidden. The display text is only shown in the list.
    row(0) = ""
    row(1) = "[ None ]"
    dt.Rows.Add(row)


    row = dt.NewRow
    row(0) = "Disabled"
    row(1) = "Disabled"
    dt.Rows.Add(row)
    row = dt.NewRow
    row(0) = "Hidden"
    row(1) = "Hidden"
    dt.Rows.Add(row)

    Return dt
  End Function

  Private Sub CmbPropertyNameLoad()
    Dim val As DataTable = Me.CmbPropertyNameDataSourceGet
    With Me.CmbPropertyName.Properties
      .DataSource = val
      .DisplayMember = val.Columns(1).ColumnName
      .ValueMember = val.Columns(0).ColumnName
      .Columns.Clear()
      ' Only the display column is listed, with no header.
      .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(val.Columns(.DisplayMember).ColumnName))
      .ShowHeader = False
      .BestFit()
    End With
  End Sub

  Private Sub CmbPropertyName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbPropertyName.EditValueChanged
    Try
      Me.DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  Private Sub CmbPropertyName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbPropertyName.Validated
    Me.UIHasErrors()

  End Sub


#End Region

#End Region


#End Region

End Class
