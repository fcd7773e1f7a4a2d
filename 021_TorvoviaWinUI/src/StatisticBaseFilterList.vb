' Shows a selectable list of statistic base filters through an embedded list control. OpenForm
' registers the form in Application.Forms, takes the object-event hub from the system arguments,
' initializes the control and then shows the form. In select mode, OK or a double-clicked row
' sends the selected key as an object-event message under SelectMessageId and then closes the
' form. Closing first asks the control whether to save changes, and FormClosed then closes the
' control and unregisters the form.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class StatisticBaseFilterList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    Private mSelectMessageID As Long

    Public Sub New()
        ' Without explicit arguments, the form falls back to the shared common system arguments.
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs

    End Sub

    Private Sub StatisticBaseFilterList_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        StatisticBaseFilterListControl1.Close()
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return StatisticBaseFilterListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            StatisticBaseFilterListControl1.AllowMultiSelect = value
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

    Public Sub OpenForm()
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        StatisticBaseFilterListControl1.Init(mSysArgs)
        LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

    Private Sub StatisticBaseFilterList_OkClicked() Handles Me.OkClicked
        ' For a Long, Nothing means 0, so a message id of 0 sends no message. Clearing it
        ' afterwards means one id yields at most one message.
        If mSelectMessageID <> Nothing Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, StatisticBaseFilterListControl1.SelectedKeyValue)
            mSelectMessageID = Nothing
        End If
        Me.Close()
    End Sub

    Private Sub StatisticBaseFilterList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Set the Icon
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.StatisticBaseFilter).Name), System.Drawing.Bitmap))
        Catch AnyErr As Exception
            'Ignore Error
        End Try
    End Sub

    Private Sub StatisticBaseFilterList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim result As MsgBoxResult = StatisticBaseFilterListControl1.AskToSaveChanges(Me.Text)
            ' Only Cancel keeps the form open; any other answer lets closing continue.
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch AnyErr As Exception
            ' On an error the message is shown, but closing is not cancelled.
            mSysArgs.ShowErr(Me, AnyErr)
        End Try
    End Sub

    Private Sub StatisticBaseFilterList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub StatisticBaseFilterListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles StatisticBaseFilterListControl1.RecordDoubleClicked
        ' A double-click acts as OK only in select mode; in other modes it does nothing here.
        If Mode = Application.ListFormMode.SelectMode Then
            StatisticBaseFilterList_OkClicked()
        End If
    End Sub

    Private Sub StatisticBaseFilterList_ModeChanged(ByVal value As Torvovia.WinUI.Application.ListFormMode) Handles Me.ModeChanged
        StatisticBaseFilterListControl1.Mode = Mode
        ' The title becomes "Select Statistic Base Filter" in select mode and "Statistic Base
        ' Filter List" otherwise.
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Statistic Base Filter"
        Else
            Me.Text = "Statistic Base Filter" & " List"
        End If
    End Sub

End Class
