' A WinForms user control that edits one record of a business object through a GenericSurface
' built inside PnlGeneric. Init must run first: it stores the data object and creates the surface
' that every record, validation and error method below relies on. OpenRecord either starts a new
' record or loads one by id, then fills the surface from the object's UI schema. The first edit
' marks the control dirty and enables both save buttons. RecordSave recreates or reopens the
' record, copies the control values into it, saves it and clears the dirty state.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Namespace WelteLix
Public Class GenericEditControl : Inherits GenericBaseUserControl : Implements IGenericUI

#Region "GenericUI - Record Methods"
    ''' <summary>
    ''' Declared WithEvents so that the surface's edit, validation and resize events reach the
    ''' handlers below. It is created in Init and cleared in Close, so it is only usable between
    ''' those two calls.
    ''' </summary>
    Private WithEvents GricSurface As GenericSurface
    Public Overrides Sub Close()
        MyBase.Close()
        ' This sets the child forms private variable "GricSurface" to nothing so that an out of memory error is not raised.
        ' This surprising event fired when a large dataset (>35000 records) was being loaded into a Generic UI control as 
        ' the parentForm instance property on the Generic surface hold a reference to this class therefore increasing the 
        ' Reference count and thus tricking the garbage collector into thinking that the Generic Surface class is still being
        ' used.
        GricSurface = Nothing
    End Sub
    ''' <summary>
    ''' A null object raises ArgumentNullException and a missing SysArgs raises
    ''' NullReferenceException. Each call replaces any earlier surface with a new one.
    ''' </summary>
    Public Sub Init(ByVal businessObject As IRGDataObject)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.DataObject = businessObject
        GricSurface = New GenericSurface
        GricSurface.Init(Me.PnlGeneric, businessObject, 0, Me.ParentForm)
    End Sub
    ''' <summary>
    ''' Set by Init and used by OpenRecord, AddNew, RecordSave and ValidateRecord.
    ''' </summary>
    <Browsable(False)> Public Property DataObject As IRGDataObject
    ' Fired when "Id" property is manually (programatically) set.
    Public Event IdChanged(ByVal value As Object)
    Private mnId As Object
    Public Overridable Property Id As Object
        Get
            Return mnId
        End Get
        Set(ByVal value As Object)
            ' IdChanged is raised only when the stored value really changes. Example: with Id 5,
            ' setting 5 raises nothing, setting 6 raises it with 6, and setting Nothing raises it
            ' with Nothing. Nothing to Nothing just stores. A boxed Integer 5 and a Long 5 are not
            ' Equal, so switching between them also raises the event.
            If Not mnId Is Nothing And value IsNot Nothing Then
                If Not mnId.Equals(value) Then
                    mnId = value
                    RaiseEvent IdChanged(value)
                End If
            ElseIf mnId Is Nothing And value IsNot Nothing Then
                mnId = value
                RaiseEvent IdChanged(value)
            ElseIf Not mnId Is Nothing And value Is Nothing Then
                mnId = value
                RaiseEvent IdChanged(value)
            Else
                mnId = value
            End If
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Overloads Property Title As String
        Get
            Return GrpTitle.Text
        End Get
        Set(ByVal value As String)
            GrpTitle.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses the path in RecordSave: True makes it create a record, False makes it reopen the
    ''' record by Id.
    ''' </summary>
    Public Property IsNew As Boolean
    ''' <summary>
    ''' Only Nothing or an Integer 0 count as new. Any other value is passed to
    ''' DataObject.OpenRecord as an existing id. Example: OpenRecord(0) adds a record,
    ''' OpenRecord(12) loads id 12, and OpenRecord("0") loads with the string "0".
    ''' </summary>
    Public Function OpenRecord(ByVal value As Object) As Boolean
        Dim bNew As Boolean
        Dim sMsg As String
        If value Is Nothing Then
            bNew = True
        Else
            If TypeOf value Is Integer Then
                bNew = (Core.Data.ObjToInt32(value) = 0)
            End If
        End If
        If bNew Then
            ' AddNew already applies the defaults when the list has entries. They are applied
            ' again here before RunValidation flags empty required fields on the blank record.
            AddNew()
            DefaultPropertyValuesApply()
            RunValidation()
        Else
            sMsg = String.Empty
            With DataObject
                Dim result As IMethodResult = .OpenRecord(value)
                ' On failure the message is shown and False is returned, leaving the surface, Id
                ' and title as they were.
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ShowErr(result.ErrorMessage)
                    Return False
                End If
                Me.GricSurface.LoadControlValues(.GetUISchema(IRGDataObject.PropertyGroupIndex.All))
                ' The record is loaded first, so UniqueDescription describes the opened record,
                ' giving a title of the form "<class words>: <description>".
                Title = String.Format("{0}: {1}", DataObject.ClassNameAsWords, .UniqueDescription)
                Me.Id = value
                Me.IsNew = False
                bNew = False
            End With
        End If
        ' Both paths finish with DirtyReset, so a freshly loaded or created record starts clean
        ' with the save buttons disabled.
        Me.GricSurface.FocusFirstEditControl()
        DirtyReset()
        Return True
    End Function
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public DefaultPropertyValues As New List(Of PropertyControl)
    Public Overridable Sub DefaultPropertyValuesApply()
        ' This looks through the list of default values and if the class implements the property name, then the value is set.
        For Each dpv As PropertyControl In DefaultPropertyValues
            ' The property is looked up on the runtime type, so public instance properties of
            ' subclasses count too. Names with no match are skipped. Any exception while reading
            ' or setting the value is swallowed, so one bad entry does not stop the rest.
            Dim oPropInfo As Reflection.PropertyInfo = Me.GetType( _
                ).GetProperty(dpv.PropertyName, Reflection.BindingFlags.Instance Or _
                                                Reflection.BindingFlags.Public)
            If Not oPropInfo Is Nothing Then
                Try
                    Dim oVal As Object = Generic.ControlGetValue(DirectCast(dpv.Control, Control))
                    oPropInfo.SetValue(Me, oVal, Nothing)
                Catch inex As Exception
                    ' do nothing
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike DefaultPropertyValues, this stores the value as the surface control's InitialValue.
    ''' It needs Init to have run, and it throws ArgumentException for a name the surface does not
    ''' know.
    ''' </summary>
    Public Sub AddDefaultPropertyValue(ByVal propertyName As String, ByVal value As Object)
        ' Discover if propertyName is a control property, if so, set the default value so that when a record is being created it populates this correctly.
        Dim cp As ControlProperties = GricSurface.GetControlProperty(propertyName)
        If cp Is Nothing Then Throw New ArgumentException(String.Format("Unable to find control property item for property name = [{0}].", propertyName))
        cp.InitialValue = value
    End Sub
    Public Sub AfterDefaultPropertyValuesSet()
        DataObject.AfterDefaultPropertyValuesSet(Me)
    End Sub
    ''' <summary>
    ''' Id is cleared before the new object's Id is copied. As a result IdChanged fires even when
    ''' the new Id equals the old one. Example: old Id 0 with new Id 0 raises it twice, with Nothing
    ''' and then with 0.
    ''' </summary>
    Private Sub AddNew()
        Me.IsNew = True
        Me.Id = Nothing
        With DataObject
            .AddNew()
            Me.Id = .Id
            Me.GricSurface.LoadControlValues(.GetUISchema(IRGDataObject.PropertyGroupIndex.All))
        End With
        ' Defaults are applied after the schema values are loaded, so they override the schema
        ' values.
        If DefaultPropertyValues.Count > 0 Then DefaultPropertyValuesApply()
        Title = String.Format("Add {0}", DataObject.ClassNameAsWords)
        Me.GricSurface.FocusFirstEditControl()
        DirtyReset()
    End Sub
#End Region
    ''' <summary>
    ''' True from the first edit after a reset until the next DirtyReset.
    ''' </summary>
    Private mbIsDirty As Boolean
