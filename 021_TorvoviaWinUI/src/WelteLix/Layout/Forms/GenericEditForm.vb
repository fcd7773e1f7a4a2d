' Provides a generic record edit form driven by an IRGDataObject. InitDataObject builds the editor
' controls through a GenericSurface and adds a tab page with a list or checked-list control for
' each UI dependant the data object reports. OpenForm then starts a new record or opens an
' existing one by key, loads the control values, refreshes the dependant controls and shows the
' form. Edits raise events that mark the form dirty and enable the save buttons; RecordSave pushes
' control values into the data object, saves it, then saves changed dependant controls using the
' saved key. Closing offers to save pending changes and detaches the dependant and surface
' handlers, and InitDataObject must run before OpenForm and any surface-based method.
#Region " Imports "
Imports DevExpress.XtraEditors
Imports Torvovia.WinUI.rsCombo
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Practices.EnterpriseLibrary.Data.SqlClient

Imports Torvovia.Core


#End Region

Namespace WelteLix.Layout.Forms
Public Class GenericEditForm

#Region " Private Declarations"
    ''' <summary>
    ''' Record source for the form; set by InitDataObject and used for opening, adding, populating
    ''' and saving records.
    ''' </summary>
    Private DataObject As IRGDataObject
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its validation, value-change and
    ''' controls-added events; built in InitDataObject, then closed and cleared when the form
    ''' closes.
    ''' </summary>
    Private WithEvents GricSurface As GenericSurface
    Public mszConnectString As String
    ''' <summary>
    ''' When non-zero after a successful save, RecordSave sends this message id together with the
    ''' saved Id through objObjectEvents.
    ''' </summary>
    Public mnMessageId As Integer
    Private mszApplicationName As String
    Private mGrowerSupply As StatusBarPanel
    Private mKPIN As StatusBarPanel

    Private mbToolBarVisible As Boolean = False
    ''' <summary>
    ''' Set by DirtyChanged and cleared by DirtyReset; CanIMoveOn reads it to decide whether to
    ''' prompt for saving.
    ''' </summary>
    Private mbIsDirty As Boolean
    Private _enabled As Boolean = True

#End Region

    Public SavingRecord As Boolean
#Region "Public Variables"

    ''' <summary>
    ''' Defaults registered through AddDefaultPropertyValue; GenericListControlFilterPropertiesApply
    ''' writes them back to the surface for each new record.
    ''' </summary>
    Public DefaultPropertyValues As List(Of PropertyControl) = New List(Of PropertyControl)

    'Form settings property
    Private SettingsPrefix As String = String.Empty
#End Region

    ''' <summary>
    ''' Replaced by the data object's UI dependants in InitDataObject; AddDependantControls stores
    ''' the created control on each entry, and saving, refreshing and handler removal all iterate
    ''' this list.
    ''' </summary>
    Private Dependants As List(Of BusinessObjectDependant) = New List(Of BusinessObjectDependant)

    ''' <summary>
    ''' Lets FirstFocusSet run the FirstFocusSetting hook only once unless it is forced.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    Public Event IdChanged(ByVal value As Object)
    ''' <summary>
    ''' Backing value for Id; Nothing while a new record has no key.
    ''' </summary>
    Private mnId As Object

    Public Sub New(ByVal sysArgs As ISystemArguments)

        'This call is required by the Windows Form Designer
        InitializeComponent()

        Me.mSysArgs = sysArgs

        'Default Accept button to the Save and Close button
        Me.AcceptButton = BtnSaveClose

    End Sub
    ''' <summary>
    ''' Builds the key under which the form size is remembered. With a prefix, the key is the
    ''' runtime type's full name, an underscore and the prefix, so the same form class keeps a
    ''' separate size for each data object type. For example, a data object class named Order gives
    ''' a key ending in _Order.
    ''' </summary>
    Public Overrides Function RememberSizeKeyName() As String

        If Not String.IsNullOrEmpty(Me.SettingsPrefix) Then
            Return String.Format("{0}_{1}", Me.GetType.ToString, Me.SettingsPrefix)
        End If
        Return Me.GetType.ToString
    End Function

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return mSysArgs
        End Get
    End Property


    ''' <summary>
    ''' Disabling the form hides both save buttons and disables the editors recursively. Re-enabling
    ''' only makes the buttons visible again; controls disabled earlier stay disabled.
    ''' </summary>
    Public Overridable Sub frmEdit_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged

        Me.BtnSaveClose.Visible = Me.Enabled
        Me.BtnSaveNew.Visible = Me.Enabled

        If Me.Enabled = False Then
            Me.DisableControls(Me)
        End If

    End Sub

    ''' <summary>
    ''' Requires InitDataObject to have run, since the property is looked up on the surface; throws
    ''' when the name has no control. The value becomes the control's InitialValue and is kept in
    ''' DefaultPropertyValues so that every new record receives it.
    ''' </summary>
    Public Sub AddDefaultPropertyValue(ByVal propertyName As String, ByVal value As Object)

        Dim ctrlProp As ControlProperties = Me.GricSurface.GetControlProperty(propertyName)

        If ctrlProp Is Nothing Then
            Throw New ArgumentException(String.Format("Unable to find control property item for property name = [{0}].", propertyName))
        End If

        ctrlProp.InitialValue = value

        Me.DefaultPropertyValues.Add(New PropertyControl(propertyName, ctrlProp.Control, value))

    End Sub


