' Walks a Windows Forms control tree by reflection, using rows of a translation data set looked up
' by control type to find which property holds a control's text and which properties hold its
' children. LoadUITextCache records each control's non-empty original text into a
' UITranslationCache, and the set, restore and translate methods later walk the same tree and
' write text back, either the stored original or a translation of it. Both directions recurse
' through WalkChildControls, which takes a callback so loading and setting share one traversal. A
' cache must be loaded before restoring or translating, because those methods do nothing with a
' null or empty cache. ToolTipController_BeforeShow separately translates tooltip text just before
' it is shown.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Translation
    Public Class UITranslationHelper
        ''' <summary>
        ''' Builds a new cache for the given root control; both arguments are required, and a null
        ''' throws before any walking starts.
        ''' </summary>
        Public Shared Function GetUITranslationCache(uiObject As Windows.Forms.Control, translationCache As Torvovia.Core.Translation.UITranslationDataSet) As UITranslationCache
            If uiObject Is Nothing Then Throw New ArgumentNullException("uiObject")
            If translationCache Is Nothing Then Throw New ArgumentNullException("translationCache")

            Dim newCache As New UITranslationCache
            LoadUITextCache(uiObject, translationCache, newCache)
            Return newCache
        End Function

        Public Shared Sub RestoreUITextFromCache(uiObject As Windows.Forms.Control, translationCache As Torvovia.Core.Translation.UITranslationDataSet, cache As UITranslationCache)
            ' The selector returns the text captured at load time, so every cached control reverts
            ' to its original text.
            SetUITextFromCache(uiObject, translationCache, cache, Function(oCacheItem As UITranslationCacheItem) oCacheItem.OriginalControlText)
        End Sub

        ''' <summary>
        ''' Writes text to this control and, recursively, to its children. It does nothing when the
        ''' control is null or the cache is null or empty, but with a usable cache a null data set
        ''' throws. A control whose type has no matching row is skipped together with its whole
        ''' subtree.
        ''' </summary>
        Public Shared Sub SetUITextFromCache(uiObject As Windows.Forms.Control, translationCache As Torvovia.Core.Translation.UITranslationDataSet, cache As UITranslationCache, getTextAction As Func(Of UITranslationCacheItem, String))
            'iterate over the control
            If uiObject IsNot Nothing AndAlso Not cache Is Nothing AndAlso cache.Count <> 0 Then
                If translationCache Is Nothing Then Throw New ArgumentNullException("translationCache")

                Dim rControlTranslateable As Torvovia.Core.Translation.UITranslationDataSet.TranslateableControlRow = UITranslationHelper.GetWalkableControlRow(uiObject, translationCache.TranslateableControl)

                ' Main Translation function here
                If Not rControlTranslateable Is Nothing Then
                    ' A control with no cache entry, for example one whose text was empty at load
                    ' time, keeps its current text, but its children are still visited.
                    Dim cacheItem As UITranslationCacheItem = cache.Find(uiObject)
                    If Not cacheItem Is Nothing Then
                        UITranslationHelper.SetUIObjectsText(uiObject, rControlTranslateable.TextProperty, getTextAction.Invoke(cacheItem))
                    End If
                    SetUIChildrenTextFromCache(uiObject, rControlTranslateable.ChildControlsProperty, translationCache, cache, getTextAction)
                End If
            End If
        End Sub

        Public Shared Sub TranslateUIFromCache(uiObject As Windows.Forms.Control, translationCache As Torvovia.Core.Translation.UITranslationDataSet, cache As UITranslationCache, translationTypeId As Integer)
            If uiObject IsNot Nothing AndAlso cache IsNot Nothing AndAlso cache.Count <> 0 Then
                If translationCache Is Nothing Then Throw New ArgumentNullException("translationCache")
                ' The translation always starts from OriginalControlText rather than the text now
                ' on screen, so translating twice or switching translationTypeId does not
                ' translate text that was already translated.
                SetUITextFromCache(uiObject, translationCache, cache, Function(oCacheItem As UITranslationCacheItem) ObjectWalkerTranslator.GetTextTranslation(oCacheItem.OriginalControlText, translationTypeId, translationCache.TranslationText, True))
            End If
        End Sub

        ''' <summary>
        ''' Fills the cache depth-first, starting with this control and then visiting its children.
        ''' Only non-empty texts are stored, and an entry also records the parent's name when the
        ''' control has a parent. Controls whose type has no matching row, and everything below
        ''' them, are left out.
        ''' </summary>
        Public Shared Sub LoadUITextCache(uiObject As Windows.Forms.Control, translationCache As Torvovia.Core.Translation.UITranslationDataSet, cache As UITranslationCache)
            If uiObject Is Nothing Then Throw New ArgumentNullException("uiObject")
            If translationCache Is Nothing Then Throw New ArgumentNullException("translationCache")

            'iterate over the control
            Dim rControlTranslateable As Torvovia.Core.Translation.UITranslationDataSet.TranslateableControlRow = UITranslationHelper.GetWalkableControlRow(uiObject, translationCache.TranslateableControl)

            ' Main Translation function here
            If Not rControlTranslateable Is Nothing Then
                Dim currentValue As String = GetUIObjectsText(uiObject, rControlTranslateable.TextProperty)
                If Not String.IsNullOrEmpty(currentValue) Then
                    If uiObject.Parent Is Nothing Then
                        cache.Add(uiObject.Name, currentValue)
                    Else
                        cache.Add(uiObject.Name, currentValue, uiObject.Parent.Name)
                    End If
                End If
                LoadUIChildrenTextCache(uiObject, rControlTranslateable.ChildControlsProperty, translationCache, cache)
            End If
        End Sub
        ''' <summary>
        ''' Reads the named child property by reflection and calls walkFoundAction for each Control
        ''' it yields. The property value may be an IList, an ICollection or a single Control; any
        ''' other value, and any non-Control item, is ignored. A null control exits at once.
        ''' </summary>
        Public Shared Sub WalkChildControls(uiObject As Windows.Forms.Control, childControlsProperty As String, walkFoundAction As Action(Of Windows.Forms.Control))
            If uiObject Is Nothing Then Exit Sub

            'Is there something to walk.
            If Not String.IsNullOrWhiteSpace(childControlsProperty) Then
                ' A comma-separated list such as "Controls,Panel1" is split and each name is
                ' walked on its own through the recursive call.
                If childControlsProperty.Contains(",") Then
                    'could be multiple things to walk.
                    For Each strProperty As String In Split(childControlsProperty, ",")
                        WalkChildControls(uiObject, strProperty, walkFoundAction)
                    Next strProperty
                Else
                    Dim oChildControlPropInfo As Torvovia.Core.PropertyInfoItem = Torvovia.Core.Translation.TranslationUtil.GetPropertyInfo(uiObject, childControlsProperty)

                    If oChildControlPropInfo IsNot Nothing AndAlso Not oChildControlPropInfo.PropertyInfo Is Nothing AndAlso oChildControlPropInfo.PropertyInfo.CanRead Then
                        Dim ChildControlList As Object = oChildControlPropInfo.GetValue

                        If ChildControlList IsNot Nothing Then
                            If TypeOf ChildControlList Is Collections.IList Then
                                'this is a list control
                                Dim childControlCollectionList As Collections.IList = ChildControlList
                                ' Children are visited from the last index down to the first.
                                For C = childControlCollectionList.Count - 1 To 0 Step -1
                                    If TypeOf childControlCollectionList.Item(C) Is Windows.Forms.Control Then
                                        walkFoundAction.Invoke(CType(childControlCollectionList.Item(C), Windows.Forms.Control))
                                    End If
                                Next C
                            ElseIf TypeOf ChildControlList Is Collections.ICollection Then
                                Dim childControlCollection As Collections.ICollection = ChildControlList
                                If childControlCollection.Count > 0 Then
                                    ' A plain ICollection has no indexer, so it is copied into an
                                    ' array, which is then walked from last to first like the list
                                    ' case.
                                    Dim childControlArray(childControlCollection.Count - 1) As Object
                                    childControlCollection.CopyTo(childControlArray, 0)
                                    For intCount As Integer = childControlArray.Length - 1 To 0 Step -1
                                        If TypeOf childControlArray(intCount) Is Windows.Forms.Control Then
                                            'iterate over the child control now, passing in this control.
                                            walkFoundAction.Invoke(CType(childControlArray(intCount), Windows.Forms.Control))
                                        End If
                                    Next
                                End If
                            ElseIf TypeOf ChildControlList Is Windows.Forms.Control Then
                                'just one control to do
                                walkFoundAction.Invoke(CType(ChildControlList, Windows.Forms.Control))
                            End If
                        End If
                    End If
                End If
            End If
        End Sub
        Private Shared Sub LoadUIChildrenTextCache(uiObject As Windows.Forms.Control, childControlsProperty As String, translationCache As Torvovia.Core.Translation.UITranslationDataSet, cache As UITranslationCache)
            WalkChildControls(uiObject, childControlsProperty, Sub(foundItem As Windows.Forms.Control) LoadUITextCache(foundItem, translationCache, cache))
        End Sub
        Private Shared Sub SetUIChildrenTextFromCache(uiObject As Windows.Forms.Control, childControlsProperty As String, translationCache As Torvovia.Core.Translation.UITranslationDataSet, cache As UITranslationCache, getTextAction As Func(Of UITranslationCacheItem, String))
            WalkChildControls(uiObject, childControlsProperty, Sub(foundItem As Windows.Forms.Control) SetUITextFromCache(foundItem, translationCache, cache, getTextAction))
        End Sub

        ''' <summary>
        ''' Returns String.Empty when the property is missing or can't be read, and LoadUITextCache
        ''' then treats the control as having no text to cache.
        ''' </summary>
        Public Shared Function GetUIObjectsText(uiObject As Windows.Forms.Control, textPropertyName As String) As String
            Dim stringReturn As String
            Dim PropInfoItem As Torvovia.Core.PropertyInfoItem = Torvovia.Core.Translation.TranslationUtil.GetPropertyInfo(uiObject, textPropertyName)
            If PropInfoItem Is Nothing OrElse PropInfoItem.PropertyInfo Is Nothing OrElse Not PropInfoItem.PropertyInfo.CanRead Then
                stringReturn = String.Empty
            Else
                stringReturn = PropInfoItem.PropertyStringValue
            End If
            PropInfoItem = Nothing
            Return stringReturn
        End Function

        ''' <summary>
        ''' A missing or read-only property is skipped without error, so the text is simply not
        ''' changed.
        ''' </summary>
        Public Shared Sub SetUIObjectsText(uiObject As Windows.Forms.Control, textPropertyName As String, text As String)
            Dim PropInfoItem As Torvovia.Core.PropertyInfoItem = Torvovia.Core.Translation.TranslationUtil.GetPropertyInfo(uiObject, textPropertyName)
            If PropInfoItem IsNot Nothing AndAlso PropInfoItem.PropertyInfo IsNot Nothing AndAlso PropInfoItem.PropertyInfo.CanWrite Then
                PropInfoItem.PropertyStringValue = text
            End If
        End Sub

        ''' <summary>
        ''' Looks up a row by the full type name, then by the base type's name, then by the base
        ''' type's base type, and stops there. For example, a class derived from TextBox with no row
        ''' of its own matches a TextBox row. Any exception from a lookup returns Nothing, which
        ''' makes callers skip the control.
        ''' </summary>
        Public Shared Function GetWalkableControlRow(ByVal uiObject As Object, ByVal transControlsTable As Core.Translation.UITranslationDataSet.TranslateableControlDataTable) As Core.Translation.UITranslationDataSet.TranslateableControlRow
            'Get the control rule that matches this item.
            Dim uiObjectType As System.Type = uiObject.GetType
            Dim rControldef As Core.Translation.UITranslationDataSet.TranslateableControlRow

            'find an exact match
            Try
                rControldef = transControlsTable.FindByControlType(uiObjectType.ToString)
            Catch
                Return Nothing
            End Try

            If Not rControldef Is Nothing Then
                Return rControldef
            Else
                Try
                    rControldef = transControlsTable.FindByControlType(uiObjectType.BaseType.ToString)
                Catch
                    Return Nothing
                End Try
                If rControldef Is Nothing Then
                    ' Stops the search when the base type is already the root of the type
                    ' hierarchy.
                    If uiObjectType.BaseType.BaseType Is Nothing Then
                        Return Nothing
                    Else
                        Try
                            rControldef = transControlsTable.FindByControlType(uiObjectType.BaseType.BaseType.ToString)
                        Catch
                            Return Nothing
                        End Try
                    End If
                End If
                Return rControldef
            End If
        End Function

        ''' <summary>
        ''' Tooltip display handler that translates the tooltip's texts in place. It does nothing
        ''' when sysArgs is null or the translator is disabled.
        ''' </summary>
        Public Shared Sub ToolTipController_BeforeShow(ByVal sysArgs As ISystemArguments, ByVal sender As Object, ByVal e As DevExpress.Utils.ToolTipControllerShowEventArgs)
            If sysArgs Is Nothing Then Exit Sub
            If Not sysArgs.CoreApp.Translator.Enabled Then Exit Sub
            Dim translator As IObjectWalkerTranslator = sysArgs.CoreApp.Translator

            If Not e.SuperTip Is Nothing Then
                ' Only plain items and title items are translated; other SuperTip item types are
                ' left as they are.
                For Each Item As Object In e.SuperTip.Items
                    If TypeOf Item Is DevExpress.Utils.ToolTipItem Then
                        Dim oItem As DevExpress.Utils.ToolTipItem = CType(Item, DevExpress.Utils.ToolTipItem)
                        oItem.Text = translator.GetTextTranslation(oItem.Text)
                    ElseIf TypeOf Item Is DevExpress.Utils.ToolTipTitleItem Then
                        Dim oItem As DevExpress.Utils.ToolTipTitleItem = CType(Item, DevExpress.Utils.ToolTipTitleItem)
                        oItem.Text = translator.GetTextTranslation((oItem.Text))
                    End If
                Next
            End If

            ' Empty tooltip text and empty titles are not sent to the translator.
            If Not String.IsNullOrEmpty(e.ToolTip) Then
                e.ToolTip = translator.GetTextTranslation(e.ToolTip)
            End If
            If Not String.IsNullOrEmpty(e.Title) Then
                e.Title = translator.GetTextTranslation(e.Title)
            End If
            translator = Nothing
        End Sub

    End Class


End Namespace
