' Wraps a DevExpress lookup combo (CmbLookUp) that lists the records of a business data object and
' adds buttons to add, edit or delete the selected record. Init stores the data object and
' optional filter, then binds the combo through RefreshData inside BeginInit/EndInit; RefreshData
' is also called again after deletes and after a new record comes back. The Plus button opens a
' GenericEditForm for a new record under a requested message id, and the matching SendMessage
' later rebinds the list and selects the value sent back. Deletes run inside an ObjectEvents cache
' that is committed or dropped.
Option Strict On
Option Explicit On

Imports Torvovia.WinUI.WelteLix

Imports Torvovia.Core.WelteLix
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.Interfaces

Imports System.ComponentModel
Imports Dapper
Imports DevExpress.XtraEditors.Controls

Namespace WelteLix
Public Class GenericLookUpEdit

    ''' <summary>
    ''' Same as the two-argument Init with no filter, so the combo is bound to the unfiltered list.
    ''' </summary>
    Public Sub Init(ByVal datObject As IRGDataObject)
        Init(datObject, Nothing)
    End Sub

    ''' <summary>
    ''' The data object and filter must be stored before RefreshData, because the bind reads both
    ''' properties. A null data object is rejected here rather than failing later inside the bind.
    ''' </summary>
    Public Sub Init(ByVal datObject As IRGDataObject, ByVal filterArgs As IFilterArguments)
        If datObject Is Nothing Then Throw New ArgumentNullException("DataObject")

        Me.DataObject = datObject
        Me.FilterArgs = filterArgs

        Me.BeginInit()
        RefreshData()
        Me.EndInit()
    End Sub

    Public Overrides Sub Close()
        MyBase.Close()
    End Sub

#Region "Properties"

    Private _DataObject As IRGDataObject

    ''' <summary>
    ''' Besides storing the object, the setter captures its SysArgs.ObjectEvents into
    ''' objObjectEvents, which the Plus button and RecordDelete use for message ids and caching.
    ''' Assigning Nothing leaves the previously captured ObjectEvents in place.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataObject As IRGDataObject
        Set(value As IRGDataObject)
            _DataObject = value
            If (Not value Is Nothing) Then
                objObjectEvents = value.SysArgs.ObjectEvents
            End If
        End Set
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Passed to ComboBoxBind on every RefreshData, so a change only shows after the next rebind.
    ''' </summary>
    <DefaultValue(Constants.addItemIndex.Null)>
    Public Property NullItemIndex As Constants.addItemIndex = Constants.addItemIndex.Null

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FilterArgs As IFilterArguments

    ''' <summary>
    ''' Reads and writes the inner combo directly; this value is the key handed to OpenRecord,
    ''' DeleteRecord and the edit form.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property EditValue As Object
        Set(value As Object)
            Me.CmbLookUp.EditValue = value
        End Set
        Get
            Return Me.CmbLookUp.EditValue
        End Get
    End Property

    ''' <summary>
    ''' Each entry is copied into every new-record form opened by the Plus button; entries are
    ''' appended as given, duplicates included.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public DefaultPropertyValues As New List(Of PropertyValue)

    Public Sub AddDefaultPropertyValue(ByVal propertyName As String, ByVal value As Object)
        DefaultPropertyValues.Add(New PropertyValue With {.PropertyName = propertyName, .Value = value})
    End Sub


    ''' <summary>
    ''' The True defaults are set by field initializers, which do not run the setter, so the combo's
    ''' buttons only follow these flags once a property is assigned.
    ''' </summary>
    Private _ShowAddButton As Boolean = True
    Public Property ShowAddButton As Boolean
        Set(value As Boolean)
            _ShowAddButton = value
            ShowButtonByKind(DevExpress.XtraEditors.Controls.ButtonPredefines.Plus, value)
        End Set
        Get
            Return _ShowAddButton
        End Get
    End Property
    Private _ShowDeleteButton As Boolean = True
    Public Property ShowDeleteButton As Boolean
        Set(value As Boolean)
            _ShowDeleteButton = value
            ShowButtonByKind(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, value)
        End Set
        Get
            Return _ShowDeleteButton
        End Get
    End Property
    Private _ShowEditButton As Boolean = True
    Public Property ShowEditButton As Boolean
        Set(value As Boolean)
            _ShowEditButton = value
            ShowButtonByKind(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, value)
        End Set
        Get
            Return _ShowEditButton
        End Get
    End Property
    ''' <summary>
    ''' Hiding removes only the first button of that kind and leaves the loop at once, since the
    ''' collection being enumerated has just changed. Showing adds a button only when none of that
    ''' kind exists, so setting True twice does not create a duplicate.
    ''' </summary>
    Private Sub ShowButtonByKind(kind As DevExpress.XtraEditors.Controls.ButtonPredefines, visible As Boolean)
        With CmbLookUp.Properties
            If visible = False Then
                For Each button As DevExpress.XtraEditors.Controls.EditorButton In .Buttons
                    If button.Kind = kind Then
                        .Buttons.RemoveAt(button.Index)
                        Exit For
                    End If
                Next
            Else
                For Each button As DevExpress.XtraEditors.Controls.EditorButton In .Buttons
                    If button.Kind = kind Then
                        Exit Sub
                    End If
                Next
                .Buttons.Add(New EditorButton(kind))
            End If
        End With
    End Sub

#End Region

    ''' <summary>
    ''' DataObject is cast to BaseBusinessClass, so a data object of another type raises
    ''' InvalidCastException here.
    ''' </summary>
    Public Sub RefreshData()
        UIHelper.ComboBoxBind(CmbLookUp, CType(DataObject, BaseBusinessClass), NullItemIndex, FilterArgs)
    End Sub

    Public Event EditValueChanged(sender As Object, e As EventArgs)

    Private Sub CmbLookUp_EditValueChanged(sender As Object, e As EventArgs) Handles CmbLookUp.EditValueChanged
        Try
            ' Value changes made while IsInitializing is set are not passed on to subscribers.
            If Me.IsInitializing Then
                'suppress event until we are initialized
                Exit Sub
            End If
            ' Re-raised with the user control as sender, not the inner combo.
            RaiseEvent EditValueChanged(Me, e)
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message)
        End Try
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Get User Code"

    ''' <summary>
    ''' Zero means no reply is awaited; set by the Plus button and cleared when the matching message
    ''' arrives.
    ''' </summary>
    Private MessageId As Long

    ''' <summary>
    ''' Only the message whose id matches the pending one is handled, and the id is cleared first so
    ''' a repeat is ignored. Example: Plus requests id 17, and the form later sends (17, newKey);
    ''' the list is rebound so the new record is present, then newKey is selected. A message with id
    ''' 5 does nothing.
    ''' </summary>
    Private Sub GenericLookUpEdit_SendMessage(MessageId As Long, Message As Object) Handles Me.SendMessage
        Try
            If MessageId <> 0 AndAlso MessageId = Me.MessageId Then
                Me.MessageId = 0
                RefreshData()
                EditValue = Message
            End If
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message)
        End Try
    End Sub

#End Region

#Region "Add/Edit User Code"

    ''' <summary>
    ''' Subscribers can set handled to True to skip the built-in add, delete and edit behaviour.
    ''' </summary>
    Public Event ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs, ByRef handled As Boolean)

    Private Sub CmbLookUp_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles CmbLookUp.ButtonPressed
        ' Starts False, so with no subscriber the built-in behaviour always runs.
        Dim handled As Boolean
        RaiseEvent ButtonPressed(Me, e, handled)
        If handled = True Then
            Exit Sub
        End If
        Dim MyForm As GenericEditForm
        Try
            Select Case e.Button.Kind
                Case DevExpress.XtraEditors.Controls.ButtonPredefines.Plus
                    ' show Form showing this table
                    MyForm = New GenericEditForm(Me.DataObject.SysArgs)
                    MyForm.InitDataObject(Me.DataObject, Me.ParentForm)
                    ' The requested id is remembered so the SendMessage handler can recognise the
                    ' reply for this control.
                    MessageId = objObjectEvents.RequestMessageID
                    For Each pv As PropertyValue In DefaultPropertyValues
                        MyForm.AddDefaultPropertyValue(pv.PropertyName, pv.Value)
                    Next
                    ' A key of 0 opens the form for a new record; the message id ties the form's
                    ' reply back to this control.
                    MyForm.OpenForm(0, ParentForm, CInt(MessageId))

                Case DevExpress.XtraEditors.Controls.ButtonPredefines.Delete
                    ' Found delete button - time to remove a record
                    Me.RecordDelete()

                Case DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
                    ' display Form with current record
                    MyForm = New GenericEditForm(Me.DataObject.SysArgs)
                    MyForm.InitDataObject(Me.DataObject, Me.ParentForm)
                    Dim param = Me.EditValue
                    ' Passing 0 as the message id means no reply is awaited, so saving an edit
                    ' does not trigger the refresh in the SendMessage handler.
                    MyForm.OpenForm(param, ParentForm, 0)
            End Select

        Catch ex As Exception
            Me.ShowErrMsg(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message)
        End Try



    End Sub

    Private Sub RecordDelete()
        Dim szCriteria As String = String.Empty
        Dim szRecordName As String
        Dim param As Object
        Dim permanentText As String = String.Empty
        Try
            szRecordName = DataObject.ClassNameAsWords
            ' From here every path ends in CacheCommit or CacheDrop: a refused delete drops and
            ' exits, any exception drops in the Catch, and otherwise the cache is committed,
            ' including when the user declines.
            objObjectEvents.CacheStart()
            param = Me.EditValue

            Dim MyResult As IMethodResult
            'Try to open the record
            With DataObject
                MyResult = .OpenRecord(param)
                If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(MyResult.ErrorMessage)
                End If
                ' A record already marked deleted is removed for good, and the dialogs say
                ' "permanently".
                If .IsDeletedRecord() Then
                    .EnforceDelete = True
                    permanentText = "permanently "
                End If
                'Check that A Delete operation can be allowed
                MyResult = .DeleteRecordOK(param, False)

                'Found error
                If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    ' The refusal is shown only when it carries a message; otherwise the delete
                    ' stops without a prompt.
                    If MyResult.ErrorMessage.Length > 0 Then MsgBox(MyResult.ErrorMessage, MsgBoxStyle.OkOnly, String.Format("Remove {0} Record", szRecordName))
                    objObjectEvents.CacheDrop()
                    Exit Sub
                End If
                'Found warning
                If MyResult.WarningMessage.Length > 0 Then
                    ' With a warning, OK deletes and Cancel falls through to the commit with
                    ' nothing deleted.
                    If MsgBox("Warning: " & vbNewLine & MyResult.WarningMessage & vbNewLine & "Continue ?", MsgBoxStyle.OkCancel, String.Format("Remove {0} record {1}", szRecordName, permanentText)) = MsgBoxResult.Ok Then
                        'perform Delete
                        MyResult = .DeleteRecord(param, True, True)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(MyResult.ErrorMessage)
                        End If
                        ' Rebinds so the removed record leaves the list.
                        Me.RefreshData()
                    End If
                Else
                    'Get User to confirm Delete 
                    If Me.UserSaysYesToRecordDelete(.UniqueDescription, String.Format("Remove {0} record {1}", szRecordName, permanentText), permanentText) Then
                        ' Same delete and rebind as the warning path, reached after the plain
                        ' yes/no confirmation.
                        MyResult = .DeleteRecord(param, True, True)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(MyResult.ErrorMessage)
                        End If
                        Me.RefreshData()
                    End If
                End If
            End With

            ' Reached after a successful delete or a declined prompt.
            objObjectEvents.CacheCommit()
        Catch ex As Exception
            ' Drops the cached work so a failed open or delete leaves nothing pending.
            objObjectEvents.CacheDrop()
            Me.ShowErrMsg(Me.Name & ".RecordDelete Error:", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds e.g. "Do you want to permanently remove the selected record for X", adding the detail
    ''' only when non-empty. DefaultButton2 makes No the default, and only Yes returns True.
    ''' </summary>
    Private Function UserSaysYesToRecordDelete(ByVal szDetail As String, ByVal szTitle As String, permanentText As String) As Boolean
        Dim szMsg As String = String.Format("Do you want to {0}remove the selected record", permanentText)
        If Len(szDetail) > 0 Then szMsg = szMsg & " for " & szDetail
        If MsgBox(szMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, szTitle) = MsgBoxResult.Yes Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Name/value pair held in DefaultPropertyValues and passed to new-record forms.
    ''' </summary>
    <Browsable(False)>
    Public Class PropertyValue
        Public PropertyName As String
        Public Value As Object
    End Class

#End Region

End Class

''' <summary>
''' Holds search text and a Handled flag for find requests on a lookup.
''' </summary>
Public Class LookUpFindEventArgs
    Public SearchText As String
    Public Handled As Boolean
End Class

End Namespace