#Region " Properties "

    Public Property ToolBarVisible() As Boolean
        Get
            Return mbToolBarVisible
        End Get
        Set(ByVal Value As Boolean)
            mbToolBarVisible = Value
        End Set
    End Property
    <Obsolete()> Public Property ApplicationName() As String
        Get
            Return mszApplicationName
        End Get
        Set(ByVal Value As String)
            mszApplicationName = Value
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal Value As Boolean)
            mbIsDirty = Value
        End Set
    End Property


#End Region

#Region "Init Grid"

    ''' <summary>
    ''' Form-based overload: uses the data object's type name as the size-key prefix and takes the
    ''' visual assembly from the parent form's type.
    ''' </summary>
    Public Overloads Sub InitDataObject(ByVal datObject As IRGDataObject, ByVal parentForm As System.Windows.Forms.Form)

        Me.SettingsPrefix = datObject.GetType.Name
        Me.DataObject = datObject

        Dependants = datObject.GetUIDependants

        'Initialise generic surface to receive all controls on form

        Me.GricSurface = New GenericSurface
        ' The surface is created and filled with editors in LcgEditors before the dependant tab
        ' pages are added.
        Me.GricSurface.Init(LcgEditors, Me, datObject, 0, parentForm)

        InitCommon(datObject, System.Reflection.Assembly.GetAssembly(parentForm.GetType))

    End Sub

    ''' <summary>
    ''' Assembly-based overload: leaves SettingsPrefix as it was, so the remembered-size key is the
    ''' plain type name unless a prefix was set before.
    ''' </summary>
    Public Overloads Sub InitDataObject(ByVal datObject As IRGDataObject, ByVal visualAsm As System.Reflection.Assembly)


        Me.DataObject = datObject

        Dependants = datObject.GetUIDependants

        'Initialise generic surface to receive all controls on form

        Me.GricSurface = New GenericSurface
        Me.GricSurface.Init(LcgEditors, Me, datObject, 0, visualAsm)

        InitCommon(datObject, visualAsm)

    End Sub

    Private Sub InitCommon(ByVal datObject As IRGDataObject, ByVal visualAsm As System.Reflection.Assembly)

        'If dependantObjects exist, iterate them...
        'Add a tab page for each, add appropriate control to the tab page and add the dependant object name to a collection accessible by the control

        AddDependantControls(datObject, visualAsm)

    End Sub

    ''' <summary>
    ''' Clears the error provider and also clears each surface control through SetControlError,
    ''' which reaches lookup controls that show their own errors.
    ''' </summary>
    Public Overridable Sub ErrorsClear()

        Me.ErrProvider1.Clear()

        For Each ctrlProp As ControlProperties In GricSurface.ControlProperties
            SetControlError(ctrlProp.Control, String.Empty)
        Next

    End Sub

#End Region


