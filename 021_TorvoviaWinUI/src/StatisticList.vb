' Shows the statistic list control as a form for browsing statistics or, in select mode, picking
' one whose key is sent through the object events. Unlike the filter list, the constructor already
' registers the form, wires events and initialises the control, so OpenForm only loads and shows
' it. Closing first asks the control about unsaved changes. It then releases the control, drops
' the event and argument references and unregisters the form.
Imports Torvovia.Interfaces

Public Class StatisticList

    Private mSelectMessageID As Long
    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Application.Forms.Add(Me)
        If (sysArgs Is Nothing) Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        ' Events are captured here rather than in OpenForm, so the form is live as soon as it is
        ' constructed.
        objObjectEvents = sysArgs.ObjectEvents

        Me.StatisticListControl1.Init(sysArgs)
    End Sub

    Private Sub StatisticList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.StatisticListControl1.Close()
        ' Once these are cleared, the form can no longer send messages or show errors.
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.StatisticListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            Me.StatisticListControl1.AllowMultiSelect = value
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

    Public Sub OpenForm()
        Call LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()

    End Sub

    Private Sub StatisticList_OkClicked() Handles Me.OkClicked
        If (mSelectMessageID <> 0) Then
            'release the selected message
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, Me.StatisticListControl1.SelectedKeyValue)
            ' Reset so one OK sends the message only once, even if the close is then cancelled.
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub StatisticList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Using bmp As Bitmap = CType(WinUI.ObjectImageManager.LoadObjectImage(GetType(Core.Statistic).Name), Bitmap)
                Me.Icon = WinUI.ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    Private Sub StatisticList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim mResult As MsgBoxResult = Me.StatisticListControl1.AskToSaveChanges(Me.Text)

            ' Only Cancel vetoes the close. On an exception the error is shown and the form still
            ' closes.
            If (mResult = MsgBoxResult.Cancel) Then
                e.Cancel = True

            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub StatisticList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub StatisticListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles StatisticListControl1.RecordDoubleClicked
        If (Me.Mode = Application.ListFormMode.SelectMode) Then
            ' A double-click counts as OK only in select mode. In other modes this handler does
            ' nothing.
            Me.StatisticList_OkClicked()
        End If
    End Sub

    Private Sub StatisticList_ModeChanged(ByVal value As Torvovia.WinUI.Application.ListFormMode) Handles Me.ModeChanged
        Me.StatisticListControl1.Mode = Me.Mode

        'toggle other list form settings based on whether this form is a selection form
        If (value = Application.ListFormMode.SelectMode) Then
            ' Select mode titles the form "Select Statistic", and other modes give "Statistic
            ' List".
            Me.Text = "Select " & "Statistic"
        Else
            Me.Text = "Statistic" & " List"
        End If
    End Sub

End Class
