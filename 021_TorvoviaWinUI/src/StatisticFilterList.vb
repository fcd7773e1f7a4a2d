' Shows the statistic filter list control as a form that either browses filters or, in select
' mode, picks one and sends its key through the object events. The constructor only stores the
' system arguments. OpenForm then registers the form, wires events and initialises the control
' before showing it. OK, Cancel and double-click all end in Close, where the control may veto
' closing.
Imports Torvovia.Interfaces

Public Class StatisticFilterList
    Private mSelectMessageID As Long

    Public Sub New()
        ' Falls back to the shared common system arguments, so the form can be built without
        ' passing any.
        MyClass.New(Core.BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        'This call is required for the form designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If (sysArgs Is Nothing) Then
            ' Null is rejected here because OpenForm and the OK and closing handlers use mSysArgs
            ' without checking it.
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
    End Sub

    Private Sub StatisticFilterList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.StatisticFilterListControl1.Close()
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.StatisticFilterListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            Me.StatisticFilterListControl1.AllowMultiSelect = value
        End Set
    End Property
    ''' <summary>
    ''' A nonzero message ID makes the form a picker whose choice is reported on OK. Zero means no
    ''' message is sent.
    ''' </summary>
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Sub OpenForm()
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        Me.StatisticFilterListControl1.Init(mSysArgs)

        Call LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()

    End Sub

    Private Sub StatisticFilterList_OkClicked() Handles Me.OkClicked
        If (mSelectMessageID <> 0) Then
            'release the selected message
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, Me.StatisticFilterListControl1.SelectedKeyValue)
            ' Cleared before closing so the message goes out only once, even if the save prompt
            ' cancels the close and OK is pressed again.
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub StatisticFilterList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The icon is looked up by the StatisticFilter type name. Any failure is swallowed and
            ' the default icon stays.
            Using bmp As Bitmap = CType(WinUI.ObjectImageManager.LoadObjectImage(GetType(Core.StatisticFilter).Name), Bitmap)
                Me.Icon = WinUI.ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    Private Sub StatisticFilterList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Only Cancel keeps the form open. If the prompt throws, the error is shown and
            ' closing goes ahead.
            Dim mResult As MsgBoxResult = Me.StatisticFilterListControl1.AskToSaveChanges(Me.Text)

            If (mResult = MsgBoxResult.Cancel) Then
                e.Cancel = True

            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub StatisticFilterList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub StatisticFilterListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles StatisticFilterListControl1.RecordDoubleClicked
        If (Me.Mode = Application.ListFormMode.SelectMode) Then
            Me.StatisticFilterList_OkClicked()
        End If
    End Sub

    Private Sub StatisticFilterList_ModeChanged(ByVal value As Torvovia.WinUI.Application.ListFormMode) Handles Me.ModeChanged
        Me.StatisticFilterListControl1.Mode = Me.Mode

        'toggle other list form settings based on whether this form is a selection form
        If (value = Application.ListFormMode.SelectMode) Then
            ' For example, select mode gives the title "Select Statistic Filter", and every other
            ' mode gives "Statistic Filter List".
            Me.Text = "Select " & "Statistic Filter"
        Else
            Me.Text = "Statistic Filter" & " List"
        End If
    End Sub


End Class
