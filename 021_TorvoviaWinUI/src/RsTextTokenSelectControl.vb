''' <summary>
''' A side panel that lets the user pick text tokens from a list, insert them wrapped in double
''' percent signs into a linked memo or rich-edit control, manage tokens (add, edit, delete), and
''' preview or copy the linked text after token replacement. Init must be called first: it stores
''' the system arguments that every data call uses, subscribes to object-change events and collapses
''' the panel. The token list is loaded only when the panel is expanded. It is reloaded when a
''' TextToken change event arrives or a token is deleted here. The list's selected value doubles as
''' the control's EditValue, and selection changes raise the base class value-changed event.
''' </summary>
Public Class RsTextTokenSelectControl
    Inherits rsBaseEdit

    Private _SysArgs As Interfaces.ISystemArguments
    Private _textControl As Control

    ''' <summary>
    ''' Declared WithEvents so that assigning it in Init attaches the evtObjectChanged handler, and
    ''' setting it to Nothing in Close detaches it.
    ''' </summary>
    Private WithEvents ObjObjectEvents As Interfaces.IObjectEvents

    Public Sub Init(sysArgs As Interfaces.ISystemArguments, textControl As Control)
        _SysArgs = sysArgs
        ObjObjectEvents = sysArgs.CoreApp.GetObjectEvents
        _textControl = textControl
        ' Starts collapsed, so no list data is fetched until the lookup button is pressed.
        TokenLookUpShow(False)
    End Sub

    Public Overrides Property EditValue As Object
        Get
            ' The value comes from column 1 of the loaded table, because ListControlsLoad sets
            ' ValueMember to that column.
            Return LstTextTokens.SelectedValue
        End Get
        Set(value As Object)
            LstTextTokens.SelectedValue = value
        End Set
    End Property

    Private _ReadOnly As Boolean = False
    <System.ComponentModel.DefaultValue(False)>
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(value As Boolean)
            _ReadOnly = value
            ' Disabling the buttons is not the only guard: the click and double-click handlers
            ' also check _ReadOnly themselves.
            BtnTokenLookUp.Enabled = Not value
            BtnTokenAdd.Enabled = Not value
            BtnTokenEdit.Enabled = Not value
            BtnTokenDelete.Enabled = Not value
        End Set
    End Property

    Private Sub ListControlsLoad()
        Dim TablePageType As DataTable
        Dim lstKey As New Core.TextToken.FilterArguments
        ' The fetch receives the empty-date constant as its DeletedDate filter value.
        lstKey.DeletedDate = Interfaces.Constants.EmptyDateValue

        TablePageType = New Core.TextToken(_SysArgs).FetchListForComboControl(lstKey)

        With LstTextTokens
            ' Column 1 serves as both value and display text. Column 0 is read separately as the
            ' record key by the edit and delete handlers.
            .ValueMember = TablePageType.Columns(1).ColumnName

            .DisplayMember = .ValueMember

            .DataSource = TablePageType
        End With
    End Sub



    Private Sub LstTextTokens_DoubleClick(sender As Object, e As EventArgs) Handles LstTextTokens.DoubleClick
        ' Insertion is skipped during initialization, when read-only, or when no item is selected.
        If IsInitializing OrElse _ReadOnly OrElse LstTextTokens.SelectedItem Is Nothing Then Exit Sub

        ' Each branch wraps the selected value in double percent signs, so a token named Name
        ' becomes %%Name%%. An empty control gets the token as its whole text. In either case the
        ' panel collapses afterwards.
        If TypeOf _textControl Is DevExpress.XtraEditors.MemoEdit Then
            With DirectCast(_textControl, DevExpress.XtraEditors.MemoEdit)
                If .Text.Length = 0 Then
                    .Text = $"%%{LstTextTokens.SelectedValue}%%"
                Else
                    ' Collapsing the selection first makes SelectedText insert at the caret
                    ' instead of overwriting any highlighted text.
                    .SelectionLength = 0
                    .SelectedText = $"%%{LstTextTokens.SelectedValue}%%"
                End If
            End With
            TokenLookUpShow(False)
        ElseIf TypeOf _textControl Is DevExpress.XtraRichEdit.RichEditControl Then
            With DirectCast(_textControl, DevExpress.XtraRichEdit.RichEditControl)
                If .Text.Length = 0 Then
                    .Text = $"%%{LstTextTokens.SelectedValue}%%"
                Else
                    Dim seln As DevExpress.XtraRichEdit.API.Native.DocumentRange = .Document.Selection
                    Dim pos As DevExpress.XtraRichEdit.API.Native.DocumentPosition = .Document.CaretPosition
                    ' The token is inserted at the caret position inside a Begin/EndUpdateDocument
                    ' pair. The sub-document must be handed back to EndUpdateDocument to finish
                    ' the update.
                    Dim sd As DevExpress.XtraRichEdit.API.Native.SubDocument = pos.BeginUpdateDocument()
                    sd.InsertText(pos, $"%%{LstTextTokens.SelectedValue}%%")
                    pos.EndUpdateDocument(sd)
                End If
            End With
            TokenLookUpShow(False)
        End If

    End Sub

    Private Sub LstTextTokens_SelectedValueChanged(sender As Object, e As EventArgs) Handles LstTextTokens.SelectedValueChanged
        If IsInitializing Then Exit Sub
        ' Passes the list's selection change on as this control's value-changed event.
        evtEditValueChanged(Me, e)
    End Sub

    Private Sub BtnTokenAdd_Click(sender As Object, e As EventArgs) Handles BtnTokenAdd.Click
        Try
            If _ReadOnly Then Exit Sub
            ' Opens the edit form for a new TextToken object with 0 as the key argument, whereas
            ' the edit button passes the selected row's column 0 value.
            WelteLix.Generic.ShowEditForm(ParentForm, New Core.TextToken(_SysArgs), 0, Nothing)
            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub BtnTokenEdit_Click(sender As Object, e As EventArgs) Handles BtnTokenEdit.Click
        Try
            If _ReadOnly Then Exit Sub
            Dim item As Object = LstTextTokens.SelectedItem
            If item Is Nothing Then Exit Sub
            ' Items are DataRowView only when the list is bound to the DataTable from
            ' ListControlsLoad; anything else is ignored.
            If Not (TypeOf item Is DataRowView) Then Exit Sub
            Dim row As DataRow = DirectCast(item, DataRowView).Row

            WelteLix.Generic.ShowEditForm(ParentForm, New Core.TextToken(_SysArgs), row.Item(0), Nothing)
            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub BtnCloseLookUp_Click(sender As Object, e As EventArgs) Handles BtnCloseLookUp.Click
        Try
            TokenLookUpShow(False)
            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub TokenLookUpShow(value As Boolean)
        LstTextTokens.Visible = value
        PnlRight.Visible = value
        BtnTokenLookUp.Visible = Not value
        If value Then
            ListControlsLoad()
            LstTextTokens.Focus()
            ' Expanding adds 250 for the list plus the right panel. For example, a 40-wide button
            ' strip and a 30-wide right panel give 320, and collapsing returns the width to 40.
            Width = PnlLeftButtons.Width + 250 + PnlRight.Width
        Else
            Width = PnlLeftButtons.Width
        End If
    End Sub

    Private Sub BtnTokenLookUp_Click(sender As Object, e As EventArgs) Handles BtnTokenLookUp.Click
        Try
            TokenLookUpShow(True)
            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private _TextTokenResultDialog As TextTokenResultDialog

    Private Sub BtnShowResultsAfterTokenReplacement_Click(sender As Object, e As EventArgs) Handles BtnShowResultsAfterTokenReplacement.Click
        Try
            Dim Text As String

            ' Only memo and rich-edit controls supply text; any other linked control produces an
            ' empty string for replacement.
            If TypeOf _textControl Is DevExpress.XtraEditors.MemoEdit Then
                Text = DirectCast(_textControl, DevExpress.XtraEditors.MemoEdit).Text
            ElseIf TypeOf _textControl Is DevExpress.XtraRichEdit.RichEditControl Then
                Text = DirectCast(_textControl, DevExpress.XtraRichEdit.RichEditControl).Text
            Else
                Text = String.Empty
            End If

            ' One dialog is reused across clicks. It is recreated if the user has closed and
            ' disposed it; otherwise it is hidden first so that OpenForm can show it again with
            ' the new result.
            If _TextTokenResultDialog Is Nothing Then
                _TextTokenResultDialog = New TextTokenResultDialog()
            ElseIf _TextTokenResultDialog.IsDisposed Then
                _TextTokenResultDialog = Nothing
                _TextTokenResultDialog = New TextTokenResultDialog()
            Else
                _TextTokenResultDialog.Visible = False
            End If

            _TextTokenResultDialog.OpenForm(ParentForm, _SysArgs.CoreApp.TokenManager.GetTextAfterTokenReplacement(Text), "Result")

            _TextTokenResultDialog.BringToFront()


            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ObjObjectEvents_evtObjectChanged(ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles ObjObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType

                ' Only TextToken changes trigger a reload, which keeps the list current after
                ' edits made through the edit form or elsewhere.
                Case "TextToken"
                    ListControlsLoad()

            End Select
            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Public Sub Close()
        ' Dropping the WithEvents reference stops further list reloads from object-change events.
        ObjObjectEvents = Nothing
    End Sub

    Private Sub BtnCopyResultToClipboard_Click(sender As Object, e As EventArgs) Handles BtnCopyResultToClipboard.Click
        Try
            Dim Text As String

            If TypeOf _textControl Is DevExpress.XtraEditors.MemoEdit Then
                Text = DirectCast(_textControl, DevExpress.XtraEditors.MemoEdit).Text
            ElseIf TypeOf _textControl Is DevExpress.XtraRichEdit.RichEditControl Then
                Text = DirectCast(_textControl, DevExpress.XtraRichEdit.RichEditControl).Text
            Else
                Text = String.Empty
            End If
            ' Uses the same text extraction as the preview button, but sends the replaced text to
            ' the clipboard instead of a dialog.
            Clipboard.SetText(_SysArgs.CoreApp.TokenManager.GetTextAfterTokenReplacement(Text))
            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    Private Sub BtnTokenDelete_Click(sender As Object, e As EventArgs) Handles BtnTokenDelete.Click
        Try
            If _ReadOnly Then Exit Sub
            Dim item As Object = LstTextTokens.SelectedItem
            If item Is Nothing Then Exit Sub
            If Not (TypeOf item Is DataRowView) Then Exit Sub
            Dim row As DataRow = DirectCast(item, DataRowView).Row

            ' *** Get the record to confirm it exists
            Dim RadNew As New Core.TextToken(_SysArgs)
            ' The record is reopened by its column 0 key to confirm it still exists and to get its
            ' name for the prompt. If that fails, the handler exits without a message.
            If RadNew.OpenRecord(row.Item(0)).Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then

                Exit Sub
            End If
            ' *** Have we successfully deleted it 
            If DevExpress.XtraEditors.XtraMessageBox.Show($"Remove selected token {RadNew.TextTokenName}?",
                               "Remove Text Token", MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

            ' Deletion uses the Id of the reopened record rather than the raw row value.
            Dim result As Interfaces.IMethodResult = RadNew.DeleteRecord(RadNew.Id)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then

                MessageBoxShowErr(result)
                Exit Sub
            End If

            ' The list is refreshed directly after a successful delete, so the removed token
            ' disappears from the selection.
            ListControlsLoad()
            RadNew = Nothing

            Exit Sub
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

End Class
