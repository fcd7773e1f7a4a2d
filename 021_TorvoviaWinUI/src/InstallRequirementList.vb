' Shows an install-requirement list control in a form that works either as a plain list or as a
' picker. OpenForm registers the form in Application.Forms, takes the object-event hub from the
' system arguments, initialises the control with them and shows the form; FormClosed undoes these
' steps. In select mode, OK or a double-click sends the selected key value as a message whose id
' was set through SelectMessageId, then closes the form. Closing first asks the control whether to
' save changes and stops if the user cancels.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid

Public Class InstallRequirementList

    ''' <summary>
    ''' Falls back to the shared SysArgsCommon arguments, so it throws if those are Nothing.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If sysArgs Is Nothing Then Throw New System.ArgumentNullException("sysArgs", "sysArgs is null.")
        Me.mSysArgs = sysArgs

    End Sub
    ''' <summary>
    ''' Runs only when FormClosing did not cancel, so any save prompt has already been answered.
    ''' </summary>
    Private Sub InstallRequirementList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.InstallRequirementListControl1.Close()
        Me.objObjectEvents = Nothing
        Me.mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
    Public Property AllowMultiSelect() As Boolean
        Get
            Return InstallRequirementListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            InstallRequirementListControl1.AllowMultiSelect = value
        End Set
    End Property
    ''' <summary>
    ''' Zero means no caller is waiting for a selection message.
    ''' </summary>
    Private mSelectMessageID As Long
    Public Property SelectMessageId() As Long
        Get
            Return Me.mSelectMessageID
        End Get
        Set(ByVal value As Long)
            Me.mSelectMessageID = value
        End Set
    End Property
    ''' <summary>
    ''' mSysArgs must be set by a constructor before this runs, because the control's Init and the
    ''' event hub both come from it.
    ''' </summary>
    Public Overloads Sub OpenForm()

        Application.Forms.Add(Me)
        Me.objObjectEvents = mSysArgs.ObjectEvents
        Me.InstallRequirementListControl1.Init(mSysArgs)
        Me.LoadListControls()
        Me.Show()

    End Sub
    Public Sub LoadListControls()
    End Sub

    Private Sub InstallRequirementList_OkClicked() Handles Me.OkClicked

        ' The id is cleared after sending, so each id set by a caller gets at most one message.
        If Me.mSelectMessageID <> 0 Then
            Me.mSysArgs.ObjectEvents.SendMessage(Me.mSelectMessageID, Me.InstallRequirementListControl1.SelectedKeyValue)
            Me.mSelectMessageID = 0
        End If
        Me.Close()

    End Sub

    Private Sub InstallRequirementList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failure while loading the image is ignored and the form keeps its default icon.
        Try 'Load our object icon
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(InstallRequirement).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub
    Private Sub InstallRequirementList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim result As MsgBoxResult
            ' A Cancel answer keeps the form open; if the prompt throws, the error is shown and
            ' the close goes ahead.
            result = Me.InstallRequirementListControl1.AskToSaveChanges(Me.Text)
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub InstallRequirementList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub
    Private Sub InstallRequirementListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles InstallRequirementListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does nothing here.
        If Me.Mode = Application.ListFormMode.SelectMode Then
            InstallRequirementList_OkClicked()
        End If
    End Sub
    Private Sub InstallRequirementList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
        ' The control's mode follows the form's, and the caption becomes e.g. "Select Install
        ' Requirement" or "Install Requirement List".
        Me.InstallRequirementListControl1.Mode = Me.Mode
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Install Requirement"
        Else
            Me.Text = "Install Requirement" & " List"
        End If
    End Sub

    Private Sub InstallRequirementListControl1_InstallRequirementClicked(sender As Object, navigationName As String) Handles InstallRequirementListControl1.InstallRequirementClicked
        MsgBox("Clicked " & navigationName, MsgBoxStyle.Information)
    End Sub


End Class
