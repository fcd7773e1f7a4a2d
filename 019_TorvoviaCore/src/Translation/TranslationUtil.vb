' Selects which translation applies to the user, the application and the running session, and
' loads, edits and saves translation text and enum-message text through typed UITranslationDataSet
' tables. Choosing a translation writes its id to the registry. The current-translation path then
' pushes the id into the session's Translator, refreshes the ObjectWalker cache and switches the
' thread culture. Screen-text and message editors share one flow: a table is built from candidate
' keys, merged with stored rows and accepted, so only later edits reach
' SaveTableToTranslationText. Enum registrations and debug word capture keep process-wide shared
' state, and translation sets move to and from plain or gzip-compressed XML files.
Imports Torvovia.Core.Translation
Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Interfaces


Namespace Translation
    Public Class TranslationUtil
        Public Const MULTI_PROPERTY_SEPERATOR As String = ","
        ''' <summary>
        ''' Splits a dotted property path in GetPropertyInfo; for example "Header.Text" becomes two
        ''' segments.
        ''' </summary>
        Public Const PROPERTY_SEPERATOR As String = "."

        ''' <summary>
        ''' Private constructor: every member is Shared, so the class is never instantiated.
        ''' </summary>
        Private Sub New()
        End Sub


#Region "Set Current/Default Translation Id"
        ''' <summary>
        ''' Stores the id in the per-user registry first; the running session changes only when
        ''' applyToCurrentSession is True, otherwise only the stored value changes.
        ''' </summary>
        Public Shared Sub SetCurrentUserTranslation(ByVal sysArgs As ISystemArguments,
                                                    ByVal translationTypeId As Integer,
                                                    ByVal applyToCurrentSession As Boolean)

            CoreRegistry.UserReg(sysArgs.CoreApp).TranslationTypeId = translationTypeId
            If applyToCurrentSession Then
                SetCurrentTranslation(sysArgs, translationTypeId)
            End If

        End Sub
        Public Shared Function GetCurrentUserTranslation(ByVal sysArgs As ISystemArguments) As TranslationType
            Dim translationTypeId As Integer = CoreRegistry.UserReg(sysArgs.CoreApp).TranslationTypeId
            ' Zero or negative ids mean no user translation is chosen, which is what
            ' ClearCurrentUserTranslation stores; callers get Nothing rather than an exception.
            If translationTypeId <= 0 Then
                Return Nothing
            End If

            Dim translation As New TranslationType(sysArgs)
            Dim openResult = translation.OpenRecord(translationTypeId)
            ' Any status other than OK throws MethodResultException, including NotFound for a
            ' translation that no longer exists, unlike SetCurrentTranslation which tolerates
            ' NotFound.
            If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New MethodResultException(openResult)
            End If
            Return translation
        End Function

        ''' <summary>
        ''' Clearing means storing id 0, which the getters read as no translation; with
        ''' applyToCurrentSession the session switches to id 0 and the thread culture is left as it
        ''' is.
        ''' </summary>
        Public Shared Sub ClearCurrentUserTranslation(ByVal sysArgs As ISystemArguments, ByVal applyToCurrentSession As Boolean)
            SetCurrentUserTranslation(sysArgs, 0, applyToCurrentSession)
        End Sub


        ''' <summary>
        ''' Works like the user setter but writes the application-wide registry entry reached
        ''' through sysArgs.
        ''' </summary>
        Public Shared Sub SetAppDefaultTranslation(ByVal sysArgs As ISystemArguments,
                                                    ByVal translationTypeId As Integer,
                                                    ByVal applyToCurrentSession As Boolean)
            CoreRegistry.AppReg(sysArgs).TranslationTypeId = translationTypeId
            If applyToCurrentSession Then
                SetCurrentTranslation(sysArgs, translationTypeId)
            End If

        End Sub
        ''' <summary>
        ''' Mirrors GetCurrentUserTranslation against the application registry: ids of 0 or less
        ''' give Nothing, and a failed open throws.
        ''' </summary>
        Public Shared Function GetAppDefaultTranslation(ByVal sysArgs As ISystemArguments) As TranslationType
            Dim translationTypeId As Integer = CoreRegistry.AppReg(sysArgs).TranslationTypeId
            If translationTypeId <= 0 Then
                Return Nothing
            End If

            Dim translation As New TranslationType(sysArgs)
            Dim openResult = translation.OpenRecord(translationTypeId)
            If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New MethodResultException(openResult)
            End If
            Return translation
        End Function

        Public Shared Sub ClearAppDefaultTranslation(ByVal sysArgs As ISystemArguments, ByVal applyToCurrentSession As Boolean)
            SetAppDefaultTranslation(sysArgs, 0, applyToCurrentSession)
        End Sub

        ''' <summary>
        ''' Resolves the culture for an id before applying it. Example: id 5 found with culture
        ''' "fr-FR" applies 5 and switches the thread to fr-FR. If id 5 is not found, 0 is applied,
        ''' the culture stays as it was and, for a signed-in user, the stored user choice is
        ''' cleared. Any other open failure throws.
        ''' </summary>
        Public Shared Sub SetCurrentTranslation(ByVal sysArgs As ISystemArguments, ByVal translationTypeId As Integer)
            Dim cultureName As String = String.Empty

            If translationTypeId > 0 Then
                Dim translation = New TranslationType(sysArgs)
                Dim openResult = translation.OpenRecord(translationTypeId)
                If openResult.Result = IMethodResult.MethodResultStatus.NotFound Then
                    translationTypeId = 0
                    ' Passing Nothing for the Boolean gives False, so this only clears the
                    ' registry and does not call back into SetCurrentTranslation.
                    If sysArgs.CoreApp.AppUserId > 0 Then
                        SetCurrentUserTranslation(sysArgs, 0, Nothing)
                    End If
                ElseIf openResult.Result = IMethodResult.MethodResultStatus.OK Then
                    cultureName = translation.CultureName
                Else
                    Throw New ApplicationException("Invalid translationId " & translationTypeId.ToString & " : " & openResult.ErrorMessage)
                End If
            Else
                ' Negative ids are normalised to 0, so the Translator never receives them from
                ' this overload.
                translationTypeId = 0
            End If
            SetCurrentTranslation(sysArgs, translationTypeId, cultureName)
        End Sub
        ''' <summary>
        ''' Does no lookup and assumes the id and culture already agree, so callers that know the
        ''' culture can skip opening the TranslationType record.
        ''' </summary>
        Public Shared Sub SetCurrentTranslation(ByVal sysArgs As ISystemArguments, ByVal translationId As Integer, cultureName As String)
            sysArgs.CoreApp.Translator.TranslationId = translationId
            ' The refresh follows the id assignment, so it runs with the new id already in place.
            sysArgs.CoreApp.ObjectWalker.RefreshCache()
            'manually set thread calture info
            If Not String.IsNullOrEmpty(cultureName) Then
                SetThreadCulture(cultureName)
            End If
        End Sub