#Region " Validation "

    ''' <summary>
    ''' Any surface control finishing validation re-runs validation over every control, so the
    ''' errors shown reflect the whole form; exceptions are displayed rather than propagated out of
    ''' the event.
    ''' </summary>
    Private Sub GricSurface_ControlValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles GricSurface.ControlValidated
        Try

            RunValidation()

        Catch ex As Exception
            modCommon.ShowErr(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Lookup controls display errors themselves, while other Windows Forms controls go through
    ''' ErrProvider1. An empty message clears the error, and objects of any other type are ignored.
    ''' </summary>
    Private Sub SetControlError(ByVal ctrl As Object, ByVal errMsg As String)

        If TypeOf ctrl Is rsLookupControl Then
            With CType(ctrl, Torvovia.WinUI.rsLookupControl)
                If errMsg.Length = 0 Then
                    .ClearError()
                Else
                    .SetError(errMsg)
                End If
            End With

        ElseIf TypeOf ctrl Is Control Then
            ErrProvider1.SetError(CType(ctrl, Control), errMsg)
        End If

    End Sub
    ''' <summary>
    ''' Walks every surface control and sets or clears its error according to its ValidationMethod.
    ''' The message is reset for each control, so a control that now passes loses its previous
    ''' error.
    ''' </summary>
    Private Sub RunValidation()
        Dim msg As String = String.Empty

        For Each ctrlProp As ControlProperties In GricSurface.ControlProperties

            msg = String.Empty

            Select Case ctrlProp.ValidationMethod

                Case ControlProperties.ValidationMethodIndex.Required
                    'Check Required
                    If GricSurface.GetControlValue(ctrlProp.Control).Equals(ctrlProp.IgnoreValue) Then
                        ' Required fails only when the current value equals IgnoreValue; for a
                        ' caption Grower the message reads "Grower is required".
                        msg = String.Format("{0} is required", ctrlProp.Caption)
                    End If
                    SetControlError(ctrlProp.Control, msg)


                Case ControlProperties.ValidationMethodIndex.Range
                    'Check acceptable range of input
                    If Not TypeOf ctrlProp.Control Is rsLookupControl Then

                        If TypeOf ctrlProp.Control Is System.Windows.Forms.Control Then
                            Dim val As Object = Me.GricSurface.GetControlValue(ctrlProp.Control)

                            If val Is Nothing Then
                                'This should not arise but test anyway (otherwise cast operator on next line causes error)

                                msg = String.Format("{0} is required", ctrlProp.Caption)
                            ElseIf IsNumeric(val) Then
                                ' Numeric values are compared as Double against MinValue and
                                ' MaxValue with inclusive bounds: for a range of 1 to 10, 10
                                ' passes and 11 gives "... outside the acceptable range of 1 and
                                ' 10".
                                Dim numVal As Double = CDbl(val)
                                Dim minValue As Double = CDbl(ctrlProp.MinValue)
                                Dim maxValue As Double = CDbl(ctrlProp.MaxValue)

                                If numVal < minValue Or numVal > maxValue Then
                                    msg = String.Format("{0} is outside the acceptable range of {1} and {2}", ctrlProp.Caption, minValue, maxValue)

                                End If

                            ElseIf IsDate(val) Then
                                ' Values that are not numeric but are recognised as dates are
                                ' compared as dates, also with inclusive bounds.
                                Dim dateVal As Date = CDate(val)
                                Dim minValue As Date = CDate(ctrlProp.MinValue)
                                Dim maxValue As Date = CDate(ctrlProp.MaxValue)

                                If dateVal < minValue Or dateVal > maxValue Then
                                    msg = String.Format("{0} is outside the acceptable range of {1} and {2}", ctrlProp.Caption, minValue.ToString, maxValue.ToString)
                                End If

                            Else
                                ' A value of any other type cannot be range-checked and is
                                ' reported as an error on the control.
                                msg = String.Format("{0}: Validation range not recognised.", ctrlProp.Caption)

                            End If

                        End If


                    End If

                    ' Lookup controls and objects that are not Controls skip the range test and
                    ' arrive here with an empty message, which clears their error.
                    SetControlError(ctrlProp.Control, msg)

                Case ControlProperties.ValidationMethodIndex.None
                    'No Validation
                Case Else
                    ' An unrecognised ValidationMethod is shown as an error on the control rather
                    ' than thrown.
                    SetControlError(ctrlProp.Control, String.Format("Validation Method Index of {0} is not recognised.", ctrlProp.ValidationMethod))

            End Select
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Creates one tab page per dependant, named after the dependant data object's type, and docks
    ''' either a GenericListControl or a GenericCheckedListControl in it. The control is stored on
    ''' the dependant and its change event is wired to DirtyChanged. A dependant that throws is
    ''' reported and skipped while the rest are still added, and a list type outside the two handled
    ''' cases leaves an empty tab.
    ''' </summary>
    Private Sub AddDependantControls(ByVal datObject As IRGDataObject, ByVal visualAsm As System.Reflection.Assembly)

        For Each dep As BusinessObjectDependant In Dependants
            Try
                Dim newTab As DevExpress.XtraTab.XtraTabPage = AddTabPage(String.Format("TabPage{0}", dep.DataObject.GetType.Name), _
                                                                                                      dep.DataObject.ClassNameAsWords)

                Select Case dep.ListControlType
                    Case BusinessObjectDependant.ListControlTypeIndex.GenericList

                        Dim newGList As GenericListControl = New GenericListControl
                        With newGList
                            .Init(visualAsm, dep.DataObject)

                            'hide unwanted panels
                            .LeftPanelVisible = False
                            .TopPanelVisible = False
                            .BottomPanelVisible = False
                            .GroupByPanelVisible = False

                            'Determine grid editable option
                            If dep.ListControlEditable Then
                                .GridEditable = True
                            End If

                        End With

                        newTab.Controls.Add(newGList)
                        newGList.Dock = DockStyle.Fill

                        dep.Control = newGList

                        AddHandler newGList.GridViewRowUpdated, AddressOf GridViewRowUpdated


                    Case BusinessObjectDependant.ListControlTypeIndex.GenericCheckedList

                        Dim newCheckedList As GenericCheckedListControl = New GenericCheckedListControl
                        With newCheckedList

                            .Init(dep.DataObject, dep.ParentPropertyName, dep.ChildPropertyName)
                            .InitListDataObject(dep.ListDataObject, Nothing)

                        End With

                        newTab.Controls.Add(newCheckedList)
                        newCheckedList.Dock = DockStyle.Fill

                        dep.Control = newCheckedList

                        AddHandler newCheckedList.SelectedValueChanged, AddressOf GenericCheckedListControl_SelectedValueChanged

                End Select

            Catch ex As Exception
                modCommon.ShowErr(ex)
            End Try

        Next

        ' With any dependant, saving keeps the form open; the property setter also relabels the
        ' save and cancel buttons.
        If Dependants.Count > 0 Then
            Me.SaveClosesForm = False
        End If

    End Sub

    ''' <summary>
    ''' Checking or unchecking an item in a dependant list marks the form dirty.
    ''' </summary>
    Private Sub GenericCheckedListControl_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        DirtyChanged()

    End Sub

