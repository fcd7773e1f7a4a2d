Public Class AppRegistryList

    Private mSelectMessageID As Long


    ''' <summary>
    ''' Falls back to the shared common system arguments when the caller supplies none.
    ''' </summary>
    Public Sub New()
        Me.New(Core.BaseBusinessClass.SysArgsCommon)
    End Sub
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

        'DON'T LOAD WHEN IN DESIGN MODE
        If DesignMode = False Then

            'SET THE SYSTEM ARGS OBJECT
            If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
            mSysArgs = sysArgs

        End If

    End Sub
    ''' <summary>
    ''' Runs only after FormClosing has let the close proceed. The control is closed before mSysArgs
    ''' is cleared, and nothing may use mSysArgs after this point.
    ''' </summary>
    Private Sub AppRegistryList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        'CLOSE THE CONTROL
        AppRegistryListControl1.Close()

        'SET OBJECTS TO NOTHING 
        objObjectEvents = Nothing
        mSysArgs = Nothing

        'REMOVE THIS FORM FROM THE FORMS COLLECTION
        Application.Forms.Remove(Me)
    End Sub


    Public Property AllowMultiSelect As Boolean
        Get
            Return AppRegistryListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            AppRegistryListControl1.AllowMultiSelect = value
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

    ''' <summary>
    ''' The list control is initialised here and not in the constructor, so OpenForm must be called
    ''' before the list is used.
    ''' </summary>
    Public Sub OpenForm()

        AppRegistryListControl1.Init(mSysArgs)

        'LOAD THE LIST CONTROLS
        LoadListControls()

        'SHOW THE FORM
        Me.Show()

    End Sub
    Sub LoadListControls()

    End Sub

    ''' <summary>
    ''' A zero message ID means no form is waiting for a selection. The ID is cleared after sending,
    ''' so the key goes out at most once.
    ''' </summary>
    Private Sub AppRegistryList_OkClicked() Handles Me.OkClicked
        'SEND AN OBJECT EVENT MESSAGE THAT CONTAINS THE SELECT ROW'S KEY VALUE
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppRegistryListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If

        Me.Close()
    End Sub

    Private Sub AppRegistryList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'SET THE ICON
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(Core.AppRegistry).Name), Bitmap))
        Catch
            'INGNORE IMAGE LOAD ERRORS
        End Try
    End Sub

    ''' <summary>
    ''' Leaving e.Cancel unset lets the close go ahead, including after an error has been shown.
    ''' </summary>
    Private Sub AppRegistryList_FormClosing(sende As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            'ASK THE USER TO SAVE CHANGES (CANCEL CLOSE IF REQUESTED)
            Dim rtn As MsgBoxResult
            rtn = AppRegistryListControl1.AskToSaveChanges(Me.Text)
            If rtn = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub AppRegistryList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub AppRegistryListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppRegistryListControl1.RecordDoubleClicked
        'SELECT THE DOUBLE-CLICKED ROW WHEN IN SELECT MODE
        If Me.Mode = Application.ListFormMode.SelectMode Then
            AppRegistryList_OkClicked()
        End If
    End Sub

    Private Sub AppRegistryList_ModeChanged(value As Application.ListFormMode) Handles Me.ModeChanged

        'SET THE LIST CONTROL MODE
        AppRegistryListControl1.Mode = Me.Mode

        'SET THE TITLE
        If value = Application.ListFormMode.SelectMode Then
            ' This title is also passed as the caption of the save prompt when closing.
            Me.Text = "Select " & "App Registry"
        Else
            Me.Text = "App Registry" & " List"
        End If
    End Sub
End Class
