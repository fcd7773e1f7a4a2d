' Shows a subscription list inside a form and can return a chosen record to a caller. OpenForm
' registers the form in Application.Forms, takes the event hub from the system arguments,
' initializes the list control and shows the form. When the selection is confirmed by OK, or by a
' double-click in select mode, the selected key is sent through ObjectEvents. Closing first asks
' the control whether to save changes, then FormClosed undoes the registration.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors
Imports Microsoft.VisualBasic.CompilerServices

Public Class SubscriptionList

    ''' <summary>
    ''' Zero means no message is sent on OK. After sending, it is reset to zero so each request is
    ''' answered once.
    ''' </summary>
    Dim mSelectMessageID As Long

    Public Sub New()
        ' Falls back to the shared system arguments from BaseBusinessClass.
        Me.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If sysArgs Is Nothing Then
            ' Rejecting null here keeps OpenForm and the event handlers from using a missing
            ' mSysArgs.
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        'Set the class level value to the input value
        mSysArgs = sysArgs
    End Sub

    Private Sub SubscriptionList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the control before dropping references and removing the form from
        ' Application.Forms. This reverses what OpenForm set up.
        SubscriptionListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#Region "Public Properties"

    Public Property AllowMultiSelect() As Boolean
        Get
            Return SubscriptionListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            SubscriptionListControl1.AllowMultiSelect = value
        End Set
    End Property

    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

#End Region

#Region "Class Functions"

    Public Sub OpenForm()
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        ' The control gets the system arguments before LoadListControls and Show, so it is ready
        ' when the form appears.
        SubscriptionListControl1.Init(mSysArgs)

        LoadListControls()

        Me.Show()
    End Sub

    Public Sub LoadListControls()
        'Section is NOT used for standard List Forms
    End Sub

#End Region

#Region "Form Events"

    Private Sub SubscriptionList_OkClicked() Handles Me.OkClicked
        If mSelectMessageID <> 0 Then
            ' For example, if SelectMessageId is 42, message 42 is sent with the selected key and
            ' the ID is then cleared.
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, SubscriptionListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub SubscriptionList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the icon fails to load, the form still opens with its default icon.
            Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(Subscription).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
            'Ignore Errors
        End Try
    End Sub

    Private Sub SubscriptionList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim Result As MsgBoxResult = SubscriptionListControl1.AskToSaveChanges(Me.Text)
            ' Only a Cancel answer keeps the form open. If the prompt throws, the error is shown
            ' and the form still closes.
            If Result = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SubscriptionList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub SubscriptionListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As System.Int32, ByVal keyValue As System.Object) Handles SubscriptionListControl1.RecordDoubleClicked
        ' Outside select mode, a double-click neither sends a message nor closes the form.
        If Mode = Application.ListFormMode.SelectMode Then
            SubscriptionList_OkClicked()
        End If
    End Sub

    Private Sub SubscriptionList_ModeChanged(ByVal value As Application.ListFormMode) Handles MyClass.ModeChanged
        ' Keeps the control's mode and the form title in step with the form's mode.
        SubscriptionListControl1.Mode = Mode
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Subscription"
        Else
            Me.Text = "Subscription" & " List"
        End If
    End Sub

#End Region

End Class