#End Region
#Region "SetThreadCulture"
        ''' <summary>
        ''' An unknown culture name makes the CultureInfo constructor throw
        ''' CultureNotFoundException, which propagates to the caller of SetCurrentTranslation.
        ''' </summary>
        Private Shared Sub SetThreadCulture(cultureName As String)
            If String.IsNullOrEmpty(cultureName) Then Exit Sub
            SetThreadCulture(New System.Globalization.CultureInfo(cultureName))
        End Sub
        ''' <summary>
        ''' Sets both the formatting culture and the UI resource culture, and only for the calling
        ''' thread; other threads keep theirs.
        ''' </summary>
        Private Shared Sub SetThreadCulture(ci As System.Globalization.CultureInfo)
            System.Threading.Thread.CurrentThread.CurrentCulture = ci
            System.Threading.Thread.CurrentThread.CurrentUICulture = ci
        End Sub
#End Region
#Region "Get Property Info by Public Instance"
        ''' <summary>
        ''' Resolves a possibly dotted path to the object that owns the last property, plus that
        ''' property's PropertyInfo. Example: with a form and "Grid.Header.Text", it reads
        ''' form.Grid, then Grid.Header, and returns Header as ValueObject with the Text property.
        ''' Every segment but the last must name a public instance property whose value is not
        ''' Nothing. A last segment that does not exist gives an item whose PropertyInfo is Nothing.
        ''' </summary>
        Public Shared Function GetPropertyInfo(ByVal uiObject As Object, ByVal propertyName As String) As PropertyInfoItem
            If uiObject Is Nothing Then Return Nothing
            If String.IsNullOrEmpty(propertyName) Then Return Nothing

            If propertyName.Contains(PROPERTY_SEPERATOR) Then

                Dim paths() As String = Split(propertyName, PROPERTY_SEPERATOR)
                Dim currentItem As New PropertyInfoItem(Nothing, uiObject)

                ' Stops one short of the last segment, so only intermediate values are read; the
                ' final property is located but never read.
                For i As Integer = 0 To paths.Count - 2
                    currentItem.PropertyInfo = GetPropertyInfoByPublicInstance(currentItem.ValueObject, paths(i))
                    currentItem.ValueObject = currentItem.PropertyInfo.GetValue(currentItem.ValueObject, Nothing)
                Next

                currentItem.PropertyInfo = GetPropertyInfoByPublicInstance(currentItem.ValueObject, paths(paths.Count - 1))

                Return currentItem

            Else
                Return New PropertyInfoItem(GetPropertyInfoByPublicInstance(uiObject, propertyName), uiObject)
            End If


        End Function

        ''' <summary>
        ''' Looks only at public instance members, so static or non-public properties are not found
        ''' and Nothing is returned.
        ''' </summary>
        Private Shared Function GetPropertyInfoByPublicInstance(ByVal uiObject As Object, ByVal propertyName As String) As System.Reflection.PropertyInfo
            Dim property_info As System.Reflection.PropertyInfo = Nothing

            Try
                Dim binding As BindingFlags = BindingFlags.Instance Or BindingFlags.Public
                property_info = uiObject.GetType().GetProperty(propertyName, binding)
            Catch AmbEx As Reflection.AmbiguousMatchException
                property_info = (From p As PropertyInfo In uiObject.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                                 Where p.Name = propertyName).FirstOrDefault()
            End Try

            Return property_info
        End Function

#End Region
#Region "Cache Loading"
        Private Const SQL_LOAD_CACHE_TranslationText As String = "" &
            "SELECT Core.TranslationText.FindText, Core.TranslationText.ReplaceText, Core.TranslationText.TranslationTypeID, " &
            "Core.TranslationText.IsEnumMessage, Core.TranslationType.TranslationTypeDescription, " &
            "Core.TranslationType.TranslatePivotReports " &
            "FROM Core.TranslationText INNER JOIN Core.TranslationType " &
            "ON Core.TranslationText.TranslationTypeID = Core.TranslationType.TranslationTypeID " &
            "WHERE IsEnumMessage = IsNull(@IsEnumMessage,IsEnumMessage) " &
            "AND Core.TranslationText.TranslationTypeID = IsNull(@TranslationTypeID, Core.TranslationText.TranslationTypeID); "

        ''' <summary>
        ''' Batches three SELECTs that return, in order, controls, translation text and translation
        ''' types. The adapters map result sets Table, Table1 and Table2 by that order, so inserting
        ''' or reordering a statement shifts every table.
        ''' </summary>
        Private Const SQL_LOAD_CACHE As String = "" &
            "Select ControlType, ChildControlsProperty, TextProperty, EnabledProperty, VisibleProperty, NameProperty, " &
            "KeyValueMember,IsUserControl FROM Core.TranslatableControl; " &
            SQL_LOAD_CACHE_TranslationText &
            "Select TranslationTypeID, TranslationTypeDescription, CultureName, TranslatePivotReports FROM Core.TranslationType " &
            "WHERE TranslationTypeID = IsNull(@TranslationTypeID,TranslationTypeID);"

        ''' <summary>
        ''' Loads the runtime cache for one translation: every translatable control, only screen
        ''' text (IsEnumMessage False) for the given id, and that id's translation type row.
        ''' </summary>
        Public Shared Function GetTranslationCache(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer) As UITranslationDataSet
            Dim ds As New UITranslationDataSet
            Using da = sysArgs.Db.GetDataAdapter()

                da.SelectCommand = sysArgs.Db.GetSqlStringCommand(SQL_LOAD_CACHE)
                sysArgs.Db.AddInParameter(da.SelectCommand, "@TranslationTypeID", DbType.Int32, translationID)
                sysArgs.Db.AddInParameter(da.SelectCommand, "@IsEnumMessage", DbType.Boolean, False)

                ' Fill opens a closed connection itself and closes it again when it finishes.
                da.SelectCommand.Connection = sysArgs.Db.CreateConnection
                da.TableMappings.Add("Table", "TranslateableControl")
                da.TableMappings.Add("Table1", "TranslationText")
                da.TableMappings.Add("Table2", "TranslationType")

                da.Fill(ds)
            End Using
            Return ds
        End Function
        Public Shared Function GetFullTranslationDataSet(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer) As UITranslationDataSet
            Dim ds As New UITranslationDataSet
            Using da = sysArgs.Db.GetDataAdapter()

                da.SelectCommand = sysArgs.Db.GetSqlStringCommand(SQL_LOAD_CACHE)

                If translationID < 0 Then
                    sysArgs.Db.AddInParameter(da.SelectCommand, "@TranslationTypeID", DbType.Int32)
                Else
                    sysArgs.Db.AddInParameter(da.SelectCommand, "@TranslationTypeID", DbType.Int32, translationID)
                End If
                sysArgs.Db.AddInParameter(da.SelectCommand, "@IsEnumMessage", DbType.Boolean)

                da.SelectCommand.Connection = sysArgs.Db.CreateConnection
                da.TableMappings.Add("Table", "TranslateableControl")
                da.TableMappings.Add("Table1", "TranslationText")
                da.TableMappings.Add("Table2", "TranslationType")

                da.Fill(ds)
            End Using
            Return ds
        End Function

        ''' <summary>
        ''' Builds the editor grid for one translation: one row per non-empty word in englishWords,
        ''' prefilled with the stored screen-text translation or left empty. Ids of 0 or less and
        ''' empty word lists return an empty table rather than throwing.
        ''' </summary>
        Public Shared Function GetTranslatorScreenTextUIDataTable(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer, ByVal translationTypeDescription As String, ByVal englishWords As List(Of String), Optional ByVal translatePivotReports As Boolean = False) As UITranslationDataSet.TranslationTextDataTable
            Dim t As New UITranslationDataSet.TranslationTextDataTable()

            If translationID <= 0 Then Return t
            If englishWords Is Nothing OrElse englishWords.Count = 0 Then Return t

            'load existing translation text
            Dim existingTranslations = GetTranslationTextTable(sysArgs, translationID, False)

            LoadTranslationTextTableFromExistingData(translationID, translationTypeDescription, translatePivotReports, t, englishWords, existingTranslations)
            ' Only t is returned, so the fetched table of stored rows is disposed here once its
            ' values have been copied.
            existingTranslations.Dispose()
            existingTranslations = Nothing

            Return t

        End Function
        ''' <summary>
        ''' Fetches the TranslationText rows of one translation type, limited to enum messages or to
        ''' screen text by isEnumMessage. Only the text statement runs, so its single result set
        ''' maps to TranslationText.
        ''' </summary>
        Public Shared Function GetTranslationTextTable(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer, ByVal isEnumMessage As Boolean) As UITranslationDataSet.TranslationTextDataTable
            Dim ds As New UITranslationDataSet
            Using da = sysArgs.Db.GetDataAdapter()

                da.SelectCommand = sysArgs.Db.GetSqlStringCommand(SQL_LOAD_CACHE_TranslationText)
                sysArgs.Db.AddInParameter(da.SelectCommand, "@TranslationTypeID", DbType.Int32, translationID)
                sysArgs.Db.AddInParameter(da.SelectCommand, "@IsEnumMessage", DbType.Boolean, isEnumMessage)
                da.SelectCommand.Connection = sysArgs.Db.CreateConnection
                da.TableMappings.Add("Table", "TranslationText")

                da.Fill(ds)
            End Using
            Return ds.TranslationText
        End Function
        ''' <summary>
        ''' Merges stored text into t by (FindText, TranslationTypeID), the key its FindBy method
        ''' searches. englishWords must not repeat a word, because a second row with the same key
        ''' breaks that key when EndLoadData re-enables constraints. A stored row without
        ''' replacement text is shown as untranslated and uses the passed description.
        ''' </summary>
        Private Shared Sub LoadTranslationTextTableFromExistingData(ByVal translationID As Integer, ByVal translationTypeDescription As String, ByVal translatePivotReports As Boolean, ByVal t As UITranslationDataSet.TranslationTextDataTable, ByVal englishWords As List(Of String), ByVal existingTranslations As UITranslationDataSet.TranslationTextDataTable)
            If existingTranslations Is Nothing Then Exit Sub
            t.BeginLoadData()
            For Each findText In englishWords
                If String.IsNullOrEmpty(findText) Then Continue For

                Dim existingRow = existingTranslations.FindByFindTextTranslationTypeID(findText, translationID)
                If existingRow Is Nothing OrElse IsDBNull(existingRow.ReplaceText) OrElse String.IsNullOrEmpty(existingRow.ReplaceText) Then
                    t.AddTranslationTextRow(findText, String.Empty, translationID, False, translationTypeDescription, translatePivotReports)
                Else
                    t.AddTranslationTextRow(findText, existingRow.ReplaceText, translationID, False, existingRow.TranslationTypeDescription, translatePivotReports)
                End If
            Next
            t.EndLoadData()
            ' Accepting the loaded rows marks them Unchanged, so GetChanges in
            ' SaveTableToTranslationText later sees only what the user edited.
            t.AcceptChanges()
        End Sub
        ''' <summary>
        ''' Ids of 0 or less throw even when there is nothing to save, while an empty table does
        ''' nothing. After saving, the ObjectWalker cache is refreshed, a step
        ''' SaveMessageTranslation does not take.
        ''' </summary>
        Public Shared Sub SaveScreenTextTranslation(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer, ByVal translationTable As UITranslationDataSet.TranslationTextDataTable)
            If translationID <= 0 Then
                Throw New ArgumentOutOfRangeException("Translation ID Not Set")
            End If
            If translationTable Is Nothing OrElse translationTable.Count = 0 Then Exit Sub
            SaveTableToTranslationText(sysArgs, translationID, translationTable,
                translationTable.FindTextColumn.ColumnName, translationTable.ReplaceTextColumn.ColumnName, False)
            sysArgs.CoreApp.ObjectWalker.RefreshCache()
        End Sub
        ''' <summary>
        ''' Saves enum-message edits keyed by EnumKey, for example "OrderStatus:3", and marks new
        ''' records with IsEnumMessage True.
        ''' </summary>
        Public Shared Sub SaveMessageTranslation(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer, ByVal messageTranslationTable As UITranslationDataSet.EnumMessagesDataTable)
            If translationID <= 0 Then
                Throw New ArgumentOutOfRangeException("Translation ID not set")
            End If
            If messageTranslationTable Is Nothing OrElse messageTranslationTable.Count = 0 Then Exit Sub
            SaveTableToTranslationText(sysArgs, translationID, messageTranslationTable,
                messageTranslationTable.EnumKeyColumn.ColumnName, messageTranslationTable.TranslatedTextColumn.ColumnName, True)
        End Sub
        ''' <summary>
        ''' Writes the rows GetChanges reports to the TranslationText store, reusing one
        ''' TranslationText object for every row. Each row is looked up by find text and id: a found
        ''' record is updated and a missing one is created. Blank replacement text deletes an
        ''' existing record and skips a new one, so clearing a cell removes its translation. The
        ''' first failure throws, and rows processed before it stay saved.
        ''' </summary>
        Private Shared Sub SaveTableToTranslationText(ByVal sysArgs As ISystemArguments, ByVal translationID As Integer,
                                                      ByVal translatedData As DataTable,
                                                      ByVal findFieldName As String,
                                                      ByVal translatedTextFieldName As String,
                                                      ByVal isEnumMessage As Boolean)
            If translationID <= 0 Then
                Throw New ArgumentOutOfRangeException("Translation ID not set")
            End If
            If translatedData Is Nothing OrElse translatedData.Rows.Count = 0 Then Exit Sub


            ' GetChanges returns Nothing when no row was added, edited or deleted, as after
            ' AcceptChanges with no edits.
            Dim tableOfChanges = translatedData.GetChanges()
            If tableOfChanges Is Nothing OrElse tableOfChanges.Rows.Count = 0 Then Exit Sub

            Dim t As New TranslationText(sysArgs)

            Dim findText As String
            Dim openResult As IMethodResult
            For Each row As DataRow In tableOfChanges.Rows

                findText = CStr(row(findFieldName))
                openResult = t.OpenRecordByFindTextTranslationTypeId(findText, translationID)
                Select Case openResult.Result
                    Case IMethodResult.MethodResultStatus.OK
                        'ok
                    Case IMethodResult.MethodResultStatus.NotFound
                        t.AddNew()
                        t.TranslationTypeId = translationID
                        t.FindText = findText
                        t.IsEnumMessage = isEnumMessage
                    Case Else
                        Throw New ApplicationException("Error when looking for text '" & findText & "' : " & openResult.ErrorMessage)
                End Select

                t.ReplaceText = CStr(row(translatedTextFieldName))
                If String.IsNullOrEmpty(t.ReplaceText) Then
                    ' A record created by AddNew has never been stored, so a blank text for it is
                    ' simply skipped.
                    If t.IsNew Then Continue For
                    openResult = t.DeleteRecord(t.ID, False, True)
                Else
                    openResult = t.SaveRecord(False)
                End If

                ' openResult now holds the save or delete result rather than the lookup result, so
                ' this checks the write.
                If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
                    Throw New ApplicationException("Error saving Translation : " & openResult.ErrorMessage)
                End If
            Next

        End Sub