#Region " Open and Save Records "
    ''' <summary>
    ''' A Nothing value or an Integer 0 starts a new record with the default values applied; any
    ''' other value is opened as an existing key. If the open fails, the form is closed and disposed
    ''' without being shown. Validation runs in both cases so that failing fields are flagged from
    ''' the start.
    ''' </summary>
    Public Overridable Sub OpenForm(ByVal Value As Object, ByRef MyOwnerForm As System.Windows.Forms.Form, Optional ByVal nMessageID As Integer = 0)

        Me.mnMessageId = nMessageID

        If Value Is Nothing OrElse _
            (TypeOf Value Is Integer AndAlso Torvovia.Core.Data.ObjToInt32(Value) = 0) Then

            'add
            Me.AddNew()

            GenericListControlFilterPropertiesApply()
            RunValidation()

        Else
            If Not OpenRecord(Value) Then
                Me.Close()
                Me.Dispose()
                Return
            End If
            RunValidation()
        End If

        Me.Owner = MyOwnerForm
        ' Showing the form raises Shown, whose handlers set the first focus.
        Me.Show()

        'Cause re-evaluation of whether the user can see or access any of the generic controls
        'on this form, according to user access rights
        Me.GricSurface.DoAnchorRights()
        ' DoEvents lets pending messages, including those from showing and focusing, run before
        ' DirtyReset. As a result, value changes raised while loading do not leave the form dirty
        ' or the save buttons enabled.
        System.Windows.Forms.Application.DoEvents()

        Me.DirtyReset()

    End Sub

    ''' <summary>
    ''' Opens the key in the data object, loads the edit property group into the controls, titles
    ''' the form with the class name and the record's description, then refreshes the dependants
    ''' with the key. On a failed open, the error is shown and False is returned with the form state
    ''' as it was.
    ''' </summary>
    Public Function OpenRecord(ByVal Value As Object) As Boolean

        Dim szErrMsg As String = String.Empty

        With Me.DataObject

            Dim result As IMethodResult = .OpenRecord(Value)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                SysArgs.ShowErr(Me, result.ErrorMessage)
                Return False
            End If

            Me.GricSurface.LoadControlValues(Me.DataObject.GetUISchema(Torvovia.Interfaces.WelteLix.IRGDataObject.PropertyGroupIndex.Edit))
            Me.Text = String.Format("{0}: {1}", Me.DataObject.ClassNameAsWords, .UniqueDescription)
            ' Setting Id raises IdChanged when the key differs from the previous one.
            Me.Id = Value
            Me.IsNew = False

        End With

        'Refresh all grids
        Me.DependantControlsRefresh(Value)

        'Dependant grids will not refresh until any events which result from the FocusFirstEditControl() statement 
        'have fired.
        'This includes checkBoxes which will fire their postValueChanged event and trigger dependant grids to reload
        'Therefore we put this statement right at the end after dependant grids have already been refreshed

        Me.GricSurface.FocusFirstEditControl()

        Me.DirtyReset()
        Return True

    End Function

    ''' <summary>
    ''' Saves the parent record first and then any changed dependants. For an existing record, the
    ''' data object is reopened by Id so the control values are applied on top of the stored record;
    ''' a new record starts from AddNew. Any failing step shows its message and returns False,
    ''' skipping DirtyReset so the form stays dirty, while IsSaving is cleared in Finally on every
    ''' path.
    ''' </summary>
    Public Overridable Function RecordSave() As Boolean
        Dim msg As String = String.Empty
        Dim result As Torvovia.Interfaces.IMethodResult

        'Must be responsible for identifying child properties
        'and transferring values

        With Me.DataObject

            Try

                Me.IsSaving = True

                If Me.IsNew Then

                    Call .AddNew()

                Else

                    Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.Id)

                    If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Me.SysArgs.ShowErr(Me, openResult.ErrorMessage)

                        Return False
                    End If

                End If

                If Not .PopulateRecordValues(Me.GricSurface.GetPropertyControlValues, msg) Then
                    Me.SysArgs.ShowErr(Me, msg)
                    Return False
                End If

                result = .SaveRecord

                If result.Result <> IMethodResult.MethodResultStatus.OK Then

                    Me.SysArgs.ShowErr(Me, result.ErrorMessage)

                    Return False

                End If

                'save id here
                Me.Id = .Id

                ' Id now holds the key assigned by SaveRecord, which the checked-list saves below
                ' use as the parent key.
                Me.IsNew = False

                'Save dependant generic grids
                For Each dep As BusinessObjectDependant In Me.Dependants

                    If TypeOf dep.Control Is GenericCheckedListControl Then
                        Dim chkList As GenericCheckedListControl = CType(dep.Control, GenericCheckedListControl)
                        ' Checked lists save only when initialised and changed, passing the parent
                        ' Id.
                        If chkList.DataObjectInitialised AndAlso chkList.IsDirty Then
                            If Not chkList.SaveData(Me.Id, msg) Then
                                Me.SysArgs.ShowErr(Me, msg)
                                Return False
                            End If
                        End If

                    ElseIf TypeOf dep.Control Is GenericListControl Then
                        Dim depGrid As GenericListControl = CType(dep.Control, GenericListControl)

                        ' SaveGrid runs only for editable grids that hold changes, since AndAlso
                        ' stops at the first False.
                        If depGrid.GridEditable AndAlso _
                        depGrid.HasChanges AndAlso Not depGrid.SaveGrid(msg) Then
                            Me.SysArgs.ShowErr(Me, msg)
                            Return False
                        End If
                    End If
                Next

                ' When the form stays open, dependant grids reload against the saved key and the
                ' timestamp control receives the value the data object now holds. The next save
                ' from the same form therefore carries the current timestamp.
                If Not Me.SaveClosesForm Then

                    'Refresh all dependant grids
                    Me.DependantControlsRefresh(Me.Id)

                    If .TimeStampFieldName.Length > 0 Then
                        Me.GricSurface.SetControlValue(.TimeStampFieldName, .GetPropertyValue(.TimeStampFieldName))

                    End If
                End If

            Catch ex As Exception
                Throw ex

            Finally

                Me.IsSaving = False

            End Try

            'clear after save
            Me.DirtyReset()

        End With

        ' Nothing compares as 0 here, so a message is sent only when OpenForm was given a non-zero
        ' message id.
        If Me.mnMessageId <> Nothing Then
            objObjectEvents.SendMessage(Me.mnMessageId, Me.Id)
        End If

        Return True

    End Function

    Private Sub GridViewRowUpdated(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)

        DirtyChanged()

    End Sub

#End Region

    ''' <summary>
    ''' Writes each registered default to its control; a default that cannot be set is ignored so
    ''' that the remaining ones still apply.
    ''' </summary>
    Public Overridable Sub GenericListControlFilterPropertiesApply()

        For Each prop As PropertyControl In DefaultPropertyValues
            Try
                GricSurface.SetControlValue(prop.PropertyName, prop.Value)

            Catch ex As Exception
            End Try

        Next


    End Sub

    ''' <summary>
    ''' Passes the form to the data object's hook once the caller has finished setting default
    ''' values.
    ''' </summary>
    Public Sub AfterDefaultPropertyValuesSet()

        Me.DataObject.AfterDefaultPropertyValuesSet(Me)

    End Sub

    ''' <summary>
    ''' Requires InitDataObject to have created the surface; otherwise throws ApplicationException.
    ''' </summary>
    Public Overrides Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object)

        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface not set.")
        Else

            Me.GricSurface.SetControlValue(propertyName, value)

        End If
    End Sub

    ''' <summary>
    ''' Has the same precondition as SetControlValueByPropertyName; the refresh itself is done by
    ''' the surface.
    ''' </summary>
    Public Sub RefreshDependantControlDataSources()
        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface Not set.")
        Else

            Me.GricSurface.RefreshDependantControlDataSources()

        End If
    End Sub

    ''' <summary>
    ''' Any editor value change marks the form dirty.
    ''' </summary>
    Private Sub GricSurface_ControlEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GricSurface.ControlEditValueChanged
        DirtyChanged()

    End Sub
    ''' <summary>
    ''' Cancels closing when CanIMoveOn refuses, that is, when the user cancels the save prompt or
    ''' the save fails. The base call then raises Closing, whose handler sees that decision.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = Not CanIMoveOn()
        MyBase.OnClosing(e)

    End Sub
    ''' <summary>
    ''' Drops the form's reference to objObjectEvents once the form has closed.
    ''' </summary>
    Private Sub SeasonCropLabResultImportMethodEdit_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        Me.objObjectEvents = Nothing

    End Sub

#Region " Private Methods "


    ''' <summary>
    ''' After the surface adds its editors, the dependant tab group is shown only when dependants
    ''' exist. The form is then sized to the layout root's minimum plus 40 of height, so a 400 by
    ''' 300 minimum gives a 400 by 340 form.
    ''' </summary>
    Private Sub GricSurface_ControlsAdded(ByVal height As Integer, ByVal width As Integer) Handles GricSurface.ControlsAdded

        Try
            Me.LcgTabMain.Visibility = Me.BooleanToLayoutVisibility(Me.Dependants.Count > 0)
            Me.MinimumSize = New System.Drawing.Size(Me.Root.MinSize.Width, Me.Root.MinSize.Height + 40)
            Me.ClientSize = Me.MinimumSize

        Catch ex As Exception
            Me.SysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Focuses the first editor whenever the form is shown; frmEdit_Shown handles the same event to
    ''' run the first-focus hook.
    ''' </summary>
    Private Sub GenericEditForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Set focus here

        Try
            Me.GricSurface.FocusFirstEditControl()

        Catch ex As Exception
            Me.SysArgs.ShowErr(Me, ex)
        End Try

    End Sub


    ''' <summary>
    ''' The first page added is selected and makes the tab control visible; later pages are only
    ''' appended.
    ''' </summary>
    Private Function AddTabPage(ByVal name As String, ByVal caption As String) As DevExpress.XtraTab.XtraTabPage

        Dim newPage As New DevExpress.XtraTab.XtraTabPage

        newPage.Name = name
        newPage.Text = caption

        With Me.TabCtrlGeneric
            .TabPages.Add(newPage)

            If .TabPages.Count = 1 Then
                .SelectedTabPage = newPage
                .Visible = True

            End If

        End With

        Return newPage

    End Function


    ''' <summary>
    ''' With a Nothing parent, list grids are hidden. Otherwise, each grid receives every surface
    ''' control value that is set and is not its IgnoreValue, copied by matching property name, and
    ''' then its foreign key property is set to the parent key before it reloads and is shown.
    ''' Checked lists refresh against the form's own Id rather than parentId.
    ''' </summary>
    Private Sub DependantControlsRefresh(ByVal parentId As Object)

        Dim li As GenericListControl
        Dim chkList As GenericCheckedListControl
        Dim ctrlVal As Object

        For Each dep As BusinessObjectDependant In Dependants

            If TypeOf dep.Control Is GenericListControl Then
                li = CType(dep.Control, GenericListControl)

                If parentId Is Nothing Then
                    'hide grid
                    li.Visible = False
                Else

                    ' IsLoading stays set while the grid's property values are written and is
                    ' cleared before GridRefresh.
                    li.IsLoading = True

                    'For each element in the pk, if the value of this primary is not null, set ctrl value with same name of the pk elemenet
                    For Each ctrlProp As ControlProperties In GricSurface.ControlProperties

                        ctrlVal = Me.GricSurface.GetControlValue(ctrlProp.Control)

                        If ctrlVal IsNot Nothing AndAlso Not ctrlVal.Equals(ctrlProp.IgnoreValue) Then
                            Try
                                li.SetPropertyValue(ctrlProp.PropertyName, ctrlVal)
                            Catch
                                'Don't worry if this property doesn't exist in the child
                            End Try

                        End If
                    Next

                    ' The foreign key is set last, so it overrides any value copied under the same
                    ' property name above.
                    li.SetControlValueByPropertyName(dep.ForeignKeyPropertyName, parentId)

                    li.IsLoading = False

                    li.GridRefresh()
                    li.Visible = True
                End If

            ElseIf TypeOf dep.Control Is GenericCheckedListControl Then

                chkList = CType(dep.Control, GenericCheckedListControl)

                If TypeOf Me.Id Is Integer Then
                    Dim nid As Integer = CInt(Me.Id)
                    ' An Integer Id of 0 is passed as -1, while an Id of 12 is passed as 12.
                    If nid = 0 Then nid = -1
                    chkList.CheckedRefresh(nid)
                Else
                    chkList.CheckedRefresh(Me.Id)
                End If

            End If

        Next

    End Sub


