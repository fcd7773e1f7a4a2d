''' <summary>
''' A list form for object security groups that wraps an embedded list control and hands its
''' selection back through object messaging. The constructor registers the form in Application.Forms
''' and passes the system arguments to the control, and FormClosed undoes both. When SelectMessageId
''' is nonzero, OK or a double-click in select mode sends the selected key under that id before
''' closing. Before the form closes, the control is asked whether to save changes.
''' </summary>
Public Class ObjectSecurityGroupList

#Region "  Private Members  "

	' Object messaging
	Private mSelectMessageID As Long

#End Region	' Private Members

#Region "  New / Close related Code  "

	''' <summary>
	''' The null check runs after Application.Forms.Add, so a null sysArgs throws with the form
	''' already registered.
	''' </summary>
	Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)

		' This call is required by the Windows Form Designer.
		InitializeComponent()


		' Add any initialization after the InitializeComponent() call.
		' ============================================================

		Application.Forms.Add(Me)

		If (sysArgs Is Nothing) Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
		mSysArgs = sysArgs
		objObjectEvents = sysArgs.ObjectEvents

        ObjectSecurityGroupListControl1.Init(sysArgs)

    End Sub

	''' <summary>
	''' Reverses the constructor's setup: the control is closed, the references are released, and
	''' the form is removed from Application.Forms.
	''' </summary>
	Private Sub ObjectSecurityGroupList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ObjectSecurityGroupListControl1.Close()
        objObjectEvents = Nothing
		mSysArgs = Nothing
		Application.Forms.Remove(Me) 
	End Sub

#End Region	' New / Close related Code

#Region "  Specific Properties  "

	Public Property AllowMultiSelect() As Boolean
		Get
            Return ObjectSecurityGroupListControl1.AllowMultiSelect
		End Get
		Set(ByVal value As Boolean)
            ObjectSecurityGroupListControl1.AllowMultiSelect = value
		End Set
	End Property

	''' <summary>
	''' Zero means no caller is waiting for a selection, so OK only closes the form.
	''' </summary>
	Public Property SelectMessageId() As Long
		Get
			Return mSelectMessageID
		End Get
		Set(ByVal Value As Long)
			mSelectMessageID = Value
		End Set
	End Property

#End Region	' Specific Properties

#Region "  Public Methods  "

	''' <summary>
	''' Show is modeless, so the selected key comes back through the message sent on OK, not as a
	''' return value.
	''' </summary>
	Public Sub OpenForm()
		LoadListControls()	' Calls control internally
		Me.Show()
	End Sub

	Public Sub LoadListControls()
		' No need to call explicitly
		' Called by BaseListControls where in datamode
		' ============================================

	End Sub

#End Region	' Public Methods

#Region "  List Events  "

	Private Sub ObjectSecurityGroupList_OkClicked() Handles MyBase.OkClicked

		If (mSelectMessageID <> 0) Then
            ' The id is reset to zero after sending, so a second OK sends nothing. The message
            ' goes out before Close, so it is already sent even if the user then cancels at the
            ' save prompt.
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ObjectSecurityGroupListControl1.SelectedKeyValue)
			mSelectMessageID = 0
		End If

		Me.Close()

	End Sub

	Private Sub ObjectSecurityGroupList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Try
            ' Any failure while loading or converting the image is swallowed, and the form keeps
            ' its current icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Core.ObjectSecurityGroup).Name), Drawing.Bitmap))
		Catch ex As Exception
		End Try

	End Sub

	Private Sub ObjectSecurityGroupList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		Try
            ' Only a Cancel answer keeps the form open. If the prompt throws, the error is shown
            ' and the close goes ahead.
            Dim vbAns As MsgBoxResult = ObjectSecurityGroupListControl1.AskToSaveChanges(Me.Text)
			If vbAns = MsgBoxResult.Cancel Then
				e.Cancel = True
				Exit Sub
			End If
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub ObjectSecurityGroupList_CancelClicked() Handles MyBase.CancelClicked
		Me.Close()
	End Sub

    Private Sub ObjectSecurityGroupListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles ObjectSecurityGroupListControl1.RecordDoubleClicked

        ' Outside select mode a double-click does nothing here.
        If Me.Mode = Torvovia.WinUI.Application.ListFormMode.SelectMode Then
            ObjectSecurityGroupList_OkClicked()
        End If

    End Sub

	Private Sub ObjectSecurityGroupList_ModeChanged(ByVal value As Torvovia.WinUI.Application.ListFormMode) Handles MyBase.ModeChanged
        ' Copies the new mode to the control, so both agree. In select mode the title becomes
        ' "Select Object Security Group", otherwise "Object Security Group List".
        ObjectSecurityGroupListControl1.Mode = MyBase.Mode
		If value = Torvovia.WinUI.Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Object Security Group"
        Else
            Me.Text = "Object Security Group" & " List"
        End If
    End Sub

#End Region	' List Events

End Class