#End Region


#Region "Enum Message"
        ''' <summary>
        ''' Uses the session's current translation id.
        ''' </summary>
        Public Shared Function GetEnumMessage(ByVal sysArgs As ISystemArguments, ByVal enumValue As [Enum]) As String
            Return GetEnumMessage(sysArgs, sysArgs.CoreApp.Translator.TranslationId, enumValue)
        End Function
        ''' <summary>
        ''' Resolution is delegated to TranslationText.GetEnumMessage for the given translation id.
        ''' </summary>
        Public Shared Function GetEnumMessage(ByVal sysArgs As ISystemArguments, transTypeId As Integer, ByVal enumValue As [Enum]) As String
            Dim ttext As New TranslationText(sysArgs)
            Return ttext.GetEnumMessage(transTypeId, enumValue)
        End Function

        Public Shared Function GetEnumMessageFormatted(ByVal sysArgs As ISystemArguments, ByVal enumValue As [Enum], ParamArray args() As Object) As String
            Return GetEnumMessageFormatted(sysArgs, sysArgs.CoreApp.Translator.TranslationId, enumValue, args)
        End Function
        ''' <summary>
        ''' The message text is used as a composite format string, so its placeholders must match
        ''' args. "{0} of {1}" with args 3 and 7 gives "3 of 7", while a placeholder beyond args
        ''' throws FormatException.
        ''' </summary>
        Public Shared Function GetEnumMessageFormatted(ByVal sysArgs As ISystemArguments, transTypeId As Integer, ByVal enumValue As [Enum], ParamArray args() As Object) As String
            Return String.Format(GetEnumMessage(sysArgs, transTypeId, enumValue), args)
        End Function

        Public Shared Sub RegisterEnumForMessages(ByVal enumExampleValue As [Enum])
            RegisterEnumForMessages(enumExampleValue.GetType)
        End Sub
        ''' <summary>
        ''' Matches by the enum's simple Name, so an enum with the same name in another namespace
        ''' also counts as registered.
        ''' </summary>
        Public Shared Function IsEnumMessageRegistered(ByVal enumType As Type) As Boolean
            Return RegisteredEnums.ContainsKey(enumType.Name)
        End Function
        ''' <summary>
        ''' Registration is keyed by Type.Name: repeats are ignored, and a second enum whose simple
        ''' name is already registered is silently not added. Non-enum types throw
        ''' ArgumentException.
        ''' </summary>
        Public Shared Sub RegisterEnumForMessages(ByVal enumType As Type)
            If Not enumType.IsEnum Then
                Throw New ArgumentException("enumType '" & enumType.Name & "' is not an Enum type.")
            End If

            If Not RegisteredEnums.ContainsKey(enumType.Name) Then
                RegisteredEnums.Add(enumType.Name, enumType)
            End If

        End Sub

        ''' <summary>
        ''' Process-wide registry shared by every session; it feeds
        ''' GetRegisteredMessageEnumsAsTranslationTable.
        ''' </summary>
        Private Shared Property RegisteredEnums() As New Dictionary(Of String, Type)
        Public Shared Function GetRegisteredMessageEnumsAsTranslationTableForCurrentTranslation(sysArgs As ISystemArguments) As UITranslationDataSet.EnumMessagesDataTable
            Return GetRegisteredMessageEnumsAsTranslationTableByTranslationTypeId(sysArgs, sysArgs.CoreApp.Translator.TranslationId)
        End Function
        ''' <summary>
        ''' Lists every registered enum value, then fills TranslatedText from the enum-message text
        ''' stored for translationTypeId.
        ''' </summary>
        Public Shared Function GetRegisteredMessageEnumsAsTranslationTableByTranslationTypeId(sysArgs As ISystemArguments, translationTypeId As Integer) As UITranslationDataSet.EnumMessagesDataTable
            Dim t = GetRegisteredMessageEnumsAsTranslationTable()
            Dim existingTranslations = GetTranslationTextTable(sysArgs, translationTypeId, True)
            LoadEnumMessageTableFromTranslationTextMessages(translationTypeId, t, existingTranslations)
            Return t
        End Function
        ''' <summary>
        ''' With no stored messages, the rows keep the empty TranslatedText they were created with;
        ''' a key without a stored row is set to an empty string.
        ''' </summary>
        Private Shared Sub LoadEnumMessageTableFromTranslationTextMessages(
                    ByVal translationID As Integer,
                    ByVal t As UITranslationDataSet.EnumMessagesDataTable,
                    ByVal existingTranslations As UITranslationDataSet.TranslationTextDataTable)
            If existingTranslations Is Nothing OrElse existingTranslations.Count = 0 Then Exit Sub
            t.BeginLoadData()
            For Each row In t
                Dim existingRow = existingTranslations.FindByFindTextTranslationTypeID(row.EnumKey, translationID)
                If existingRow Is Nothing Then
                    row.TranslatedText = String.Empty
                Else
                    row.TranslatedText = existingRow.ReplaceText
                End If
            Next
            t.EndLoadData()
        End Sub

        ''' <summary>
        ''' Rows follow the dictionary's enumeration order, and AcceptChanges marks them Unchanged
        ''' before any translations are merged in.
        ''' </summary>
        Public Shared Function GetRegisteredMessageEnumsAsTranslationTable() As UITranslationDataSet.EnumMessagesDataTable
            Dim t As New UITranslationDataSet.EnumMessagesDataTable
            t.BeginLoadData()
            For Each pair In RegisteredEnums
                AddEnumValuesToEnumTable(pair.Value, t)
            Next
            t.EndLoadData()
            t.AcceptChanges()
            Return t
        End Function
        ''' <summary>
        ''' Adds one row per value that Enum.GetValues returns, keyed "EnumName:IntValue", with the
        ''' value's description from Util.GetEnumDescription and an empty translation. Example: a
        ''' value with underlying number 3 in enum OrderStatus gets the key "OrderStatus:3".
        ''' </summary>
        Private Shared Sub AddEnumValuesToEnumTable(ByVal enumType As Type, ByVal enumTable As UITranslationDataSet.EnumMessagesDataTable)
            Dim existingValues As Array = [Enum].GetValues(enumType)
            For Each existingEnumValue In existingValues
                Dim enumValue = CType(existingEnumValue, [Enum])
                enumTable.AddEnumMessagesRow(GetEnumMessageKey(enumType.Name, CInt(existingEnumValue)), Util.GetEnumDescription(enumValue), String.Empty)
            Next
        End Sub

        ''' <summary>
        ''' Keys join the enum's simple name and its integer value with a colon; stored FindText for
        ''' enum messages uses this shape.
        ''' </summary>
        Private Const FORMAT_GetEnumMessageKey As String = "{0}:{1}"
        Public Shared Function GetEnumMessageKey(ByVal enumValue As [Enum]) As String
            Dim enumType As Type = enumValue.GetType

            If Not enumType.IsEnum Then
                Throw New ArgumentException("not enum type")
            End If

            ' Parsing the value's own name back gives a boxed enum whose CInt is the underlying
            ' number. A combined FlagsAttribute value such as "Read, Write" parses to its combined
            ' number.
            Dim intValue = [Enum].Parse(enumType, enumValue.ToString())
            Return GetEnumMessageKey(enumType.Name, CInt(intValue))


        End Function
        Public Shared Function GetEnumMessageKey(ByVal enumName As String, ByVal enumID As Integer) As String
            Return String.Format(FORMAT_GetEnumMessageKey, enumName, enumID)
        End Function

#End Region
#Region "Debug Only Caching English Words On Screen"

        ''' <summary>
        ''' Holds the words the translator was asked for while debug capture is on; it is Nothing
        ''' when capture is off.
        ''' </summary>
        Shared Property DebugEnglishWordsCache() As HashSet(Of String)

        ''' <summary>
        ''' Turns captured words into an editor table for translationID, returning Nothing if
        ''' capture was never started. Each word is looked up in the ObjectWalker cache under the
        ''' translator's current id, not under translationID. A lookup that returns the word
        ''' unchanged is stored as an empty translation, and words already in t are skipped.
        ''' </summary>
        Public Shared Function DebugEnglishWordsCacheToTable(sysArgs As ISystemArguments, translationID As Integer, ByVal translationTypeDescription As String, Optional ByVal translatePivotReports As Boolean = False) As UITranslationDataSet.TranslationTextDataTable
            If DebugEnglishWordsCache Is Nothing Then Return Nothing

            Dim ds As UITranslationDataSet = sysArgs.CoreApp.ObjectWalker.GetCache
            Dim t As New UITranslationDataSet.TranslationTextDataTable
            t.BeginLoadData()
            For Each englishWord In DebugEnglishWordsCache
                If Not String.IsNullOrWhiteSpace(englishWord) Then
                    Dim translatedWord As String = ObjectWalkerTranslator.GetTextTranslation(englishWord, sysArgs.CoreApp.Translator.TranslationId, ds.TranslationText, True)
                    If translatedWord = englishWord Then translatedWord = String.Empty
                    If t.FindByFindTextTranslationTypeID(englishWord, translationID) Is Nothing Then
                        t.AddTranslationTextRow(englishWord, translatedWord, translationID, False, translationTypeDescription, translatePivotReports)
                    End If
                End If
            Next
            t.EndLoadData()
            t.AcceptChanges()
            Return t
        End Function

        ''' <summary>
        ''' True between a DebugCacheAllTranslatedWords call and the next
        ''' StopDebugCacheAllTranslatedWords call.
        ''' </summary>
        Private Shared _DebugCacheAllTranslatedWords As Boolean = False
        Public Shared ReadOnly Property IsDebugCacheAllTranslatedWordsOn() As Boolean
            Get
                Return _DebugCacheAllTranslatedWords
            End Get
        End Property
        ''' <summary>
        ''' Does nothing when capture is off. The handler is detached before the set it writes to
        ''' becomes Nothing.
        ''' </summary>
        Public Shared Sub StopDebugCacheAllTranslatedWords(sysArgs As ISystemArguments)
            If Not IsDebugCacheAllTranslatedWordsOn() Then Exit Sub
            RemoveHandler sysArgs.CoreApp.Translator.TextTranslationRequested, AddressOf Debug_Translator_TextTranslationRequested
            DebugEnglishWordsCache = Nothing
            _DebugCacheAllTranslatedWords = False
        End Sub
        ''' <summary>
        ''' Each call starts a fresh set. The handler is attached once, so one call to
        ''' StopDebugCacheAllTranslatedWords detaches it.
        ''' </summary>
        Public Shared Sub DebugCacheAllTranslatedWords(sysArgs As ISystemArguments)
            DebugEnglishWordsCache = New HashSet(Of String)
            RemoveHandler sysArgs.CoreApp.Translator.TextTranslationRequested, AddressOf Debug_Translator_TextTranslationRequested
            AddHandler sysArgs.CoreApp.Translator.TextTranslationRequested, AddressOf Debug_Translator_TextTranslationRequested
            _DebugCacheAllTranslatedWords = True
        End Sub

        ''' <summary>
        ''' Keeps the first spelling of each word. This Contains overload with a comparer is the
        ''' LINQ extension, a linear case-insensitive scan, so "Save" followed by "SAVE" stores only
        ''' "Save".
        ''' </summary>
        Private Shared Sub Debug_Translator_TextTranslationRequested(sender As Object, text As String)
            If String.IsNullOrWhiteSpace(text) Then Exit Sub
            If DebugEnglishWordsCache.Contains(text, StringComparer.OrdinalIgnoreCase) Then Exit Sub
            DebugEnglishWordsCache.Add(text)
        End Sub
