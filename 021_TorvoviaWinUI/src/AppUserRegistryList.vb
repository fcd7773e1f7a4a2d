' Shows the app user registry as a list form that can browse the records or pick one and send its
' key back. OpenForm registers the form, hands the system arguments to the embedded list control
' and shows the form. The list form's mode drives both the control's mode and the window title. In
' select mode, OK or a double-click sends the selected key as a message under SelectMessageId and
' then closes. Closing first lets the control ask to save changes, then releases the control and
' removes the form from the open-forms list.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Utility
Imports Torvovia.WinUI.BaseForms

Public Class AppUserRegistryList

#Region "Fields"

    Private mSelectMessageID As Long

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Uses the shared system arguments so the form can be created without passing any.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Checked after InitializeComponent, so a null argument fails only once the designer
        ' controls have been built.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs

    End Sub
#End Region

#Region "Form and Control Events"

    Private Sub AppUserRegistryList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        ' FormClosed runs after FormClosing has not been cancelled, so the control is closed only
        ' once any save prompt has been answered.
        AppUserRegistryListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        ' Undoes the registration made in OpenForm.
        Application.Forms.Remove(Me)

    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return AppUserRegistryListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            AppUserRegistryListControl1.AllowMultiSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of zero means no caller is waiting for a selection.
    ''' </summary>
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

    Public Sub OpenForm()

        Application.Forms.Add(Me)
        ' The event hub and the control's Init must be set up before LoadListControls and Show.
        objObjectEvents = mSysArgs.ObjectEvents

        AppUserRegistryListControl1.Init(mSysArgs)

        LoadListControls()

        Me.Show()

    End Sub

    Public Sub LoadListControls()
        'Load Controls

    End Sub

    Private Sub AppUserRegistryList_OkClicked() Handles Me.OkClicked

        ' A nonzero Long converts to True, so only a nonzero id sends a message. Resetting it to
        ' zero afterwards means a later OK does not send the key again.
        If mSelectMessageID Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppUserRegistryListControl1.SelectedKeyValue)
            mSelectMessageID = Nothing
        End If
        Me.Close()

    End Sub

    Private Sub AppUserRegistryList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' If the image cannot be loaded or converted, the form keeps its current icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppUserRegistry).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppUserRegistryList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try

            Dim ret = AppUserRegistryListControl1.AskToSaveChanges(Me.Text)
            ' Any answer except Cancel lets the close go ahead.
            If ret = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub AppUserRegistryList_CancelClicked() Handles Me.CancelClicked
        Me.Close()

    End Sub

    Private Sub AppUserRegistryListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppUserRegistryListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does not close the form.
        If MyBase.Mode = Application.ListFormMode.SelectMode Then AppUserRegistryList_OkClicked()
    End Sub

    Private Sub AppUserRegistryList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
        ' Passes the mode to the list control so that both stay in step.
        AppUserRegistryListControl1.Mode = MyBase.Mode

        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "App User Registry"
        Else
            Me.Text = "App User Registry" + " List"
        End If
    End Sub


#End Region

End Class
