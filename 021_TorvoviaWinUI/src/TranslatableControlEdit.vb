Imports System.Reflection

''' <summary>
''' Form for editing data in Translatable Control(s).
''' </summary>
Partial Public Class TranslatableControlEdit
#Region " Properties "

    ''' <summary>
    ''' The record editor.
    ''' </summary>
    Public WithEvents EditRecordControl As RsBaseLayoutEditControl

#End Region

#Region " Translatable Control Button Event Handlers "

    Private Sub TranslatableControlEdit_AddButtonClicked(ByRef cancel As Boolean) _
        Handles MyBase.AddButtonClicked

        EditRecordControl.OpenRecord(Nothing)
    End Sub

    Private Sub TranslatableControlEdit_SaveButtonClicked(ByRef cancel As Boolean) _
        Handles MyBase.SaveButtonClicked

        Try
            ' Only a Success status counts as saved. Any other status leaves the form open.
            Dim result As Boolean = (EditRecordControl.SaveRecord(True)).Result = Interfaces.IMethodResult.MethodResultStatus.Success
            If (result) AndAlso (SaveClosesForm) Then
                ' Close goes through FormClosing, so CanIMoveOn can still stop the window from
                ' closing.
                Me.Close()
            End If
        Catch ex As Exception
            MessageBoxShowErr(MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslatableControlEdit_CancelButtonClicked(ByRef cancel As Boolean) _
       Handles MyBase.CancelButtonClicked

        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region " TranslatableControlEdit Form Event Handlers "

    Private Sub TranslatableControlEdit_Load(sender As Object, e As EventArgs) _
        Handles Me.Load

        ' Set icon based on BaseName of business class.
        Try
            ' If the image cannot be loaded or converted, the form keeps its default icon.
            Using bmp As System.Drawing.Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(Core.TranslatableControl).Name), System.Drawing.Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch ex As Exception
            ' ignore
        End Try
    End Sub

    Private Sub TranslatableControlEdit_IdChanged(ByVal value As Object) _
        Handles TranslatableControlLayoutEditControl1.IdChanged

        Try
            BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(MyBase.Name & "." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslatableControlEdit_FormClosing _
         (ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
         Handles MyBase.FormClosing

        Try
            ' If leaving is refused, exit before anything is released, so the editor and its
            ' record stay usable in the open window.
            If Not CanIMoveOn() Then
                ' Close is being Cancelled so set cancel flag = true.
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If

            ' Clear the flag explicitly so that a cancel set earlier in the FormClosing chain does
            ' not keep the window open once CanIMoveOn has agreed.
            e.Cancel = False

            BaseTabsClose()

            EditRecordControl.Close()
            ' EditRecordControl is declared WithEvents, so assigning Nothing also detaches the
            ' DirtyHasChanged handler. Any later use of it in this form will throw.
            EditRecordControl = Nothing

        Catch ex As Exception
            mSysArgs.ShowErr(MyBase.Name & "." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

#Region " TranslatableControlEdit New "
    ''' <summary>
    ''' Public constructor that uses the common system arguments and no initial list source.  Required by data access factory.
    ''' </summary>
    Public Sub New()
        ' With no arguments, the shared SysArgsCommon is used.
        Me.New(Core.BaseBusinessClass.SysArgsCommon, Nothing)

    End Sub
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
        Me.New(sysArgs, Nothing)

    End Sub
    ''' <summary>
    ''' Public constructor that uses system arguments and an initial list source.  Required by data access factory.
    ''' </summary>
    ''' <param name="sysArgs">Required.  Specifies the system arguments.</param>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()

        ' This must follow InitializeComponent, because NewCommon hands
        ' TranslatableControlLayoutEditControl1 to EditRecordControl and that control only exists
        ' after the designer code has run.
        NewCommon(sysArgs, listSource)

    End Sub
    ''' <summary>
    ''' Public constructor that uses a specific business object.
    ''' </summary>
    ''' <param name="businessObject">Required.  
    ''' Specifies the business object of the form.
    ''' </param>
    Public Sub New(ByVal businessObject As Core.TranslatableControl)
        Me.New(businessObject, Nothing)
    End Sub
    ''' <summary>
    ''' Public constructor that uses a specific business object.
    ''' </summary>
    ''' <param name="businessObject">Required.  
    ''' Specifies the business object of the form.
    ''' </param>
    Public Sub New(ByVal businessObject As Core.TranslatableControl, ByVal listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()

        ' Validate Parameters.
        If businessObject Is Nothing Then Throw New System.ArgumentNullException("businessObject", "businessObject is null.")

        ' Initialization code.
        NewCommon(CType(businessObject, Core.BaseBusinessClass).SysArgs, listSource)
        EditRecordControl.DataObject = businessObject

    End Sub
    Private Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        ' Validate Parameters.
        If sysArgs Is Nothing Then Throw New System.ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs

        ' Set the EditRecordControl for this form.
        EditRecordControl = TranslatableControlLayoutEditControl1
        ' The editor starts with a new TranslatableControl built from sysArgs. A constructor given
        ' a business object then initialises the editor with that object.
        EditRecordControl.Init(New Core.TranslatableControl(sysArgs))

        objObjectEvents = sysArgs.ObjectEvents

        ' The form is registered here and removed again in FormClosed. Every constructor runs
        ' this, whether or not the form is ever shown.
        Application.Forms.Add(Me)

    End Sub

    Private Sub TranslatableControlEdit_FormClosed _
        (ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed

        objObjectEvents = Nothing
        mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Public event to indicate that the member <see cref="TranslatableControl"/> 'Id' field has changed. 
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

    ''' <summary>
    ''' Opens the form for the specified record id.
    ''' </summary>
    ''' <param name="id">Required.  The record id to edit.  0 to add a new record.</param>
    Public Overloads Sub OpenForm(ByVal id As Integer)
        ' An empty list is passed so that DefaultValues is never Nothing when this overload is
        ' used.
        Me.OpenForm(id, New List(Of DefaultValue)())
    End Sub

    ''' <summary>
    ''' Opens the form for the specified record id.
    ''' </summary>
    ''' <param name="id">Required.  The record id to edit.  0 to add a new record.</param>
    Public Overloads Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        ' Set these before AddNew or OpenRecord so the editor already holds them on either path.
        Me.EditRecordControl.DefaultValues = defaultValues

        ' An id of 0 adds a new record instead of opening an existing one.
        If id = 0 Then
            Me.EditRecordControl.AddNew()
        Else
            ' Any result other than Success closes and disposes the form, and Exit Sub skips Show,
            ' so the caller never sees a window for that id.
            If Not (Me.EditRecordControl.OpenRecord(id)).Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                Me.Close()
                Application.Forms.Remove(Me)
                Me.Dispose()
                Exit Sub
            End If
        End If

        Me.BaseTabsRefresh()

        Me.Show()
    End Sub

    Public Sub UIHasErrors()
        Me.EditRecordControl.UiHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) _
        Handles XtraTabCtrlBase.SelectedPageChanged

        Try
            Me.BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(MyBase.Name & "." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Refreshes the Child Form tab pages on this form.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Dim currentlyActive As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    ''' <summary>
    ''' Closes all Child Forms related to this form in the BaseTabControl.
    ''' </summary>
    Private Sub BaseTabsClose()
        ' Call Nothing to prevent error.  Derivied forms should implement as needed.
    End Sub
#End Region

#Region " Event Handlers "

    Private Sub EditRecordControl_DirtyHasChanged() _
        Handles EditRecordControl.DirtyHasChanged

        Try
            ' Save is only ever turned on here; this handler never turns it off again.
            If Not btnSave.Enabled Then
                btnSave.Enabled = True
            End If

        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

#End Region

End Class
