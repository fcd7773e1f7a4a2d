' Provides an edit form for one AppLog record, passing the loading, adding and saving to a layout
' edit control and closing itself according to their results. Every constructor runs designer
' setup and then NewCommon, which stores the system arguments, binds the designer's layout
' control, gives it a new AppLog and adds the form to Application.Forms. FormClosed takes the form
' out of that list again. After construction, callers use OpenForm, which applies default values,
' opens or adds the record, refreshes the tabs and only then shows the form.
Option Explicit On
Option Infer Off
Option Strict On

Imports DevExpress.XtraTab
Imports Torvovia.Core.DapperBusinessObjects
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Interfaces
Public Class MinAppLogEdit

#Region "Layout Edit Control"

    ''' <summary>
    ''' Set in NewCommon to the designer's AppLogLayoutEditControl1 and cleared in FormClosing.
    ''' WithEvents lets the DirtyHasChanged handler below be attached to it.
    ''' </summary>
    Public WithEvents EditRecordControl As RsBaseLayoutEditControl

#End Region

#Region "Special Buttons"

    Private Sub AppLogEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        ' Add does not create a record here; it resets the existing control with a null id.
        EditRecordControl.OpenRecord(Nothing) 'Return to Add mode
    End Sub

#End Region

#Region "Events"

    Private Sub AppLogEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' Any status other than Successful, including failures reported without an exception,
            ' returns early so the user can correct the record. Exceptions are shown rather than
            ' rethrown.
            Dim returnValue As IMethodResult = EditRecordControl.SaveRecord(True)
            If Not returnValue.Result = IMethodResult.MethodResultStatus.Successful Then
                'Leave the form open
                Return
            End If

            ' After a successful save, SaveClosesForm decides whether the form stays open for
            ' further edits.
            If SaveClosesForm Then
                Me.Close()
            End If

        Catch ex As Exception
            MessageBoxShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppLogEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppLogEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Looks up the image by the AppLog type name and converts it to an icon. Any failure
            ' is swallowed, so the form keeps its existing icon and Load continues.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(Torvovia.WinUI.ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.AppLog).Name), System.Drawing.Bitmap))
        Catch

        End Try
    End Sub

    Private Sub AppLogEdit_IdChanged(value As Object) Handles AppLogLayoutEditControl1.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppLogEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' When CanIMoveOn returns false, both FormClosingCancel and e.Cancel are set, so the
            ' close is aborted and the control is left intact.
            If Not CanIMoveOn() Then
                'Don't set this to false
                FormClosingCancel = True
                e.Cancel = True
                Return
            End If
            e.Cancel = False

            BaseTabsClose()

            ' From here on EditRecordControl is Nothing, so no code that uses it may run after a
            ' successful close.
            EditRecordControl.Close()
            EditRecordControl = Nothing

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "New"

    Public Sub New()
        'Handled by WinUi where appropriate
        Me.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        'Handled by WinUi where appropriate
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first because NewCommon reads AppLogLayoutEditControl1, which
    ''' the designer creates.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, listSource As IFormListHelper)

        ' This call is required by the designer.
        InitializeComponent()

        NewCommon(sysArgs, listSource)

    End Sub

    Public Sub New(businessObject As AppLogMin)
        Me.New(businessObject, Nothing)
    End Sub

    ''' <summary>
    ''' Only the business object's SysArgs is used. The edit control still receives a fresh AppLog
    ''' from NewCommon.
    ''' </summary>
    Public Sub New(businessObject As AppLogMin, listSource As IFormListHelper)

        ' This call is required by the designer.
        InitializeComponent()

        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If

        NewCommon(businessObject.SysArgs, listSource)

    End Sub

    ''' <summary>
    ''' Throws ArgumentNullException for a null sysArgs before any state is stored.
    ''' </summary>
    Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        mSysArgs = sysArgs

        EditRecordControl = AppLogLayoutEditControl1
        EditRecordControl.Init(New Torvovia.Core.AppLog(sysArgs))

        objObjectEvents = sysArgs.ObjectEvents 'For Layout tabbed properties

        Application.Forms.Add(Me)

    End Sub

    ''' <summary>
    ''' Undoes NewCommon: it drops the object events and system arguments and removes the form from
    ''' the application's list.
    ''' </summary>
    Private Sub AppLogEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing 'remove layout setup
        mSysArgs = Nothing

        Application.Forms.Remove(Me)

    End Sub

#End Region

#Region "Public Functions & Types"

    Public Event IdChanged(value As Object)

    Public Sub OpenForm(id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' An id of 0 means add mode; any other id opens that record for editing.
    ''' </summary>
    Public Sub OpenForm(id As Integer, defaultValues As List(Of DefaultValue))

        EditRecordControl.DefaultValues = defaultValues

        If id = 0 Then
            'Add
            EditRecordControl.AddNew()
        Else
            'Edit only handel Dups from here
            Dim returnvalue As IMethodResult = EditRecordControl.OpenRecord(id)
            If Not returnvalue.Result = IMethodResult.MethodResultStatus.Successful Then
                Me.Close()
                ' The form has not been shown at this point, so the handler is called directly to
                ' make sure the references are cleared and the form is removed from the list
                ' before Dispose.
                AppLogEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
                Me.Dispose()
                Return
            End If
        End If

        BaseTabsRefresh()

        ' The form is shown only after a successful add or open.
        Me.Show()

    End Sub

    Public Sub UIHasErrors()
        EditRecordControl.UiHasErrors() 'Ensures the data has been moved to the Bo
    End Sub

#End Region

#Region "Tab Control"

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()

        If ShowBaseTabControl Then
            Select Case XtraTabCtrlBase.SelectedTabPage.Name

            End Select
        End If

    End Sub

    Private Sub BaseTabsClose()

    End Sub

#End Region

#Region "Daisy Chained Events"

    Private Sub EditRecordControl_DirtyHasChanged() Handles EditRecordControl.DirtyHasChanged
        Try
            ' The first dirty change enables Save. Later changes find it already enabled and do
            ' nothing.
            If Not btnSave.Enabled Then
                btnSave.Enabled = True
            End If
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

#End Region

End Class
