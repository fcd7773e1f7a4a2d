' Supplies a base user control that tracks dirty state, routes validation errors to its bound
' controls and supports designer-style initialization. Init stores the system arguments and hooks
' their events, and Close drops both. Fields are registered by name with AddDataBoundControl, so
' AddErrorsToUI can find the control for each validation result. It shows the message either on a
' lookup control or through the error provider, and also gathers all messages into one text.
' BeginInit and EndInit suppress dirty tracking while values are loaded.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text

Public Class BaseUserControl
    Inherits RsBaseControl
    Implements ISupportInitialize

    Friend WithEvents objObjectEvents As IObjectEvents

    Friend mSysArgs As ISystemArguments

    Public Overridable Sub Init(sysArgs As ISystemArguments)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs")
        Else
            Me.mSysArgs = sysArgs
            Me.objObjectEvents = sysArgs.ObjectEvents
        End If
    End Sub
    Public Overridable Sub Close()
        ' Because the field is WithEvents, setting it to Nothing detaches any Handles-clause
        ' handlers from the events source.
        Me.objObjectEvents = Nothing
        Me.mSysArgs = Nothing
    End Sub
    Public Event DirtyHasChanged()

    Private mbIsDirty As Boolean
    ''' <summary>
    ''' Setting this directly does not raise DirtyHasChanged; only DirtyChanged does.
    ''' </summary>
    Public Overridable Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = value
        End Set
    End Property
    Public Overridable Sub DirtyReset()
        mbIsDirty = False
    End Sub
    Public Overridable Sub DirtyChanged()
        'Called whenever a control has been changed 
        'with the user control. If the control has not yet been
        'initialised then ignore value changed events
        If Me.IsInitializing = False Then
            ' The event is raised on every change after initialization, even when the control was
            ' already dirty.
            If Me.mbIsDirty = False Then Me.mbIsDirty = True
            RaiseEvent DirtyHasChanged()
        End If
    End Sub
    '========================================================

    Private mInitializing As Boolean = False
    <Browsable(False)> _
    Public ReadOnly Property IsInitializing() As Boolean
        Get
            Return Me.mInitializing
        End Get
    End Property

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        Me.mInitializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        Me.mInitializing = False
    End Sub

    '========================================================

    Protected mDataBoundControls As New Collection
    ''' <summary>
    ''' A VB Collection keyed by field name; its keys compare without regard to case.
    ''' </summary>
    Protected Property DataBoundControls As Collection
        Set(value As Collection)
            mDataBoundControls = value
        End Set
        Get
            Return mDataBoundControls
        End Get
    End Property
    Public Overridable Sub AddDataBoundControl(ctrl As Control, fieldName As String)
        ' The field name is the key, so registering the same name twice throws.
        Me.DataBoundControls.Add(ctrl, fieldName)
    End Sub
    Protected Overridable Function GetBoundControl(fieldName As String) As Control
        If DataBoundControls.Contains(fieldName) Then
            Return DirectCast(DataBoundControls.Item(fieldName), Control)
        Else
            Return Nothing
        End If
    End Function

    Protected rsLookupControls As New List(Of rsLookupControl)
    Protected rsLookupControlListInitialised As Boolean
    Protected Sub rsLookupControlListInit()
        ' The flag makes the control tree scan happen only once, so lookup controls added later
        ' are not picked up.
        If rsLookupControlListInitialised = False Then
            rsLookupControlListInitialised = True
            rsLookUpControlsAdd(Me.Controls)
        End If
    End Sub
    Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As Control.ControlCollection)
        Dim objControl As Control
        Dim sName As String

        For Each objControl In ctrls
            sName = objControl.GetType().Name
            ' Matches on the exact type name, so a subclass of rsLookupControl is not collected,
            ' and a matched control's own children are not searched.
            If sName = "rsLookupControl" Then
                rsLookupControls.Add(DirectCast(objControl, rsLookupControl))
            Else
                If objControl.Controls.Count > 0 Then
                    rsLookUpControlsAdd(objControl.Controls)
                End If
            End If
        Next objControl
    End Sub

    Public Overridable Sub ErrorsClear()
        Me.ErrProvider1.Clear()
        ' Builds the lookup list on first use before clearing each lookup control's error.
        Me.rsLookupControlListInit()
        For Each objLookupControl As rsLookupControl In Me.rsLookupControls
            objLookupControl.ClearError()
        Next
    End Sub

    Public Overridable Function AddErrorsToUI(errors As List(Of Interfaces.IValidateRecordResult)) As String
        Dim sb As New StringBuilder
        Dim res As Core.ValidateRecordResult
        If errors.Count > 0 Then
            For Each res In errors
                ' Each message is shown on its field's control when one is registered, but it is
                ' added to the returned text either way, one message per line.
                Me.AddErrorItemToUI(res.FieldName, res.ErrorMessage)
                sb.Append(res.ErrorMessage)
                sb.Append(vbCrLf)
            Next
        End If
        Return sb.ToString()
    End Function
    Public Overridable Sub AddErrorItemToUI(fieldName As String, errorMessage As String)
        Dim ctrl As Control = Me.GetBoundControl(fieldName)
        If ctrl IsNot Nothing Then
            Dim sName As String = ctrl.GetType().Name
            If sName = "rsLookupControl" Then
                DirectCast(ctrl, rsLookupControl).SetError(errorMessage)
            Else
                Me.ErrProvider1.SetError(ctrl, errorMessage)
            End If
        End If
    End Sub

    Public Overridable Function AddErrorsToUI(validationResults As List(Of Core.ValidateRecordResult)) As String
        Dim res As Core.ValidateRecordResult
        Dim ctrl As Control
        Dim sb As New StringBuilder
        If validationResults.Count > 0 Then
            For Each res In validationResults
                ' Controls implementing IRadUserControl show the error themselves; other controls
                ' get it through ErrProvider1. Results with no registered control appear only in
                ' the returned text.
                ctrl = Me.GetBoundControl(res.FieldName)
                If ctrl IsNot Nothing Then
                    If TypeOf ctrl Is Interfaces.IRadUserControl Then
                        DirectCast(ctrl, Interfaces.IRadUserControl).SetError(res.ErrorMessage)
                    Else
                        Me.ErrProvider1.SetError(ctrl, res.ErrorMessage)
                    End If
                End If
                sb.Append(res.ErrorMessage)
                sb.Append(vbCrLf)
            Next
        End If
        Return sb.ToString()
    End Function
End Class
