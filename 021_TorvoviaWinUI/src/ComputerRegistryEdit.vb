Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.WinUI.Common
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.Utils
Imports DevExpress.XtraTab

''' <summary>
''' Edit form to view, add and edit computer registry records.
''' </summary>
Public Class ComputerRegistryEdit

#Region " Variables "

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Clicking the Add button
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        ' Passing Nothing clears the control for a new record instead of loading an existing one.
        EditRecordControl.OpenRecord(Nothing)
    End Sub

    ''' <summary>
    ''' Clicking the Save button
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' The True argument is passed through to the control. Any status other than Good
            ' leaves the form open so the user can correct the entry.
            Dim result As IMethodResult = EditRecordControl.SaveRecord(True)
            If result.Result <> IMethodResult.MethodResultStatus.Good Then
                Return
            End If

            ' Close the form?
            If SaveClosesForm = True Then
                ' The form only closes on save when SaveClosesForm is set, and only after a Good
                ' result.
                Me.Close()
            End If
        Catch ex As Exception
            MessageBoxShowErr(Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the Cancel button
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Form Loaded
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the icon cannot be loaded, the error is swallowed and the form keeps its default
            ' icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(ComputerRegistry).Name), Bitmap))
        Catch ex As System.Exception
        End Try
    End Sub

#End Region

    Private Sub ComputerRegistryEdit_IdChanged(ByVal value As Object) Handles ComputerRegistryLayoutEditControl1.IdChanged
        Try
            ' Keeps the base tabs in step with the record now loaded.
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ComputerRegistryEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' If CanIMoveOn returns False, closing is cancelled and FormClosingCancel is set so
            ' the base form knows the close did not go ahead.
            If Me.CanIMoveOn() = False Then
                FormClosingCancel = True
                e.Cancel = True
                Return
            End If
            e.Cancel = False
            ' Tabs are closed before the edit control, and the reference is cleared only after the
            ' control has been closed.
            BaseTabsClose()
            EditRecordControl.Close()
            EditRecordControl = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#Region " New "

    ''' <summary>
    ''' Public new call
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Falls back to the shared SysArgsCommon when no system arguments are given.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    ''' <summary>
    ''' Public new call
    ''' </summary>
    ''' <param name="sysArgs">All the system values</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Public new call
    ''' </summary>
    ''' <param name="sysArgs">All the system values</param>
    ''' <param name="listSource">list control that has requested this edit (optional)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' The Me.InitializeComponent() call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NewCommon(sysArgs, listSource)
    End Sub

    ''' <summary>
    ''' Public new call
    ''' </summary>
    ''' <param name="businessObject">Business object to edit</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal businessObject As ComputerRegistry)
        Me.New(businessObject, Nothing)
    End Sub

    ''' <summary>
    ''' Public new call
    ''' </summary>
    ''' <param name="businessObject">Business object to edit</param>
    ''' <param name="listSource">list control that has requested this edit (optional)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal businessObject As ComputerRegistry, ByVal listSource As IFormListHelper)
        ' The Me.InitializeComponent() call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' This check runs after InitializeComponent, so the designer controls already exist when
        ' the exception is thrown. NewCommon hands the object to the edit control.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

        ' Add any initialization after the InitializeComponent() call.
        NewCommon(businessObject.SysArgs, listSource, businessObject)
    End Sub

    ''' <summary>
    ''' The common new stuff
    ''' </summary>
    ''' <param name="sysArgs">All the system values</param>
    ''' <param name="listSource">list control that has requested this edit (optional)</param>
    ''' <remarks></remarks>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper, Optional ByVal businessObject As ComputerRegistry = Nothing)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs

        ' Assigning the WithEvents field is what connects the DirtyHasChanged handler. This must
        ' happen before Init so events raised during initialisation are handled.
        EditRecordControl = ComputerRegistryLayoutEditControl1
        EditRecordControl.Init(If(businessObject, New ComputerRegistry(sysArgs)))

        objObjectEvents = sysArgs.ObjectEvents

        ' Every entry added here is removed in FormClosed.
        Application.Forms.Add(Me)
    End Sub

#End Region

    Private Sub ComputerRegistryEdit_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing
        mSysArgs = Nothing

        ' Matches the Add in NewCommon.
        Application.Forms.Remove(Me)
    End Sub

    Public Event IdChanged(ByVal value As Object)

    ''' <summary>
    ''' Opens with an empty default list.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        EditRecordControl.DefaultValues = defaultValues
        ' An id of 0 means add a new record. Any other id is loaded from storage.
        If id = 0 Then
            EditRecordControl.AddNew()
        Else
            If EditRecordControl.OpenRecord(id).Result <> IMethodResult.MethodResultStatus.Good Then
                ' If the record cannot be opened, the form is closed and disposed without being
                ' shown, so callers must not use it after this returns.
                Application.Forms.Remove(Me)
                Me.Close()
                Me.Dispose()
                Return
            End If
        End If

        ' Tabs are refreshed before Show so the first paint reflects the record.
        BaseTabsRefresh()
        '' Shouldn't be visible yet
        Me.Show()
    End Sub

    Public Sub UIHasErrors()
        EditRecordControl.UiHasErrors()
    End Sub

#Region " Code For Base Tabs Control "
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Dim o As String = XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    Private Sub BaseTabsClose()
    End Sub
#End Region

    Private Sub EditRecordControl_DirtyHasChanged() Handles EditRecordControl.DirtyHasChanged
        Try
            ' Save is only ever enabled here, never disabled.
            If btnSave.Enabled = False Then
                btnSave.Enabled = True
            End If
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

    Public WithEvents EditRecordControl As RsBaseLayoutEditControl

End Class
