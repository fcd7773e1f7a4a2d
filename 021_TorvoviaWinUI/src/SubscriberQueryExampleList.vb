' A list form hosts SubscriberQueryExampleListControl1 and can either browse records or return a
' chosen one. OpenForm registers the form in Application.Forms, initializes the control with the
' system arguments and shows it, and FormClosed undoes that registration. In select mode, OK or a
' double-click sends the selected key as the message stored in SelectMessageId, then closes the
' form. Closing first asks the control whether to save changes, and a Cancel answer keeps the form
' open.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SubscriberQueryExampleList
    Inherits BaseForms.BaseListForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The parameterless overload falls back to the shared BaseBusinessClass.SysArgsCommon
        ' arguments.
        Me.New(BaseBusinessClass.SysArgsCommon)

    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs

    End Sub

    Private Sub SubscriberQueryExampleList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' This runs only when FormClosing did not cancel, so the control is closed after the save
        ' prompt.
        SubscriberQueryExampleListControl1.Close()

        objObjectEvents = Nothing
        mSysArgs = Nothing

        ' Removing the form here balances the Add in OpenForm.
        Application.Forms.Remove(Me)


    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.SubscriberQueryExampleListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            Me.SubscriberQueryExampleListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Zero means OK sends no message.
    ''' </summary>
    Dim mSelectMessageID As Long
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
        ' The control is initialized with mSysArgs before LoadListControls and Show, so this must
        ' be called after construction and before display.
        CType(SubscriberQueryExampleListControl1, BaseListControl).Init(mSysArgs)

        LoadListControls()
        MyBase.Show()

    End Sub

    Public Sub LoadListControls()



    End Sub

    Private Sub SubscriberQueryExampleList_OkClicked() Handles MyBase.OkClicked
        If (mSelectMessageID <> 0) Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, _
            SubscriberQueryExampleListControl1.SelectedKeyValue)
            ' With SelectMessageId = 5, OK sends message 5 with the selected key, then resets the
            ' value to 0 so a later OK sends nothing.
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub SubscriberQueryExampleList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            ' Any failure while loading the icon is swallowed, and the form keeps its current
            ' icon.
            Dim bitmap = CType(Torvovia.WinUI.ObjectImageManager.LoadObjectImage(GetType(SubscriberQueryExample).Name), Bitmap)
            Me.Icon = Torvovia.WinUI.ObjectImageManager.IconFromBitmap(bitmap)
        Catch
        End Try

    End Sub

    Private Sub SubscriberQueryExampleList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try


            Dim ans As MsgBoxResult = SubscriberQueryExampleListControl1.AskToSaveChanges(Me.Text)
            If ans = MsgBoxResult.Cancel Then
                ' Any answer other than Cancel lets the close continue, and an exception is shown
                ' without cancelling it.
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SubscriberQueryExampleList_CancelClicked() Handles MyBase.CancelClicked
        Me.Close()
    End Sub

    Private Sub SubscriberQueryExampleListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles SubscriberQueryExampleListControl1.RecordDoubleClicked
        If Mode = Application.ListFormMode.SelectMode Then
            SubscriberQueryExampleList_OkClicked()
        End If
    End Sub

    Private Sub SubscriberQueryExampleList_ModeChanged(ByVal value As Application.ListFormMode) Handles MyBase.ModeChanged
        ' The control's mode is kept in step with the form's, and the title becomes "Select
        ' Subscriber Query Example" or "Subscriber Query Example List".
        Me.SubscriberQueryExampleListControl1.Mode = Me.Mode

        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Subscriber Query Example"
        Else
            Me.Text = "Subscriber Query Example" & " List"
        End If
    End Sub

#End Region

End Class