#End Region

#Region "Translation File Load/Save"
        Public Const TRANSLATION_FILE_EXT As String = "translation"
        Public Const TRANSLATION_FILE_EXT_XML As String = "xml"

        ''' <summary>
        ''' Open/save dialog filter in Label|pattern pairs, giving "Translation File
        ''' (*.translation)|*.translation|XML Data File (*.xml)|*.xml".
        ''' </summary>
        Public Const TRANSLATION_FILE_FILTER As String =
            "Translation File (*." & TRANSLATION_FILE_EXT & ")|*." & TRANSLATION_FILE_EXT &
            "|XML Data File (*." & TRANSLATION_FILE_EXT_XML & ")|*." & TRANSLATION_FILE_EXT_XML

        ''' <summary>
        ''' Compares the extension case-insensitively, so "Data.TRANSLATION" counts; such files hold
        ''' gzip-compressed XML, as the readers below show.
        ''' </summary>
        Public Shared Function IsTranslationZipFile(fileName As String) As Boolean
            If String.IsNullOrEmpty(fileName) Then Return False
            Return LCase(System.IO.Path.GetExtension(fileName)) = "." + TRANSLATION_FILE_EXT
        End Function
        ''' <summary>
        ''' Reads gzip-compressed XML for .translation files and plain XML for anything else;
        ''' XmlReadMode.Auto uses an inline schema when the file has one.
        ''' </summary>
        Public Shared Function TranslationDataSetFromFile(ByVal fileName As String) As UITranslationDataSet
            If String.IsNullOrEmpty(fileName) Then Throw New ArgumentNullException("fileName")

            Dim ds As New UITranslationDataSet
            If IsTranslationZipFile(fileName) Then
                Using fs As New IO.FileStream(fileName, IO.FileMode.Open)
                    Using gzs As New IO.Compression.GZipStream(fs, IO.Compression.CompressionMode.Decompress)
                        ds.ReadXml(gzs, System.Data.XmlReadMode.Auto)
                    End Using
                End Using
            Else
                ds.ReadXml(fileName, System.Data.XmlReadMode.Auto)
            End If
            Return ds
        End Function
        ''' <summary>
        ''' Writes the schema inline so TranslationDataSetFromFile can rebuild the tables, and
        ''' FileMode.Create replaces an existing file. Any extension other than .translation gets
        ''' uncompressed XML.
        ''' </summary>
        Public Shared Sub TranslationDataSetToFile(ByVal fileName As String, ByVal ds As UITranslationDataSet)
            If IsTranslationZipFile(fileName) Then
                Using fs As New IO.FileStream(fileName, IO.FileMode.Create)
                    Using gzs As New IO.Compression.GZipStream(fs, IO.Compression.CompressionMode.Compress)
                        ' The inner Using disposes the GZipStream before the FileStream, so the
                        ' compressed trailer is flushed into the file before it closes.
                        ds.WriteXml(gzs, XmlWriteMode.WriteSchema)
                    End Using
                End Using
            Else
                ds.WriteXml(fileName, XmlWriteMode.WriteSchema)
            End If

        End Sub
#End Region

    End Class


End Namespace
