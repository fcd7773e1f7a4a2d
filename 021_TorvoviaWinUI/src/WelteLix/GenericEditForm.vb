' Hosts an edit dialog for a single record of an IRGDataObject, with its fields laid out on a
' GenericSurface and its child collections shown as grid or checked-list tabs. InitDataObject must
' run first: it builds the surface and the dependant tabs, and OpenForm then loads an existing
' record or starts a new one. Edits raise events that set a shared dirty flag, which enables the
' save buttons. RecordSave writes the parent record through the data object before saving any
' dependant controls, because they need the parent's Id. Closing is routed through CanIMoveOn, so
' unsaved changes prompt before handlers are removed and the surface is released.
Imports DevExpress.XtraTab
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports Torvovia.Interfaces

Namespace WelteLix
Public Class GenericEditForm : Inherits BaseForms.BaseForm

    ''' <summary>
    ''' Data object bound by InitDataObject; every load, save and AddNew goes through it, so it must
    ''' be set before OpenForm or RecordSave is called.
    ''' </summary>
    Private DataObject As Torvovia.Interfaces.WelteLix.IRGDataObject


    ''' <summary>
    ''' Created in InitDataObject and set to Nothing in FormClosing; methods that touch it before
    ''' init or after close will fail.
    ''' </summary>
    Private WithEvents GricSurface As GenericSurface

    Public mszConnectString As String
    Public mnMessageId As Integer
    Private mszApplicationName As String
    Private mGrowerSupply As StatusBarPanel
    Private mKPIN As StatusBarPanel
    Private mbToolBarVisible As Boolean = False

    ''' <summary>
    ''' Dirty flag read by CanIMoveOn; it is set only through DirtyChanged and cleared by
    ''' DirtyReset, which also toggle the save buttons.
    ''' </summary>
    Dim mbIsDirty As Boolean
    Private _enabled As Boolean = True
    Public SavingRecord As Boolean
    ''' <summary>
    ''' Filled by AddDefaultPropertyValue and pushed onto the surface whenever a new record is
    ''' started.
    ''' </summary>
    Public DefaultPropertyValues As New List(Of Torvovia.Interfaces.WelteLix.PropertyControl)
    ''' <summary>
    ''' Empty unless the parent-form overload of InitDataObject set it to the data object's type
    ''' name; it makes the remembered window size specific to each data object type.
    ''' </summary>
    Private SettingsPrefix As String = String.Empty

    ''' <summary>
    ''' Child collections reported by the data object; each one gets its own tab and control, and
    ''' they are saved after the parent record.
    ''' </summary>
    Private Dependants As New List(Of Torvovia.Interfaces.WelteLix.BusinessObjectDependant)

    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.mSysArgs = sysArgs
        ' Pressing Enter triggers BtnSaveClose, so the record is saved and the form may close.
        AcceptButton = BtnSaveClose
    End Sub

    Public Overrides Function RememberSizeKeyName() As String
        ' For example, a data object class named Invoice yields the form's full type name followed
        ' by "_Invoice", so each bound type keeps its own stored size.
        If String.IsNullOrEmpty(SettingsPrefix) = False Then
            Return String.Format("{0}_{1}", Me.GetType.ToString, SettingsPrefix)
        Else
            Return Me.GetType.ToString
        End If
    End Function

    Public ReadOnly Property SysArgs() As Torvovia.Interfaces.ISystemArguments
        Get
            Return mSysArgs
        End Get
    End Property
    Public Overridable Sub frmEdit_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged

        ' A disabled form hides both save buttons, so nothing can be saved from a read-only view.
        Me.BtnSaveClose.Visible = Me.Enabled
        Me.BtnSaveNew.Visible = Me.Enabled

        If Me.Enabled = False Then
            ' Disabling the form also disables editable child controls one by one through
            ' DisableControls.
            DisableControls(Me)
        End If
    End Sub

    ''' <summary>
    ''' Record the default values of the control when the record is new.
    ''' </summary>
    ''' <param name="propertyName">The name of the property to set.</param>
    ''' <param name="value">The value to which the control is to be set when the record is new.</param>
    ''' <remarks></remarks>
    Public Sub AddDefaultPropertyValue(ByVal propertyName As String, ByVal value As Object)
        ' GricSurface is only created by InitDataObject, so this must be called after it.
        Dim fieldDefinition As Torvovia.Interfaces.WelteLix.ControlProperties = GricSurface.GetControlProperty(propertyName)
        If fieldDefinition Is Nothing Then
            Throw New ArgumentException(String.Format("Unable to find control property item for property name = [{0}].", propertyName))
        End If
        ' The default is stored on the control definition and also recorded in
        ' DefaultPropertyValues, which GenericListControlFilterPropertiesApply reapplies each time
        ' a new record is started.
        fieldDefinition.InitialValue = value
        DefaultPropertyValues.Add(New Torvovia.Interfaces.WelteLix.PropertyControl(propertyName, fieldDefinition.Control, value))
    End Sub


    Public Property ToolBarVisible() As Boolean
        Get
            Return (mbToolBarVisible)
        End Get
        Set(ByVal Value As Boolean)
            mbToolBarVisible = Value
        End Set
    End Property

    <Obsolete()>
    Public Property ApplicationName() As String
        Get
            Return (mszApplicationName)
        End Get
        Set(ByVal Value As String)
            mszApplicationName = Value
        End Set
    End Property


    Public Property IsDirty() As Boolean
        Get
            Return (mbIsDirty)
        End Get
        Set(ByVal Value As Boolean)
            mbIsDirty = Value
        End Set
    End Property

    Public Sub InitDataObject(ByVal datObject As Torvovia.Interfaces.WelteLix.IRGDataObject, ByVal parentForm As Form)
        ' Only this overload sets SettingsPrefix, so only forms initialised with a parent form
        ' store their size per data object type.
        SettingsPrefix = datObject.GetType().Name
        DataObject = datObject
        ' Dependants must be captured before the surface is built, because
        ' GricSurface_ControlsAdded sizes the form differently when any exist.
        Dependants = datObject.GetUIDependants

        GricSurface = New GenericSurface()
        GricSurface.Init(PnlGeneric, datObject, Torvovia.Interfaces.WelteLix.IRGDataObject.PropertyGroupIndex.Primary, parentForm)
        ' The assembly of the parent form's type is used to resolve the visual controls for the
        ' dependant tabs.
        InitCommon(datObject, Reflection.Assembly.GetAssembly(parentForm.GetType()))

    End Sub

    Public Sub InitDataObject(ByVal datObject As Torvovia.Interfaces.WelteLix.IRGDataObject, ByVal visualAsm As Reflection.Assembly)
        DataObject = datObject
        Dependants = datObject.GetUIDependants

        GricSurface = New GenericSurface()
        GricSurface.Init(PnlGeneric, datObject, Torvovia.Interfaces.WelteLix.IRGDataObject.PropertyGroupIndex.Primary, visualAsm)
        InitCommon(datObject, visualAsm)
    End Sub

    Private Sub InitCommon(ByVal datObject As Torvovia.Interfaces.WelteLix.IRGDataObject, ByVal visualAsm As Reflection.Assembly)
        AddDependantControls(datObject, visualAsm)
    End Sub

    Public Overridable Sub ErrorsClear()
        Me.ErrProvider1.Clear()
        ' Clears errors on every surface control, including lookup controls, which keep their own
        ' error state apart from ErrProvider1.
        For Each prop In GricSurface.ControlProperties
            SetControlError(prop.Control, String.Empty)
        Next
    End Sub

    Private Sub GricSurface_ControlValidated(ByVal sender As Object, ByVal e As EventArgs) Handles GricSurface.ControlValidated
        Try
            ' Leaving any one control revalidates every control on the surface, so errors that
            ' depend on other fields are refreshed too.
            RunValidation()
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

    Private Sub SetControlError(ByVal ctrl As Object, ByVal errMsg As String)

        ' Lookup controls show their own error; an empty message clears it instead of setting a
        ' blank error.
        If TypeOf ctrl Is rsLookupControl Then
            Dim lookupCtrl As rsLookupControl = CType(ctrl, rsLookupControl)
            If errMsg.Length = 0 Then
                lookupCtrl.ClearError()
            Else
                lookupCtrl.SetError(errMsg)
            End If
            lookupCtrl = Nothing

        ElseIf ctrl IsNot Nothing AndAlso TypeOf ctrl Is Control Then

            ErrProvider1.SetError(CType(ctrl, Control), errMsg)

        End If

    End Sub


    ''' <summary>
    ''' Run the validation for each control on the surface.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunValidation()
        ' Each control's error is recomputed from scratch; an empty message clears any earlier
        ' error on that control.
        For Each prop In GricSurface.ControlProperties
            Dim errMessage As String = String.Empty
            Select Case prop.ValidationMethod
                Case Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.RequiredField
                    Dim ctrlValue As Object = GricSurface.GetControlValue(prop.Control)
                    ' IgnoreValue is treated as "no entry"; for example, if IgnoreValue is 0 and
                    ' the control holds 0, the field is reported as required.
                    If ctrlValue Is Nothing OrElse ctrlValue.Equals(prop.IgnoreValue) Then
                        errMessage = String.Format("{0} is required", prop.Caption)
                    End If
                    SetControlError(prop.Control, errMessage)
                Case Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Range
                    ' Lookup controls and non-controls are skipped by range checks, leaving
                    ' errMessage empty, so any error on them is cleared.
                    If Not TypeOf (prop.Control) Is rsLookupControl AndAlso TypeOf prop.Control Is Control Then
                        Dim value As Object = GricSurface.GetControlValue(CType(prop.Control, Control))
                        If value Is Nothing Then
                            errMessage = String.Format("{0} is required", prop.Caption)
                        ElseIf IsNumeric(value) Then
                            ' For example, with MinValue 1 and MaxValue 10, a value of 12 fails
                            ' with "outside the acceptable range of 1 and 10"; both bounds are
                            ' inclusive.
                            Dim valueDbl As Double = CType(value, Double)
                            Dim minValue As Double = CType(prop.MinValue, Double)
                            Dim maxValue As Double = CType(prop.MaxValue, Double)
                            If valueDbl < minValue Or valueDbl > maxValue Then
                                errMessage = String.Format("{0} is outside the acceptable range of {1} and {2}", prop.Caption, minValue, maxValue)
                            End If
                        ElseIf IsDate(value) Then
                            Dim valueDat As Date = CType(value, Date)
                            Dim minDate As Date = CType(prop.MinValue, Date)
                            Dim maxDate As Date = CType(prop.MaxValue, Date)
                            If valueDat < minDate Or valueDat > maxDate Then
                                errMessage = String.Format("{0} is outside the acceptable range of {1} and {2}", prop.Caption, minDate.ToString, maxDate.ToString)
                            End If
                        Else
                            ' Values that are neither numeric nor dates cannot be range-checked
                            ' and always get this error.
                            errMessage = String.Format("{0}: Validation range not recognised.", prop.Caption)
                        End If
                    End If
                    SetControlError(prop.Control, errMessage)
                Case Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.None
                    'no-op
                Case Else
                    ' Unrecognised validation methods put an error on the control rather than
                    ' passing silently.
                    SetControlError(prop.Control, String.Format("Validation Method Index of {0} is not recognised.", prop.ValidationMethod))
            End Select
        Next
    End Sub

    Private Sub AddDependantControls(ByVal datObject As Torvovia.Interfaces.WelteLix.IRGDataObject,
                                     ByVal visualAsm As System.Reflection.Assembly)

        ' Each dependant gets its own tab named after its data object's type and captioned with
        ' ClassNameAsWords. A failure is shown and the loop moves on to the next dependant, so one
        ' bad dependant does not stop the others.
        For Each businessDependant In Me.Dependants
            Try
                Dim tabPage = Me.AddTabPage(String.Format("TabPage{0}", businessDependant.DataObject.GetType().Name), businessDependant.DataObject.ClassNameAsWords)
                Select Case businessDependant.ListControlType
                    Case Torvovia.Interfaces.WelteLix.BusinessObjectDependant.ListControlTypeIndex.GenericListControl
                        Dim newListControl = New Torvovia.WinUI.WelteLix.GenericListControl()
                        With newListControl
                            .Init(visualAsm, businessDependant.DataObject)
                            ' The embedded grid hides its surrounding panels and shows only the
                            ' grid, and it is editable only when the dependant allows it.
                            .LeftPanelVisible = False
                            .TopPanelVisible = False
                            .BottomPanelVisible = False
                            .GroupByPanelVisible = False

                            If businessDependant.ListControlEditable Then
                                .GridEditable = True
                            End If
                        End With


                        tabPage.Controls.Add(newListControl)
                        newListControl.Dock = DockStyle.Fill
                        businessDependant.Control = newListControl
                        ' Row edits in the grid mark the parent form dirty; RemoveHandlers
                        ' detaches this on close.
                        AddHandler newListControl.GridViewRowUpdated, AddressOf Me.GridViewRowUpdated
                    Case Torvovia.Interfaces.WelteLix.BusinessObjectDependant.ListControlTypeIndex.GenericCheckedListControl

                        Dim newChkList = New GenericCheckedListControl()
                        ' The checked list links the child data object to the parent through the
                        ' parent and child property names.
                        newChkList.Init(businessDependant.DataObject, businessDependant.ParentPropertyName, businessDependant.ChildPropertyName)
                        newChkList.InitListDataObject(businessDependant.ListDataObject, Nothing)

                        tabPage.Controls.Add(newChkList)
                        newChkList.Dock = DockStyle.Fill
                        businessDependant.Control = newChkList
                        ' Checking or unchecking items marks the parent form dirty; RemoveHandlers
                        ' detaches this on close.
                        AddHandler newChkList.SelectedValueChanged, AddressOf GenericCheckedListControl_SelectedValueChanged

                End Select

            Catch ex As Exception
                ShowErr(ex)
            End Try

        Next

        ' With dependants present, saving must keep the form open so child rows can be edited
        ' against the saved parent; this also relabels the buttons to Save and Close.
        If Dependants.Count > 0 Then
            SaveClosesForm = False
        End If
    End Sub

    Private Sub GenericCheckedListControl_SelectedValueChanged(sender As Object, e As EventArgs)
        Me.DirtyChanged()
    End Sub




    Public Overridable Sub OpenForm(ByVal Value As Object, ByRef MyOwnerForm As Form, Optional ByVal nMessageID As Integer = 0)
        ' A non-zero message id makes RecordSave broadcast the saved Id through objObjectEvents.
        mnMessageId = nMessageID
        Dim newRecord As Boolean
        ' Nothing or an Integer 0 starts a new record, while any other value, such as 42 or a
        ' non-integer key, is opened as an existing record.
        If Value Is Nothing Then
            newRecord = True
        ElseIf TypeOf Value Is Integer Then
            newRecord = (Torvovia.Core.Data.ObjToInt32(Value) = 0)
        End If

        If newRecord Then
            Me.AddNew()

            ' Defaults are applied to the surface before validation, so required fields that have
            ' defaults do not show errors.
            GenericListControlFilterPropertiesApply()

            RunValidation()
        Else
            ' If the record cannot be opened, the form is closed and disposed without ever being
            ' shown.
            If Not Me.OpenRecord(Value) Then
                Me.Close()
                Me.Dispose()
                Exit Sub
            End If
            RunValidation()
        End If

        Me.Owner = MyOwnerForm
        Show()

        GricSurface.DoAnchorRights()


        ' DoEvents lets pending change events from loading and showing run before DirtyReset, so
        ' they do not leave the form marked dirty.
        System.Windows.Forms.Application.DoEvents()

        DirtyReset()

    End Sub

    ''' <summary>
    ''' Open the record for the provided value.
    ''' </summary>
    ''' <param name="Value">The value to open the record for.</param>
    ''' <returns>True if able to open the record successfully, false otherwise.</returns>
    ''' <remarks></remarks>
    Public Function OpenRecord(Value As Object) As Boolean
        Dim errMessage As String = String.Empty
        Dim methRes As IMethodResult
        With DataObject
            methRes = .OpenRecord(Value)
            ' On failure the data object's error is shown and the surface is left as it was.
            If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Me.SysArgs.ShowErr(Me, methRes.ErrorMessage)
                Return False
            End If
            GricSurface.LoadControlValues(.GetUISchema(Torvovia.Interfaces.WelteLix.IRGDataObject.PropertyGroupIndex.Primary))
            Me.Text = String.Format("{0}: {1}", DataObject.ClassNameAsWords, .UniqueDescription)
            ' Id and IsNew are what RecordSave later uses to decide between reopening this record
            ' and adding a new one.
            Id = Value
            IsNew = False

            ' Child grids are filtered to this record's key and checked lists are refreshed for
            ' the form's Id.
            DependantControlsRefresh(Value)

            GricSurface.FocusFirstEditControl()

            DirtyReset()
            Return True
        End With
    End Function

    Public Overridable Function RecordSave() As Boolean
        Dim errMessage As String = String.Empty

        With DataObject
            Try
                IsSaving = True

                ' For an existing record the data object is reopened by Id first, so surface
                ' values are applied on top of the stored record rather than on top of stale
                ' state.
                If IsNew Then
                    .AddNew()
                Else
                    Dim methRes As IMethodResult = .OpenRecord(Id)
                    If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Me.SysArgs.ShowErr(Me, methRes.ErrorMessage)
                        Return False
                    End If
                End If

                ' Surface values are copied into the data object; a failure to populate stops the
                ' save with that error message.
                If .PopulateRecordValues(Me.GricSurface.GetPropertyControlValues, errMessage) = False Then
                    Me.SysArgs.ShowErr(Me, errMessage)
                    Return False
                End If

                Dim methodRes As IMethodResult = .SaveRecord
                If methodRes.Result <> IMethodResult.MethodResultStatus.Success Then
                    Me.SysArgs.ShowErr(Me, methodRes.ErrorMessage)
                    Return False
                End If

                ' The Id is taken from the data object after saving, so a new record gets its
                ' generated key before the dependants are saved against it.
                Me.Id = .Id
                IsNew = False

                'Checked List Controls must be saved after the parent record has been saved
                For Each depend In Me.Dependants
                    If TypeOf depend.Control Is GenericCheckedListControl Then
                        Dim chkControl = CType(depend.Control, GenericCheckedListControl)
                        ' Only checked lists that are initialised and changed are saved; each one
                        ' links its selections to the parent Id.
                        If chkControl.DataObjectInitialised AndAlso chkControl.IsDirty Then
                            If Not chkControl.SaveData(Me.Id, errMessage) Then
                                Me.SysArgs.ShowErr(Me, errMessage)
                                Return False
                            End If
                        End If
                        chkControl = Nothing
                    ElseIf TypeOf depend.Control Is GenericListControl Then
                        Dim listCtrl = CType(depend.Control, GenericListControl)
                        ' Grids are saved only when editable and changed; the first failure stops
                        ' the save, but the parent record stays saved.
                        If listCtrl.GridEditable AndAlso listCtrl.HasChanges Then
                            If listCtrl.SaveGrid(errMessage) = False Then
                                Me.SysArgs.ShowErr(Me, errMessage)
                                Return False
                            End If
                        End If
                        listCtrl = Nothing
                    End If
                Next

                ' When the form stays open, dependant tabs are reloaded for the saved Id, and the
                ' timestamp control is refreshed from the data object so a later save carries the
                ' current value.
                If SaveClosesForm = False Then
                    DependantControlsRefresh(Me.Id)
                    'Temporarily used when the record has invoice details added and the master invoice time stamp must be updated.
                    If .TimeStampFieldName.Length > 0 Then
                        GricSurface.SetControlValue(.TimeStampFieldName, .GetPropertyValue(.TimeStampFieldName))
                    End If
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' IsSaving is cleared on every path, including the early returns and exceptions.
                IsSaving = False
            End Try
        End With

        ' Dirty state is cleared only after a fully successful save, so a failed save keeps the
        ' buttons enabled.
        DirtyReset()

        If mnMessageId <> 0 Then
            objObjectEvents.SendMessage(mnMessageId, Id)
        End If
        Return True
    End Function

    Private Sub GridViewRowUpdated(ByVal sender As Object, ByVal e As RowObjectEventArgs)
        Me.DirtyChanged()
    End Sub


    Public Overridable Sub GenericListControlFilterPropertiesApply()
        ' Each default is applied on its own, and a failure on one is ignored so the rest still
        ' apply.
        For Each valDef In DefaultPropertyValues
            Try
                GricSurface.SetControlValue(valDef.PropertyName, valDef.Value)
            Catch ex As Exception

            End Try
        Next
    End Sub

    Public Sub AfterDefaultPropertyValuesSet()
        ' Hands this form to the data object so it can act on the surface after the defaults are
        ' in place.
        DataObject.AfterDefaultPropertyValuesSet(Me)
    End Sub

    Public Overrides Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object)
        If GricSurface Is Nothing Then Throw New ApplicationException("Generic Surface not set.")

        GricSurface.SetControlValue(propertyName, value)
    End Sub

    ''' <summary>
    ''' Refreshes the columns information availalbe as dependants in the surface cotnrols.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshDependantControlDataSources()
        If GricSurface Is Nothing Then Throw New ApplicationException("Generic Surface Not set.")

        GricSurface.RefreshDependantControlDataSources()
    End Sub

    Private Sub GricSurface_ControlEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GricSurface.ControlEditValueChanged
        DirtyChanged()
    End Sub


    Protected Overrides Sub OnClosing(e As CancelEventArgs)

        ' The base OnClosing, which raises the Closing event and so RemoveHandlers, runs only when
        ' CanIMoveOn allows the close.
        e.Cancel = Not CanIMoveOn()
        If Not e.Cancel Then MyBase.OnClosing(e)

    End Sub


    Private Sub SeasonCropLabResultImportMethodEdit_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        ' Releases the object events reference once the form has closed; RecordSave uses it to
        ' broadcast saves.
        objObjectEvents = Nothing
    End Sub
    Private Sub GricSurface_ControlsAdded(ByVal height As Integer, ByVal width As Integer) Handles GricSurface.ControlsAdded
        Try
            ' The surface reports the size it needs; the width is never less than the form's
            ' minimum width.
            If width < MinimumSize.Width Then
                width = MinimumSize.Width
            End If
            Dim myHeight As Integer
            Dim extraHeight As Integer
            ' With dependants, the tab control sits 12 pixels below the surface and adds a fixed
            ' 241 pixels of height.
            If Dependants.Count > 0 Then
                With TabCtrlGeneric
                    .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .Top = 12 + height
                    .Left = 12
                    extraHeight = 241
                End With
            End If
            ' For example, a surface height of 300 with dependants and a 23-pixel cancel button
            ' gives 300 + 241 + 12 + 23 + 12 = 588.
            myHeight = height + extraHeight + 12 + Me.BtnCancel.Height + 12
            ' The computed size becomes both the minimum and the initial client size, so the form
            ' opens fitted to its contents and cannot shrink below them.
            MinimumSize = New Drawing.Size(width, myHeight)
            ClientSize = MinimumSize

            If Dependants.Count > 0 Then
                With TabCtrlGeneric
                    .Width = Me.Width - 36
                    .Height = (.Top) - (Me.Height - PnlEditFormBtns.Height)
                    .Visible = True
                End With
            End If
        Catch ex As Exception
            Me.SysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub GenericEditForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            GricSurface.FocusFirstEditControl()
        Catch ex As Exception
            Me.SysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Function AddTabPage(ByVal name As String, ByVal caption As String) As XtraTabPage
        Dim tabC As New XtraTabPage
        tabC.Name = name
        tabC.Text = caption
        With TabCtrlGeneric
            .TabPages.Add(tabC)
            ' Only the first tab added selects itself and docks and shows the tab control; later
            ' tabs are just appended.
            If .TabPages.Count = 1 Then
                .SelectedTabPage = tabC
                .Dock = DockStyle.Fill
                .Visible = True
            End If
        End With
        Return tabC
    End Function


    Private Sub DependantControlsRefresh(ByVal parentId As Object)

        For Each businessDependant In Me.Dependants
            ' Grid dependants are hidden while there is no parent key, such as for a new unsaved
            ' record.
            If TypeOf businessDependant.Control Is GenericListControl Then
                With CType(businessDependant.Control, GenericListControl)

                    If parentId Is Nothing Then
                        'The child grid view is to be hidden
                        .Visible = False
                    Else
                        ' IsLoading is held while values are pushed, and the grid is refreshed
                        ' once afterwards.
                        .IsLoading = True
                        For Each prop In GricSurface.ControlProperties
                            Dim ctrlVal = GricSurface.GetControlValue(prop.Control)
                            ' Every surface value that is set and is not its IgnoreValue is passed
                            ' to the grid as a filter value, if the grid has that property.
                            If ctrlVal IsNot Nothing AndAlso ctrlVal.Equals(prop.IgnoreValue) = False Then
                                .SetPropertyValueIfExists(prop.PropertyName, ctrlVal)
                            End If
                        Next
                        'Base must be at end in case filters set up have changed.
                        .SetControlValueByPropertyName(businessDependant.ForeignKeyPropertyName, parentId)
                        .IsLoading = False
                        .GridRefresh()
                        .Visible = True
                    End If
                End With
            ElseIf TypeOf businessDependant.Control Is GenericCheckedListControl Then
                With CType(businessDependant.Control, GenericCheckedListControl)
                    ' Checked lists use the form's Id rather than parentId; an integer Id of 0, as
                    ' for an unsaved record, is sent as -1.
                    If TypeOf Me.Id Is Integer Then
                        Dim nId As Integer = CInt(Me.Id)
                        If nId = 0 Then
                            nId = -1
                        End If
                        .CheckedRefresh(nId)
                    Else
                        .CheckedRefresh(Me.Id)
                    End If
                End With
            End If
        Next

    End Sub


    Public Overridable Sub DirtyReset()
        mbIsDirty = False

        BtnSaveClose.Enabled = False
        BtnSaveNew.Enabled = False

    End Sub
    Public Overridable Sub DirtyChanged()
        ' Only the first change flips the state, so repeated edits do not keep re-enabling the
        ' buttons.
        If mbIsDirty = False Then
            mbIsDirty = True

            BtnSaveClose.Enabled = True
            BtnSaveNew.Enabled = True
        End If
    End Sub

    Public Overridable Function CanIMoveOn() As Boolean


        ' Only a dirty and enabled form prompts. Yes saves and stays open if the save fails, No
        ' discards the changes, and any other answer keeps the form open.
        If mbIsDirty = True And Me.Enabled = True Then
            Select Case MsgBox("Do you want to save changes?", CType(MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, MsgBoxStyle), Me.Text)
                Case MsgBoxResult.Yes
                    'If we save then don't leave if the save fails.
                    If Me.RecordSave = False Then
                        Return (False)
                    Else
                        Return (True)
                    End If
                Case MsgBoxResult.No
                    'Move on
                    Return (True)
                Case MsgBoxResult.Cancel
                Case Else
                    Return (False)
            End Select
        Else
            Return (True)
        End If

    End Function

    Public Overridable Sub FirstFocusSetting()
        'Define in secondary forms where necessary
    End Sub

    Private mbFirstFocusSet As Boolean
    Public Sub FirstFocusSet(Optional ByVal bOverride As Boolean = False)


        ' FirstFocusSetting runs once per form unless forced; Save and New forces it so each fresh
        ' record gets its first focus again.
        If bOverride = True Then
            Me.FirstFocusSetting()
        ElseIf mbFirstFocusSet = False Then
            Me.FirstFocusSetting()
        End If

        mbFirstFocusSet = True


    End Sub


    Public Event IdChanged(ByVal value As Object)

    Private mnId As Object
    Public Overridable Property Id() As Object
        Get

            Return mnId

        End Get
        Set(ByVal Value As Object)
            ' IdChanged fires only on a real change, compared with Equals; for example, 5 to 5
            ' raises nothing, while 5 to Nothing raises it with Nothing.
            If mnId IsNot Nothing And Value IsNot Nothing Then
                If mnId.Equals(Value) = False Then
                    mnId = Value
                    RaiseEvent IdChanged(Value)
                End If
            ElseIf mnId Is Nothing And Value IsNot Nothing Then
                mnId = Value
                RaiseEvent IdChanged(Value)
            ElseIf mnId IsNot Nothing And Value Is Nothing Then
                mnId = Value
                RaiseEvent IdChanged(Value)
            Else
                mnId = Value
            End If
        End Set
    End Property


    Public Property IsNew As Boolean
    Public Overridable Sub AddNew()
        Me.IsNew = True
        ' Clearing Id first makes the next assignment count as a change, so IdChanged listeners
        ' always see the new record's Id.
        Me.Id = Nothing
        DataObject.AddNew()
        Me.Id = DataObject.Id
        GricSurface.LoadControlValues(DataObject.GetUISchema(Torvovia.Interfaces.WelteLix.IRGDataObject.PropertyGroupIndex.Primary))

        If Me.DefaultPropertyValues.Count > 0 Then
            ' Defaults are applied after the schema load, so they override the data object's
            ' initial values.
            GenericListControlFilterPropertiesApply()
        End If

        Me.Text = String.Format("Add {0}", DataObject.ClassNameAsWords)
        ' Passing Nothing hides child grids until the new record is saved.
        DependantControlsRefresh(Nothing)

        GricSurface.FocusFirstEditControl()

        ' Loading and applying defaults fire change events, so dirty state is cleared last.
        DirtyReset()

    End Sub

    Private Sub DisableControls(ByVal parentCtrl As Control)
        ' Set all the controls to basically ReadOnly 
        For Each myCtrl As Control In parentCtrl.Controls

            Console.WriteLine(myCtrl.GetType.Name)
            ' Known editor types are matched by type name; DevExpress editors and
            ' GenericBaseUserControl are disabled whole, and any other control is treated as a
            ' container and searched recursively.
            Select Case myCtrl.GetType.Name
                Case "rsCmbLookUp", "rsBtnLookUp", "CheckBox", "NumericUpDown", "TextBox", "ComboBox", "CheckedListBox", "DateTimePicker", "ListBox", "MaskedTextBox", "RadioButton", "RichTextBox"
                    myCtrl.Enabled = False

                Case Else
                    If TypeOf myCtrl Is DevExpress.XtraEditors.BaseEdit Then
                        myCtrl.Enabled = False
                    ElseIf TypeOf myCtrl Is GenericBaseUserControl Then
                        CType(myCtrl, GenericBaseUserControl).Enabled = False
                    Else
                        Me.DisableControls(myCtrl)
                    End If
            End Select

        Next

    End Sub


    Public Overridable Sub BtnSaveNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSaveNew.Click
        Try

            ' A failed save keeps the current values on screen; only a successful save clears the
            ' surface for another new record.
            If Me.RecordSave = False Then Exit Sub
            Me.AddNew()
            Me.FirstFocusSet(True)

        Catch ex As Exception
            Me.SysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
        End Try

    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub


    Private Sub mnuFileItem_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileItem_Exit.Click
        Me.Close()
    End Sub

    <DefaultValue(True)>
    Public Property SaveClosesForm As Boolean
        Get
            Return _SaveClosesForm
        End Get
        Set(value As Boolean)
            _SaveClosesForm = value

            ' With save not closing, the save button reads Save and Cancel reads Close, because
            ' the form stays open after a save.
            If Not value Then
                BtnSaveClose.Text = "Sa&ve"
                BtnCancel.Text = "Close"
            End If
        End Set
    End Property

    Public IsSaving As Boolean
    Private _SaveClosesForm As Boolean = True

    Public Overridable Sub BtnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveClose.Click
        Try

            If Me.RecordSave = False Then Exit Sub
            ' After a successful save the dirty flag is clear, so the close passes CanIMoveOn
            ' without prompting.
            If _SaveClosesForm Then
                Me.Close()
            End If


        Catch ex As Exception
            Me.mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.FirstFocusSet()
    End Sub

    Private Sub GenericEditForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' This runs only for a close that was not cancelled, because it is raised from the
            ' base OnClosing.
            RemoveHandlers()

        Catch ex As Exception
            Me.mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub RemoveHandlers()
        For Each depend In Me.Dependants
            If TypeOf depend.Control Is GenericCheckedListControl Then
                RemoveHandler CType(depend.Control, GenericCheckedListControl).SelectedValueChanged, AddressOf Me.GenericCheckedListControl_SelectedValueChanged
            ElseIf TypeOf depend.Control Is GenericListControl Then
                RemoveHandler CType(depend.Control, GenericListControl).GridViewRowUpdated, AddressOf Me.GridViewRowUpdated
            End If
        Next
    End Sub
    Private Sub GenericEditForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The surface is released only when the close goes ahead, so a cancelled close leaves
            ' the form usable.
            If Not e.Cancel AndAlso GricSurface IsNot Nothing Then
                GricSurface.Close()
                GricSurface = Nothing
            End If
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub



    Private Sub GenericEditForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = UIHelper.GetCurrentSkinColor
    End Sub
End Class


End Namespace
