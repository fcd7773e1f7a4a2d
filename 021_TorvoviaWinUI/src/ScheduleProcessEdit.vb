' Hosts a ScheduleProcessEditControl for one schedule process record, with a base tab page that
' lists that record's schedule log. Every constructor ends in NewCommon, which stores the system
' arguments, subscribes to object events and adds the form to Application.Forms. OpenForm loads a
' record and then shows the form, or tears the form down if loading fails. Saving goes through
' SaveRecord, which relies on the edit control and then may broadcast a message. Delete or purge
' events for ScheduleProcess objects close the form, and FormClosed undoes the registration and
' subscription that NewCommon set up.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class ScheduleProcessEdit
    Inherits BaseEditForm


#Region " Constructors "
    Public Sub New()
        ' Falls back to the shared SysArgsCommon when no system arguments are supplied.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent because NewCommon works through EditCtrl, which is the
        ' control the designer creates.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As ScheduleProcess)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As ScheduleProcess, ByVal listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        ' The business object is checked before its SysArgs is read; apart from that SysArgs it is
        ' not used here.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' A null sysArgs throws before any field is set or the form is registered.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        ' Handlers that use Handles objObjectEvents only receive events while this field holds a
        ' source, so assigning Nothing later unsubscribes them.
        objObjectEvents = sysArgs.ObjectEvents 'Subscribe
        ' The form exposes the edit control's data object as its own DataObject.
        DataObject = EditCtrl.DataObject

        EditCtrl.Init(sysArgs)


        'Set listener and the minimum size
        Me.MinimumSize = New Size(913, 573)
        ' The form stays in this collection until a failed OpenForm or FormClosed removes it.
        Application.Forms.Add(Me)
    End Sub

#End Region

#Region " Designer Properties "
    Public Event IdChanged(ByVal value As Object)


    <System.ComponentModel.Browsable(False)>
    Public Property MessageID As Integer
        Get
            Return EditCtrl.MessageID
        End Get
        Set(value As Integer)
            EditCtrl.MessageID = value
        End Set
    End Property

    Public Overrides Property Id As Object
        Get
            Return EditCtrl.Id
        End Get
        Set(value As Object)
            With EditCtrl
                ' The comparison runs before the assignment, so IdChanged only fires on a real
                ' change: setting 5 when Id is 5 raises nothing, while setting 7 raises
                ' IdChanged(7), which refreshes the log tab.
                Dim bRaiseEvent As Boolean = (Not Object.Equals(.Id, value))
                .Id = CInt(value)
                If bRaiseEvent Then RaiseEvent IdChanged(value)
            End With
        End Set
    End Property


#End Region

