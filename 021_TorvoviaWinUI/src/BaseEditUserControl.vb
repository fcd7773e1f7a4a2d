' Provides the base for an edit user control that holds a business object in DataObject, copies
' values between it and the UI, validates it and tracks unsaved changes. Subclasses override
' SetUIData, GetUIData, AddNew and SaveRecord. UIHasErrors clears old errors, pulls UI values into
' the object, calls its ValidateRecord, and maps each error by field name to a control registered
' through AddDataBoundControl. CanIMoveOn uses the dirty flag to decide whether to ask the user
' and call SaveRecord before moving away.
Option Explicit On

Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports System.Reflection

<System.ComponentModel.ToolboxItem(False)> _
Public Class BaseEditUserControl
    Inherits rsBaseEdit

    Friend mSysArgs As ISystemArguments

    Friend ReadOnly Property mDb As Database
        Get
            ' The cast requires mSysArgs to be a SystemArguments: another ISystemArguments
            ' implementation throws InvalidCastException, and Nothing gives a
            ' NullReferenceException on reading Db.
            Return CType(mSysArgs, SystemArguments).Db
        End Get
    End Property

    ''' <summary>
    ''' WithEvents lets subclasses handle its events; SendObjectsEventsMessageIfRequired sends
    ''' messages through it.
    ''' </summary>
    Friend WithEvents objObjectEvents As IObjectEvents

    'Flags that this Base User Control will be saved by the parent Form record 
    'And so save methods should just return Status OK.
    Public Property SavingParentRecord As Boolean

#Region "Record Saving and Validation"

#Region "ID Fields"

    Private mKeyValue As Object
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            Dim KeyChanged As Boolean
            ' Nothing to a value counts as a change, and a value to Nothing also counts because
            ' Equals(Nothing) is False; Nothing to Nothing does not. Boxed Integer 5 replaced by
            ' boxed Integer 5 raises no event, but Integer 5 replaced by Long 5 does, since Equals
            ' compares types too.
            If mKeyValue Is Nothing And Not value Is Nothing Then
                KeyChanged = True

            ElseIf mKeyValue IsNot Nothing AndAlso Not mKeyValue.Equals(value) Then
                KeyChanged = True
            End If
            ' The field is stored before the event is raised, so handlers reading Id see the new
            ' key.
            mKeyValue = value
            If KeyChanged Then
                evtEditValueChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property

    Private mOldKeyValue As Object
    ''' <summary>
    ''' Plain storage with no change event, unlike Id.
    ''' </summary>
    Public Overridable Property OldId As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

#End Region

    '********************************************************************************************
    '   BaseEditRecordState
    ' Needed as when saving record form ALSO re-enables delete, new-Edit buttons
    ' BUT a User Control on the form may disable delete if it does not want a record deleted
    '********************************************************************************************
    Private mBaseEditRecordState As BaseEditForm.BaseEditRecordStateIndex = BaseEditForm.BaseEditRecordStateIndex.NoRecord
    <System.ComponentModel.Browsable(False)> _
    Public Property BaseEditRecordState() As BaseEditForm.BaseEditRecordStateIndex
        Get
            Return mBaseEditRecordState
        End Get
        Set(ByVal Value As BaseEditForm.BaseEditRecordStateIndex)
            mBaseEditRecordState = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)> _
    Public Overridable Property DataObject() As Torvovia.Interfaces.IDataObject

    <System.ComponentModel.Browsable(False)> _
    Public Overridable Property MessageID As Integer

    'DefaultValues. Intialises field on new record.
    Private mDefaultValues As List(Of DefaultValue)
    Public Property DefaultValues As List(Of DefaultValue)
        Get
            Return mDefaultValues
        End Get
        Set(value As List(Of DefaultValue))
            mDefaultValues = value
        End Set
    End Property

    'Applys default values when new record created.
    Public Overridable Sub ApplyDefaultValues(ByVal obj As Object)
        ' GetType throws on a Nothing argument. Defaults are applied in list order, so if a later
        ' property name is missing, the earlier values stay set when the exception is thrown. A
        ' value whose type does not fit the property makes SetValue throw.
        Dim objType As Type = obj.GetType
        Dim ObjProperty As PropertyInfo
        If Not DefaultValues Is Nothing Then
            For Each fld As DefaultValue In DefaultValues
                ObjProperty = objType.GetProperty(fld.PropertyName)
                If ObjProperty Is Nothing Then
                    Throw New System.SystemException("Default Value Property not found: " & objType.Name & "." & fld.PropertyName)
                End If
                ObjProperty.SetValue(obj, fld.Value, Nothing)
            Next
        End If
    End Sub

    Public Overridable Sub SetUIData()
        'Add code here to copy fields/properties in business object to UI
    End Sub
    ''' <summary>
    ''' UIHasErrors calls this before validating, so the object is checked against what is currently
    ''' on screen.
    ''' </summary>
    Public Overridable Sub GetUIData()
        'Add code here to copy fields/properties in UI to the business object
    End Sub
    Public Overridable Function UIHasErrors() As IMethodResult
        ' Clearing first stops errors from a previous validation staying on controls that are now
        ' valid.
        ErrorsClear()

        If DataObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DataError, "Business Object not set.")
        End If

        GetUIData()
        Dim errors As List(Of IValidateRecordResult)
        errors = DataObject.ValidateRecord

        ' Errors are shown even when the result reports them, so the caller only needs the
        ' returned status.
        AddErrorsToUI(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function


    ''' <summary>
    ''' Another collection of bound controls (for use in UIHasErrors())
    ''' </summary>
    Protected Property DataBoundControls() As Collection
        Get
            Return mDataBoundControls
        End Get
        Set(ByVal Value As Collection)
            mDataBoundControls = Value
        End Set
    End Property
    ''' <summary>
    ''' A VB Collection keyed by field name; keys are compared without regard to case, and
    ''' registering the same field name twice throws ArgumentException.
    ''' </summary>
    Protected mDataBoundControls As New Collection
    Public Overridable Sub AddDataBoundControl(ByVal ctrl As Control, ByVal fieldName As String)
        DataBoundControls.Add(ctrl, fieldName, Nothing, Nothing)
    End Sub
    Protected Overridable Function GetBoundControl(ByVal fieldName As String) As Control
        ' An error for a field with no registered control is still reported in the result but
        ' appears on no control.
        If DataBoundControls.Contains(fieldName) Then
            Return CType(DataBoundControls.Item(fieldName), Control)
        Else
            Return Nothing
        End If
    End Function

