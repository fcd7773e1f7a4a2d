Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

''' ----------------------------------------------------------------------------
''' <summary>
'''     The form for viewing the list of <see cref="ReportCriteriaControl">ReportCriteriaControls</see>.
''' </summary>
''' ----------------------------------------------------------------------------
Public Class ReportCriteriaControlList
    Inherits BaseListForm

    ''' <summary>
    ''' Zero means no window is waiting for a choice. A non-zero value is the ID the selected key is
    ''' sent back under.
    ''' </summary>
    Private mSelectMessageID As Long

    ''' ----------------------------------------------------------------------------
    ''' <overloads>Overloads Public Sub New()</overloads>
    ''' <summary>
    '''     Creates a new instance of the form using the default SystemArguments.
    ''' </summary>
    ''' ----------------------------------------------------------------------------
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    ''' ----------------------------------------------------------------------------
    ''' <overloads>Overloads Public Sub New(ByVal sysArgs as SystemArguments )</overloads>
    ''' <summary>
    '''     Construct the Form using the specified SystemArguments.
    ''' </summary>
    ''' <param name="sysArgs">The SystemArguments.</param>
    ''' ----------------------------------------------------------------------------
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If sysArgs Is Nothing Then
            ' Failing here keeps mSysArgs from being Nothing later, in OpenForm, OK and ShowErr.
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Else
            mSysArgs = sysArgs
        End If
    End Sub

    ''' <summary>
    ''' This pairs with OpenForm. It closes the grid, drops the event and argument references, and
    ''' removes the form from Application.Forms.
    ''' </summary>
    Private Sub ReportCriteriaControlList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ReportCriteriaControlListControl1.Close()

        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return ReportCriteriaControlListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            ReportCriteriaControlListControl1.AllowMultiSelect = Value
        End Set
    End Property

    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

    Public Overloads Sub OpenForm()
        ' -----------------------------------------------------------------
        ' Open the form
        ' -----------------------------------------------------------------
        Application.Forms.Add(Me)
        ' The event hub is taken from mSysArgs before the control is initialised with it.
        objObjectEvents = mSysArgs.ObjectEvents

        ' Initialise the form
        ReportCriteriaControlListControl1.Init(mSysArgs)

        LoadListControls()

        Show()
    End Sub

    Public Sub LoadListControls()
        ' -----------------------------------------------------------------
        ' Load selected data into the controls.
        ' -----------------------------------------------------------------

    End Sub

    Private Sub ReportCriteriaControlList_OkClicked() Handles MyBase.OkClicked
        ' -----------------------------------------------------------------
        ' User clicked OK button
        ' -----------------------------------------------------------------
        If mSelectMessageID <> 0 Then
            ' Only SelectedKeyValue goes back to the caller, whatever AllowMultiSelect allows.
            Dim sysArgs As ISystemArguments = mSysArgs
            Dim keyValue As Object = ReportCriteriaControlListControl1.SelectedKeyValue
            ' The reply is sent only once the close has gone through, since the unsaved-changes
            ' prompt in FormClosing can still cancel it.
            Me.Close()
            If Not Me.Visible Then
                sysArgs.ObjectEvents.SendMessage(mSelectMessageID, keyValue)
                ' Clearing the ID stops a second OK from sending the same reply again.
                mSelectMessageID = 0
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub ReportCriteriaControlList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Using bitmap As Bitmap = ObjectImageManager.LoadObjectImage(GetType(ReportCriteriaControl).Name)
                ' If the image cannot be loaded or converted, the error is ignored and the current
                ' icon stays.
                Me.Icon = ObjectImageManager.IconFromBitmap(bitmap)
            End Using
        Catch
        End Try
    End Sub

    Private Sub ReportCriteriaControlList_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' -----------------------------------------------------------------
        ' Prevent the window from closing if there are unsaved changes.
        ' -----------------------------------------------------------------
        Try
            Dim Response As MsgBoxResult = ReportCriteriaControlListControl1.AskToSaveChanges(Me.Text)
            ' Only a Cancel answer stops the window from closing.
            If Response = MsgBoxResult.Cancel Then e.Cancel = True
        Catch ex As Exception
            ' Errors are shown to the user, but they do not cancel the close.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ReportCriteriaControlList_CancelClicked() Handles MyBase.CancelClicked
        ' -----------------------------------------------------------------
        ' User clicked Cancel button
        ' -----------------------------------------------------------------
        Me.Close()
    End Sub

    Private Sub ReportCriteriaControlListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles ReportCriteriaControlListControl1.RecordDoubleClicked
        If Me.Mode = Application.ListFormMode.SelectMode Then
            ' Select mode treats a double-click as OK. Otherwise the control handles the
            ' double-click itself.
            ReportCriteriaControlList_OkClicked()
        End If
    End Sub

    Private Sub ReportCriteriaControlList_ModeChanged(value As Application.ListFormMode) Handles MyBase.ModeChanged
        ' The grid follows the form's mode, and the title shows which mode is active.
        ReportCriteriaControlListControl1.Mode = Me.Mode
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Report Criteria Control"
        Else
            Me.Text = "Report Criteria Control" & " List"
        End If
    End Sub
End Class