#Region "Save Buttons"
    Public Overridable Sub DirtyReset()
        mbIsDirty = False
        BtnSaveClose.Enabled = False
        BtnSaveNew.Enabled = False
    End Sub
    Public Event DirtyHasChanged()
    ''' <summary>
    ''' Only the first change after a reset enables the buttons and raises DirtyHasChanged. Later
    ''' edits do nothing until DirtyReset runs.
    ''' </summary>
    Public Overridable Sub DirtyChanged()
        If Not mbIsDirty Then
            mbIsDirty = True
            BtnSaveClose.Enabled = True
            BtnSaveNew.Enabled = True
            RaiseEvent DirtyHasChanged()
        End If
    End Sub
    ''' <summary>
    ''' If RecordSave returns False, the message has already been shown and the current record stays
    ''' on screen. Otherwise a blank record follows. Exceptions, including those rethrown by
    ''' RecordSave, are shown as full text.
    ''' </summary>
    Public Overridable Sub BtnSaveNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveNew.Click
        Try
            If Not RecordSave() Then Exit Sub
            AddNew()
            Me.GricSurface.FocusFirstEditControl()
        Catch ex As Exception
            ShowErr(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' RecordSave shows its own failure messages; only exceptions it rethrows are reported here.
    ''' </summary>
    Public Overridable Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveClose.Click
        Try
            RecordSave()
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub
    Private _ShowCancelButton As Boolean
    Public Property ShowCancelButton As Boolean
        Get
            Return _ShowCancelButton
        End Get
        Set(value As Boolean)
            ' The backing field and the button's visibility are always set together.
            _ShowCancelButton = value
            Me.BtnCancel.Visible = value
        End Set
    End Property
    Public Event CancelBtnClicked(ByVal sender As Object, ByVal e As EventArgs)
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        RaiseEvent CancelBtnClicked(sender, e)
    End Sub

