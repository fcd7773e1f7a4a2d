' Hosts an output-subscription list control in a list form that either browses records or serves
' as a record picker. OpenForm adds the form to the application's form collection, takes the
' object events from the system arguments and initialises the control before showing it.
' FormClosed reverses those steps. In select mode, OK or a double-click sends the selected key
' value as a message with the ID in SelectMessageId, then closes the form. Closing first asks the
' control to save pending changes, and the user can cancel the close.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.Application
Imports Torvovia.WinUI.BaseForms

Public Class OutputSubscriptionList
    Inherits BaseListForm

    Private mSelectMessageID As Long

    ''' <summary>
    ''' The parameterless constructor falls back to the shared system arguments from
    ''' BaseBusinessClass.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        ' A null argument is rejected here because OpenForm, the OK handler and FormClosing all
        ' use mSysArgs.
        If IsNothing(sysArgs) Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs

    End Sub

    Private Sub OutputSubscriptionList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        OutputSubscriptionListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        ' Removes the registration that OpenForm added.
        Application.Forms.Remove(Me)

    End Sub

    ''' <summary>
    ''' The allow multi select property.
    ''' </summary>
    Public Property AllowMultiSelect() As Boolean
        Get
            Return OutputSubscriptionListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            OutputSubscriptionListControl1.AllowMultiSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value specifying the ID of the message to be sent when a record is selected from this list.
    ''' </summary>
    ''' <value>The message.</value>
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

    ''' <summary>
    ''' Call this rather than Show alone, because it sets objObjectEvents and initialises the
    ''' control with mSysArgs before the form appears.
    ''' </summary>
    Public Sub OpenForm()
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        OutputSubscriptionListControl1.Init(mSysArgs)
        LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()

    End Sub

    Private Sub OutputSubscriptionList_OkClicked() Handles Me.OkClicked

        ' A zero ID means no message was requested, so the form just closes. Resetting the ID
        ' after sending means a later OK on the same form sends nothing.
        If mSelectMessageID <> 0 Then
            'Send message with Pk as parameter
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, OutputSubscriptionListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        Me.Close()

    End Sub

    Private Sub OutputSubscriptionList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Set icon
        Try
            ' Any failure while loading or converting the image is swallowed, so the form keeps
            ' its default icon.
            Dim bmp As System.Drawing.Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(OutputSubscription).Name), System.Drawing.Bitmap)
            Try
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            Finally
                ' Once the icon has been made from the bitmap, the bitmap is disposed.
                bmp.Dispose()
            End Try
        Catch
        End Try
    End Sub

    Private Sub OutputSubscriptionList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim result As MsgBoxResult
        Try
            result = OutputSubscriptionListControl1.AskToSaveChanges(Me.Text)
            ' Choosing Cancel in the save prompt keeps the form open. Exceptions are shown to the
            ' user but do not stop the close.
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub OutputSubscriptionList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub OutputSubscriptionListControl1_RecordDoubleClicked(ByVal sender As System.Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles OutputSubscriptionListControl1.RecordDoubleClicked
        ' A double-click counts as OK only when the form is picking a record.
        If Mode = ListFormMode.SelectMode Then
            OutputSubscriptionList_OkClicked()
        End If
    End Sub

    Private Sub OutputSubscriptionList_ModeChanged(ByVal value As ListFormMode) Handles Me.ModeChanged
        ' Passes the new mode to the control and sets the title, for example "Select Output
        ' Subscription" in select mode and "Output Subscription List" otherwise.
        OutputSubscriptionListControl1.Mode = Mode
        If value = ListFormMode.SelectMode Then
            Me.Text = "Select " & "Output Subscription"
        Else
            Me.Text = "Output Subscription" & " List"
        End If
    End Sub
End Class
