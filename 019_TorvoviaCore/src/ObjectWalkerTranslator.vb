' Translates UI text using the translation-text rows cached on the walker link, keeping only rows
' whose TranslationTypeID equals TranslationId. The control paths read a named property through
' TranslationUtil and look up one whole-text entry, keyed by the text with mnemonic ampersands and
' any trailing colon removed. They write the result back only when it differs. The free-text paths
' instead apply every matching row in turn, as whole-word regex replacements or plain substring
' replacements. Instance methods do nothing while TranslationId is zero or negative, and the
' shared helpers let the same lookup run against a table passed in by the caller.
Imports Torvovia.Core.Translation

Public Class ObjectWalkerTranslator
    Implements Torvovia.Interfaces.IObjectWalkerTranslator

    ''' <summary>
    ''' Matches every ampersand; AmpersandRegXEvaluator uses it to delete the ampersands inside each
    ''' span that RemoveAmpersand matches.
    ''' </summary>
    Private Shared rgxAmpersand As New Text.RegularExpressions.Regex("&")
    ''' <summary>
    ''' Default has the value 0, the same as RegXReplace, so the one-argument TranslateText takes
    ''' the regex path.
    ''' </summary>
    Public Enum FindAndReplacetMethodIndex
        RegXReplace
        StringReplace
        [Default] = 0
    End Enum

    Public Event TextTranslationRequested As Interfaces.IObjectWalkerTranslator.TextTranslationRequestedEventHandler Implements Interfaces.IObjectWalkerTranslator.TextTranslationRequested
    ''' <summary>
    ''' Supplies the translation cache and the trace switch. It is set by the constructor and must
    ''' not be Nothing when any translation runs.
    ''' </summary>
    Private Property WalkerLink As Translation.ITranslationWalkerLink


    Public Sub New(ByVal walker As Translation.ITranslationWalkerLink, ByVal translationTypeID As Integer)
        WalkerLink = walker
        TranslationId = translationTypeID
    End Sub
    ''' <summary>
    ''' When False, control text is rewritten only if the translation differs by more than letter
    ''' case. For example, "file" is not written over "File".
    ''' </summary>
    Public Property IsCaseSensitive As Boolean = False

    Private _TranslationTypeID As Integer
    Public Property TranslationId As Integer Implements Interfaces.IObjectWalkerTranslator.TranslationId
        Get
            Return _TranslationTypeID
        End Get
        Set(value As Integer)
            _TranslationTypeID = value
        End Set
    End Property

    ''' <summary>
    ''' A zero or negative id turns off every instance translation path: text is returned or left
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property Enabled As Boolean Implements Interfaces.IObjectWalkerTranslator.Enabled
        Get
            Return TranslationId > 0
        End Get
    End Property

    ''' <summary>
    ''' On by default. Ampersands and a trailing colon are removed before lookup, and the colon is
    ''' added back to the result.
    ''' </summary>
    Public Property IgnoreMnemonics As Boolean = True Implements Interfaces.IObjectWalkerTranslator.IgnoreMnemonics
    ''' <summary>
    ''' When True, GetTextTranslation raises TextTranslationRequested with the stripped text on
    ''' every lookup, whether or not an entry exists.
    ''' </summary>
    Public Property RaiseTextTranslationCalls As Boolean Implements Interfaces.IObjectWalkerTranslator.RaiseTextTranslationCalls

    ''' <summary>
    ''' Translates the property's current value. Read-only properties are skipped, and they are
    ''' logged to Trace only when the walker link asks for it.
    ''' </summary>
    Public Sub TranslateControlText(ByVal uiObject As Object, ByVal textPropertyName As String) Implements Interfaces.IObjectWalkerTranslator.TranslateControlText
        If Enabled _
            AndAlso
            uiObject IsNot Nothing _
            AndAlso
            Not String.IsNullOrWhiteSpace(textPropertyName) Then

            Dim oInfo = TranslationUtil.GetPropertyInfo(uiObject, textPropertyName)
            If oInfo IsNot Nothing _
                AndAlso
                oInfo.PropertyInfo IsNot Nothing _
                AndAlso
                oInfo.PropertyInfo.CanRead Then

                If Not oInfo.PropertyInfo.CanWrite Then
                    If WalkerLink.WriteMissingControlTypesToTrace Then
                        Trace.WriteLine(String.Concat("Can't Write to ", uiObject.ToString(), ".", textPropertyName))
                    End If

                Else
                    Dim controlText As String = oInfo.PropertyStringValue
                    Dim objectTypeName = uiObject.GetType().ToString

                    Select Case objectTypeName
                        ' Example: a column with an empty caption and FieldName "CustomerName" is
                        ' translated from "CustomerName". If no entry exists, the translation
                        ' equals that text, nothing is written, and the caption stays empty.
                        Case "DevExpress.XtraGrid.Columns.GridColumn" ' Just Translate the Caption if available, otherwise Field Name
                            If String.IsNullOrEmpty(controlText) OrElse controlText.Length = 0 Then
                                controlText = TranslationUtil.GetPropertyInfo(oInfo.ValueObject, "FieldName").PropertyStringValue
                            End If
                    End Select

                    TranslateControlText(uiObject, controlText, oInfo)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Makes the same checks as the other public overload, but the caller supplies the text to
    ''' translate. The property's current value is overwritten, never read for the lookup.
    ''' </summary>
    Public Sub TranslateControlText(ByVal uiObject As Object, ByVal textPropertyName As String, ByVal controlText As String) Implements Interfaces.IObjectWalkerTranslator.TranslateControlText
        If Enabled _
        AndAlso
        uiObject IsNot Nothing _
        AndAlso
        Not String.IsNullOrWhiteSpace(textPropertyName) Then

            Dim oInfo = TranslationUtil.GetPropertyInfo(uiObject, textPropertyName)
            If oInfo IsNot Nothing _
                AndAlso
                oInfo.PropertyInfo IsNot Nothing _
                AndAlso
                oInfo.PropertyInfo.CanRead Then

                If Not oInfo.PropertyInfo.CanWrite Then
                    If WalkerLink.WriteMissingControlTypesToTrace Then
                        Trace.WriteLine(String.Concat("Can't Write to ", uiObject.ToString(), ".", textPropertyName))
                    End If

                Else
                    TranslateControlText(uiObject, controlText, oInfo)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Final step for both public overloads. oInfo must be non-null, and both callers ensure this.
    ''' </summary>
    Private Sub TranslateControlText(ByVal uiObject As Object, ByVal controlText As String, ByVal oInfo As PropertyInfoItem)
        If Enabled AndAlso uiObject IsNot Nothing Then
            Dim translation As String = GetTextTranslation(controlText)

            ' With IgnoreMnemonics on, a result equal to the stripped text means no entry was
            ' found, so the original text is kept, e.g. "&File" stays "&File".
            Dim strippedText As String = controlText
            If IgnoreMnemonics AndAlso Not String.IsNullOrEmpty(strippedText) Then
                strippedText = RemoveAmpersand(strippedText)
                ' RemoveTrailingColon trims the variable in place, so "Name :" becomes "Name:",
                ' the form GetTextTranslation returns when no entry matches.
                If RemoveTrailingColon(strippedText) Then strippedText &= ":"
            End If
            If translation = strippedText Then translation = controlText

            If IsCaseSensitive Then
                If controlText <> translation Then oInfo.PropertyStringValue = translation
            Else
                If LCase(controlText) <> LCase(translation) Then
                    oInfo.PropertyStringValue = translation
                End If
            End If

            oInfo = Nothing
        End If

    End Sub
    Public Function TranslateText(ByVal messageString As String) As String Implements Interfaces.IObjectWalkerTranslator.TranslateText
        Return TranslateText(messageString, FindAndReplacetMethodIndex.[Default])
    End Function
    ''' <summary>
    ''' Any value other than StringReplace, Default included, uses the regex path. When disabled,
    ''' the input is returned unchanged.
    ''' </summary>
    Public Function TranslateText(ByVal messageString As String, ByVal replaceMethod As FindAndReplacetMethodIndex) As String
        If Enabled Then
            Select Case replaceMethod
                Case FindAndReplacetMethodIndex.StringReplace
                    Return TranslateTextUsingStringReplace(messageString)

                Case Else
                    Return TranslateTextUsingRegXReplace(messageString)
            End Select
        End If

        Return messageString
    End Function
    Private Function TranslateTextUsingRegXReplace(ByVal messageString As String) As String

        ' Entries apply in cache order, each to the previous result. FindText is matched
        ' literally as a whole word.
        For Each item As UITranslationDataSet.TranslationTextRow In WalkerLink.Cache.TranslationText
            If item.TranslationTypeID = TranslationId Then

                Try
                    ' Matching ignores case. ReplaceText acts as a regex replacement string, so
                    ' "$" sequences in it are treated as substitutions. A row that throws is
                    ' skipped, and the text produced by earlier rows is kept.
                    messageString = Text.RegularExpressions.Regex.Replace(messageString, String.Concat("\b", Text.RegularExpressions.Regex.Escape(item.FindText), "\b"), item.ReplaceText, Text.RegularExpressions.RegexOptions.IgnoreCase)
                Catch
                End Try
            End If
        Next

        Return messageString
    End Function
    ''' <summary>
    ''' Only rows flagged TranslatePivotReports apply, in cache order, each working on the previous
    ''' result. The message and FindText both pass through Util.ConvertPascalCase before the
    ''' whole-word match.
    ''' </summary>
    Public Function TranslateTextForPivotReport(ByVal messageString As String) As String Implements Interfaces.IObjectWalkerTranslator.TranslateTextForPivotReport

        For Each item As UITranslationDataSet.TranslationTextRow In WalkerLink.Cache.TranslationText
            If item.TranslationTypeID = TranslationId AndAlso item.TranslatePivotReports Then

                Try
                    Dim convertedMessageString As String = Util.ConvertPascalCase(messageString)
                    Dim convertedFindText As String = Text.RegularExpressions.Regex.Escape(Util.ConvertPascalCase(item.FindText))
                    Dim convertedReplaceText As String = item.ReplaceText
                    Dim replaceString = Text.RegularExpressions.Regex.Replace(convertedMessageString, $"\b{convertedFindText}\b", convertedReplaceText, Text.RegularExpressions.RegexOptions.IgnoreCase)
                    ' Keeps the form of the current text. If it contains a space, the result goes
                    ' through ConvertPascalCase again; otherwise every space is removed, so a
                    ' result "Total Sales" from spaceless input becomes "TotalSales".
                    If messageString.Contains(" ") Then
                        replaceString = Util.ConvertPascalCase(replaceString)

                    Else
                        replaceString = replaceString.Replace(" ", String.Empty)
                    End If

                    messageString = replaceString

                Catch
                End Try
            End If
        Next

        Return messageString
    End Function
    ''' <summary>
    ''' Plain substring replacement that ignores case and replaces all occurrences, with no word
    ''' boundaries, so FindText "Item" also changes part of "Items".
    ''' </summary>
    Private Function TranslateTextUsingStringReplace(ByVal messageString As String) As String

        For Each item As UITranslationDataSet.TranslationTextRow In WalkerLink.Cache.TranslationText
            If item.TranslationTypeID = TranslationId Then
                messageString = Replace(messageString, item.FindText, item.ReplaceText, 1, -1, CompareMethod.Text)
            End If
        Next

        Return messageString
    End Function
    ''' <summary>
    ''' Returns one whole-text match and never replaces parts of the text as TranslateText does.
    ''' Null or empty text comes back unchanged.
    ''' </summary>
    Public Function GetTextTranslation(ByVal text As String) As String Implements Interfaces.IObjectWalkerTranslator.GetTextTranslation
        If Not Enabled Then Return text
        If String.IsNullOrEmpty(text) Then Return text
        Dim hasColon As Boolean = False
        If IgnoreMnemonics Then
            text = RemoveAmpersand(text)
            hasColon = RemoveTrailingColon(text)
        End If

        If RaiseTextTranslationCalls Then
            RaiseEvent TextTranslationRequested(Me, text)
        End If

        Dim textOut As String = text
        ' Looks up the row keyed by the stripped text and this id. A missing row or an empty
        ' ReplaceText leaves the stripped text as the result.
        Dim trans = WalkerLink.Cache.TranslationText.FindByFindTextTranslationTypeID(text, TranslationId)
        If trans IsNot Nothing AndAlso Not String.IsNullOrEmpty(trans.ReplaceText) Then textOut = trans.ReplaceText

        ' Example: "&Save:" is looked up as "Save"; if that row's ReplaceText is "Store", the
        ' result is "Store:".
        If hasColon Then
            textOut &= ":"
        End If

        Return textOut
    End Function
    ''' <summary>
    ''' Does the same lookup against the table passed in, without an instance. It raises no event
    ''' and has no empty-text check.
    ''' </summary>
    Public Shared Function GetTextTranslation(ByVal searchText As String, translationTypeId As Integer, ByVal transTable As UITranslationDataSet.TranslationTextDataTable, ByVal ignoreMnemonics As Boolean) As String
        If translationTypeId <= 0 Then Return searchText

        Dim hasColon As Boolean = False
        If ignoreMnemonics Then
            searchText = RemoveAmpersand(searchText)
            hasColon = RemoveTrailingColon(searchText)
        End If

        Dim textOut As String = searchText
        Dim trans = transTable.FindByFindTextTranslationTypeID(searchText, translationTypeId)
        If trans IsNot Nothing AndAlso Not String.IsNullOrEmpty(trans.ReplaceText) Then textOut = trans.ReplaceText

        If hasColon Then
            textOut &= ":"
        End If

        Return textOut
    End Function
    ''' <summary>
    ''' Trims in place: "Name :" becomes "Name" and True is returned. Text without a trailing colon
    ''' is left as it is, and False is returned.
    ''' </summary>
    Public Shared Function RemoveTrailingColon(ByRef value As String) As Boolean
        ' Remove trailing ":" to get the Propertyname.
        If String.IsNullOrEmpty(value) Then Return False
        If value.EndsWith(":") Then
            value = value.Substring(0, value.Length - 1).Trim()
            Return True
        End If

        Return False
    End Function
    Public Shared Function RemoveAmpersand(ByRef value As String) As String
        ' Matches an ampersand that has a non-whitespace character on at least one side. "&File"
        ' becomes "File", while "Save & Exit" is unchanged because both neighbours are spaces.
        Dim regexpattern = "[^\s]&\Z|\A&[^\s]|[^\s]&.|.&[^\s]"
        Return Text.RegularExpressions.Regex.Replace(value, regexpattern, AddressOf AmpersandRegXEvaluator)
    End Function
    ''' <summary>
    ''' Removes every ampersand in the matched span, so the match "e&amp;" becomes "e".
    ''' </summary>
    Public Shared Function AmpersandRegXEvaluator(ByVal match As Text.RegularExpressions.Match) As String
        Return rgxAmpersand.Replace(match.Value, String.Empty)
    End Function

End Class
