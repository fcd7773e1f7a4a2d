''' <summary>
''' Hosts ObjectSecurityMapListControl1 in a form that works either as a plain list or as a picker.
''' The constructor adds the form to Application.Forms, keeps sysArgs and initializes the control,
''' and FormClosed undoes each of these steps. In select mode, OK or a double-click on a record
''' sends the control's selected key through ObjectEvents under SelectMessageId, then closes the
''' form. Before closing, the control asks whether to save changes. A mode change is copied to the
''' control and sets the title.
''' </summary>
Public Class ObjectSecurityMapList
    Inherits BaseForms.BaseListForm

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New()
        Me.InitializeComponent()
        Application.Forms.Add(Me)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        Me.ObjectSecurityMapListControl1.Init(sysArgs)
    End Sub

    Private Sub ObjectSecurityMapList_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Tears down in reverse of the constructor: the control is closed first, then the
        ' references are dropped and the form is unregistered.
        Me.ObjectSecurityMapListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.ObjectSecurityMapListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            Me.ObjectSecurityMapListControl1.AllowMultiSelect = Value
        End Set
    End Property

    Private mSelectMessageID As Long
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

    Public Sub OpenForm()
        Me.LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

    Private Sub ObjectSecurityMapList_OkClicked() Handles Me.OkClicked

        ' Zero means nobody asked for a selection. Resetting to 0 sends the message at most once
        ' per assignment: with SelectMessageId = 42, the first OK sends 42 with the key, and a
        ' later OK only closes.
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, Me.ObjectSecurityMapListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If

        Me.Close()
    End Sub

    Private Sub ObjectSecurityMapList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The empty Catch ignores any failure to load or convert the image, so the form still
            ' opens with its default icon.
            Dim bm = DirectCast(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.ObjectSecurityMap).Name), Bitmap)
            Me.Icon = ObjectImageManager.IconFromBitmap(bm)
        Catch
        End Try
    End Sub

    Private Sub ObjectSecurityMapList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim mbr As MsgBoxResult

        Try
            mbr = Me.ObjectSecurityMapListControl1.AskToSaveChanges(Me.Text)

            ' Choosing Cancel in the save prompt keeps the form open. If the prompt throws, the
            ' error is shown and the close still goes ahead, because e.Cancel stays unset.
            If mbr = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ObjectSecurityMapList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub ObjectSecurityMapListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles ObjectSecurityMapListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does nothing here. In select mode it reuses the OK
        ' handler, so it sends the message and closes.
        If Me.Mode = Application.ListFormMode.SelectMode Then Call ObjectSecurityMapList_OkClicked()
    End Sub

    Private Sub ObjectSecurityMapList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
        Me.ObjectSecurityMapListControl1.Mode = Me.Mode
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " + "Object Security Map"
        Else
            Me.Text = "Object Security Map" + " List"
        End If
    End Sub

End Class
