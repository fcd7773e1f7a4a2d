' Hosts a list of translatable controls, used either to browse or to pick one entry. OpenForm
' registers the form in Application.Forms, initialises the embedded list control with the shared
' system arguments and shows the form. In select mode, OK or a double-click sends the selected key
' as a message through ObjectEvents and then closes the form. Closing asks whether to save changes
' and can be cancelled, and FormClosed unregisters the form again. The import and export buttons
' pass a chosen XML file path to the core ObjectWalker.
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.WinUI.Application
Imports Torvovia.Core

Public Class TranslatableControlList

    ''' <summary>
    ''' The parameterless constructor falls back to the shared BaseBusinessClass system arguments,
    ''' so default creation still passes the null check below.
    ''' </summary>
    Public Sub New()

        Me.New(BaseBusinessClass.SysArgsCommon)

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        ' OpenForm, OK handling, closing and import/export all read mSysArgs.
        mSysArgs = sysArgs

    End Sub

    Private Sub TranslatableControlList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Closes the list control first, then removes the form from the collection it joined in
        ' OpenForm.
        TranslatableControlListControl1.Close()
        Application.Forms.Remove(Me)

    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return TranslatableControlListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            TranslatableControlListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Zero, which is VB Nothing for a Long, means that OK sends no message.
    ''' </summary>
    Private mSelectMessageID As Long

    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' The form is registered and the control is initialised with mSysArgs before the list loads
    ''' and the form is shown.
    ''' </summary>
    Public Sub OpenForm()

        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents

        TranslatableControlListControl1.Init(mSysArgs)

        LoadListControls()

        Me.Show()

    End Sub

    Public Sub LoadListControls()

    End Sub

    Private Sub TranslatableControlList_OkClicked() Handles Me.OkClicked

        ' Nothing compares as 0 here, so SelectMessageId 0 sends nothing, while 42 sends message
        ' 42 with the selected key. Resetting it afterwards makes a repeated OK only close the
        ' form.
        If mSelectMessageID <> Nothing Then

            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, TranslatableControlListControl1.SelectedKeyValue)

            mSelectMessageID = Nothing

        End If

        Me.Close()

    End Sub

    Private Sub TranslatableControlList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try

            ' Any failure while building the icon is ignored, so the form keeps its existing icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(TranslatableControl).Name), Bitmap))

        Catch

        End Try

    End Sub

    Private Sub TranslatableControlList_FormClosing(ByVal sender As Object, ByVal e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' The window title is passed for the save prompt. A Cancel answer keeps the form open,
            ' and errors are shown without blocking the close.
            Dim Result As MsgBoxResult = TranslatableControlListControl1.AskToSaveChanges(Me.Text)

            If Result = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub TranslatableControlList_CancelClicked() Handles Me.CancelClicked

        Me.Close()

    End Sub

    Private Sub TranslatableControlListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles TranslatableControlListControl1.RecordDoubleClicked

        ' A double-click acts as OK only in select mode.
        If Mode = ListFormMode.SelectMode Then
            TranslatableControlList_OkClicked()
        End If

    End Sub
    Private Sub TranslatableControlList_ModeChanged(ByVal value As Torvovia.WinUI.Application.ListFormMode) Handles Me.ModeChanged

        ' Keeps the control's mode in step with the form's mode and sets the title to match.
        TranslatableControlListControl1.Mode = Me.Mode

        If value = ListFormMode.SelectMode Then
            Text = "Select " + "Translatable Control"
        Else
            Text = "Translatable Control List"
        End If

    End Sub

    Private Sub BtnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImport.Click

        Dim fd As OpenFileDialog = New OpenFileDialog

        fd.Title = "Import Translation Data"
        fd.Filter = "XML Data File (*.xml)|*.xml|All Files|*.*"

        ' Dismissing the dialog skips the import, and import errors are reported through ShowErr
        ' rather than rethrown.
        If fd.ShowDialog() = DialogResult.OK Then
            Try
                mSysArgs.CoreApp.ObjectWalker.ImportTranslationDataSet(fd.FileName)
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
        fd = Nothing

    End Sub

    Private Sub BtnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExport.Click

        Dim fd As SaveFileDialog = New SaveFileDialog

        fd.Title = "Save Translation Data As"
        fd.Filter = "XML Data File (*.xml)|*.xml|All Files|*.*"

        ' Export follows the same pattern: it runs only after OK and reports its errors through
        ' ShowErr.
        If fd.ShowDialog() = DialogResult.OK Then
            Try
                mSysArgs.CoreApp.ObjectWalker.ExportTranslatableControls(fd.FileName)
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
        fd = Nothing

    End Sub

End Class
