' Shows a list of translation texts in a window that wraps a list control, either for browsing or
' for picking one record. After construction, OpenForm must be called to register the form in
' Application.Forms, initialize the control with the system arguments, set its translation type
' from the registry wrapper and show the window. In select mode, OK or a double-click sends the
' selected key through the object events using SelectMessageId, then closes. Closing first asks
' the control to save changes and can be cancelled; once closed, the form releases its references
' and unregisters itself.
Imports Torvovia.Core
Imports Torvovia.Core.RegistryWrappers
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class MinTranslationTextList
    Inherits BaseListForm

    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    ''' <summary>
    ''' A Nothing sysArgs throws ArgumentNullException; the parameterless constructor passes the
    ''' shared common system arguments instead.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        mSysArgs = sysArgs
    End Sub
    ''' <summary>
    ''' Runs only when FormClosing did not cancel, undoing OpenForm's registration and releasing the
    ''' control and system arguments.
    ''' </summary>
    Private Sub TranslationTextList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TranslationTextListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect As Boolean
        Get
            Return TranslationTextListControl1.AllowMultiSelect
        End Get

        Set(ByVal Value As Boolean)
            TranslationTextListControl1.AllowMultiSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero means no listener message is sent on OK.
    ''' </summary>
    Private mSelectMessageID As Long

    Public Property SelectMessageId As Long
        Get
            Return mSelectMessageID
        End Get
        Set(value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Sub OpenForm()
        Application.Forms.Add(Me)

        objObjectEvents = mSysArgs.ObjectEvents
        ' Init runs before TranslationTypeId is assigned, so the control already holds the system
        ' arguments when the type is set.
        CType(TranslationTextListControl1, BaseDapperListControl).Init(mSysArgs)

        LoadListControls()

        TranslationTextListControl1.TranslationTypeId = AppRegistry.TranslationTypeId

        Me.Show()
    End Sub

    Private _AppRegistry As AppRegistryWrapper

    Public ReadOnly Property AppRegistry As AppRegistryWrapper
        Get
            ' Created once on first access from mSysArgs, then reused.
            If _AppRegistry Is Nothing Then
                _AppRegistry = New AppRegistryWrapper(mSysArgs)
            End If

            Return _AppRegistry
        End Get
    End Property

    ' **************************************************************************
    ' Description: Load the ListBoxes used to filter the DataList.
    ' **************************************************************************
    Public Sub LoadListControls()
    End Sub

    Private Sub TranslationTextList_OkClicked() Handles MyClass.OkClicked
        ' A non-zero id, say 42, sends message 42 with the selected key once; resetting to zero
        ' stops a later OK from sending it again.
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, TranslationTextListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub TranslationTextList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim Bitmap As System.Drawing.Bitmap
            ' The icon comes from the image stored under the TranslationText type name; any
            ' failure is ignored and the current icon stays.
            Bitmap = ObjectImageManager.LoadObjectImage(GetType(TranslationText).Name)
            Me.Icon = ObjectImageManager.IconFromBitmap(Bitmap)
        Catch
        End Try
    End Sub

    Private Sub TranslationTextList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim result As Microsoft.VisualBasic.MsgBoxResult
            result = TranslationTextListControl1.AskToSaveChanges(Me.Text)
            ' Only Cancel keeps the form open; if asking throws, the error is shown and closing
            ' goes on.
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TranslationTextList_CancelClicked() Handles MyClass.CancelClicked
        Me.Close()
    End Sub

    Private Sub TranslationTextListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles TranslationTextListControl1.RecordDoubleClicked
        ' A double-click acts as OK only in select mode.
        If Me.Mode = Application.ListFormMode.SelectMode Then
            TranslationTextList_OkClicked()
        End If
    End Sub

    Private Sub TranslationTextList_ModeChanged(value As Application.ListFormMode) Handles MyClass.ModeChanged
        TranslationTextListControl1.Mode = Me.Mode

        ' Select mode titles the window "Select Translation Text", any other mode "Translation
        ' Text List".
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Translation Text"
        Else
            Me.Text = "Translation Text" & " List"
        End If
    End Sub

End Class