#End Region

#Region " Record Editing "

    ''' <summary>
    ''' Clears the dirty flag and disables both save buttons; called after loading, adding and
    ''' saving.
    ''' </summary>
    Public Overridable Sub DirtyReset()
        Me.mbIsDirty = False
        Me.BtnSaveClose.Enabled = False
        Me.BtnSaveNew.Enabled = False
    End Sub

    ''' <summary>
    ''' Only the first change after a reset touches the buttons; later changes leave the state as it
    ''' is.
    ''' </summary>
    Public Overridable Sub DirtyChanged()

        If Not Me.mbIsDirty Then
            Me.mbIsDirty = True
            Me.BtnSaveClose.Enabled = True
            Me.BtnSaveNew.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Returns True when leaving is allowed: there is nothing to save, the form is disabled, the
    ''' user answers No, or the user answers Yes and the save succeeds. Cancel, dismissing the
    ''' prompt, or a failed save returns False.
    ''' </summary>
    Public Overridable Function CanIMoveOn() As Boolean
        If mbIsDirty And Me.Enabled Then

            Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Me.Text)
                Case MsgBoxResult.Yes
                    If Me.RecordSave Then
                        Return True

                    Else
                        Return False
                    End If
                Case MsgBoxResult.No
                    Return True
                Case Else
                    Return False

            End Select
        Else
            Return True
        End If

    End Function


#End Region

#Region " First Focus "

    ''' <summary>
    ''' Overridable hook for derived forms to set the initial focus; does nothing here.
    ''' </summary>
    Public Overridable Sub FirstFocusSetting()
    End Sub

    ''' <summary>
    ''' Runs the hook on the first call only, or on any call with bOverride True; the flag is set in
    ''' either case.
    ''' </summary>
    Public Sub FirstFocusSet(Optional ByVal bOverride As Boolean = False)
        If bOverride Then
            Call FirstFocusSetting()
        ElseIf Not mbFirstFocusSet Then
            Call FirstFocusSetting()
        End If

        mbFirstFocusSet = True

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Raises IdChanged only on a real change: 5 to 7, Nothing to 5 and 5 to Nothing raise it,
    ''' while 5 to 5 and Nothing to Nothing do not. Equality uses Equals, so a boxed Integer 5 and a
    ''' Long 5 count as different.
    ''' </summary>
    Public Overridable Property Id() As Object
        Get
            Return mnId
        End Get
        Set(ByVal Value As Object)

            If Not mnId Is Nothing And Not Value Is Nothing Then
                If Not mnId.Equals(Value) Then
                    mnId = Value
                    RaiseEvent IdChanged(Value)
                End If
            ElseIf mnId Is Nothing And Not Value Is Nothing Then
                mnId = Value
                RaiseEvent IdChanged(Value)
            ElseIf Not mnId Is Nothing And Value Is Nothing Then
                mnId = Value
                RaiseEvent IdChanged(Value)
            Else
                mnId = Value
                'No change when Value = null (nothing in VB)
            End If

        End Set

    End Property

    Public Property IsNew() As Boolean
    ''' <summary>
    ''' True only while RecordSave is running; cleared in its Finally block.
    ''' </summary>
    Public IsSaving As Boolean

