' Imports translated UI text from an Excel workbook with a MessageText$ sheet and a ScreenText$
' sheet into TranslationType and TranslationText records. Picking a workbook reads the column
' headings of both sheets over OLE DB and fills a checked language list, with every language
' ticked. The import button first requires both the ACE and the JET guess-all-rows checkboxes to
' be on. It then resolves each ticked heading to a culture and a translation type, creating
' missing types. Next it imports the messages sheet, keyed by message enum keys, and then the text
' sheet, keyed by the English text itself. All progress, counts and errors are appended to
' txtStatus.
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Core.Translation
Imports Torvovia.Interfaces
Imports System.Globalization
Imports Torvovia.Core.Helpers
Imports System.Data.OleDb

Public Class ImportTranslationForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

#Region "   Private Members"

    ''' <summary>
    ''' Worksheet names carry the trailing "$" that the Jet/ACE OLE DB providers use for sheet
    ''' tables. They serve both as the table read by ExcelHelper.GetTableFromExcel and as the
    ''' TABLE_NAME restriction in GetHeadingsFromExcel.
    ''' </summary>
    Private Const SHEET_MESSAGES As String = "MessageText$"
    Private Const SHEET_TRANSLATION_TEXT As String = "ScreenText$"

#End Region

#Region "   Properties"

    ''' <summary>
    ''' Reflects the checkbox, not the provider directly, so ImportTranslations trusts whatever
    ''' LoadOLEDBSettings last wrote into it.
    ''' </summary>
    Public Property AceGuessAll() As Boolean
        Get
            Return chkGuessAllAce.Checked
        End Get
        Set(ByVal value As Boolean)
            chkGuessAllAce.Checked = value
        End Set
    End Property

    Public Property JetGuessAll() As Boolean
        Get
            Return chkGuessAllJet.Checked
        End Get
        Set(ByVal value As Boolean)
            chkGuessAllJet.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' CStr of an empty EditValue yields Nothing, and VB's = operator treats Nothing as equal to
    ''' String.Empty, so the callers' empty checks catch both.
    ''' </summary>
    Private Property TranslationFileLocation() As String
        Get
            Return CStr(rsTranslationFileLookUp.EditValue)
        End Get
        Set(ByVal value As String)
            rsTranslationFileLookUp.EditValue = value
        End Set
    End Property

#End Region

#Region " Class ImportableTranslations"

    ''' <summary>
    ''' One import run: a TranslationItem per selected language, plus column names shared by every
    ''' language. The "English" and "MessageKey" defaults match the names in the enums that
    ''' GetHeadingsFromExcel excludes from the language list.
    ''' </summary>
    Public Class ImportableTranslations
        Inherits List(Of TranslationItem)
        Public Property EnglishMsgField As String = "English"
        Public Property EnglishTxtField As String = "English"
        Public Property MessageKeyField As String = "MessageKey"

    End Class

    ''' <summary>
    ''' ID is the TranslationType record ID, and the import methods skip any item whose ID is not
    ''' above zero. Both field properties hold the culture's English name, which is expected to be
    ''' the language's column header in each sheet.
    ''' </summary>
    Public Class TranslationItem
        Public Property ID As Integer
        Public Property Name As String
        Public Property TranslationMsgField As String
        Public Property TranslationTxtField As String
    End Class

#End Region

    Public Sub New(ByVal sysargs As ISystemArguments)
        ' Stored before InitializeComponent so that sysargs is already set when the designer-built
        ' controls start up.
        mSysArgs = sysargs
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Open a New form, but first check that one doesn't already exist
    ''' </summary>
    ''' <param name="sysargs">System Arguments form form Inheritance</param>
    Public Shared Sub OpenForm(ByVal sysargs As ISystemArguments)
        Dim existingForm = UIHelper.GetExistingForm(Of ImportTranslationForm)(True)
        ' A new form is built only when GetExistingForm returns Nothing, so at most one import
        ' form is opened through this method.
        If existingForm Is Nothing Then
            Dim f = New ImportTranslationForm(sysargs)
            f.OpenFormCommon()
        End If
    End Sub

    Private Sub OpenFormCommon()
        ' The guess-all-rows checkboxes are filled before the form is shown, so the import gate
        ' starts from the current provider settings.
        LoadOLEDBSettings()
        Me.Show()
    End Sub

    Private Sub LoadOLEDBSettings()
        AceGuessAll = ExcelHelper.IsAceExcelTypeGuessRowsAllOn()
        JetGuessAll = ExcelHelper.IsJetExcelTypeGuessRowsAllOn()
    End Sub

    Private Sub GetAvailableTranslations()
        Dim fn = TranslationFileLocation

        If fn = String.Empty Then Exit Sub
        ' Every sheet heading that survives the filters becomes a choice, and CheckAll ticks them
        ' all, so by default every language found in the workbook is imported.
        cboLanguages.Properties.DataSource = GetHeadingsFromExcel(fn, True)
        cboLanguages.CheckAll()
    End Sub

    Private Sub ImportTranslations()

        Dim fn = TranslationFileLocation

        If fn = String.Empty Then Exit Sub
        ' Either setting being off blocks the import entirely; only the message box is shown and
        ' nothing is read from the file.
        If Not AceGuessAll Or Not JetGuessAll Then
            MessageBoxShow("ACE and JET Guess all rows must be set to ON",
                               "Excel Provider Settings",
                               System.Windows.Forms.MessageBoxButtons.OK,
                               System.Windows.Forms.MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim lsTranslations As ImportableTranslations = GetImportableTranslations()

        ' Messages are imported before screen text, and each sheet is read once and reused for
        ' every language.
        ImportMessagesSheet(fn, lsTranslations)
        ImportTextSheet(fn, lsTranslations)

    End Sub

    Private Function GetImportableTranslations() As ImportableTranslations
        System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)

        ' Existing translation types are loaded once, and a language reuses one whose description
        ' matches the culture's native name.
        Dim lstTrTypes As List(Of TranslationType) = New TranslationType(mSysArgs).ListAsTranslationTypes()
        Dim lsTranslations As New ImportableTranslations

        For Each langItem As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cboLanguages.Properties.GetItems()
            ' Only fully checked items are imported; unchecked and indeterminate ones are skipped.
            If langItem.CheckState <> System.Windows.Forms.CheckState.Checked Then Continue For
            Dim strLanguage As String = CStr(langItem.Value)
            ' The column header must exactly equal a .NET culture English name. For example,
            ' "French" resolves to the fr culture, whose native name "français" is then used to
            ' match or name the type.
            Dim ci As System.Globalization.CultureInfo = GetCultureInfo(strLanguage)
            If ci Is Nothing Then
                txtStatus.Text &= String.Format("Unable to add find culture info for {0}", strLanguage) & vbNewLine
            Else
                ' Matched case-insensitively by upper-casing both sides, so "FRANÇAIS" and
                ' "français" count as the same type.
                Dim ctName As TranslationType = lstTrTypes.Find(Function(c) UCase(c.TranslationTypeDescription) = UCase(ci.NativeName))
                ' When no type matches, a new one is saved with the native name and the culture
                ' name. The language joins the import only if that save returns Valid; otherwise
                ' it is only logged and skipped.
                If ctName Is Nothing Then
                    Dim tt As TranslationType = New TranslationType(mSysArgs)
                    With tt
                        .AddNew()
                        .TranslationTypeDescription = ci.NativeName
                        .CultureName = ci.Name
                        Dim r = .SaveRecord()
                        If r.Result <> IMethodResult.MethodResultStatus.Valid Then
                            txtStatus.Text &= String.Format("Unable to add Translation Type: {0}", strLanguage) & vbNewLine
                        Else
                            txtStatus.Text &= String.Format("{0} Translation Type Added", strLanguage) & vbNewLine
                            lsTranslations.Add(New TranslationItem() With {.ID = CInt(tt.ID), .Name = ci.NativeName, .TranslationMsgField = ci.EnglishName, .TranslationTxtField = ci.EnglishName})
                        End If
                    End With
                Else
                    lsTranslations.Add(New TranslationItem() With {.ID = CInt(ctName.ID), .Name = ci.NativeName, .TranslationMsgField = ci.EnglishName, .TranslationTxtField = ci.EnglishName})
                End If
            End If
        Next

        Return lsTranslations
    End Function

    Private Shared Function GetCultureInfo(ByVal EnglishName As String) As CultureInfo
        ' Scans every culture and returns a fresh CultureInfo for the first one whose English name
        ' matches exactly (case-sensitive). Nothing tells the caller to log the heading and skip
        ' it.
        Dim lstCultureInfo = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
        For Each actrInfo In lstCultureInfo
            If actrInfo.EnglishName = EnglishName Then
                Return New CultureInfo(actrInfo.Name)
            End If
        Next
        Return Nothing
    End Function

    Private Sub ImportMessagesSheet(ByVal excelFileName As String, ByVal lsTranslations As ImportableTranslations)
        ' One table is shared by all languages. If InjectMessageKeyField adds the key column for
        ' the first language, later languages already find it and are not prompted again.
        Dim messagesTable As DataTable = ExcelHelper.GetTableFromExcel(excelFileName, True, SHEET_MESSAGES)
        For Each t As TranslationItem In lsTranslations
            ' Only items with a positive type ID are imported; any other item gets an error
            ' message, and the loop continues with the next language.
            If t.ID > 0 Then
                ImportMessagesIntoTranslation(messagesTable, lsTranslations.MessageKeyField, lsTranslations.EnglishMsgField, t.TranslationMsgField, t.ID)
            Else
                mSysArgs.ShowErr(Me, "Skipping Translation for Message Import, ID not set")
            End If
        Next

    End Sub
    Private Sub ImportTextSheet(ByVal excelFileName As String, ByVal lsTranslations As ImportableTranslations)
        Dim textTable As DataTable = ExcelHelper.GetTableFromExcel(excelFileName, True, SHEET_TRANSLATION_TEXT)
        For Each t As TranslationItem In lsTranslations
            If t.ID > 0 Then
                ImportTextIntoTranslation(textTable, lsTranslations.EnglishTxtField, t.TranslationTxtField, t.ID)
            Else
                mSysArgs.ShowErr(Me, "Skipping Translation for Screen Text Import, ID not set")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills a message-key column by matching each row's English text, normalised with StringToKey,
    ''' against the registered message enums. Rows without a match get an empty key, which
    ''' ImportMessagesIntoTranslation later counts as an error. Rows with empty English text are
    ''' left as they are.
    ''' </summary>
    Public Shared Sub InjectMessageKeyField(ByVal tMessages As DataTable, ByVal enumKeyFieldName As String, ByVal englishFieldName As String)
        tMessages.Columns.Add(enumKeyFieldName).DefaultValue = String.Empty
        If tMessages Is Nothing OrElse tMessages.Rows.Count = 0 Then Exit Sub
        ' Normalised English text maps to enum key; see GetTranslationmessageLookupDictionary.
        Dim dcLookup = GetTranslationmessageLookupDictionary()

        For Each c As DataRow In tMessages.Rows
            Dim englishText = NzStr(c.Item(englishFieldName))
            If Not String.IsNullOrEmpty(englishText) Then
                Dim lookupKey As String = StringToKey(englishText)
                If dcLookup.ContainsKey(lookupKey) Then
                    c.Item(enumKeyFieldName) = dcLookup.Item(lookupKey)
                Else
                    c.Item(enumKeyFieldName) = String.Empty
                End If
            End If
        Next
        ' Commits the injected values so the table shows no pending row changes afterwards.
        tMessages.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Upserts one language's message translations, keyed by enum key and translation type. The
    ''' TranslationText object is reused, and each row reloads it through
    ''' OpenRecordByFindTextTranslationTypeId or AddNew before its fields are set. A lookup or save
    ''' failure leaves the method at once, skipping the remaining rows and the summary lines.
    ''' </summary>
    Private Sub ImportMessagesIntoTranslation(ByVal importTable As DataTable, ByVal messageKeyFieldName As String, ByVal englishFieldName As String, ByVal translatedFieldName As String, ByVal translationTypeId As Integer)

        txtStatus.Text &= String.Format("Importing {0} Translation Messages : {1}", importTable.Rows.Count, translatedFieldName) & vbNewLine

        If Not importTable.Columns.Contains(messageKeyFieldName) Then
            ' The default button is No, and answering No throws, which aborts the whole import
            ' through btnTranslate_Click's handler.
            If MessageBoxShow(String.Format("Message Key field [{0}] not found In import table, Do you want to try and add it ?", messageKeyFieldName),
                              "Message Key field missing",
                              System.Windows.Forms.MessageBoxButtons.YesNo,
                              System.Windows.Forms.MessageBoxIcon.Question,
                              System.Windows.Forms.MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                InjectMessageKeyField(importTable, messageKeyFieldName, englishFieldName)
            Else
                Throw New KeyNotFoundException(String.Format("Message Key field [{0}] not found In import table", messageKeyFieldName))
            End If
        End If

        ' The language's column must exist in the sheet; a missing one throws and ends the import,
        ' leaving earlier saves in place.
        If Not importTable.Columns.Contains(translatedFieldName) Then
            Throw New KeyNotFoundException(String.Format("Translated field [{0}] not found in import table", translatedFieldName))
        End If

        GetTranslationmessageLookupDictionary()

        Dim ErrCount As Integer = 0
        Dim AddedCount As Integer = 0
        Dim oTT As New TranslationText(mSysArgs)
        Dim mr As IMethodResult.MethodResultStatus
        For Each row As DataRow In importTable.Rows
            Dim enumKey = NzStr(row.Item(messageKeyFieldName))
            ' A row with no key counts as an error only when it has English text, so fully blank
            ' rows pass silently.
            If String.IsNullOrEmpty(enumKey) Then
                Dim eText As String = NzStr(row.Item(englishFieldName))
                If Not (String.IsNullOrEmpty(eText)) Then
                    ErrCount = ErrCount + 1
                    txtStatus.Text &= String.Format("Message Key missing for: {0}", eText) & vbNewLine
                End If
            Else
                mr = oTT.OpenRecordByFindTextTranslationTypeId(enumKey, translationTypeId).Result
                ' NotFound starts a new record flagged as an enum message, with the enum key
                ' stored as its find text.
                If mr = IMethodResult.MethodResultStatus.NotFound Then
                    oTT.AddNew()
                    oTT.TranslationTypeId = translationTypeId
                    oTT.FindText = enumKey
                    oTT.IsEnumMessage = True
                    AddedCount = AddedCount + 1
                ElseIf mr <> IMethodResult.MethodResultStatus.Valid Then
                    ErrCount = ErrCount + 1
                    txtStatus.Text &= ("Error @ oTT.OpenRecordByFindTextTranslationTypeId('" & enumKey & "," & translationTypeId.ToString() & ") :" & vbCrLf)
                    Exit Sub
                End If

                oTT.ReplaceText = NzStr(row.Item(translatedFieldName))
                ' An empty translated cell skips the save, so an existing record keeps its old
                ' replacement text.
                If Not String.IsNullOrEmpty(oTT.ReplaceText) Then
                    Dim sr As IMethodResult = oTT.SaveRecord(False)
                    If sr.Result <> IMethodResult.MethodResultStatus.Valid Then
                        txtStatus.Text &= "Error saving item '" & enumKey & "'" & vbCrLf
                        Exit Sub
                    End If
                End If
            End If
        Next

        txtStatus.Text &= String.Format("Added {0} Messages : {1}", AddedCount, translatedFieldName) & vbNewLine
        ' By this point ErrCount holds only rows missing a key, because a lookup failure returns
        ' before reaching these lines.
        txtStatus.Text &= String.Format("Import Errors due to Message Key missing enum key: {0}", ErrCount) & vbNewLine
    End Sub

    ''' <summary>
    ''' Upserts one language's screen-text translations, using the English text itself as the find
    ''' text. Rows are skipped when the English cell is empty, when the translation is blank or
    ''' equals the English, or when the stored translation is already identical. For example,
    ''' English "Save" with a stored "Sauver" and an incoming "Enregistrer" counts as one update and
    ''' is saved. If "Enregistrer" were already stored, nothing would be written.
    ''' </summary>
    Private Sub ImportTextIntoTranslation(ByVal importTable As DataTable, ByVal englishFieldName As String, ByVal translatedFieldName As String, ByVal translationTypeId As Integer)

        txtStatus.Text &= String.Format("Importing {0} Translation Text Count: {1}", importTable.Rows.Count, translatedFieldName) & vbNewLine

        Dim oTT As New TranslationText(mSysArgs)
        Dim ErrCount As Integer = 0
        Dim AddedCount As Integer = 0
        Dim UpdateCount As Integer = 0
        Dim maxTransError As Integer = 0

        ' Only the translated column is checked up front; a missing English column would make
        ' row.Item throw inside the loop.
        If Not importTable.Columns.Contains(translatedFieldName) Then
            Throw New ApplicationException(String.Format("Translated field '{0}' NOT FOUND in Import Table!", translatedFieldName))
        End If

        For Each row As DataRow In importTable.Rows
            Dim enumFindText = NzStr(row.Item(englishFieldName))
            Dim enumReplaceText = NzStr(row.Item(translatedFieldName))
            If Not String.IsNullOrEmpty(enumFindText) Then

                ' English text longer than 250 characters is counted as an error and skipped
                ' rather than looked up.
                If enumFindText.Length > 250 Then
                    maxTransError = Math.Max(maxTransError, enumFindText.Length)
                    ErrCount = ErrCount + 1
                    txtStatus.Text &= "Can't import item because its to long!, skipping" & vbNewLine
                    Continue For
                End If

                If Not String.IsNullOrWhiteSpace(enumReplaceText) AndAlso enumFindText <> enumReplaceText Then
                    Dim mr = oTT.OpenRecordByFindTextTranslationTypeId(enumFindText, translationTypeId).Result
                    Select Case mr
                        Case IMethodResult.MethodResultStatus.Valid
                            ' An unchanged translation leaves the loop iteration early, so it is
                            ' neither counted nor saved.
                            If oTT.ReplaceText = enumReplaceText Then Continue For
                            UpdateCount += 1
                        Case IMethodResult.MethodResultStatus.NotFound
                            oTT.AddNew()
                            ' assign attributes
                            oTT.TranslationTypeId = translationTypeId
                            oTT.FindText = enumFindText
                            oTT.IsEnumMessage = False
                            AddedCount += 1
                        Case Else
                            ErrCount = ErrCount + 1
                            txtStatus.Text &= ("Error @ oTT.OpenRecordByFindTextTranslationTypeId('" & enumFindText & "," & translationTypeId.ToString() & ") :" & vbCrLf)
                            Exit Sub
                    End Select

                    oTT.ReplaceText = enumReplaceText
                    If Not String.IsNullOrEmpty(oTT.ReplaceText) Then
                        Dim sr As IMethodResult = oTT.SaveRecord(False)
                        If sr.Result <> IMethodResult.MethodResultStatus.Valid Then
                            ErrCount = ErrCount + 1
                            txtStatus.Text &= "Error saving item '" & enumFindText & "'" & vbCrLf
                            Exit Sub
                        End If
                    End If
                End If

            End If
        Next
        txtStatus.Text &= String.Format("Added {0} Text Count : {1}", AddedCount, translatedFieldName) & vbNewLine
        txtStatus.Text &= String.Format("Updated {0} Text Count : {1}", UpdateCount, translatedFieldName) & vbNewLine
        txtStatus.Text &= String.Format("Failed Text Count: {0}", ErrCount) & vbNewLine

    End Sub

    ''' <summary>
    ''' Only the member names matter. Enum.IsDefined compares them case-sensitively with sheet
    ''' headings to exclude non-language columns.
    ''' </summary>
    Public Enum ScreenTextNonTranslationColumnIndex
        English
        Location
    End Enum

    Public Enum MessageTextNonTranslationColumnIndex
        MessageKey
        MessageArea
        English
    End Enum

    ''' <summary>
    ''' Reads column names from each sheet's OLE DB schema; the restriction array is catalog,
    ''' schema, table and column, so only the table is filtered. A name qualifies when it is longer
    ''' than three characters and is not an excluded column. For example, "English" and "Location"
    ''' are dropped from ScreenText$, while "German" is kept. Names come in ScreenText$ order first,
    ''' then any new ones from MessageText$.
    ''' </summary>
    Public Shared Function GetHeadingsFromExcel(ByVal excelFile As String, ByVal firstRowContainsFieldNames As Boolean) As List(Of String)
        Dim lsStrings As New List(Of String)

        Dim scmTxt As DataTable = New DataTable
        Dim schMsg As DataTable = New DataTable
        Using cnn As OleDbConnection = ExcelHelper.CreateExcelCnn(excelFile, firstRowContainsFieldNames)
            cnn.Open()

            scmTxt = cnn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, SHEET_TRANSLATION_TEXT, Nothing})
            For Each row As DataRow In scmTxt.Rows
                If row("Column_name").ToString.Length > 3 And
                  Not [Enum].IsDefined(GetType(ScreenTextNonTranslationColumnIndex), row("Column_name").ToString()) Then
                    lsStrings.Add(row("Column_name").ToString())
                End If
            Next

            schMsg = cnn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, SHEET_MESSAGES, Nothing})
            For Each row As DataRow In schMsg.Rows
                ' The Contains check keeps a language present in both sheets from appearing twice.
                If row("Column_name").ToString.Length > 3 And
                  Not lsStrings.Contains(row("Column_name").ToString()) And
                  Not [Enum].IsDefined(GetType(MessageTextNonTranslationColumnIndex), row("Column_name").ToString()) Then
                    lsStrings.Add(row("Column_name").ToString())
                End If
            Next

        End Using

        Return lsStrings
    End Function

    ''' <summary>
    ''' Maps normalised English text to enum key. The indexer assignment lets a later enum with the
    ''' same English text overwrite an earlier one instead of throwing.
    ''' </summary>
    Public Shared Function GetTranslationmessageLookupDictionary() As Dictionary(Of String, String)
        Dim enums As UITranslationDataSet.EnumMessagesDataTable = TranslationUtil.GetRegisteredMessageEnumsAsTranslationTable()
        Dim lstEnglishTextLookUp As New Dictionary(Of String, String)

        For Each m As UITranslationDataSet.EnumMessagesRow In enums
            lstEnglishTextLookUp(StringToKey(m.EnglishText)) = m.EnumKey
        Next

        Return lstEnglishTextLookUp
    End Function

    ''' <summary>
    ''' CRLF is replaced before lone CR and LF, so "Line1\r\nLine2" becomes "Line1`Line2" with a
    ''' single backtick rather than two. Trim runs first, so trailing line breaks are removed rather
    ''' than turned into backticks.
    ''' </summary>
    Public Shared Function StringToKey(ByVal english As String) As String
        Return english.
                    Trim().
                    Replace(Environment.NewLine, "`").
                    Replace(vbCr, "`").
                    Replace(vbLf, "`")
    End Function

    ''' <summary>
    ''' Converts a DataRow cell to text: Nothing and DBNull give an empty string, and other values
    ''' go through CStr, so a numeric cell 12 gives "12".
    ''' </summary>
    Public Shared Function NzStr(ByVal value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return String.Empty
        Else
            Return CStr(value)
        End If
    End Function

#Region "  Control Event Handlers"

    ''' <summary>
    ''' Handles btnSetGuessAllOff, despite the name. After the change, the checkboxes are reloaded
    ''' so the import gate matches the new setting.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnSetGuessAllOff.Click
        Try
            ExcelHelper.SetExcelTypeGuessAllRows(False)
            LoadOLEDBSettings()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub btnSetGuessAllOn_Click_1(sender As System.Object, e As System.EventArgs) Handles btnSetGuessAllOn.Click
        ' Same as the off button, but sets both guess-all-rows settings on.
        Try
            ExcelHelper.SetExcelTypeGuessAllRows(True)
            LoadOLEDBSettings()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub btnTranslate_Click(sender As System.Object, e As System.EventArgs) Handles btnImportTranslations.Click
        ' Exceptions thrown during import, including the missing-column KeyNotFoundException, end
        ' up in ShowErr. Records saved before the failure remain saved.
        Try
            txtStatus.Text &= "Beginning Translation Import......." & vbNewLine
            ImportTranslations()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnExport_Click(sender As System.Object, e As System.EventArgs) Handles btnExportTranslations.Click
        Try
            Dim f As New TranslationTypeList(mSysArgs)
            f.OpenForm()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub rsTranslationFileLookUp_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles rsTranslationFileLookUp.EditValueChanged
        Try
            ' Each new file choice rebuilds the language list from that workbook's headings and
            ' ticks every entry again.
            Me.GetAvailableTranslations()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

End Class
