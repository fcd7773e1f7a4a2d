''' <summary>
''' A list form for object security records that wraps an embedded list control and returns a chosen
''' key through object messaging. The constructor registers the form and initialises the control
''' with the system arguments, and FormClosed reverses this. A nonzero SelectMessageId makes OK, or
''' a double-click in select mode, send the selected key once before the form closes. FormClosing
''' lets the control offer to save changes and can stop the close.
''' </summary>
Public Class ObjectSecurityList

#Region "  Private Members  "

	' Object messaging
	Private mSelectMessageID As Long

#End Region	' Private Members

#Region "  New / Close related Code  "

	Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)

		' This call is required by the Windows Form Designer.
		InitializeComponent()


		' Add any initialization after the InitializeComponent() call.
		' ============================================================

		Application.Forms.Add(Me)

		' The form is already in Application.Forms when this check throws.
		If (sysArgs Is Nothing) Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
		mSysArgs = sysArgs
		objObjectEvents = sysArgs.ObjectEvents

        ObjectSecurityListControl1.Init(sysArgs)

    End Sub

	''' <summary>
	''' Pairs with the constructor: the control is closed, the shared references are cleared, and
	''' the form is unregistered.
	''' </summary>
	Private Sub ObjectSecurityList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ObjectSecurityListControl1.Close()
        objObjectEvents = Nothing
		mSysArgs = Nothing
		Application.Forms.Remove(Me) 
	End Sub

#End Region	' New / Close related Code

#Region "  Specific Properties  "

	Public Property AllowMultiSelect() As Boolean
		Get
            Return ObjectSecurityListControl1.AllowMultiSelect
		End Get
		Set(ByVal value As Boolean)
            ObjectSecurityListControl1.AllowMultiSelect = value
		End Set
	End Property

	''' <summary>
	''' The caller sets this before opening the form to receive the selected key. Zero disables
	''' sending.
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

	Public Sub OpenForm()
		' LoadListControls is empty, so OpenForm in effect only shows the form modelessly.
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

	Private Sub ObjectSecurityList_OkClicked() Handles MyBase.OkClicked

		If (mSelectMessageID <> 0) Then
            ' Clearing the id afterwards limits each set id to one message. The send also happens
            ' before Close, whose save prompt can still cancel the close.
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ObjectSecurityListControl1.SelectedKeyValue)
			mSelectMessageID = 0
		End If

		Me.Close()

	End Sub

	Private Sub ObjectSecurityList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Try
            ' Icon errors are ignored and leave the existing icon in place.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Core.ObjectSecurity).Name), Drawing.Bitmap))
		Catch ex As Exception
		End Try

	End Sub

	Private Sub ObjectSecurityList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		Try
            ' A Cancel answer sets e.Cancel and keeps the form open. If the call throws, the error
            ' is shown and the close is not cancelled.
            Dim vbAns As MsgBoxResult = ObjectSecurityListControl1.AskToSaveChanges(Me.Text)
			If vbAns = MsgBoxResult.Cancel Then
				e.Cancel = True
				Exit Sub
			End If
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub ObjectSecurityList_CancelClicked() Handles MyBase.CancelClicked
		Me.Close()
	End Sub

    Private Sub ObjectSecurityListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles ObjectSecurityListControl1.RecordDoubleClicked

        ' A double-click behaves like OK only in select mode.
        If Me.Mode = Torvovia.WinUI.Application.ListFormMode.SelectMode Then
            ObjectSecurityList_OkClicked()
        End If

    End Sub

	Private Sub ObjectSecurityList_ModeChanged(ByVal value As Torvovia.WinUI.Application.ListFormMode) Handles MyBase.ModeChanged
        ' Keeps the control's mode in step with the form. For example, select mode gives the title
        ' "Select Object Security" and any other mode gives "Object Security List".
        ObjectSecurityListControl1.Mode = MyBase.Mode
		If value = Torvovia.WinUI.Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Object Security"
        Else
            Me.Text = "Object Security" & " List"
        End If
    End Sub

#End Region	' List Events

End Class
