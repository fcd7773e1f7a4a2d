' Base edit control that binds a data object to UI fields and runs the open, new, validate and
' save cycles. Init must run first. It stores the data object, hooks the object events from its
' system arguments, and collects RadPropertyKey attributes from this control's public properties.
' GetBoundControl later uses those keys to turn a table and field name into a control name so
' validation errors can be marked. Derived classes fill in GetUIData (UI into the data object),
' SetUIData (data object into the UI) and the After hooks, which OpenRecord and SaveRecord call in
' a fixed order.
Imports System.ComponentModel
Partial Public Class RsBaseLayoutEditControl
    Inherits RsBaseControl

    Public Event IdChanged(ByVal value As Object)
    ''' <summary>
    ''' Declared WithEvents, so handlers using Handles on this field attach when it is assigned in
    ''' Init and detach when Close sets it to Nothing.
    ''' </summary>
    Public WithEvents ObjObjectEvents As Interfaces.IObjectEvents
    Public ReadOnly Property SysArgs As Interfaces.ISystemArguments
        Get
            ' Returns the shared object from the base class, so every control sees the same
            ' arguments.
            Return RsBaseControl.BaseControlSysArgs
        End Get
    End Property

    Private mKeyValue As Object
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property RecordId() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            ' Object.Equals copes with Nothing on either side and compares boxed values by value.
            ' Setting 5 when the id is already 5 raises nothing, while going from Nothing to 5
            ' raises IdChanged.
            Dim dataChanged As Boolean = Not (Object.Equals(mKeyValue, value))
            mKeyValue = value
            If dataChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Private mDefaultValues As List(Of DefaultValue)
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DefaultValues As List(Of DefaultValue)
        Get
            Return mDefaultValues
        End Get
        Set(ByVal value As List(Of DefaultValue))
            mDefaultValues = value
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overridable Property DataObject As Interfaces.IDataObject

    ''' <summary>
    ''' Reads datObject.SysArgs directly, so the argument must not be Nothing. OpenRecord,
    ''' SaveRecord, AddNew and error marking all depend on the state stored here.
    ''' </summary>
    Public Overridable Sub Init(ByVal datObject As Interfaces.IDataObject)
        DataObject = datObject
        ObjObjectEvents = datObject.SysArgs.ObjectEvents
        RadPropertyKeysInit()
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MessageId As Integer
    Public Overridable Sub AfterAddNew()

    End Sub

    Public Overridable Sub GetUIData()

    End Sub

    Public Overridable Sub SetUIData()

    End Sub

    Public Event DirtyHasChanged()

    Private _IsDirty As Boolean
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property IsDirty As Boolean
        Get
            Return _IsDirty
        End Get
        Set(ByVal value As Boolean)
            ' Assigning the current value is a no-op, so DirtyHasChanged fires only on a real
            ' change.
            If _IsDirty = value Then Return
            _IsDirty = value
            RaiseEvent DirtyHasChanged()
        End Set
    End Property

    ''' <summary>
    ''' Unlike the setter, this clears the flag without raising DirtyHasChanged.
    ''' </summary>
    Public Sub DirtyReset()
        _IsDirty = False
    End Sub

    ''' <summary>
    ''' Order matters. The record loads, SetUIData fills the controls, and RecordId is synced from
    ''' DataObject.ID, which may raise IdChanged. The hook then runs, and the dirty flag is cleared
    ''' afterwards because filling the controls may have set it. Validation then marks errors. The
    ''' caller gets the load result, and the validation result is discarded.
    ''' </summary>
    Public Overridable Function OpenRecord(ByVal id As Object) As Interfaces.IMethodResult
        OpenRecord = DataObject.OpenRecord(id)

        Call SetUIData()

        RecordId = DataObject.ID

        AfterOpenRecord()

        DirtyReset()

        Call UiHasErrors()
    End Function

    Public Overridable Sub AfterOpenRecord()

    End Sub
    ''' <summary>
    ''' Clears old marks, then pulls the current UI values into the data object through GetUIData
    ''' before validating. Calling it therefore also writes the UI into the data object. Any failing
    ''' entry returns a result carrying the list; an empty list returns OK.
    ''' </summary>
    Public Function UiHasErrors() As Interfaces.IMethodResult
        Call ErrorsClear()

        If DataObject Is Nothing Then
            Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.HasErrors, "Data Object not set.")
        End If

        Call GetUIData()

        Dim errs = DataObject.ValidateRecord

        AddErrorsToUI(errs)

        If errs.Count > 0 Then
            Return New Core.MethodResult(errs)
        End If

        Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.OK)
    End Function


    Protected Sub rsLookupControlListInit()
        ' The flag makes the recursive scan run only once, so lookup controls added to the tree
        ' later are not collected.
        If rsLookupControlListInitialised = False Then
            rsLookupControlListInitialised = True
            rsLookUpControlsAdd(Controls)
        End If
    End Sub

    Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As System.Windows.Forms.Control.ControlCollection)
        For Each ctrl As Control In ctrls
            Dim ctlTyp As String = ctrl.GetType.Name
            ' Matches on the exact runtime type name, so a subclass with a different name is not
            ' collected and its children are searched instead. The children of a matched control
            ' are not searched.
            If ctlTyp = "rsLookupControl" Then
                rsLookupControls.Add(ctrl)
            Else
                If ctrl.Controls.Count > 0 Then
                    rsLookUpControlsAdd(ctrl.Controls)
                End If
            End If
        Next
    End Sub

    Public Overridable Sub ErrorsClear()
        ErrProvider1.Clear()

        rsLookupControlListInit()
        For Each ctrl In rsLookupControls
            ctrl.ClearError()
        Next
    End Sub


    ''' <summary>
    ''' Each entry is cast to Core.ValidateRecordResult, so the list must hold that type. The
    ''' returned text has each message followed by CRLF: errors "A" and "B" give "A", CRLF, "B",
    ''' CRLF. An empty list gives an empty string.
    ''' </summary>
    Public Overridable Function AddErrorsToUI(ByVal errors As List(Of Interfaces.IValidateRecordResult)) As String
        Dim sb As New Text.StringBuilder

        If errors.Count > 0 Then
            For Each result As Core.ValidateRecordResult In errors
                AddErrorItemToUI(result.FieldName, result.ErrorMessage)
                sb.Append(result.ErrorMessage)
                sb.Append(vbCrLf)
            Next
        End If

        Return sb.ToString
    End Function

    Private RadPropertyKeys As New List(Of Interfaces.RadPropertyKey)
    Protected rsLookupControls As New List(Of rsLookupControl)
    Protected rsLookupControlListInitialised As Boolean
    ''' <summary>
    ''' Scans public instance properties, inherited ones included. Only those carrying a
    ''' RadPropertyKey attribute add a key, one per property.
    ''' </summary>
    Private Sub RadPropertyKeysInit()
        Dim bindingFlags As Reflection.BindingFlags = Reflection.BindingFlags.Public Or
                     Reflection.BindingFlags.Instance
        Dim properties() As System.Reflection.PropertyInfo = Me.GetType.GetProperties(bindingFlags)

        For Each prop As Reflection.PropertyInfo In properties
            Dim att = Attribute.GetCustomAttribute(prop, GetType(Interfaces.RadPropertyKey))
            If TypeOf (att) Is Interfaces.RadPropertyKey Then
                RadPropertyKeys.Add(att)
            End If
        Next
    End Sub

    Public Overridable Sub AddErrorItemToUI(ByVal fieldName As String,
                                            ByVal errorMessage As String)

        ' Fields with no matching key or control get no mark at all.
        Dim Ctrl As Control = Me.GetBoundControl(fieldName)
        If Ctrl IsNot Nothing Then
            Dim ctlTyp As String = Ctrl.GetType.Name
            ' Lookup controls show the error themselves, and ErrProvider1 is not used for them.
            If ctlTyp = "rsLookupControl" Then
                CType(Ctrl, rsLookupControl).SetError(errorMessage)
                Exit Sub
            End If

            ErrProvider1.SetError(Ctrl, errorMessage)
        End If

    End Sub

    Private Function GetBoundControl(ByVal fieldName As String) As Control
        ' A key must match both the current data object's table and the field. SingleOrDefault
        ' throws if more than one key matches.
        Dim PropKey = RadPropertyKeys.SingleOrDefault(Function(pk) pk.TableName = DataObject.TableName And pk.FieldName = fieldName)
        If PropKey Is Nothing Then Return Nothing

        Return FindControlByName(Me, PropKey.ControlName)
    End Function

    ''' <summary>
    ''' For the concrete result list, any control implementing IRadUserControl shows its own error,
    ''' checked by interface rather than by type name.
    ''' </summary>
    Public Overridable Function AddErrorsToUI(ByVal validationResults As List(Of Torvovia.Core.ValidateRecordResult)) As String

        Dim sb As New Text.StringBuilder

        If validationResults.Count > 0 Then
            For Each validationResult As Torvovia.Core.ValidateRecordResult In validationResults
                Dim Ctrl = GetBoundControl(validationResult.FieldName)
                If Ctrl IsNot Nothing Then
                    If TypeOf Ctrl Is Interfaces.IRadUserControl Then
                        CType(Ctrl, Interfaces.IRadUserControl).SetError(validationResult.ErrorMessage)
                    Else
                        ErrProvider1.SetError(Ctrl, validationResult.ErrorMessage)
                    End If
                End If
                sb.Append(validationResult.ErrorMessage)
                sb.Append(vbCrLf)
            Next
        End If

        Return sb.ToString

    End Function

    Public Overridable Function IsValid() As Interfaces.IMethodResult
        ' Without a data object this returns HasErrors without touching the UI; otherwise it runs
        ' the full UI validation.
        If DataObject Is Nothing Then
            Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.HasErrors, "Data Object not set.")
        End If
        Return UiHasErrors()
    End Function


    Public Overridable Sub AddNew()
        DataObject.AddNew()
        ' Setting RecordId to Nothing makes IsNewRecord true and raises IdChanged if an id was set
        ' before.
        RecordId = Nothing

        Call SetUIData()
    End Sub

    ''' <summary>
    ''' Validation comes first, and it also copies the UI into the data object. The data object is
    ''' then reset for a new record or reloaded by RecordId. GetUIData copies the UI values again
    ''' over that fresh state before saving. A failed reload is returned without a message box,
    ''' while a failed save is shown and then returned.
    ''' </summary>
    Public Overridable Function SaveRecord(Optional broadCastEvents As Boolean = True) As Interfaces.IMethodResult
        Dim r = IsValid()
        If r.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then Return r

        Dim dao = Me.DataObject

        If IsNewRecord() Then
            dao.AddNew()
        Else
            r = dao.OpenRecord(RecordId)
            If r.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then Return r
        End If

        Call GetUIData()

        r = dao.SaveRecord(broadCastEvents)
        If r.Result = Interfaces.IMethodResult.MethodResultStatus.OK Then
            ' Picks up the key assigned by the save, so the next save reloads this record instead
            ' of adding another.
            RecordId = dao.ID
            AfterSaveRecord()
        Else
            Call MessageBoxShowErr(r)
        End If

        Return r
    End Function

    Public Overridable Sub AfterSaveRecord()

    End Sub

    ''' <summary>
    ''' Nothing, Guid.Empty and numeric zero count as new. A RecordId of 0 or "0" passes IsNumeric,
    ''' converts to 0 and returns True, while 42 returns False. A numeric value outside the Int32
    ''' range throws OverflowException on conversion.
    ''' </summary>
    Public Function IsNewRecord() As Boolean
        If RecordId Is Nothing Then Return True
        If TypeOf RecordId Is Guid Then
            If CType(RecordId, Guid) = Guid.Empty Then
                Return True
            End If
        ElseIf IsNumeric(RecordId) Then
            If CType(RecordId, Int32) = 0 Then
                Return True
            End If
        End If

        Return False
    End Function

    Public Overridable Sub Close()
        ' Dropping the reference detaches any handlers attached through the WithEvents field.
        ObjObjectEvents = Nothing
    End Sub

End Class
