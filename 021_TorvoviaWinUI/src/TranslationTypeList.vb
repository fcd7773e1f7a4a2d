' A Windows Forms list window for translation types that wraps a list control and shows it either
' as an ordinary non-modal list or as a modal picker. Both opening paths register the form in
' Application.Forms, take the object-events source from the system arguments, initialise the list
' control and then show the form; FormClosed undoes these steps. In select mode, OK or a
' double-click sends the chosen key as a message under SelectMessageId before closing. Import and
' export handlers pass translation files to the core object walker.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class TranslationTypeList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    Public Sub New()
        ' Falls back to the shared BaseBusinessClass arguments, so the overload below throws if
        ' those are Nothing.
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        ' Read by both Open methods and every handler, and cleared on FormClosed, so a closed
        ' instance cannot be reopened.
        mSysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Runs only when FormClosing was not cancelled; it closes the list control and unregisters the
    ''' form.
    ''' </summary>
    Private Sub TranslationTypeList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TranslationTypeListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect As Boolean
        Get
            Return TranslationTypeListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            TranslationTypeListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Zero means OK sends no message.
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

    Public Function GetSelectedID() As Integer
        Return Core.Data.Nz(Of Integer)(TranslationTypeListControl1.GetSelectedKeyValue, 0)
    End Function

    Public Function OpenFormForSelectDialog() As System.Windows.Forms.DialogResult
        ' Opens the form modally in select mode (add-on form for list forms)
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        TranslationTypeListControl1.Init(mSysArgs)
        LoadListControls()
        ' The ModeChanged handler copies this mode to the list control and sets the caption;
        ' OpenForm leaves Mode as it is.
        Me.Mode = Application.ListFormMode.SelectMode
        Return MyBase.ShowDialog()
    End Function

    Public Sub OpenForm()
        ' Opens the form for "normal" viewing.
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        TranslationTypeListControl1.Init(mSysArgs)
        LoadListControls()
        MyBase.Show()
    End Sub

    Public Sub LoadListControls()
        'Load all list-box filters etc if any (add-on form for list forms)
    End Sub

    ''' <summary>
    ''' Sends at most once per setting: with SelectMessageId 42 and selected key 7, SendMessage(42,
    ''' 7) runs and the id returns to 0, so a later OK or double-click only closes.
    ''' </summary>
    Private Sub TranslationTypeList_OkClicked() Handles Me.OkClicked
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, TranslationTypeListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        MyBase.Close()
    End Sub

    Private Sub TranslationTypeList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The image is looked up by the type name "TranslationType"; Using disposes the bitmap
            ' once the icon is built, and any failure leaves the default icon.
            Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(TranslationType).Name), Bitmap)
                Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try

    End Sub

    Private Sub TranslationTypeList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Passes the caption for the prompt; Cancel keeps the form open, and an exception is
            ' shown without stopping the close.
            Dim resp = TranslationTypeListControl1.AskToSaveChanges(Me.Text)
            If resp = MsgBoxResult.Cancel Then e.Cancel = True
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TranslationTypeList_CancelClicked() Handles Me.CancelClicked
        Close()
    End Sub

    Private Sub TranslationTypeListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles TranslationTypeListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does nothing here.
        If Mode = Application.ListFormMode.SelectMode Then
            TranslationTypeList_OkClicked()
        End If
    End Sub

    Private Sub TranslationTypeList_ModeChanged(value As Application.ListFormMode) Handles Me.ModeChanged
        TranslationTypeListControl1.Mode = Mode
        If value = Application.ListFormMode.SelectMode Then
            ' Gives "Select Translation Type" in select mode and "Translation Type List"
            ' otherwise.
            Text = "Select " & "Translation Type"
        Else
            Text = "Translation Type" & " List"
        End If
    End Sub

    Private Sub BtnImport_Click(sender As Object, e As EventArgs)
        Dim fd As OpenFileDialog

        fd = New OpenFileDialog
        fd.Title = "Import Translation Data"
        fd.Filter = "Translation File (*.translation)|*.translation|XML Data File (*.xml)|*.xml"

        If fd.ShowDialog() = DialogResult.OK Then
            Try
                Dim opResult As IMethodResult
                ' On success the list is reloaded so imported types appear; on failure the
                ' result's message is shown and the list is left as it was.
                opResult = mSysArgs.CoreApp.ObjectWalker.ImportTranslationDataSet(fd.FileName)
                If opResult.Result = IMethodResult.MethodResultStatus.Success Then
                    MessageBoxShowInfo("Import Finished", "Import Translation file")
                    TranslationTypeListControl1.RefreshData()
                Else
                    MessageBoxShowErr(opResult.ErrorMessage)
                End If

            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
        fd = Nothing
    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs)
        Dim expSelectTypeOnly As Boolean

        ' A Yes/No box returns only these two values, and expSelectTypeOnly defaults to False
        ' anyway.
        Select Case MessageBoxShow("Do you want to export the selected Translation Only?", "Exported Selected Translation Only?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case Windows.Forms.DialogResult.Yes
                expSelectTypeOnly = True
            Case Windows.Forms.DialogResult.No
                expSelectTypeOnly = False
        End Select

        Dim selID As Integer = 0
        Dim selDesc As String = String.Empty
        Try

            If expSelectTypeOnly = True Then
                ' With no selected row these defaults give ID 0 and an empty description, so the
                ' suggested name becomes " Translation.translation".
                selID = TranslationTypeListControl1.GetSelectedFieldValue(Of Integer)("ID", 0)
                selDesc = TranslationTypeListControl1.GetSelectedFieldValue(Of String)("Description", "")
            End If

            Dim fd As SaveFileDialog
            fd = New SaveFileDialog
            fd.Title = "Save Translation Data As"
            fd.Filter = "Translation File (*.translation)|*.translation|XML Data File (*.xml)|*.xml"
            fd.DefaultExt = "translation"

            If expSelectTypeOnly = True Then
                fd.FileName = selDesc & " Translation.translation"
            End If

            If fd.ShowDialog() = DialogResult.OK Then
                If expSelectTypeOnly = True Then
                    ' Single-type export uses the ID read before the dialog opened, so it is
                    ' unaffected if the selection changes meanwhile.
                    mSysArgs.CoreApp.ObjectWalker.ExportTranslationTypeDataSet(selID, fd.FileName)
                Else
                    mSysArgs.CoreApp.ObjectWalker.ExportTranslationDataSet(fd.FileName)
                End If
            End If
            fd = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