#Region "Validation"
    Protected rsLookupControls As New List(Of rsLookupControl)
    Protected rsLookupControlListInitialised As Boolean
    ''' <summary>
    ''' The list is built only once, on the first ErrorsClear, so lookup controls added to the form
    ''' after that are never cleared.
    ''' </summary>
    Protected Sub rsLookupControlListInit()
        'go through all controls and add those of rsLookupControl type to the lookup controls list
        If Not rsLookupControlListInitialised Then
            rsLookupControlListInitialised = True
            rsLookUpControlsAdd(Controls)
        End If
    End Sub
    Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As Control.ControlCollection)
        Dim crl As Control
        Dim ctrlType As String

        ' Matching is by exact type name, so a class derived from rsLookupControl is not
        ' collected. The search goes into a control's children only when that control is not
        ' itself a match.
        For Each crl In ctrls
            ctrlType = crl.GetType.Name
            If ctrlType = "rsLookupControl" Then
                Me.rsLookupControls.Add(CType(crl, rsLookupControl))
            ElseIf crl.Controls.Count > 0 Then
                rsLookUpControlsAdd(crl.Controls)
            End If
        Next

    End Sub
    Public Overridable Sub ErrorsClear()
        ' Clears both kinds of error display: the error provider and the lookup controls' own
        ' error state.
        ErrProvider1.Clear()
        rsLookupControlListInit()
        For Each crl As rsLookupControl In rsLookupControls
            crl.ClearError()
        Next
    End Sub

    Public Overridable Function AddErrorsToUI(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult)) As String
        Dim sb As New System.Text.StringBuilder
        If errors.Count > 0 Then
            ' Each item is cast to ValidateRecordResult, so an error of another
            ' IValidateRecordResult type throws InvalidCastException. Messages are joined with a
            ' CrLf after each: errors "A" and "B" give "A" CrLf "B" CrLf, and an empty list gives
            ' "".
            For Each err As ValidateRecordResult In errors
                AddErrorItemToUI(err.FieldName, err.ErrorMessage)
                sb.Append(err.ErrorMessage)
                sb.Append(ControlChars.CrLf)
            Next
        End If
        Return sb.ToString
    End Function
    Public Overridable Sub AddErrorItemToUI(ByVal fieldName As String, ByVal errorMessage As String)
        Dim ctrl As Control
        ctrl = GetBoundControl(fieldName)

        If Not ctrl Is Nothing Then
            Dim ctrlType As String = ctrl.GetType.Name
            ' Lookup controls show their own error; any other control gets the error provider
            ' icon.
            If ctrlType = "rsLookupControl" Then
                CType(ctrl, rsLookupControl).SetError(errorMessage)
            Else
                ErrProvider1.SetError(ctrl, errorMessage)
            End If

        End If
    End Sub

    'Obsolete. USE AddErrorsToUI(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult)
    Public Overridable Function AddErrorsToUI(ByVal validationResults As List(Of ValidateRecordResult)) As String

        Dim errSB As New System.Text.StringBuilder
        If validationResults.Count > 0 Then
            For Each ValRes As ValidateRecordResult In validationResults
                Dim ctrl As Control = GetBoundControl(ValRes.FieldName)
                If Not ctrl Is Nothing Then
                    ' Here the choice is made by the IRadUserControl interface rather than by type
                    ' name.
                    If TypeOf ctrl Is IRadUserControl Then
                        DirectCast(ctrl, IRadUserControl).SetError(ValRes.ErrorMessage)
                    Else
                        ErrProvider1.SetError(ctrl, ValRes.ErrorMessage)
                    End If

                End If
                errSB.Append(ValRes.ErrorMessage)
                errSB.Append(ControlChars.CrLf)
            Next
        End If
        Return errSB.ToString
    End Function

