' Walks a tree of UI objects by reflection, translating their text and applying security to them,
' and also moves translation data between files and database records. Each object's runtime type,
' or failing that its base or grandparent type, is looked up in the cached UITranslationDataSet,
' and the matching row names the object's text, name, enabled, visible and child-collection
' properties. Init must run first: it stores the system arguments, chooses a translator and loads
' the cache, and every walk returns without doing anything while the cache is Nothing.
' Walk(parentTypeName, obj) and WalkTranslation set two shared flags that the recursive Walk,
' WalkChildren and WalkNode read for the rest of the walk. ObjectEnabledAndVisibleStatesReset uses
' the same table to find controls named by security nodes and forces them enabled and visible.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core.Translation
Imports Torvovia.Core.Classes.ApplicationAccessSystem.DB

Public Class ObjectWalker
    Implements IObjectWalker
    Implements Torvovia.Core.Translation.ITranslationWalkerLink

    ''' <summary>
    ''' Walk sets this True while it walks the children of the type named by WriteTraceForTypeName,
    ''' and clears it afterwards; while it is True, each descendant walked writes one trace line.
    ''' </summary>
    Public Property TraceWriteOn As Boolean Implements IObjectWalker.TraceWriteOn
    Public Property AppUserId As Object Implements IObjectWalker.AppUserId
    ''' <summary>
    ''' Turns on two kinds of trace output: a "Missing" line for types with no cache row, and the
    ''' per-type trace in Walk.
    ''' </summary>
    Public Property WriteMissingControlTypesToTrace As Boolean Implements Translation.ITranslationWalkerLink.WriteMissingControlTypesToTrace, IObjectWalker.WriteMissingControlTypesToTrace
    ''' <summary>
    ''' Compared with GetType().ToString(), so it must hold the full type name including its
    ''' namespace, not the short class name.
    ''' </summary>
    Public Property WriteTraceForTypeName As String Implements IObjectWalker.WriteTraceForTypeName
    ''' <summary>
    ''' Set only by Init. CreateTranslator, RefreshCache, the import and export methods and the
    ''' lazily built SecurityManager all read it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private _Translator As IObjectWalkerTranslator
    ''' <summary>
    ''' Init always assigns _Translator, either the supplied translator or a new one, so this throws
    ''' only when Init has not run.
    ''' </summary>
    Public ReadOnly Property Translator As IObjectWalkerTranslator Implements IObjectWalker.Translator
        Get
            If _Translator Is Nothing Then
                Throw New ApplicationException("ObjectWalker.Init() has not been called, Translator is null.")
            End If
            Return _Translator
        End Get
    End Property
    Private _SecurityManager As IObjectWalkerSecurityManager
    ''' <summary>
    ''' Built on first access from whatever mSysArgs holds at that moment and then kept, so a later
    ''' Init does not replace an instance that was built before it.
    ''' </summary>
    Public ReadOnly Property SecurityManager As IObjectWalkerSecurityManager Implements IObjectWalker.SecurityManager
        Get
            If _SecurityManager Is Nothing Then
                _SecurityManager = New ObjectWalkerSecurityManager(mSysArgs, Me)
            End If
            Return _SecurityManager
        End Get
    End Property

    ''' <summary>
    ''' Depends only on the cache being non-null. Besides Init, LoadCacheFromFile also makes this
    ''' True, even though Translator still throws until Init has run.
    ''' </summary>
    Public ReadOnly Property IsInitialized As Boolean Implements IObjectWalker.IsInitialized
        Get
            Return mCache IsNot Nothing
        End Get
    End Property
    ''' <summary>
    ''' Passes no translator, so the other overload builds one from the current user's translation
    ''' type.
    ''' </summary>
    Public Overridable Sub Init(sysArgs As ISystemArguments) Implements IObjectWalker.Init
        Init(sysArgs, Nothing)
    End Sub
    Public Function CreateTranslator() As IObjectWalkerTranslator Implements IObjectWalker.CreateTranslator
        ' Reads the translation type id from the current user's registry for mSysArgs.CoreApp, so
        ' mSysArgs must already be set; Init assigns it before it calls this.
        Return CreateTranslator(CoreRegistry.UserReg(mSysArgs.CoreApp).TranslationTypeIdToUse)
    End Function
    Public Function CreateTranslator(translatoinId As Integer) As IObjectWalkerTranslator Implements IObjectWalker.CreateTranslator
        Return New ObjectWalkerTranslator(Me, translatoinId)
    End Function
    ''' <summary>
    ''' The order of steps matters: mSysArgs must be stored before CreateTranslator reads it, and
    ''' _Translator must be set before RefreshCache reads Translator.TranslationId.
    ''' </summary>
    Public Overridable Sub Init(sysArgs As ISystemArguments, translator As IObjectWalkerTranslator) Implements IObjectWalker.Init
        If sysArgs Is Nothing Then Throw New ArgumentNullException(NameOf(sysArgs))
        mSysArgs = sysArgs

        If translator Is Nothing Then
            ' create a translator using UI Default Translation Type for user
            _Translator = CreateTranslator()
        Else
            ' use supplied translator
            _Translator = translator
        End If

        Me.RefreshCache()

    End Sub
    ''' <summary>
    ''' Per-walk state shared by the whole recursive walk. Two walks running on the same instance at
    ''' once would overwrite each other's flags.
    ''' </summary>
    Private _thisTranslationEnabled As Boolean

    Private _thisSecurityEnabled As Boolean

    ''' <summary>
    ''' Tries the exact runtime type name, then the base type name, then the grandparent type name,
    ''' and the first match wins. For example, if MyForm derives from Form, which derives from
    ''' ContainerControl, and only Form has a row, the second lookup returns that row. Any exception
    ''' during a lookup returns Nothing.
    ''' </summary>
    Public Function GetWalkableControlRow(uiObject As Object) As UITranslationDataSet.TranslateableControlRow
        Dim uiTranslateableControl As UITranslationDataSet.TranslateableControlRow
        Dim uiObjType As Type
        Dim result As UITranslationDataSet.TranslateableControlRow

        ' The caller must pass a non-null object; Walk, WalkNode, FindControl and
        ' ObjectEnabledAndVisibleStatesReset check for this or find the control first.
        uiObjType = uiObject.GetType

        Try
            ' The key is Type.ToString(), the namespace-qualified name, so the ControlType values
            ' in the cache must use that same form.
            uiTranslateableControl = Cache.TranslateableControl.FindByControlType(uiObjType.ToString)
        Catch
            Return Nothing
        End Try

        If uiTranslateableControl IsNot Nothing Then
            Return uiTranslateableControl
        End If
        Try
            ' For an object whose type has no base type, BaseType.ToString throws inside this Try,
            ' so the method returns Nothing.
            uiTranslateableControl = Cache.TranslateableControl.FindByControlType(uiObjType.BaseType.ToString)
        Catch
            Return Nothing
        End Try

        If uiTranslateableControl Is Nothing Then
            ' The search stops at the grandparent type: a type three levels below the registered
            ' type is not found.
            If uiObjType.BaseType.BaseType Is Nothing Then
                Return Nothing
            End If
            Try
                uiTranslateableControl = Cache.TranslateableControl.FindByControlType(uiObjType.BaseType.BaseType.ToString)
            Catch
                Return Nothing
            End Try
        End If
        If WriteMissingControlTypesToTrace AndAlso uiTranslateableControl Is Nothing Then
            ' This Trace.WriteLine overload takes a message and a category, so "Missing: " is
            ' written as the message and the type names are passed as the category.
            Trace.WriteLine("Missing: ", uiObjType.ToString & ", Base = " & uiObjType.BaseType.ToString)
        End If

        result = uiTranslateableControl
        Return result
    End Function
    ''' <summary>
    ''' A False default wins at once, without any reflection. When the default is True, a property
    ''' on the object with the given name, if it has one, overrides it. For example,
    ''' Translator.Enabled = True and form.TranslationEnabled = False gives False; when the form has
    ''' no such property the result is True.
    ''' </summary>
    Private Function GetPropertyValueDefaultValueOfFalseOverrides(obj As Object, propertyName As String, defaultValue As Boolean) As Boolean
        If Not defaultValue Then
            Return False
        End If
        Dim propInfo As Reflection.PropertyInfo

        propInfo = obj.GetType().GetProperty(propertyName)
        If propInfo Is Nothing Then
            Return defaultValue
        End If
        Return CBool(propInfo.GetValue(obj, Nothing))
    End Function
    ''' <summary>
    ''' Forces translation on and security off whatever Translator.Enabled says, and never loads any
    ''' security objects.
    ''' </summary>
    Public Sub WalkTranslation(obj As Object) Implements IObjectWalker.WalkTranslation
        _thisTranslationEnabled = True
        _thisSecurityEnabled = False
        Walk(obj, String.Empty)
        ' The "components" container is not reached through the control tree, so it is walked
        ' separately here, both on the object's own type and on its direct base type.
        WalkChildren(obj, "FieldInfos", String.Empty)
    End Sub
    Public Sub Walk(parentTypeName As String, obj As Object) Implements IObjectWalker.Walk
        _thisTranslationEnabled = GetPropertyValueDefaultValueOfFalseOverrides(obj, "TranslationEnabled", Translator.Enabled)
        ' Security defaults to on only when the manager is enabled and its system id is
        ' AppUserGroupWithPermissionTypes. Even then, the object's own SecurityEnabled property
        ' can turn it off.
        _thisSecurityEnabled = GetPropertyValueDefaultValueOfFalseOverrides(obj, "SecurityEnabled", (SecurityManager.Enabled And (SecurityManager.SecuritySystemId = Torvovia.Interfaces.Constants.SecuritySystemIndex.AppUserGroupWithPermissionTypes)))
        ' With both features off, nothing is walked at all.
        If Not _thisTranslationEnabled And Not _thisSecurityEnabled Then
            Return
        End If
        If _thisSecurityEnabled Then
            Dim currentAppUserAndParentTypeName As String
            ' The key is the user id plus the parent type, for example "7;CustomerForm", so
            ' opening the same form again for the same user reuses the security objects already
            ' loaded. A Nothing user id concatenates as an empty string.
            currentAppUserAndParentTypeName = AppUserId & ";" & parentTypeName
            If _lastAppUserAndParentTypeName <> currentAppUserAndParentTypeName Then
                _lastAppUserAndParentTypeName = currentAppUserAndParentTypeName
                SecurityManager.LoadSecurityObjectsForAppUserAndParentTypeName(AppUserId, parentTypeName)
            End If
        End If
        Walk(obj, String.Empty)
        WalkChildren(obj, "FieldInfos", String.Empty)
    End Sub
    ''' <summary>
    ''' The key built in Walk always contains ";", so it never equals this empty starting value, and
    ''' the first secured walk always loads.
    ''' </summary>
    Dim _lastAppUserAndParentTypeName As String = String.Empty
    ''' <summary>
    ''' The core recursive step: it translates the object and/or applies security to it, then
    ''' recurses through the child property named in its cache row. inheritingName is the name of
    ''' the nearest enclosing user control.
    ''' </summary>
    Public Overridable Sub Walk(uiObject As Object, inheritingName As String) Implements IObjectWalker.Walk
        Dim uiTranslateableControl As UITranslationDataSet.TranslateableControlRow


        If uiObject Is Nothing Then Return
        ' This is a silent no-op until a cache exists, so a Walk before Init does nothing at all.
        If Not IsInitialized Then Return

        uiTranslateableControl = GetWalkableControlRow(uiObject)
        If uiTranslateableControl Is Nothing Then Return

        ' "Item" marks an object whose text sits behind an indexed Item property, as opposed to a
        ' named text property.
        Select Case uiTranslateableControl.TextProperty
            Case "Item"
                If _thisTranslationEnabled Then
                    Dim PropInfo As Reflection.PropertyInfo
                    PropInfo = TranslationUtil.GetPropertyInfo(uiObject, "Item").PropertyInfo
                    ' The loop runs over the number of index parameters of the indexer, not over
                    ' the number of items: for a single-argument indexer it reads and translates
                    ' only Item(0).
                    For i As Integer = 0 To PropInfo.GetIndexParameters.Length - 1
                        Dim result As Object = PropInfo.GetValue(uiObject, {i})
                        If TypeOf result Is String Then
                            Dim resultText As String = result
                            Dim translated As String = Translator.GetTextTranslation(resultText)
                            ' The value is written back only when the translation differs, so text
                            ' that is already in the target language is left alone.
                            If translated <> resultText Then
                                PropInfo.SetValue(uiObject, translated, {i})
                            End If
                        End If
                    Next

                End If
                If _thisSecurityEnabled Then
                    SecurityManager.SecurityRun(uiObject, uiTranslateableControl, inheritingName)
                End If
            Case Else
                If uiObject.GetType.Name = "LayoutControl" Then
                End If

                If _thisTranslationEnabled Then
                    Translator.TranslateControlText(uiObject, uiTranslateableControl.TextProperty)
                End If
                If _thisSecurityEnabled Then
                    SecurityManager.SecurityRun(uiObject, uiTranslateableControl, inheritingName)
                    ' Only when security is on, a user control's name becomes inheritingName for
                    ' its descendants, so that security nodes inside it are keyed by that name.
                    ' The parameter is ByVal, so the change affects only this subtree.
                    If uiTranslateableControl.IsUserControl Then
                        ' GetPropertyValue throws when NameProperty cannot be found or read on
                        ' this control.
                        inheritingName = CStr(GetPropertyValue(uiObject, uiTranslateableControl.NameProperty))
                    End If
                End If
        End Select

        If WriteMissingControlTypesToTrace Then
            ' For the traced type, its children are walked with TraceWriteOn set to True, and the
            ' Return skips the WalkChildren call below so the children are not walked twice.
            If WriteTraceForTypeName = uiObject.GetType().ToString() Then
                TraceWriteOn = True
                Trace.WriteLine("*** Beginning Trace for Type [" & WriteTraceForTypeName & "]: ")
                WalkChildren(uiObject, uiTranslateableControl.ChildControlsProperty, inheritingName)
                Trace.WriteLine("*** Ending Trace for Type [" & WriteTraceForTypeName & "]: ")
                TraceWriteOn = False
                Return
            Else
                If TraceWriteOn Then
                    ' uiObject.Name is resolved by late binding, so it needs a Name member on the
                    ' object at run time.
                    Trace.WriteLine(vbTab & uiObject.GetType().ToString & " Name=[" & uiObject.Name & "] TextProperty=" & uiTranslateableControl.TextProperty)
                End If
            End If
        End If
        WalkChildren(uiObject, uiTranslateableControl.ChildControlsProperty, inheritingName)
    End Sub

    ''' <summary>
    ''' Walks the value of each field named "components", skipping a null value. The loop does not
    ''' stop at the first match.
    ''' </summary>
    Private Sub WalkComponents(uiObject As Object, myFieldInfos() As System.Reflection.FieldInfo, inheritingName As String)
        For i As Integer = 0 To UBound(myFieldInfos)
            Dim fieldInfo As FieldInfo = myFieldInfos(i)
            If fieldInfo.ReflectedType.IsClass Then
                Select Case fieldInfo.Name
                    Case "components"
                        Dim wlkCtrl As Object = myFieldInfos(i).GetValue(uiObject)
                        If wlkCtrl Is Nothing Then
                        Else
                            Walk(wlkCtrl, inheritingName)
                        End If
                End Select
            End If
            fieldInfo = Nothing
        Next

    End Sub

    ''' <summary>
    ''' childControlsProperty is either one property name or a comma-separated list. The names
    ''' "FieldInfos", "Nodes" and "Root" get special handling, and any other name is read as a
    ''' property that holds the children.
    ''' </summary>
    Public Sub WalkChildren(uiObject As Object, childControlsProperty As String, inheritingName As String) Implements IObjectWalker.WalkChildren

        Dim myFieldInfos() As System.Reflection.FieldInfo
        Dim wlkCtrl As Object


        If uiObject Is Nothing Then Return
        If String.IsNullOrWhiteSpace(childControlsProperty) Then Return

        If childControlsProperty = "Root" Then
        End If

        ' For example, "Controls,Items" walks the "Controls" children and then the "Items"
        ' children. Split does not trim, so the names must not contain spaces for the special
        ' cases to match.
        If childControlsProperty.Contains(",") Then
            For Each s As String In Split(childControlsProperty, ",")

                WalkChildren(uiObject, s, inheritingName)
            Next
            Return
        End If
        Select Case childControlsProperty
            Case "FieldInfos"
                ' GetFields on the runtime type does not return private fields declared in base
                ' classes, so the base type is scanned in a second pass, and only one level up.
                myFieldInfos = uiObject.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                WalkComponents(uiObject, myFieldInfos, inheritingName)
                If uiObject.GetType.BaseType IsNot Nothing Then
                    myFieldInfos = uiObject.GetType.BaseType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                    WalkComponents(uiObject, myFieldInfos, inheritingName)
                End If
            ' Nodes are walked with WalkNode, passing uiObject as the root object, rather than
            ' with Walk.
            Case "Nodes"

                Dim wlkCtrls As PropertyInfoItem
                wlkCtrls = TranslationUtil.GetPropertyInfo(uiObject, childControlsProperty)
                If wlkCtrls Is Nothing Then
                    Exit Select
                End If
                If wlkCtrls.PropertyInfo Is Nothing Then
                    Exit Select
                End If
                If wlkCtrls.PropertyInfo.CanRead Then
                    Dim prop As Object = wlkCtrls.GetValue
                    If prop Is Nothing Then Exit Select
                    ' IList is tested before ICollection. Any other value is treated as a single
                    ' node.
                    If TypeOf prop Is IList Then
                        For Each wlkCtrl In DirectCast(prop, IList)
                            ' nodes handled differenly, walk the node
                            WalkNode(uiObject, wlkCtrl, inheritingName)
                        Next
                    ElseIf TypeOf prop Is ICollection Then
                        For Each wlkCtrl In DirectCast(prop, ICollection)
                            ' nodes handled differenly, walk the node
                            WalkNode(uiObject, wlkCtrl, inheritingName)
                        Next
                    Else
                        WalkNode(uiObject, prop, inheritingName)
                    End If
                End If

            ' Reads the Root property, then the Items property of the root value, and walks each
            ' item with an empty inheritingName. An Items value that is not an ICollection is
            ' ignored.
            Case "Root"
                Dim rootControl As PropertyInfoItem
                rootControl = TranslationUtil.GetPropertyInfo(uiObject, childControlsProperty)
                If rootControl Is Nothing Then Exit Select
                If rootControl.PropertyInfo Is Nothing Then Exit Select
                If Not rootControl.PropertyInfo.CanRead Then Exit Select

                rootControl = TranslationUtil.GetPropertyInfo(rootControl.GetValue, "Items")
                If rootControl Is Nothing Then Exit Select
                If rootControl.PropertyInfo Is Nothing Then Exit Select
                If Not rootControl.PropertyInfo.CanRead Then Exit Select

                Dim wlkCtrls As Object = rootControl.GetValue
                If wlkCtrls Is Nothing Then Exit Select
                If TypeOf wlkCtrls Is ICollection Then
                    For Each wlkCtrl In DirectCast(wlkCtrls, ICollection)
                        Walk(wlkCtrl, String.Empty)
                    Next
                End If


            Case Else
                Dim wlkCtrls As PropertyInfoItem
                wlkCtrls = TranslationUtil.GetPropertyInfo(uiObject, childControlsProperty)
                If wlkCtrls Is Nothing Then Exit Select
                If wlkCtrls.PropertyInfo Is Nothing Then Exit Select
                If wlkCtrls.PropertyInfo.CanRead Then
                    Dim prop As Object = wlkCtrls.GetValue
                    If prop Is Nothing Then Exit Select
                    If TypeOf prop Is IList Then
                        Dim ilst As IList
                        ilst = DirectCast(prop, IList)
                        ' Children are walked from the last to the first, and an exception from
                        ' any child is swallowed so that the remaining siblings are still walked.
                        For i As Integer = ilst.Count - 1 To 0 Step -1
                            Try
                                Walk(ilst(i), inheritingName)
                            Catch
                            End Try


                        Next
                    ElseIf TypeOf prop Is ICollection Then
                        Dim coll As ICollection
                        coll = DirectCast(prop, ICollection)
                        For i As Integer = coll.Count - 1 To 0 Step -1
                            Try
                                ' Indexing the result of Cast goes through ElementAtOrDefault,
                                ' which enumerates from the start each time, so n items cost
                                ' roughly n*n/2 enumeration steps.
                                Walk(coll.Cast(Of Object)()(i), inheritingName)
                            Catch
                            End Try

                        Next
                    Else
                        ' A property that holds one child rather than a collection is walked as
                        ' that single child.
                        Walk(prop, inheritingName)
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' The node counterpart of Walk. rootObject stays the top-level owner of the tree across the
    ''' whole recursion, and inheritingName is passed down unchanged.
    ''' </summary>
    Public Sub WalkNode(rootObject As Object, uiObject As Object, ByRef inheritingName As String) Implements IObjectWalker.WalkNode
        If uiObject Is Nothing Then Return
        If Not IsInitialized Then Return

        Dim uiTranslateableControl As UITranslationDataSet.TranslateableControlRow
        uiTranslateableControl = GetWalkableControlRow(uiObject)
        If uiTranslateableControl Is Nothing Then Return

        Select Case uiTranslateableControl.TextProperty
            Case "Item"
                ' Combo Box ?
                If _thisSecurityEnabled Then
                    SecurityManager.SecurityRun(uiObject, uiTranslateableControl, inheritingName)
                End If
                If _thisTranslationEnabled Then
                    Dim PropInfo As Reflection.PropertyInfo
                    PropInfo = TranslationUtil.GetPropertyInfo(uiObject, "Item").PropertyInfo
                    For i As Integer = 0 To PropInfo.GetIndexParameters.Length - 1
                        Dim result As Object = PropInfo.GetValue(uiObject, {i})
                        If TypeOf result Is String Then
                            Dim resultText As String = result
                            Dim translated As String = Translator.GetTextTranslation(resultText)
                            If translated <> resultText Then
                                PropInfo.SetValue(uiObject, translated, {i})
                            End If
                        End If
                    Next
                End If
            Case Else
                If _thisSecurityEnabled Then
                    ' Here SecurityRun receives the tree's root object as its third argument, not
                    ' inheritingName.
                    SecurityManager.SecurityRun(uiObject, uiTranslateableControl, rootObject)
                End If
                If _thisTranslationEnabled Then
                    Translator.TranslateControlText(uiObject, uiTranslateableControl.TextProperty)
                End If
        End Select

        ' Recursion goes through WalkChildNodes with the same rootObject, so nested nodes are all
        ' tied to the same owner.
        WalkChildNodes(uiObject, uiTranslateableControl.ChildControlsProperty, rootObject, inheritingName)
    End Sub

    ''' <summary>
    ''' Accepts a single property name only: there is no comma splitting and none of the special
    ''' names that WalkChildren handles.
    ''' </summary>
    Public Sub WalkChildNodes(uiObject As Object, childControlsProperty As String, rootObject As Object, inheritingName As String) Implements IObjectWalker.WalkChildNodes

        If uiObject Is Nothing Then Return
        If String.IsNullOrWhiteSpace(childControlsProperty) Then Return

        Dim wlkCtrls As PropertyInfoItem
        wlkCtrls = TranslationUtil.GetPropertyInfo(uiObject, childControlsProperty)
        If wlkCtrls Is Nothing Then Return
        If wlkCtrls.PropertyInfo Is Nothing Then Return
        If Not wlkCtrls.PropertyInfo.CanRead Then Return
        Dim prop As Object = wlkCtrls.GetValue
        If prop Is Nothing Then Return
        If TypeOf prop Is IList Then
            For Each wlkCtrl In DirectCast(prop, IList)
                WalkNode(rootObject, wlkCtrl, inheritingName)
            Next
        ElseIf TypeOf prop Is ICollection Then
            For Each wlkCtrl In DirectCast(prop, ICollection)
                WalkNode(rootObject, wlkCtrl, inheritingName)
            Next

        Else
            WalkNode(rootObject, prop, inheritingName)
        End If

    End Sub

    ''' <summary>
    ''' The public setter lets the translation side swap the cache. Setting it to Nothing makes
    ''' IsInitialized False and turns every walk into a no-op.
    ''' </summary>
    Public Property Cache As UITranslationDataSet Implements Translation.ITranslationWalkerLink.Cache
        Get
            Return mCache
        End Get
        Set(value As UITranslationDataSet)
            mCache = value
        End Set
    End Property
    Private mCache As UITranslationDataSet
    Private Sub IntCommon()
        ' Builds a fresh, empty dataset that includes its schema and uses the binary remoting
        ' format.
        Me.Cache = New UITranslationDataSet
        Me.Cache.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.Cache.RemotingFormat = System.Data.SerializationFormat.Binary
    End Sub
    ''' <summary>
    ''' Calls IntCommon and then replaces its dataset with the one from the store. It reads
    ''' Translator, so it throws before Init has assigned one.
    ''' </summary>
    Public Sub RefreshCache() Implements IObjectWalker.RefreshCache
        Me.IntCommon()
        ' This replaces the dataset built by IntCommon. If GetTranslationCache throws, the empty
        ' dataset stays, so IsInitialized is True but no control type matches.
        Cache = TranslationUtil.GetTranslationCache(Me.mSysArgs, Me.Translator.TranslationId)
    End Sub
    Public Function GetCache() As Object Implements IObjectWalker.GetCache
        Return Me.Cache
    End Function
    ''' <summary>
    ''' The old cache is dropped before the read, so if ReadXml throws, an empty or partly filled
    ''' dataset remains and IsInitialized reports True.
    ''' </summary>
    Public Sub LoadCacheFromFile(fileName As String) Implements IObjectWalker.LoadCacheFromFile
        Me.Cache = Nothing

        Me.Cache = New UITranslationDataSet
        Me.Cache.ReadXml(fileName)
    End Sub
    Public Sub SaveInMemoryCacheToFile(fileName As String) Implements IObjectWalker.SaveInMemoryCacheToFile

        ' Writes the schema along with the data, so LoadCacheFromFile can read the file back with
        ' its types intact.
        Me.Cache.WriteXml(fileName, System.Data.XmlWriteMode.WriteSchema)

    End Sub
    Public Sub ExportTranslationDataSet(fileName As String) Implements IObjectWalker.ExportTranslationDataSet
        Dim dataSet As UITranslationDataSet
        ' Passes -1 as the translation type id, whereas ExportTranslationTypeDataSet passes the
        ' caller's id to the same call.
        dataSet = TranslationUtil.GetFullTranslationDataSet(mSysArgs, -1)
        TranslationUtil.TranslationDataSetToFile(fileName, dataSet)
        dataSet = Nothing
    End Sub
    ''' <summary>
    ''' Exports only the control definitions: it loads the cache, then empties the text and type
    ''' tables before it writes the file.
    ''' </summary>
    Public Sub ExportTranslatableControls(fileName As String) Implements IObjectWalker.ExportTranslatableControls

        Dim dataSet As UITranslationDataSet
        dataSet = TranslationUtil.GetTranslationCache(mSysArgs, -1)
        dataSet.TranslationText.Clear()
        dataSet.TranslationType.Clear()
        ' Commits pending changes so that every row written has the Unchanged state.
        dataSet.AcceptChanges()

        TranslationUtil.TranslationDataSetToFile(fileName, dataSet)
        dataSet = Nothing
    End Sub
    Public Sub ExportTranslationTypeDataSet(translationTypeID As Integer, fileName As String) Implements IObjectWalker.ExportTranslationTypeDataSet
        Dim dataSet As UITranslationDataSet
        dataSet = TranslationUtil.GetFullTranslationDataSet(mSysArgs, translationTypeID)
        TranslationUtil.TranslationDataSetToFile(fileName, dataSet)
        dataSet = Nothing
    End Sub


    ''' <summary>
    ''' A failure while reading the file is returned as a MethodResult carrying the exception rather
    ''' than being thrown. The empty dataset created first is replaced by the one read from the
    ''' file.
    ''' </summary>
    Public Function ImportTranslationDataSet(ByVal fileName As String) As IMethodResult Implements IObjectWalker.ImportTranslationDataSet

        Dim dsTranslation As New UITranslationDataSet
        Try
            dsTranslation = TranslationUtil.TranslationDataSetFromFile(fileName)
        Catch ex As Exception
            Return New MethodResult("Error Reading Data File : " & ex.Message, ex)
        End Try

        Return ImportTranslationDataSet(dsTranslation)

    End Function

    ''' <summary>
    ''' The order is controls, then types, then texts, because the text import resolves type ids by
    ''' description against the stored types. It stops at the first failure, records saved by
    ''' earlier steps stay saved, and the cache is refreshed only after every step has succeeded.
    ''' </summary>
    Public Function ImportTranslationDataSet(ByVal dsTranslation As UITranslationDataSet) As IMethodResult

        If dsTranslation Is Nothing Then Throw New ArgumentNullException(NameOf(dsTranslation))

        Dim result As IMethodResult = ImportTranslationControl(dsTranslation)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
        End If

        result = ImportTranslationType(dsTranslation)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
        End If

        result = ImportTranslationText(dsTranslation)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
        End If

        RefreshCache()

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Upserts by ControlType: an existing record is opened, a missing one is added. In both cases
    ''' the child, text, name, enabled and visible property values from the file overwrite the
    ''' stored ones, and one TranslatableControl instance is reused for every row.
    ''' </summary>
    Private Function ImportTranslationControl(ByVal dsTranslation As UITranslationDataSet) As IMethodResult

        Dim controls As New TranslatableControl

        For Each translateableControlRow As UITranslationDataSet.TranslateableControlRow In dsTranslation.TranslateableControl

            Dim result As IMethodResult = controls.OpenRecordByControlType(translateableControlRow.ControlType)
            Select Case result.Result
                Case IMethodResult.MethodResultStatus.Successful
                    ' existing record ok - continue
                Case IMethodResult.MethodResultStatus.NotFound
                    ' create new record
                    controls.AddNew()
                    controls.ControlType = translateableControlRow.ControlType
                ' Any lookup result other than Successful or NotFound ends the whole import with
                ' that status.
                Case Else
                    ' error
                    Return New MethodResult(result.Result, ("Import Translation Control Table Failed: " & result.ErrorMessage))
            End Select

            controls.ChildControlsProperty = translateableControlRow.ChildControlsProperty
            controls.TextProperty = translateableControlRow.TextProperty
            controls.NameProperty = translateableControlRow.NameProperty
            controls.EnabledProperty = translateableControlRow.EnabledProperty
            controls.VisibleProperty = translateableControlRow.VisibleProperty

            result = controls.SaveRecord(False)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

        Next

        controls = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Types are matched by description, not by id, so the same description imported twice updates
    ''' a single record.
    ''' </summary>
    Private Function ImportTranslationType(ByVal dsTranslation As UITranslationDataSet) As IMethodResult

        Dim types As New TranslationType(mSysArgs)
        types.IdentityInsertOn = True

        For Each translationTypeRow As UITranslationDataSet.TranslationTypeRow In dsTranslation.TranslationType

            Dim result As IMethodResult = types.OpenRecordByTranslationTypeDescription(translationTypeRow.TranslationTypeDescription)
            Select Case result.Result
                Case IMethodResult.MethodResultStatus.Successful
                    ' existing record ok - continue
                Case IMethodResult.MethodResultStatus.NotFound
                    ' create new record
                    types.AddNew()
                    types.TranslationTypeDescription = translationTypeRow.TranslationTypeDescription
                Case Else
                    ' error
                    Return New MethodResult(result.Result, ("Import Translation Type Table Failed: " & result.ErrorMessage))
            End Select

            ' A null culture in the file leaves the stored culture unchanged.
            If Not translationTypeRow.IsCultureNameNull Then
                types.CultureName = translationTypeRow.CultureName
            End If

            result = types.SaveRecord(False)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

        Next

        types = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Texts are matched by FindText together with the type id. The id comes from the stored types,
    ''' read once before the loop, which already include any types added by ImportTranslationType.
    ''' </summary>
    Private Function ImportTranslationText(ByVal dsTranslation As UITranslationDataSet) As IMethodResult

        Dim text As New TranslationText(mSysArgs)
        Dim dtTranslationType As DataTable = New TranslationType(mSysArgs).ListAsDataTable

        For Each translationTextRow As UITranslationDataSet.TranslationTextRow In dsTranslation.TranslationText

            ' If no stored type has this description, the id stays 0 and the text is matched and
            ' saved under type id 0.
            Dim translationTypeID As Integer = 0
            ' Doubles single quotes for the DataTable.Select filter, so a description such as
            ' O'Neil becomes 'O''Neil' in the expression.
            Dim filter As String = String.Format("[Translation Type Description]='{0}'", translationTextRow.TranslationTypeDescription.Replace("'", "''"))
            Dim rows() As DataRow = dtTranslationType.Select(filter)
            If rows.Count > 0 Then
                translationTypeID = CInt(rows(0)("TranslationTypeID"))
            End If

            Dim result As IMethodResult = text.OpenRecordByFindTextTranslationTypeId(translationTextRow.FindText, translationTypeID)
            Select Case result.Result
                Case IMethodResult.MethodResultStatus.Successful
                    ' existing record ok - continue
                Case IMethodResult.MethodResultStatus.NotFound
                    ' create new record
                    text.AddNew()
                    text.FindText = translationTextRow.FindText
                    text.TranslationTypeId = translationTypeID
                    ' IsEnumMessage is set only when a record is created, and a null value becomes
                    ' False. ReplaceText, below, is overwritten on existing records too.
                    If translationTextRow.IsIsEnumMessageNull Then
                        text.IsEnumMessage = False
                    Else
                        text.IsEnumMessage = translationTextRow.IsEnumMessage
                    End If
                Case Else
                    ' error
                    Return New MethodResult(result.Result, ("Import Translation Text Table Failed: " & result.ErrorMessage))
            End Select

            text.ReplaceText = translationTextRow.ReplaceText

            result = text.SaveRecord(False)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

        Next

        text = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Public Sub ObjectEnabledAndVisibleStatesReset(ByVal parentTypeName As String, ByVal uiObject As Object, ByVal objectSecurityNodes As Collection) Implements IObjectWalker.ObjectEnabledAndVisibleStatesReset

        ' this method looks for a set of controls on a user interface object, what objects
        ' have been passed omn objectSecurityNodes, and that the first existing entry defined
        ' in objectSecurityNodes is an ancestor of the item.  That item must be set to enabled
        ' and visible

        ' any text control, object, layout control, etc indicated in  translate walker ui translate
        '  is handle here.
        ' toolstrip items (ie barbutton , menu item etc come through here too)
        ' alerts need to manage their own situations

        ' this routine is usd in the administration modules to set all the controls on a screen 
        ' to visible and enabled by default that cna be turned off by various settings in the database

        Dim myfieldInfos() As System.Reflection.FieldInfo = uiObject.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        ' The direct base type is scanned as well, because GetFields on the runtime type misses
        ' private fields declared in the base class, such as its components field.
        Dim myBasefieldInfos() As System.Reflection.FieldInfo = Nothing


        If uiObject.GetType.BaseType IsNot Nothing Then
            myBasefieldInfos = uiObject.GetType.BaseType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        End If


        Dim ctrl As Object
        ' Passed ByVal, so each node's search starts from the top with an empty user control name.
        ' At the top level, only nodes whose InheritingName is empty can therefore match.
        Dim userControlName As String = String.Empty
        For Each objSecurityNode As IObjectSecurityNode In objectSecurityNodes
            ' Search order for each node: the control tree first, then the object's own components
            ' container, then the base type's components container.
            ctrl = FindControl(uiObject, objSecurityNode, userControlName)
            If ctrl Is Nothing Then
                ctrl = FindControlInComponents(myfieldInfos, uiObject, objSecurityNode, userControlName)
                If ctrl Is Nothing And Not myBasefieldInfos Is Nothing Then
                    ctrl = FindControlInComponents(myBasefieldInfos, uiObject, objSecurityNode, userControlName)
                End If

            End If

            If ctrl IsNot Nothing Then
                Dim uiTranslateableControlRow As UITranslationDataSet.TranslateableControlRow
                uiTranslateableControlRow = GetWalkableControlRow(ctrl)
                If uiTranslateableControlRow IsNot Nothing Then
                    If Not String.IsNullOrWhiteSpace(uiTranslateableControlRow.EnabledProperty) Then
                        SetPropertyValue(ctrl, uiTranslateableControlRow.EnabledProperty, True)
                    End If
                    If Not String.IsNullOrWhiteSpace(uiTranslateableControlRow.VisibleProperty) Then
                        ' A VisibleProperty named "Visibility" takes the BarItemVisibility.Always
                        ' value. Every other visible property, and every enabled property, is set
                        ' to True.
                        Select Case uiTranslateableControlRow.VisibleProperty
                            Case "Visibility"
                                SetPropertyValue(ctrl, uiTranslateableControlRow.VisibleProperty, IObjectWalker.BarItemVisibility.Always)

                            Case Else
                                SetPropertyValue(ctrl, uiTranslateableControlRow.VisibleProperty, True)
                        End Select

                    End If

                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Searches only the first non-null "components" field found: the loop exits after that one
    ''' search whether or not it found a match.
    ''' </summary>
    Private Function FindControlInComponents(myFieldInfos() As System.Reflection.FieldInfo, uiObject As Object, objSecurityNode As IObjectSecurityNode, userControlName As String) As Object
        Dim result As Object = Nothing
        For i As Integer = 0 To UBound(myFieldInfos)
            Dim fieldInfo As FieldInfo = myFieldInfos(i)
            If fieldInfo.ReflectedType.IsClass Then
                Select Case fieldInfo.Name
                    Case "components"
                        Dim wlkCtrl As Object = fieldInfo.GetValue(uiObject)
                        If wlkCtrl Is Nothing Then
                        Else
                            result = FindControl(wlkCtrl, objSecurityNode, userControlName)
                            Exit For
                        End If
                End Select
            End If
            fieldInfo = Nothing
        Next
        Return result
    End Function

    ''' <summary>
    ''' Follows a dotted path: for "Options.Visible" it reads Options from obj and then sets Visible
    ''' on that value. Any exception, including a missing intermediate property, is logged when
    ''' error logging is enabled and otherwise swallowed.
    ''' </summary>
    Private Sub SetPropertyValue(obj As Object, propertyName As String, value As Object)

        Try
            Dim propInfo As PropertyInfo = Nothing
            Dim parentObj As Object = obj

            If InStr(propertyName, ".") > 0 Then
                Dim parts() As String = Split(propertyName, ".")
                For i As Integer = 0 To parts.Length - 1
                    propInfo = parentObj.GetType().GetProperty(parts(i))
                    If i = parts.Length - 1 Then
                        Exit For
                    End If
                    parentObj = propInfo.GetValue(parentObj, Nothing)
                Next

            Else
                propInfo = obj.GetType().GetProperty(propertyName)
            End If
            ' A missing final property or a read-only one is skipped without an error.
            If propInfo Is Nothing Then
                Return
            End If
            If propInfo.CanWrite Then
                propInfo.SetValue(parentObj, value, Nothing)
            End If

        Catch ex As Exception
            If mSysArgs IsNot Nothing Then
                If mSysArgs.ErrorLoggingIsEnabled Then
                    ErrorLog.LogError(mSysArgs, MethodBase.GetCurrentMethod().Name & " Error: Unable to set property of " & propertyName & " to a value of " & value.ToString & " for " & obj.GetType.ToString & ".", ex)
                End If
            End If
        End Try

    End Sub

    ''' <summary>
    ''' A depth-first search that returns the first match. A control matches when its name property
    ''' equals ChildName and the current user control name equals InheritingName. A control with no
    ''' name property matches on its Item(0) text against KeyName.
    ''' </summary>
    Public Function FindControl(uiObject As Object, objSecurityNode As IObjectSecurityNode, userControlName As String) As Object Implements IObjectWalker.FindControl

        If uiObject Is Nothing Then
            Return Nothing
        End If

        Dim uiTranslateableControlRow As UITranslationDataSet.TranslateableControlRow
        uiTranslateableControlRow = GetWalkableControlRow(uiObject)
        If uiTranslateableControlRow Is Nothing Then
            Return Nothing
        End If


        If uiTranslateableControlRow.NameProperty.Length > 0 Then
            Dim uiObjectName As String
            uiObjectName = CStr(GetPropertyValue(uiObject, uiTranslateableControlRow.NameProperty))

            If uiObjectName = objSecurityNode.ChildName And userControlName = objSecurityNode.InheritingName Then
                ' is the only name property able to be keyed
                ' end search since we've found the matching control or item
                Return uiObject
            End If
            ' Inside a user control, descendants are compared against that control's name.
            ' userControlName is ByVal, so the change does not leak to siblings.
            If uiTranslateableControlRow.IsUserControl Then
                userControlName = uiObjectName
            End If
            ' end search for property control with name set - only defined name property setting can be found
            '   the search will either succeed or fail
        Else
            ' Item matching is tried only when the node has a non-empty InheritingName, which
            ' means an item at the top level is never matched by this branch.
            If objSecurityNode.InheritingName.Length > 0 And uiTranslateableControlRow.TextProperty = "Item" Then
                ' the item to compare is stored in the 'zero' parameter (index = 0)
                If uiObject.GetType.GetProperty("Item").GetValue(uiObject, {0}).ToString = objSecurityNode.KeyName And userControlName = objSecurityNode.InheritingName Then
                    Return uiObject
                End If
            End If
        End If


        ' so not a match, now search all children of this object

        If String.IsNullOrWhiteSpace(uiTranslateableControlRow.ChildControlsProperty) Then Return Nothing

        Dim result As Object
        ' For a comma-separated list, each child property is searched in order, and the first hit
        ' ends the search.
        If uiTranslateableControlRow.ChildControlsProperty.Contains(",") Then
            For Each s As String In Split(uiTranslateableControlRow.ChildControlsProperty, ",")

                result = FindControlInChildren(uiObject, objSecurityNode, s, userControlName)
                If result IsNot Nothing Then
                    Return result
                End If
            Next

        Else
            result = FindControlInChildren(uiObject, objSecurityNode, uiTranslateableControlRow.ChildControlsProperty, userControlName)
            If result IsNot Nothing Then
                Return result
            End If
        End If
        Return Nothing


    End Function
    Private Sub ConsoleWriteObjName(uiObject As Object)


    End Sub

    ''' <summary>
    ''' Mirrors the generic branch of WalkChildren: it reads the named property and searches each
    ''' element. It has no special names, so "FieldInfos" or "Root" would be looked up as ordinary
    ''' property names here.
    ''' </summary>
    Private Function FindControlInChildren(uiObject As Object, objSecurityNode As IObjectSecurityNode, childControlsProperty As String, userControlName As String) As Object
        Dim wlkCtrls As PropertyInfoItem
        wlkCtrls = TranslationUtil.GetPropertyInfo(uiObject, childControlsProperty)
        If wlkCtrls Is Nothing Then
            Return Nothing
        End If
        If wlkCtrls.PropertyInfo Is Nothing Then
            Return Nothing
        End If
        If Not wlkCtrls.PropertyInfo.CanRead Then
            Return Nothing
        End If
        Dim prop As Object = wlkCtrls.GetValue
        If prop Is Nothing Then
            Return Nothing
        End If
        Dim result As Object

        ' so not a match, now search all children of this object
        If TypeOf prop Is IList Then
            For Each wlkCtrl In DirectCast(prop, IList)
                ConsoleWriteObjName(wlkCtrl)
                result = FindControl(wlkCtrl, objSecurityNode, userControlName)
                If result IsNot Nothing Then
                    Return result
                End If
            Next
        ElseIf TypeOf prop Is ICollection Then
            For Each wlkCtrl In DirectCast(prop, ICollection)
                ConsoleWriteObjName(wlkCtrl)
                result = FindControl(wlkCtrl, objSecurityNode, userControlName)
                If result IsNot Nothing Then
                    Return result
                End If
            Next
        Else
            ConsoleWriteObjName(prop)
            Return FindControl(prop, objSecurityNode, userControlName)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Resolves a dotted path the same way SetPropertyValue does, but throws an
    ''' ApplicationException when the final property is missing or unreadable, whereas
    ''' SetPropertyValue skips silently.
    ''' </summary>
    Private Function GetPropertyValue(obj As Object, propertyName As String) As Object

        Dim propInfo As PropertyInfo = Nothing
        Dim parentObj As Object = obj

        If InStr(propertyName, ".") > 0 Then
            Dim parts() As String = Split(propertyName, ".")
            For i As Integer = 0 To parts.Length - 1
                propInfo = parentObj.GetType().GetProperty(parts(i))
                If i = parts.Length - 1 Then
                    Exit For
                End If
                ' A null intermediate value makes the next lookup fail with a
                ' NullReferenceException, which this method does not catch.
                parentObj = propInfo.GetValue(parentObj, Nothing)
            Next

        Else
            propInfo = obj.GetType().GetProperty(propertyName)
        End If
        If propInfo Is Nothing Then
            Throw New ApplicationException($"Property {{ {propertyName} ] not recognised for control: {obj.GetType().Name}")
        End If
        If propInfo.CanRead Then
            Return propInfo.GetValue(parentObj, Nothing)
        End If
        Throw New ApplicationException($"Unable to read property {{ {propertyName} ] for control: {obj.GetType().Name}")
    End Function

End Class
