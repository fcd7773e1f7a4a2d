Public Class AppUserConnectionList

    Private mSelectMessageID As Long

    ''' <summary>
    ''' System arguments are required here. The list control is initialised in the constructor, so
    ''' it is ready before OpenForm runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'ADD THE CURRENT FORM TO THE FORMS COLLECTION
        Application.Forms.Add(Me)

        'SET THE OBJECT EVENTS OBJECT
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents


        'INITIALIZE THE LIST CONTROL
        AppUserConnectionListControl1.Init(sysArgs)


    End Sub
    ''' <summary>
    ''' mSysArgs is cleared only here, after FormClosing has had the chance to use it for error
    ''' display.
    ''' </summary>
    Private Sub AppUserConnectionList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        'CLOSE THE CONTROL
        AppUserConnectionListControl1.Close()

        'SET OBJECTS TO NOTHING 
        objObjectEvents = Nothing
        mSysArgs = Nothing

        'REMOVE THIS FORM FROM THE FORMS COLLECTION
        Application.Forms.Remove(Me)
    End Sub


    Public Property AllowMultiSelect As Boolean
        Get
            Return AppUserConnectionListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            AppUserConnectionListControl1.AllowMultiSelect = value
        End Set
    End Property
    Property SelectMessageId As Long
        Get
            Return mSelectMessageID
        End Get
        Set(value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Sub OpenForm()


        'LOAD THE LIST CONTROLS
        LoadListControls()


        ' The buttons are hidden before Show, so they never appear on the visible form.
        With AppUserConnectionListControl1
            'HIDE THE ADD BUTTON SINCE THE "NEW" MENU OPERATION IS REQUIRED
            .ShowAddButton = False
            .ShowEditButton = False
        End With

        'SHOW THE FORM
        Me.Show()

    End Sub
    ''' <summary>
    ''' The action is set only after the other OpenForm has loaded the controls and shown the form.
    ''' </summary>
    Public Sub OpenForm(ByVal connectionAction As Core.AppUserConnectionAction.AppUserConnectionActionIndex)

        'OPEN THE FORM
        OpenForm()

        'SET THE CONNECTION'S ACTION
        AppUserConnectionListControl1.AppUserConnectionActionID = connectionAction
    End Sub

    Sub LoadListControls()

    End Sub

    ''' <summary>
    ''' A zero message ID means no form is waiting for a selection. The ID is cleared after sending,
    ''' so the key goes out at most once.
    ''' </summary>
    Private Sub AppUserConnectionList_OkClicked() Handles Me.OkClicked
        'SEND AN OBJECT EVENT MESSAGE THAT CONTAINS THE SELECT ROW'S KEY VALUE
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppUserConnectionListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If

        Me.Close()
    End Sub

    Private Sub AppUserConnectionList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'SET THE ICON
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(Core.AppUserConnection).Name), Bitmap))

            ' This shares the icon's Try block, so an icon load failure also skips setting the
            ' skin colour.
            Me.BackColor = UIHelper.GetCurrentSkinColor
        Catch
            'INGNORE IMAGE LOAD ERRORS
        End Try
    End Sub

    ''' <summary>
    ''' Leaving e.Cancel unset lets the close go ahead, including after an error has been shown.
    ''' </summary>
    Private Sub AppUserConnectionList_FormClosing(sende As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            'ASK THE USER TO SAVE CHANGES (CANCEL CLOSE IF REQUESTED)
            Dim rtn As MsgBoxResult
            rtn = AppUserConnectionListControl1.AskToSaveChanges(Me.Text)
            If rtn = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If

            'STOP THE AUTO REFRESH TIMER
            TmrAutoRefresh.Enabled = False

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub AppUserConnectionList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub AppUserConnectionListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppUserConnectionListControl1.RecordDoubleClicked
        'SELECT THE DOUBLE-CLICKED ROW WHEN IN SELECT MODE
        If Me.Mode = Application.ListFormMode.SelectMode Then
            ' A double-click goes through the same path as OK, so it also sends the key and closes
            ' the form.
            AppUserConnectionList_OkClicked()
        End If
    End Sub

    Private Sub AppUserConnectionList_ModeChanged(value As Application.ListFormMode) Handles Me.ModeChanged

        'SET THE LIST CONTROL MODE
        AppUserConnectionListControl1.Mode = Me.Mode

        'SET THE TITLE
        If value = Application.ListFormMode.SelectMode Then
            ' This title is also passed as the caption of the save prompt when closing.
            Me.Text = "Select " & "App User Connection"
        Else
            Me.Text = "App User Connection" & " List"
        End If
    End Sub
End Class