#End Region

#Region " Add New Record "

    ''' <summary>
    ''' Resets Id to Nothing before the data object's AddNew and then takes whatever Id the data
    ''' object assigns, so IdChanged fires whenever either step changes the key. The controls load
    ''' the edit group, defaults are applied and the title becomes "Add" followed by the class name.
    ''' List grids are hidden because they receive a Nothing parent, while checked lists refresh
    ''' against the new Id.
    ''' </summary>
    Public Overridable Sub AddNew()

        Me.IsNew = True
        Me.Id = Nothing

        Me.DataObject.AddNew()

        Me.Id = Me.DataObject.Id
        Me.GricSurface.LoadControlValues(DataObject.GetUISchema(Torvovia.Interfaces.WelteLix.IRGDataObject.PropertyGroupIndex.Edit))

        If DefaultPropertyValues.Count > 0 Then
            Me.GenericListControlFilterPropertiesApply()
        End If

        Me.Text = String.Format("Add {0}", DataObject.ClassNameAsWords)

        Me.DependantControlsRefresh(Nothing)

        'Dependant grids will not refresh until any events which result from the FocusFirstEditControl() statement 
        'have fired.
        'This includes checkBoxes which will fire their postValueChanged event and trigger dependant grids to reload
        'Therefore we put this statement right at the end after dependant grids have already been refreshed

        Me.GricSurface.FocusFirstEditControl()

        Me.DirtyReset()


    End Sub

#End Region


#Region " Private Methods "

    ''' <summary>
    ''' Disables editors by recursing through child controls. Standard Windows Forms editors,
    ''' rsBtnLookUp and rsCmbLookUp are matched by exact type name, and DevExpress editors and
    ''' GenericBaseUserControl by type. Any other control is treated as a container and searched, so
    ''' the children of matched editors are not visited.
    ''' </summary>
    Private Sub DisableControls(ByVal parentCtrl As Control)

        For Each ctrl As Control In parentCtrl.Controls
            Console.WriteLine(ctrl.GetType.Name)

            Select Case ctrl.GetType.Name
                Case "CheckBox", "CheckedListBox", "ComboBox", "DateTimePicker", "ListBox", "MaskedTextBox" _
                , "NumericUpDown", "RadioButton", "RichTextBox", "rsBtnLookUp", "rsCmbLookUp", "TextBox"

                    ctrl.Enabled = False

                Case Else

                    If TypeOf ctrl Is DevExpress.XtraEditors.BaseEdit Then
                        ctrl.Enabled = False
                    ElseIf TypeOf ctrl Is GenericBaseUserControl Then
                        CType(ctrl, GenericBaseUserControl).Enabled = False
                    Else

                        Me.DisableControls(ctrl)

                    End If


            End Select

        Next

    End Sub

#End Region

#Region " Events "
    ''' <summary>
    ''' Saves, then starts a fresh record on the same form and forces the first-focus hook to run
    ''' again; a failed save keeps the current values on screen.
    ''' </summary>
    Public Overridable Sub BtnSaveNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSaveNew.Click

        Try

            If Not Me.RecordSave Then Return

            Me.AddNew()

            Me.FirstFocusSet(True)

        Catch ex As Exception

            Me.SysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)

        End Try


    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub mnuFileItem_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileItem_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Defaults to True; AddDependantControls sets it to False when dependants exist.
    ''' </summary>
    Private _SaveClosesForm As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Property SaveClosesForm As Boolean
        Get
            Return _SaveClosesForm
        End Get
        Set(value As Boolean)
            _SaveClosesForm = value

            ' Only False changes the captions: Save then keeps the form open, so Cancel reads
            ' Close.
            If Not value Then
                Me.BtnSaveClose.Text = "Sa&ve"
                Me.BtnCancel.Text = "Close"
            End If

        End Set
    End Property

    ''' <summary>
    ''' Closes after a successful save only when SaveClosesForm is True; otherwise the form stays
    ''' open on the saved record.
    ''' </summary>
    Public Overridable Sub BtnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSaveClose.Click

        Try

            If Not Me.RecordSave Then Return
            If Me._SaveClosesForm Then Me.Close()

        Catch ex As Exception

            Me.mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the first-focus hook, which takes effect only the first time unless forced elsewhere.
    ''' </summary>
    Private Sub frmEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Me.FirstFocusSet()

    End Sub

    ''' <summary>
    ''' Returns early when closing has already been cancelled, so the dependant handlers stay
    ''' attached for a form that remains open.
    ''' </summary>
    Private Sub GenericEditForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If e.Cancel Then Return
            Me.RemoveHandlers()

        Catch ex As Exception
            Me.mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Detaches the handlers that AddDependantControls attached, choosing the event by each
    ''' dependant's control type.
    ''' </summary>
    Private Sub RemoveHandlers()

        For Each dep As BusinessObjectDependant In Me.Dependants
            If TypeOf dep.Control Is GenericCheckedListControl Then
                RemoveHandler CType(dep.Control, GenericCheckedListControl).SelectedValueChanged, AddressOf GenericCheckedListControl_SelectedValueChanged
            ElseIf TypeOf dep.Control Is GenericListControl Then
                RemoveHandler CType(dep.Control, GenericListControl).GridViewRowUpdated, AddressOf GridViewRowUpdated
            End If
        Next


    End Sub

    ''' <summary>
    ''' Closes and releases the surface only when closing is going ahead; a cancelled close leaves
    ''' the surface in place.
    ''' </summary>
    Private Sub GenericEditForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not e.Cancel AndAlso Not Me.GricSurface Is Nothing Then
                GricSurface.Close()
                GricSurface = Nothing
            End If

        Catch ex As Exception
            modCommon.ShowErr(ex)

        End Try
    End Sub

#End Region

End Class
End Namespace