#End Region

#Region "Dirty"
    Public Event DirtyHasChanged()

    Private mbIsDirty As Boolean
    Public Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal Value As Boolean)
            mbIsDirty = Value
        End Set
    End Property
    ''' <summary>
    ''' Neither this nor the IsDirty setter raises DirtyHasChanged.
    ''' </summary>
    Public Sub DirtyReset()
        mbIsDirty = False
    End Sub
    ''' <summary>
    ''' The event is raised on every call, even when the control was already dirty.
    ''' </summary>
    Friend Sub DirtyChanged()
        If Not mbIsDirty Then
            mbIsDirty = True
        End If
        RaiseEvent DirtyHasChanged()
    End Sub
    ''' <summary>
    ''' Yes returns SaveRecord's result, No returns True and leaves the changes unsaved, and Cancel
    ''' returns False. Any other dialog result reaches the end of the function and returns the
    ''' default False.
    ''' </summary>
    Public Overridable Function CanIMoveOn() As Boolean
        If mbIsDirty Then
            Dim answer As DialogResult

            answer = MessageBoxShow("Do you want to save changes?", "Save Changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If answer = DialogResult.Yes Then
                ' The base SaveRecord has no body and so returns False; a subclass must override
                ' it for Yes to allow moving on.
                Return SaveRecord()

            ElseIf answer = DialogResult.No Then

                Return True

            ElseIf answer = DialogResult.Cancel Then

                Return False
            End If
        Else
            Return True
        End If
    End Function

    Public Overridable Sub AddNew()

    End Sub
    Public Overridable Function SaveRecord() As Boolean

    End Function
    ''' <summary>
    ''' A message is sent only when a nonzero MessageID and an event object are both set; Id is
    ''' converted with ToString, so it must not be Nothing at that point.
    ''' </summary>
    Public Overridable Sub SendObjectsEventsMessageIfRequired()
        If MessageID <> 0 AndAlso Not objObjectEvents Is Nothing Then
            objObjectEvents.SendMessage(MessageID, Id.ToString)
        End If
    End Sub

#End Region

#End Region

End Class