#End Region
    ''' <summary>
    ''' Errors not tied to a property use an empty property name. The surface values are pushed into
    ''' the data object before its own validation runs, so this changes the object's current values
    ''' without saving them.
    ''' </summary>
    Public Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)
        Dim noPropertyName As String = String.Empty
        If DataObject Is Nothing Then
            results.Add(New ValidateRecordResult(noPropertyName, "Data object not set."))
            Return results
        End If
        Dim sMsg As String = String.Empty
        With DataObject
            If .PopulateRecordValues(Me.GricSurface.GetPropertyControlValues(), sMsg) = False Then
                results.Add(New ValidateRecordResult(noPropertyName, sMsg))
                Return results
            End If
            Return .ValidateRecord()
        End With
    End Function

    ''' <summary>
    ''' The steps run in this order: the data object is reset to the right record, either a new one
    ''' or the one reopened by Id, the surface values are written onto it, it is saved, and then its
    ''' Id is read back.
    ''' </summary>
    Public Overridable Function RecordSave() As Boolean
        Dim sMsg As String = String.Empty
        Try
            ' IsSaving is a public flag that stays True for the whole save. The Finally block
            ' resets it after success, a failed step or an exception.
            IsSaving = True
            With DataObject
                If Me.IsNew Then
                    .AddNew()
                Else
                    Dim result As IMethodResult = .OpenRecord(Me.Id)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        ShowErr(result.ErrorMessage)
                        Return False
                    End If
                End If
                ' A failed populate or save returns before DirtyReset, so the buttons stay enabled
                ' for another attempt.
                If .PopulateRecordValues(Me.GricSurface.GetPropertyControlValues(), sMsg) = False _
                    Then
                    ShowErr(sMsg)
                    Return False
                End If
                ' Save the record.
                Dim SaveResult As IMethodResult = .SaveRecord()
                If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ShowErr(SaveResult.ErrorMessage)
                    Return False
                End If
                ' The saved object's Id becomes this control's Id. IsNew turns False, so the next
                ' save reopens this record instead of adding another.
                Me.Id = .Id
                Me.IsNew = False
                ' When the object names a timestamp field, the control for it is updated with the
                ' value stored by the save.
                If .TimeStampFieldName.Length > 0 Then
                    Me.GricSurface.SetControlValue(.TimeStampFieldName, .GetPropertyValue(.TimeStampFieldName))
                End If
            End With
        Catch ex As Exception
            ' Re-throw error - pointless doing anything because if you just call "SHowErr" function... then bad event handling
            Throw ex
        Finally
            IsSaving = False
        End Try
        ' Reached only after a successful save.
        DirtyReset()
        Return True
    End Function
    Public Sub RefreshDependantControlDataSources()
        ' Calling this before Init or after Close raises ApplicationException.
        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface Not set.")
        End If
        GricSurface.RefreshDependantControlDataSources()
    End Sub
    Public IsSaving As Boolean
    Private Sub GricSurface_ControlEditValueChanged(sender As Object, e As EventArgs) Handles GricSurface.ControlEditValueChanged
        ' Any edit on the surface marks the control dirty; DirtyChanged ignores repeats.
        DirtyChanged()
    End Sub
    ' The page has been resized as at the bottom of this sub. We need to physically change the height and width
    ' so that the Desktop knows how big the window is.
    Private Sub GricSurface_ControlsAdded(ByVal height As Integer, ByVal width As Integer) Handles GricSurface.ControlsAdded
        Try
            ' Width never drops below the current minimum width. Height is the surface height plus
            ' the save-button panel plus 24. Example: height 300 and a 40-pixel panel give 364;
            ' width 200 against a minimum of 400 stays 400.
            If width < MinimumSize.Width Then width = MinimumSize.Width
            Dim h As Integer = height + PnlSaveBtns.Height + 24
            MinimumSize = New Size(width, h)
            ' THIS FORCES THE CLIENT AREA INTO PROPER SHAPE - needed for when the panel is empty and you add controls.
            ClientSize = MinimumSize
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub
    Public Overridable Sub ErrorsClear()
        ' Clears the error provider and then each surface control, including lookup controls that
        ' show their own errors.
        ErrProvider1.Clear()
        For Each cp As ControlProperties In GricSurface.ControlProperties
            SetControlError(cp.Control, String.Empty)
        Next
    End Sub

    Private Sub GricSurface_ControlValidated(sender As Object, e As EventArgs) Handles GricSurface.ControlValidated
        Try
            ' After any single control validates, every control is revalidated, not just that one.
            RunValidation()
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub
    Private Sub SetControlError(ByVal ctrl As Object, ByVal errMsg As String)
        ' An empty message clears the error. Lookup controls use their own error display and other
        ' Controls use ErrProvider1; any other object is ignored.
        If TypeOf ctrl Is rsLookupControl Then
            With CType(ctrl, rsLookupControl)
                If errMsg.Length = 0 Then .ClearError() Else .SetError(errMsg)
            End With
        ElseIf TypeOf ctrl Is Control Then
            Me.ErrProvider1.SetError(ctrl, errMsg)
        End If
    End Sub

    Public Sub RunValidation()
        ' Each ControlProperties entry sets or clears its own error. Entries with method None keep
        ' whatever error they already had.
        For Each cp As ControlProperties In GricSurface.ControlProperties
            Dim sError As String = String.Empty
            Select Case cp.ValidationMethod
                Case ControlProperties.ValidationMethodIndex.Required
                    ' A Nothing control value is reported as missing, as is a value equal to
                    ' IgnoreValue.
                    If GricSurface.GetControlValue(cp.Control) Is Nothing OrElse GricSurface.GetControlValue(cp.Control).Equals( _
                           cp.IgnoreValue) Then
                        sError = String.Format("{0} is required", cp.Caption)
                    End If
                    SetControlError(cp.Control, sError)
                ' Lookup controls and non-Control objects skip the range check and just have their
                ' error cleared.
                Case ControlProperties.ValidationMethodIndex.NumericOrDateRange
                    If Not TypeOf cp.Control Is rsLookupControl Then
                        If TypeOf cp.Control Is Control Then
                            Dim oVal As Object = GricSurface.GetControlValue(cp.Control)
                            If oVal Is Nothing Then
                                sError = String.Format("{0} is required", cp.Caption)
                            Else
                                ' Numeric values, including numeric strings, are tested before
                                ' dates. Both bounds are inclusive. Example: with min 1 and max
                                ' 10, a value of 10 passes and 11 gives "X is outside the
                                ' acceptable range of 1 and 10".
                                If IsNumeric(oVal) Then
                                    Dim dblValue As Double = CDbl(oVal)
                                    Dim dblMin As Double = CDbl(cp.MinValue)
                                    Dim dblMax As Double = CDbl(cp.MaxValue)
                                    If dblValue < dblMin Or dblValue > dblMax Then
                                        sError = String.Format( _
                                            "{0} is outside the acceptable range of {1} and {2}", _
                                            cp.Caption, dblMin, dblMax)
                                    End If
                                ElseIf IsDate(oVal) Then
                                    Dim DateValue As Date = CDate(oVal)
                                    Dim DateMin As Date = CDate(cp.MinValue)
                                    Dim DateMax As Date = CDate(cp.MaxValue)
                                    If DateValue < DateMin Or DateValue > DateMax Then
                                        sError = String.Format( _
                                            "{0} is outside the acceptable range of {1} and {2}", _
                                            cp.Caption, DateMin.ToString, DateMax.ToString)
                                    End If
                                Else
                                    ' A value that is neither numeric nor a date gets this message
                                    ' rather than passing.
                                    sError = String.Format("{0}: Validation range not recognised.", cp.Caption)
                                End If
                            End If
                        End If
                    End If
                    SetControlError(cp.Control, sError)
                Case ControlProperties.ValidationMethodIndex.None
                    ' No need to do anything
                Case Else
                    ' An unknown method index puts an error on the control instead of skipping it.
                    SetControlError(cp.Control, String.Format("Validation Method Index of {0} is not recognised.", cp.ValidationMethod))
            End Select
        Next
    End Sub

    Public Function GetControlByPropertyName(ByVal propertyName As String) As Control
        Return Me.GricSurface.GetControlByPropertyName(propertyName)
    End Function

    ''' <summary>
    ''' Sets a public property of this control or a subclass by reflection, not a surface control.
    ''' An unknown name raises ApplicationException.
    ''' </summary>
    Public Overridable Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object) Implements IGenericUI.SetControlValueByPropertyName
        Dim oPropInfo As Reflection.PropertyInfo = Me.GetType( _
        ).GetProperty(propertyName, _
                      Reflection.BindingFlags.Public _
                      Or Reflection.BindingFlags.Instance)
        If oPropInfo Is Nothing Then _
            Throw New ApplicationException(String.Format( _
                                           "FilterArgument property of {0} not found.", _
                                           propertyName))
        oPropInfo.SetValue(Me, value, Nothing)
    End Sub

    ''' <summary>
    ''' The reading counterpart of SetControlValueByPropertyName, with the same lookup and the same
    ''' exception for an unknown name.
    ''' </summary>
    Public Overridable Function GetControlValueByPropertyName(ByVal propertyName As String) As Object Implements IGenericUI.GetControlValueByPropertyName
        Dim oPropInfo As Reflection.PropertyInfo = Me.GetType( _
            ).GetProperty(propertyName, Reflection.BindingFlags.Public _
                          Or Reflection.BindingFlags.Instance)
        If oPropInfo Is Nothing Then _
            Throw New ApplicationException(String.Format( _
                                           "FilterArgument property of {0} not found.", _
                                           propertyName))
        Return oPropInfo.GetValue(Me, Nothing)
    End Function

End Class
End Namespace