#Region " Edit Control "
    ''' <summary>
    ''' Shadows the base member so callers get the typed designer control.
    ''' </summary>
    Public Shadows ReadOnly Property EditCtrl() As ScheduleProcessEditControl
        Get
            Return ScheduleProcessEditControl1
        End Get
    End Property


#End Region


#Region "Form Handlers"
    Public Sub OpenForm(ByVal id As Integer)
        ' Opens the record with an empty list of default values.
        OpenForm(id, New List(Of DefaultValue)())
    End Sub
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        With EditCtrl
            .DefaultValues = defaultValues
            ' If the record cannot be opened, the form unsubscribes, leaves Application.Forms,
            ' closes and is disposed before it is ever shown, so callers must not use it
            ' afterwards.
            If Not .OpenRecord(id) Then
                objObjectEvents = Nothing
                Application.Forms.Remove(Me)
                Me.Close()
                Me.Dispose()
                Exit Sub
            End If
        End With

        ' The log tab is refreshed before showing, so it already reflects the opened Id.
        BaseTabsRefresh()

        Me.Show()
        ' Show has already raised Load by this point, so this icon replaces the one set in the
        ' Load handler.
        Using bmp As Bitmap = My.Resources.RadSchedule
            Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
        End Using
    End Sub

    ''' <summary>
    ''' If the control's save fails, this returns False and the dirty state is kept. On success the
    ''' dirty state is reset, and a message carrying Id as a string is sent when mnMessageID is
    ''' non-zero and events are still subscribed.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        With EditCtrl
            If Not .SaveRecord() Then Return False
            If ShowBaseTabControl Then
                Dim sTabs As String = String.Empty
            End If
            .DirtyReset()
        End With

        If mnMessageID <> 0 AndAlso objObjectEvents IsNot Nothing Then
            objObjectEvents.SendMessage(mnMessageID, Id.ToString)
        End If
        Return True
    End Function


    Public Function UIHasErrors() As IMethodResult
        Return EditCtrl.UIHasErrors
    End Function


#End Region

#Region " Base Tab Control "
    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As System.Exception
            ' The exception is reported through mSysArgs with the form and method name instead of
            ' escaping the tab event.
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        ' The log list loads only when the base tabs are shown and the log page is selected, so
        ' hidden pages cost nothing.
        If ShowBaseTabControl AndAlso XtraTabCtrlBase.SelectedTabPage.Name = XtraTabPage1.Name Then
            TabPageScheduleLogRefresh()
        End If
    End Sub

    Private Sub BaseTabsClose()
        ScheduleLogListControl1.Close()
    End Sub


#Region " TabPageScheduleLog "
    Private mScheduleLogListControlInitialized As Boolean
    Private Sub TabPageScheduleLogRefresh()
        With ScheduleLogListControl1
            ' Skips the refresh while the grid is editable and the parent record is being saved.
            If Not (.GridEditable And SavingParentRecord) Then
                ' Init and the parent key column are set up only once per form.
                If Not mScheduleLogListControlInitialized Then
                    .Init(mSysArgs)
                    .ParentKeyColumnName = "ScheduleProcessId"
                    mScheduleLogListControlInitialized = True
                End If

                ' An Id of 0 means no saved record, so the parent key becomes -1 rather than 0.
                ' When the key is unchanged, RefreshData is called explicitly; when it differs,
                ' only the new key is assigned.
                If Id.Equals(0) Then
                    .ScheduleProcessId = -1
                Else
                    If Not .ScheduleProcessId.Equals(Id) Then
                        .ScheduleProcessId = Id
                    Else
                        .RefreshData()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub ScheduleLogListControl1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles ScheduleLogListControl1.CellValueChanged
        ' Edits in the log grid mark this form as dirty.
        DirtyChanged()
    End Sub


    Private Sub ScheduleLogControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles ScheduleLogListControl1.EditRecord
        With EditCtrl
            ' A new or dirty parent is saved before a log row is edited. e.Handled becomes True
            ' only when that save fails, and it is left as it is when the record is clean and not
            ' new.
            If .IsDirty Or .BusinessObject.IsNew Then
                If SaveRecord() Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            End If
        End With
    End Sub

#End Region


#End Region

#Region "Schedule Process objObjectEvents"

    Private mKeyValue As Object
    Private mOldKeyValue As Object
    ''' <summary>
    ''' Only ScheduleProcess events are acted on. Delete passes either a list of ids or a single id
    ''' and closes the form on a match, while Purge closes the form whatever the id.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "ScheduleProcess"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Delete
                            If TypeOf Values Is IList Then
                                For Each deletedId As Int32 In DirectCast(Values, List(Of Int32))
                                    If Object.Equals(Id, deletedId) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim nId As Int32 = Values
                                If Object.Equals(Id, nId) Then
                                    Me.Close()
                                End If
                            End If
                        Case IObjectEvents.zalbeRexAction.Purge
                            Me.Close()
                        Case IObjectEvents.zalbeRexAction.Change
                            'Any code here slows down scroll speed
                        Case Else

                    End Select

            End Select

        Catch ex As System.Exception
            ' Any error in this handler is shown to the user rather than raised into the event
            ' source.
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private mnMessageID As Int32
    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub
#End Region

#Region "Schedule Process Buttons"
    Private Sub ScheduleProcessEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        ' Starts a new record in the edit control.
        EditCtrl.AddNew()
    End Sub

    Private Sub ScheduleProcessEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try

            ' The form stays open when saving fails, and closes after a successful save only if
            ' SaveClosesForm is set.
            If Not SaveRecord() Then Exit Sub
            If Me.SaveClosesForm Then Me.Close()
        Catch ex As System.Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ScheduleProcessEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As System.Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ScheduleProcessEdit_DoOpenRecord(recordId As Object, ByRef cancel As Boolean) Handles MyBase.DoOpenRecord
        ' The base form is told to cancel when the record cannot be opened.
        cancel = Not EditCtrl.OpenRecord(recordId)
    End Sub

    Private Sub ScheduleProcessEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As System.Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

#Region " Form Load/Show/Close "
    Private mListSource As IFormListHelper   'This can/should be used to Activate Tabs on this form.


    Private Sub ScheduleProcessEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The icon is looked up by the ScheduleProcess type name, and any failure leaves the
            ' default icon in place.
            Using bmp As Bitmap = DirectCast(ObjectImageManager.LoadObjectImage(GetType(ScheduleProcess).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    Private mbFirstFocusSet As Boolean
    Private Sub ScheduleProcessEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Focus errors are ignored so that showing the form never fails.
            EditCtrl.FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub ScheduleProcessEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub ScheduleProcessEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' When CanIMoveOn refuses, closing is cancelled and FormClosingCancel is set for the
            ' base form.
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False

            ' The log list is closed only once closing will go ahead.
            BaseTabsClose()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub ScheduleProcessEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'Unsubscribe
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        ' Releases the edit control and then leaves Application.Forms, matching the registration
        ' in NewCommon.
        EditCtrl.Close()
        Application.Forms.Remove(Me)
    End Sub


#End Region


End Class
