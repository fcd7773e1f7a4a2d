' Provides an edit form for AppLog records on BaseLayoutEditForm and hands all record work to the
' layout control AppLogLayoutEditControl1 through EditRecordControl. Every constructor ends in
' NewCommon, which needs system arguments, starts the control on a new AppLog and registers the
' form in Application.Forms. FormClosed unregisters it. Callers then call OpenForm: id 0 adds a
' record, any other id opens one, and a failed open closes and disposes the form. Closing stops
' when CanIMoveOn returns False. Save closes the form only after a successful save and only when
' SaveClosesForm is set.
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports DevExpress.XtraTab

Public Class AppLogEdit
    Inherits BaseLayoutEditForm

#Region "Form Events"

    Private Sub AppLogEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        EditRecordControl.OpenRecord(Nothing)
    End Sub

    Private Sub AppLogEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            Dim result = EditRecordControl.SaveRecord(True)
            ' Any status other than Success, cancellations included, keeps the form open.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Exit Sub
            End If
            If Me.SaveClosesForm Then
                Me.Close()
            End If
        Catch ex As Exception
            MessageBoxShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppLogEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppLogEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' A failure to load or convert the AppLog image is ignored, so the form keeps its
            ' current icon and still opens.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppLog).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppLogEdit_IdChanged(ByVal value As Object) Handles AppLogLayoutEditControl1.IdChanged

        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppLogEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' FormClosingCancel tells the base form that closing was stopped, next to the e.Cancel
            ' value the framework reads.
            If Not CanIMoveOn() Then
                ' Cancel means don't close the form.
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If

            e.Cancel = False

            ' close each tab managers
            BaseTabsClose()

            ' close edit tab control
            EditRecordControl.Close()
            ' After Close the reference is cleared, so any later use of it in this form meets
            ' Nothing rather than a closed control.
            EditRecordControl = Nothing

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region

#Region "Constructors"

    Public Sub New()
        ' The parameterless form falls back to the shared BaseBusinessClass.SysArgsCommon
        ' arguments.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub


    ''' <param name="listSource">This allows the calling form to refresh their list when the 
    ''' form gets closed (with a Save).</param>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' The base constructor and InitializeComponent must run first, because NewCommon uses
        ' AppLogLayoutEditControl1, which is built by the designer code.
        MyBase.new()
        Me.InitializeComponent()

        NewCommon(sysArgs, listSource)

    End Sub

    Public Sub New(ByVal businessObject As AppLog)
        Me.New(businessObject, Nothing)
    End Sub


    ''' <summary>
    ''' The class that gets passed must be derived from Torvovia.Core.BaseBusinessClass.
    ''' </summary>
    ''' <param name="businessObject">Torvovia.Core.BaseBusinessClass</param>
    ''' <param name="listSource">This allows the calling form to refresh their list when the 
    ''' form gets closed (with a Save).</param>
    Public Sub New(ByVal businessObject As AppLog, ByVal listSource As IFormListHelper)
        MyBase.new()
        Me.InitializeComponent()

        ' This check comes before businessObject.SysArgs is read. Only those arguments are used,
        ' and NewCommon still starts the control on a fresh AppLog.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

        NewCommon(businessObject.SysArgs, listSource)

    End Sub


    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' The check runs before any field is set, so a failed construction never adds the form to
        ' Application.Forms.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs

        ' The DirtyHasChanged handler below is declared with Handles on this field, so this
        ' assignment is what attaches it.
        EditRecordControl = AppLogLayoutEditControl1


        EditRecordControl.Init(New AppLog(sysArgs))
        objObjectEvents = sysArgs.ObjectEvents

        ' The form is added to Application.Forms when it is built. It is removed in FormClosed,
        ' or in OpenForm when the record fails to open.
        Torvovia.WinUI.Application.Forms.Add(Me)

    End Sub

#End Region

    ''' <summary>
    ''' Releases the references that NewCommon cached and takes the form out of the shared
    ''' collection.
    ''' </summary>
    Private Sub AppLogEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing
        mSysArgs = Nothing

        Torvovia.WinUI.Application.Forms.Remove(Me)
    End Sub


#Region " OpenForm - Public Method "
    Public Shadows Event IdChanged(ByVal value As Object)
    Public Overloads Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Overloads Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))

        ' Defaults are set before AddNew or OpenRecord so they apply to the record being created
        ' or loaded. For example, OpenForm(0) adds a new record, while OpenForm(42) opens record
        ' 42.
        EditRecordControl.DefaultValues = defaultValues

        If id = 0 Then
            EditRecordControl.AddNew()
        Else
            Dim result = EditRecordControl.OpenRecord(id)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                ' Close alone may not raise FormClosed for a form that was never shown, so the
                ' form is also removed from Application.Forms and disposed here.
                Me.Close()
                Torvovia.WinUI.Application.Forms.Remove(Me)
                Me.Dispose()
                Exit Sub
            End If
        End If

        ' The tabs refresh before the form is shown non-modally.
        BaseTabsRefresh()
        Me.Show()

    End Sub
#End Region


#Region " UIHasErrors - Public Method "

    Public Sub UIHasErrors()
        EditRecordControl.UiHasErrors()
    End Sub

#End Region

#Region " SelectedPageChanged - Private Method "

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged

        Try
            BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region

#Region " BaseTabsRefresh - Private Method "

    Private Sub BaseTabsRefresh()
        ' With ShowBaseTabControl off, tab refreshes do nothing.
        If Not ShowBaseTabControl Then Exit Sub

        Dim tmp = XtraTabCtrlBase.SelectedTabPage.Name
    End Sub

#End Region

#Region " BaseTabsClose"
    Private Sub BaseTabsClose()

    End Sub
#End Region


#Region " EditRecordControl Events "
    Private Sub EditRecordControl_DirtyHasChanged() Handles EditRecordControl.DirtyHasChanged
        Try
            ' The first change that makes the record dirty enables Save. Once it is enabled, later
            ' changes leave it as it is.
            If Not btnSave.Enabled Then
                btnSave.Enabled = True
            End If
        Catch xex As Exception
            MessageBoxShowErr(xex, Me)
        End Try

    End Sub
#End Region


End Class
