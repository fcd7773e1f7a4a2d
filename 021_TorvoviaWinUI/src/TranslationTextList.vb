' Hosts a translation-text list control inside a list form and lets callers either browse entries
' or pick one. OpenForm registers the form in Application.Forms, takes the object-event hub from
' the system arguments, initializes the control, applies the translation type from the registry
' wrapper and shows the form. In select mode, OK or a double-click sends the selected key under
' the caller's message id and then closes. Closing first asks whether to save changes and can be
' cancelled; FormClosed then releases references and unregisters the form.
#Region " Imported Namespaces "
Imports Torvovia.Core
Imports Torvovia.Core.RegistryWrappers
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
#End Region

Public Class TranslationTextList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    ''' <summary>
    ''' Delegates to the other constructor with the shared common system arguments, so both paths go
    ''' through the null check.
    ''' </summary>
    Public Sub New()
        Me.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon)
    End Sub
    ''' <summary>
    ''' The null check runs after InitializeComponent, so a null sysArgs throws
    ''' ArgumentNullException after the controls have been built.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Runs only when FormClosing did not cancel, and undoes the registration that OpenForm adds.
    ''' </summary>
    Private Sub TranslationTextList_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TranslationTextListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return TranslationTextListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            TranslationTextListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Zero means no caller is waiting for a selection message.
    ''' </summary>
    Dim mSelectMessageID As Long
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
        Me.objObjectEvents = mSysArgs.ObjectEvents
        Me.TranslationTextListControl1.Init(mSysArgs)
        LoadListControls()
        TranslationTextListControl1.TranslationTypeId = AppRegistry.TranslationTypeId
        Me.Show()
    End Sub

    ''' <summary>
    ''' Created on first access from mSysArgs and reused afterwards.
    ''' </summary>
    Dim _AppRegistry As AppRegistryWrapper
    Public ReadOnly Property AppRegistry() As AppRegistryWrapper
        Get
            If _AppRegistry Is Nothing Then
                _AppRegistry = New AppRegistryWrapper(Me.mSysArgs)
            End If
            Return _AppRegistry
        End Get
    End Property

    Public Sub LoadListControls()

    End Sub


    Private Sub TranslationTextList_OkClicked() Handles Me.OkClicked

        ' For example, with SelectMessageId set to 42, OK sends message 42 with the selected key
        ' and resets the id to 0, so the close that follows sends nothing more.
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, TranslationTextListControl1.SelectedKeyValue)

            mSelectMessageID = 0
        End If

        Me.Close()

    End Sub

    Private Sub TranslationTextList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        ' Any failure while loading the icon is swallowed, so the form still loads with its
        ' default icon.
        Try
            Using bmp As System.Drawing.Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(Core.TranslationText).Name), System.Drawing.Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try

    End Sub

    Private Sub TranslationTextList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' Only a Cancel answer keeps the form open; any other answer lets it close.
            Select Case TranslationTextListControl1.AskToSaveChanges(Me.Text)
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TranslationTextList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub


    Private Sub TranslationTextListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles TranslationTextListControl1.RecordDoubleClicked
        ' A double-click counts as OK only in select mode; in other modes it does nothing here.
        If Mode = Application.ListFormMode.SelectMode Then
            TranslationTextList_OkClicked()
        End If
    End Sub

    Private Sub TranslationTextList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged

        ' The control follows the form's mode, and the title becomes "Select Translation Text" or
        ' "Translation Text List".
        TranslationTextListControl1.Mode = Me.Mode

        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Translation Text"
        Else
            Me.Text = "Translation Text" & " List"
        End If

    End Sub

End Class
