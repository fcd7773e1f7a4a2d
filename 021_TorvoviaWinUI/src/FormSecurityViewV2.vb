' Builds a tree of the controls and components inside another open form and shows, for the chosen
' security group, which of them carry a Disabled or Hidden security record. The tree is filled by
' reflection. NodeAdd asks the object walker for a metadata row that describes each object, reads
' its name and text properties, and then recurses through the row's child-control properties.
' NodeAdd also looks up the object's security id in a lazily created SecurityStore. Ticking a
' Disabled or Hidden cell creates or deletes security object and map records, refreshes the node,
' and can re-apply the group's security to the live form through a fresh walker set to a member of
' that group. Security sets can also be exported to XML and imported from it.
Imports System.Data.Common
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Translation
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

''' <summary>
''' Opened through OpenForm with the form to inspect; the group combo drives every rebuild of the
''' tree.
''' </summary>
Public Class FormSecurityViewV2

    ''' <summary>
    ''' Supplies metadata rows while the tree is built. SecurityApplyToFormUnderScrutiny replaces it
    ''' with a new walker that has AppUserId set, and every later tree build uses that replacement.
    ''' </summary>
    Private _objectWalker As ObjectWalker
    ''' <summary>
    ''' Plain editor registered with the tree in the constructor. CustomNodeCellEdit hands it to
    ''' Disabled and Hidden cells that should show no check box.
    ''' </summary>
    Private ReadOnly _emptyEditor As New RepositoryItem
    ''' <summary>
    ''' Keyed by each node's string form, so a second object with the same key fails to add and
    ''' NodeAdd leaves it and its subtree out of the tree. It is recreated on every tree load.
    ''' </summary>
    Private _objectSecurityNodes As New Collection
    Private _securityStore As SecurityStore
    Private _formIsLoading As Boolean
    ''' <summary>
    ''' Root of the reflection walk and the target when security is applied to a live form.
    ''' </summary>
    Private _formUnderScrutiny As Form

    ''' <summary>
    ''' These three values form the parent part of every security id lookup and of every new
    ''' security record.
    ''' </summary>
    Private _callingAssemblyName As String
    Private _parentName As String
    Private _parentTypeName As String

    ''' <summary>
    ''' Filled by NodeStateRefresh with every node that has a security id. A node is added again
    ''' each time it is refreshed, and GetObjectSecurityControlNames removes the duplicates by key.
    ''' </summary>
    Private _objectSecurityNodesWithOriginalStates As New List(Of ObjectSecurityNode)

    ''' <summary>
    ''' Re-entrancy flag for CellValueChanging, so cell values written while a toggle is being saved
    ''' do not start another save.
    ''' </summary>
    Private mTrVwMainUpdating As Boolean

    ''' <summary>
    ''' Image indexes for the tree icons. NodeStateRefresh gives Disabled priority over Hidden when
    ''' both are set.
    ''' </summary>
    Private Enum TreeListImageIndex
        Blank = 0
        Disabled = 1
        Hidden = 2
    End Enum

    '**********

    Public Sub New(sysArgs As ISystemArguments)
        ' The walker must be initialised and the empty editor registered before any tree load,
        ' because NodeAdd and CustomNodeCellEdit use both.
        MyBase.New()

        InitializeComponent()

        mSysArgs = sysArgs

        objObjectEvents = mSysArgs.ObjectEvents
        _objectWalker = New ObjectWalker
        _objectWalker.Init(sysArgs)
        ' A repository item has to belong to the tree's RepositoryItems before it can be assigned
        ' in CustomNodeCellEdit.
        TrVwMain.RepositoryItems.Add(_emptyEditor)
    End Sub

    ''' <summary>
    ''' Zero means no group is selected. CInt turns an empty editor value into 0, so a cleared combo
    ''' reads as no group.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property ObjectSecurityGroupId As Integer
        Get
            Return CInt(CmbObjectSecurityGroupId.EditValue)
        End Get
        Set(value As Integer)
            CmbObjectSecurityGroupId.EditValue = value
        End Set
    End Property

    Private Sub CmbObjectSecurityGroupIdLoad()
        ControlLoadsModule.CmbObjectSecurityGroupIdLoad(mSysArgs, CmbObjectSecurityGroupId, addItemIndex.None)
        ' Assigning a value that differs from the current one raises EditValueChanged, which
        ' rebuilds the tree.
        ObjectSecurityGroupId = 0
    End Sub

    ''' <summary>
    ''' Every group change rebuilds the whole tree. Applying to the form and collapsing to checked
    ''' nodes are offered only when a real group is chosen.
    ''' </summary>
    Private Sub CmbObjectSecurityGroupId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbObjectSecurityGroupId.EditValueChanged
        Try
            TrVwMainLoadObjects()
            Dim swApplyToForm = ObjectSecurityGroupId <> 0
            CheckEditApplyToForm.Visible = swApplyToForm
            BtnCollapseToDisabledOrHidden.Enabled = swApplyToForm
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Property ApplySecurityToFormEnabled As Boolean
        Get
            Return CheckEditApplyToForm.Checked
        End Get
        Set(value As Boolean)
            CheckEditApplyToForm.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Ticking applies the selected group's security to the inspected form. Unticking only returns
    ''' early inside SecurityApplyToFormUnderScrutiny and leaves states already applied on the form
    ''' as they are.
    ''' </summary>
    Private Sub CheckEditApplyToForm_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditApplyToForm.CheckedChanged
        Try
            SecurityApplyToFormUnderScrutiny(ApplySecurityToFormEnabled)
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    '**********

    Private ReadOnly Property SecurityStore As SecurityStore
        Get
            ' Created on first use and kept for the life of this window, so the cache updates made
            ' after each toggle stay visible to NodeStateRefresh.
            If _securityStore Is Nothing Then
                _securityStore = New SecurityStore(mSysArgs)
            End If
            Return _securityStore
        End Get
    End Property

    ''' <summary>
    ''' Entry point. It records the assembly, form type name and full type name used as lookup keys,
    ''' fills the group combo, and shows this window as owned by the inspected form.
    ''' </summary>
    Public Sub OpenForm(callingAssemblyName As String, ByRef myForm As Form)

        Try
            _formIsLoading = True
            objObjectEvents = mSysArgs.ObjectEvents

            _callingAssemblyName = callingAssemblyName
            _parentName = myForm.GetType.Name
            _parentTypeName = myForm.GetType.ToString
            _formUnderScrutiny = myForm

            Me.Text = $"Security View - {myForm.Text}"

            ' Loading the combo resets the group to 0. When that value differs from the current
            ' one, EditValueChanged performs the first tree build with the Disabled and Hidden
            ' columns hidden.
            ListControlsLoad()
            ObjectSecurityGroupId = 0

            _formIsLoading = False

            If myForm IsNot Nothing Then
                ' An owned form stays in front of its owner and is minimised and closed together
                ' with it.
                MyBase.Owner = myForm
            End If

            Me.Show()

        Catch ex As Exception

            ' If setup fails, the error is shown and this window is closed and disposed instead of
            ' being left half built.
            mSysArgs.ShowErr(Me, ex)
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    Private Sub ListControlsLoad()
        CmbObjectSecurityGroupIdLoad()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree for the current group. The Disabled and Hidden columns and the clear
    ''' button are available only when a group is selected. BeginUnboundLoad and EndUnboundLoad
    ''' batch the node additions, and EndUnboundLoad runs after the Try, so the tree is released
    ''' even when loading throws.
    ''' </summary>
    Private Sub TrVwMainLoadObjects()
        With TrVwMain
            Try
                .BeginUnboundLoad()
                If ObjectSecurityGroupId = 0 Then
                    TreeListColumnDisabled.Visible = False
                    TreeListColumnHidden.Visible = False
                    SimpleButtonClearForSelectedGroup.Enabled = False
                Else
                    TreeListColumnDisabled.Visible = True
                    TreeListColumnHidden.Visible = True
                    SimpleButtonClearForSelectedGroup.Enabled = True
                End If

                .Nodes.Clear()

                ' Both node collections are reset before any NodeAdd call. Duplicate detection and
                ' the list of original states then cover only this build.
                _objectSecurityNodesWithOriginalStates = New List(Of ObjectSecurityNode)
                _objectSecurityNodes = New Collection

                ' The store is reloaded before any node asks for ids or group records, so lookups
                ' see the current database contents.
                With SecurityStore
                    .LoadSecurityObjects()
                    .LoadSecurityObjectsForSecurityGroup(ObjectSecurityGroupId)
                End With

                ' Root node for the inspected form. NodeAdd recurses from it through every
                ' child-control property the metadata lists.
                Dim newNode As TreeListNode = NodeAdd(_formUnderScrutiny, Nothing)
                ' Adds the form's designer components container as a further subtree under the
                ' root.
                AddFieldInfoObjects(_formUnderScrutiny, newNode, String.Empty)

                .ExpandAll()
            Catch ex2 As Exception
            End Try
            .EndUnboundLoad()
        End With
    End Sub

    ''' <summary>
    ''' Reads the text property named in the metadata row. For a list or collection it takes the
    ''' first element, for Nothing it returns an empty string, and for anything else it uses CStr.
    ''' For an indexed property it reads index 0 and also writes that value back through myKeyName,
    ''' so a property whose item 0 is "Total" gives both text and key "Total".
    ''' </summary>
    Private Function GetNodeText(oRow As UITranslationDataSet.TranslateableControlRow, myObject As Object, ByRef myKeyName As String) As String
        Dim myProperty As PropertyInfoItem
        Dim myParameterCount As Integer
        Dim myReturnValue As Object

        Dim myText As String = String.Empty

        myProperty = TranslationUtil.GetPropertyInfo(myObject, oRow.TextProperty)

        If myProperty Is Nothing OrElse myProperty.PropertyInfo Is Nothing Then
            myText = String.Empty
        Else
            If myProperty.PropertyInfo.CanRead = False Then
                myText = String.Empty
            Else
                myParameterCount = myProperty.PropertyInfo.GetIndexParameters.Length
                If myParameterCount = 0 Then
                    myReturnValue = myProperty.GetValue()

                    ' An empty list or collection throws here. The Try in NodeAdd absorbs that,
                    ' and the node keeps whatever text and name were worked out before the call.
                    If TypeOf myReturnValue Is IList Then
                        myText = CType(myReturnValue, IList)(0).ToString
                    ElseIf TypeOf myReturnValue Is ICollection Then
                        myText = CType(myReturnValue, ICollection).Cast(Of Object).ElementAtOrDefault(0).ToString
                    ElseIf myReturnValue Is Nothing Then
                        myText = String.Empty
                    Else
                        myText = CStr(myReturnValue)
                    End If
                Else
                    myText = myProperty.PropertyInfo.GetValue(myObject, New Object() {0}).ToString
                    myKeyName = myText
                End If
            End If
        End If
        Return myText
    End Function

    ''' <summary>
    ''' Adds one tree node for an object and then its children. It returns Nothing when the walker
    ''' has no row for the object's type or when the node's key is already in _objectSecurityNodes.
    ''' myDefaultText becomes the child name that identifies the object in security records.
    ''' </summary>
    Private Function NodeAdd(myObject As Object, ByRef parentNode As TreeListNode, Optional myKeyName As String = "", Optional inheritingName As String = "") As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim myNewNode As TreeListNode
        Dim myObjectSecurityNode As ObjectSecurityNode
        Dim myDefaultText As String = ""
        Dim mySecurityId As Integer
        Dim myObjectClassType As String = ""
        Dim mySecurityGroupId As Integer
        Dim swDisabled As Boolean
        Dim swHidden As Boolean


        Dim oRow As UITranslationDataSet.TranslateableControlRow = Nothing
        Dim myText As String = String.Empty
        Dim mySwDisabled As Boolean
        Dim mySwHidden As Boolean

        mySwHidden = False
        mySwDisabled = False

        Try
            myObjectClassType = myObject.GetType.ToString

            ' Objects whose type has no metadata row are left out of the tree entirely, together
            ' with everything beneath them.
            oRow = _objectWalker.GetWalkableControlRow(myObject)
            If oRow Is Nothing Then
                Return Nothing
            End If

            myText = GetNodeText(oRow, myObject, myKeyName)

            ' When the row names no name property, the name is built from the parent node's child
            ' name and this object's text with its spaces removed, for example "GridView1" and
            ' "Order Date" give "GridView1_OrderDate". Without a text, the control type in angle
            ' brackets is used.
            If String.IsNullOrWhiteSpace(oRow.NameProperty) Then
                If TypeOf parentNode.Tag Is ObjectSecurityNode And myText.Length > 0 Then
                    Dim myParentSecurityNode = CType(parentNode.Tag, ObjectSecurityNode)
                    myDefaultText = $"{myParentSecurityNode.ChildName}_{myText.Replace(" ", "")}"
                    myParentSecurityNode = Nothing
                Else
                    myDefaultText = $"<{oRow.ControlType}>"
                End If
            Else
                myDefaultText = CStr(GetPropertyValue(myObject, oRow.NameProperty))
            End If

            ' The display text falls back to the child name when the row has no text property or
            ' the text comes back empty.
            If oRow.TextProperty.Length > 0 Then
                myText = GetNodeText(oRow, myObject, myKeyName)
                If myText.Length = 0 Then
                    myText = myDefaultText
                End If
            Else
                myText = myDefaultText
            End If

            ' Stores the raw value of the enabled-type property, so True here means the object was
            ' enabled. A failed read or conversion leaves False.
            If oRow.EnabledProperty.Length > 0 Then
                Try
                    mySwDisabled = CBool(GetPropertyValue(myObject, oRow.EnabledProperty))
                Catch
                    'Do Nothing
                End Try
            End If

            ' Likewise stores the raw value of the visible-type property, so True means it was
            ' visible.
            If oRow.VisibleProperty.Length > 0 Then
                Try
                    mySwHidden = CBool(GetPropertyValue(myObject, oRow.VisibleProperty))
                Catch
                    'Do Nothing
                End Try
            End If

        Catch
        End Try

        ' The lookup runs even when reading the object failed above. It then uses whatever name
        ' and key were worked out, which may be empty.
        Dim mySecurityStore = SecurityStore
        Dim myObjectClassExists As Boolean = (inheritingName.Length > 0)
        mySecurityId = mySecurityStore.GetObjectSecurityIdForAssemblyParentAndChild(_callingAssemblyName, _parentName, myDefaultText, myKeyName, inheritingName)
        myObjectSecurityNode = New ObjectSecurityNode
        With myObjectSecurityNode
            If myObject IsNot Nothing Then
                .ObjectSecurityId = mySecurityId
                .AssemblyName = _callingAssemblyName
                .ParentName = _parentName
                .ParentTypeName = _parentTypeName
                .ChildName = myDefaultText
                .ChildTypeName = myObjectClassType
                .KeyName = myKeyName
                .InheritingName = inheritingName
                .OriginalStateEnabled = mySwDisabled
                .OriginalStateVisible = mySwHidden
                .TranslateRow = oRow
            End If
        End With

        mySecurityGroupId = ObjectSecurityGroupId
        ' Group records are looked up only when both a group and a security id exist. The names
        ' "Disabled" and "Hidden" are the same property names that CellValueChangingUpdateFromNode
        ' writes into map records.
        If mySecurityGroupId <> 0 And mySecurityId <> 0 Then
            With mySecurityStore
                swDisabled = .SecurityGroupRecordExistsForPropertyName(mySecurityGroupId, mySecurityId, "Disabled")
                swHidden = .SecurityGroupRecordExistsForPropertyName(mySecurityGroupId, mySecurityId, "Hidden")
            End With
        End If

        If swDisabled Or swHidden Then
            myObjectSecurityNode.ObjectSecurityGroupId = mySecurityGroupId
        End If

        Try
            ' A duplicate key throws, and the node is dropped together with its subtree. This also
            ' stops endless recursion when the same object can be reached again through another
            ' child property.
            _objectSecurityNodes.Add(myObjectSecurityNode, myObjectSecurityNode.ToString)
        Catch
            Return Nothing
        End Try

        ' Column order is id, display text, class type, Disabled, Hidden. NodeStateRefresh and
        ' ExpandIfChecksExist rely on these positions 0 to 4.
        myNewNode = TrVwMain.AppendNode({mySecurityId, myText, myObjectClassType, swDisabled, swHidden}, parentNode)
        myNewNode.Tag = myObjectSecurityNode
        ' Validates the id, prefixes the security name, sets the icons and records the node in the
        ' original-state list.
        NodeStateRefresh(myNewNode)

        ' oRow can only be Nothing here if the walker call above threw, because a normal missing
        ' row has already returned.
        If oRow Is Nothing Then
            Return myNewNode
        End If

        If String.IsNullOrWhiteSpace(oRow.ChildControlsProperty) Then
            Return myNewNode
        End If

        ' Children of a user control carry this control's name as their inheriting name, so the
        ' same child inside different user controls gets its own security id. A nested user
        ' control replaces the name with its own.
        If oRow.IsUserControl Then
            inheritingName = myDefaultText
        End If

        ' A comma-separated list names several child properties, each walked in turn. For example
        ' "Controls,Columns" gives two NodeAddChildren calls under the same node.
        If oRow.ChildControlsProperty.Contains(",") Then
            Dim childProperties() = Split(oRow.ChildControlsProperty, ",")
            For Each childProperty In childProperties
                NodeAddChildren(myNewNode, myObject, childProperty, inheritingName)
            Next
            Return myNewNode
        End If

        If oRow.ChildControlsProperty = "Nodes" Then
            Console.WriteLine("")
        End If
        NodeAddChildren(myNewNode, myObject, oRow.ChildControlsProperty, inheritingName)
        Return myNewNode
    End Function

    ''' <summary>
    ''' Reads one child property and adds each element of a list or collection as a child node, or
    ''' adds a single object as one child. A missing, unreadable or Nothing property adds no
    ''' children. No key name is passed, so each child works out its own.
    ''' </summary>
    Private Sub NodeAddChildren(myNode As TreeListNode, myObject As Object, childControlsProperty As String, inheritingName As String)
        Dim myProperty As PropertyInfoItem
        Dim myValue As Object

        myProperty = TranslationUtil.GetPropertyInfo(myObject, childControlsProperty)

        If myProperty Is Nothing OrElse myProperty.PropertyInfo Is Nothing Then
            Return
        End If

        If myProperty.PropertyInfo.CanRead = False Then
            Return
        End If

        myValue = myProperty.GetValue()
        If myValue Is Nothing Then
            Exit Sub
        End If

        If TypeOf myValue Is IList Then
            For Each myChildObject In CType(myValue, IList)
                NodeAdd(myChildObject, myNode, inheritingName:=inheritingName)
            Next
        ElseIf TypeOf myValue Is ICollection Then
            For Each myChildObject As Object In CType(myValue, ICollection)
                NodeAdd(myChildObject, myNode, inheritingName:=inheritingName)
            Next
        Else
            NodeAdd(myValue, myNode, inheritingName:=inheritingName)
        End If
    End Sub

    ''' <summary>
    ''' Scans the object's instance fields, public and non-public, for the designer field named
    ''' "components". It adds the first non-null one as a child of parentNode and then stops.
    ''' </summary>
    Private Sub AddFieldInfoObjects(ByVal myObject As Object, ByRef parentNode As TreeListNode, inheritingName As String)
        Dim aryFields() As FieldInfo
        aryFields = myObject.GetType.GetFields(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        For i As Integer = 0 To UBound(aryFields)
            Dim myFI As FieldInfo = aryFields(i)
            If myFI.ReflectedType.IsClass Then
                Dim myFIName = myFI.Name
                Select Case myFIName
                    Case "components"
                        Dim myComponents As Object = myFI.GetValue(myObject)
                        If myComponents IsNot Nothing Then
                            Dim newNode As TreeListNode = NodeAdd(myComponents, parentNode)
                            Return
                        End If
                End Select
            End If
            myFI = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Reads a possibly dotted property path by reflection. For "Appearance.BackColor" the first
    ''' pass reads Appearance into currentObject, and the last pass finds BackColor on that object,
    ''' which is then read. An unknown final property throws ApplicationException. A missing or
    ''' Nothing intermediate step raises a null reference error instead, which the callers in
    ''' NodeAdd catch.
    ''' </summary>
    Private Function GetPropertyValue(obj As Object, propertyName As String) As Object
        Dim myPi As PropertyInfo = Nothing
        Dim rtnValue As Object
        Dim currentObject As Object

        currentObject = obj
        If InStr(propertyName, ".") > 0 Then
            Dim properties() As String
            properties = Split(propertyName, ".")
            Dim indexOfLastItem As Integer = properties.Length - 1
            For i As Integer = 0 To indexOfLastItem
                myPi = currentObject.GetType.GetProperty(properties(i))
                If i = indexOfLastItem Then
                    Exit For
                Else
                    currentObject = myPi.GetValue(currentObject, Nothing)
                End If
            Next
        Else
            myPi = obj.GetType.GetProperty(propertyName)
        End If

        If myPi Is Nothing Then
            Throw New ApplicationException($"Property {{{propertyName}] not recognised for control: {obj.GetType.Name}")
        End If

        If myPi.CanRead Then
            rtnValue = myPi.GetValue(currentObject, Nothing)
        Else
            Throw New ApplicationException($"Unable to read property {{{propertyName}] for control: {obj.GetType.Name}")
        End If
        Return rtnValue
    End Function

    ''' <summary>
    ''' Brings a node in line with the store. An id of 0 is looked up again from the node's keys,
    ''' because a record may have been created since the node was built. A non-zero id that no
    ''' longer exists in the store is reset to 0. The group flags, the starred name and the icon are
    ''' then set from the result.
    ''' </summary>
    Private Sub NodeStateRefresh(ByRef myNode As TreeListNode)
        Dim mySecurityId As Integer
        Dim mySecurityName As String
        Dim mySecurityGroupId As Integer
        Dim swDisabled As Boolean
        Dim swHidden As Boolean

        Try
            Dim newItemName As String
            With myNode
                ' Nodes without a tag get the blank icon and nothing else.
                If .Tag Is Nothing Then
                    .ImageIndex = TreeListImageIndex.Blank
                    .SelectImageIndex = .ImageIndex
                    Exit Sub
                End If

                mySecurityName = String.Empty
                Dim myObjectSecurityNode As ObjectSecurityNode
                myObjectSecurityNode = CType(myNode.Tag, ObjectSecurityNode)
                mySecurityId = myObjectSecurityNode.ObjectSecurityId

                If mySecurityId = 0 Then
                    mySecurityId = SecurityStore.GetObjectSecurityIdForAssemblyParentAndChild(myObjectSecurityNode.AssemblyName, myObjectSecurityNode.ParentName, myObjectSecurityNode.ChildName, myObjectSecurityNode.KeyName, myObjectSecurityNode.InheritingName)
                    If mySecurityId <> 0 Then
                        myObjectSecurityNode.ObjectSecurityId = mySecurityId
                        myNode.SetValue(0, mySecurityId)
                    End If
                Else
                    If SecurityStore.SecurityObjectRecordExists(mySecurityId) = False Then
                        mySecurityId = 0
                    End If
                End If

                ' Clears both the tag and column 0 so later toggles treat the object as having no
                ' security record.
                If mySecurityId = 0 Then
                    myObjectSecurityNode.ObjectSecurityId = 0
                    myNode.SetValue(0, 0)
                End If


                mySecurityGroupId = ObjectSecurityGroupId
                ' With no group selected, or no id, both flags stay False, so any ticks left from
                ' an earlier group are cleared.
                If mySecurityGroupId <> 0 And mySecurityId <> 0 Then
                    With SecurityStore
                        swDisabled = .SecurityGroupRecordExistsForPropertyName(mySecurityGroupId, mySecurityId, "Disabled")
                        swHidden = .SecurityGroupRecordExistsForPropertyName(mySecurityGroupId, mySecurityId, "Hidden")
                    End With

                    If swDisabled Or swHidden Then
                        CType(myNode.Tag, ObjectSecurityNode).ObjectSecurityGroupId = mySecurityGroupId
                    End If
                End If

                With myNode
                    If mySecurityId = 0 Then
                        ' Without an id the text loses any asterisk, so "*Save" reverts to "Save".
                        ' With an id the text becomes "*" plus the stored security object name.
                        newItemName = Replace(CStr(.GetValue(1)), "*", "")
                    Else
                        newItemName = "*" & SecurityStore.GetSecurityObjectName(mySecurityId)
                    End If
                    .SetValue(1, newItemName)
                    .SetValue("Disabled", swDisabled)
                    .SetValue("Hidden", swHidden)
                    ' Disabled is checked first, so a node with both records shows the Disabled
                    ' icon. Example: id 42 in group 7 with only a Disabled record shows "*" plus
                    ' its name, a ticked Disabled cell and icon 1.
                    If swDisabled Then
                        .ImageIndex = TreeListImageIndex.Disabled
                    Else
                        If swHidden Then
                            .ImageIndex = TreeListImageIndex.Hidden
                        Else
                            .ImageIndex = TreeListImageIndex.Blank
                        End If
                    End If
                End With

                With myNode
                    .SelectImageIndex = .ImageIndex
                    If mySecurityId > 0 Then
                        ' Only nodes with an id go into the list that is passed to the walker when
                        ' security is applied.
                        _objectSecurityNodesWithOriginalStates.Add(CType(myNode.Tag, ObjectSecurityNode))
                    End If
                End With

            End With
        Catch ex As Exception
            ' Do Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Runs while a check box is toggled, before the value is committed. e.Value holds the new
    ''' state, and the column is told apart by its control Name.
    ''' </summary>
    Private Sub TrVwMain_CellValueChanging(sender As Object, e As CellValueChangedEventArgs) Handles TrVwMain.CellValueChanging
        If mTrVwMainUpdating Then
            Exit Sub
        End If

        Dim propertyName As String
        Try
            ' Set before the update so the SetValue calls made during the save do not start this
            ' handler again.
            Me.mTrVwMainUpdating = True
            propertyName = e.Column.Name
            Select Case propertyName
                Case "TreeListColumnDisabled"
                    If e.Node.Tag Is Nothing Then
                        e.Node.SetValue(2, False)
                        Exit Sub
                    End If
                    CellValueChangingUpdateFromNode(e, "Disabled", "Hidden")

                Case "TreeListColumnHidden"
                    If e.Node.Tag Is Nothing Then
                        e.Value = False
                        Exit Sub
                    End If
                    CellValueChangingUpdateFromNode(e, "Hidden", "Disabled")
            End Select
            Me.mTrVwMainUpdating = False
        Catch ex As Exception
            Me.mTrVwMainUpdating = False
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves one toggle. An existing map record for this group, object and property is deleted,
    ''' whatever the new value. Otherwise, a tick creates the security object if the node has none,
    ''' removes the other property's record so Disabled and Hidden stay exclusive, and adds the new
    ''' map record. Example: ticking Hidden on id 42, group 7, with Disabled set deletes the
    ''' Disabled map and adds a Hidden map.
    ''' </summary>
    Private Sub CellValueChangingUpdateFromNode(e As CellValueChangedEventArgs, propertyName As String, otherPropertyName As String)
        Dim mySecurityGroupId As Integer
        Dim mySecurityId As Integer

        mySecurityGroupId = ObjectSecurityGroupId
        ' The id comes from column 0, which NodeStateRefresh and the creation branch below keep in
        ' step with the tag.
        mySecurityId = CInt(e.Node.GetValue(0))
        Dim myResult As IMethodResult

        Dim myObjectSecurityMap As New ObjectSecurityMap(mSysArgs)
        With myObjectSecurityMap
            myResult = .OpenRecordByObjectIdGroupIdAndPropertyName(mySecurityGroupId, mySecurityId, propertyName)
            If myResult.Result = IMethodResult.MethodResultStatus.Success Then
                myResult = .DeleteRecord(.ID)
                If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, myResult)
                    Exit Sub
                End If
                SecurityStore.RemoveObjectSecurityMapFromCache(mySecurityGroupId, mySecurityId, propertyName)
            Else
                If CBool(e.Value) Then
                    ' No security object exists yet, so one is created from the node's keys. The
                    ' other-property check is skipped because a newly created object has no map
                    ' records.
                    If mySecurityId = 0 Then
                        Dim myObjectSecurityNode As ObjectSecurityNode = CType(e.Node.Tag, ObjectSecurityNode)
                        Dim myObjectSecurity As New ObjectSecurity(mSysArgs)
                        With myObjectSecurity
                            .AddNew()
                            .AssemblyName = myObjectSecurityNode.AssemblyName

                            If myObjectSecurityNode.InheritingName.Length > 0 Then
                                ' Name is the parent form name, a dash and the node text, with the
                                ' inheriting name in brackets when present. For example
                                ' "FormOrders", "BtnSave" and "UcHeader" give "FormOrders-BtnSave
                                ' (UcHeader)".
                                .ObjectSecurityName = $"{_parentName}-{CStr(e.Node.GetValue(1))} ({myObjectSecurityNode.InheritingName})"
                            Else
                                .ObjectSecurityName = $"{_parentName}-{CStr(e.Node.GetValue(1))}"
                            End If

                            .ChildName = myObjectSecurityNode.ChildName
                            .ChildTypeName = myObjectSecurityNode.ChildTypeName
                            .ParentName = myObjectSecurityNode.ParentName
                            .ParentTypeName = myObjectSecurityNode.ParentTypeName
                            .KeyName = myObjectSecurityNode.KeyName
                            .InheritingName = myObjectSecurityNode.InheritingName

                            myResult = .SaveRecord()
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New ApplicationException("Unable to save new security record. " & myResult.ErrorMessage)
                            End If
                            ' The new id is written to the tag and to column 0, so the refresh and
                            ' later toggles use this record instead of creating another.
                            mySecurityId = CInt(.ID)
                            SecurityStore.AddSecurityItemToCache(myObjectSecurity)
                            myObjectSecurityNode.ObjectSecurityId = mySecurityId
                            e.Node.SetValue(0, mySecurityId)
                        End With
                    Else
                        myResult = .OpenRecordByObjectIdGroupIdAndPropertyName(mySecurityGroupId, mySecurityId, otherPropertyName)
                        If myResult.Result = IMethodResult.MethodResultStatus.Success Then
                            myResult = .DeleteRecord(.ID)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                mSysArgs.ShowErr(Me, myResult)
                                Exit Sub
                            End If
                            SecurityStore.RemoveObjectSecurityMapFromCache(mySecurityGroupId, mySecurityId, otherPropertyName)
                        End If
                    End If

                    ' The same map object is reused for the insert after the lookup above found no
                    ' record.
                    .AddNew()
                    .ObjectSecurityGroupId = mySecurityGroupId
                    .ObjectSecurityId = mySecurityId
                    .PropertyName = propertyName
                    myResult = .SaveRecord()

                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException("Unable to save new security map record. " & myResult.ErrorMessage)
                    End If
                    ' Updating the cache lets NodeStateRefresh see the new record without
                    ' reloading the store.
                    SecurityStore.AddObjectSecurityMapToCache(myObjectSecurityMap)
                End If
            End If
        End With

        ' The node is refreshed first so its icon and flags match the database, and then the live
        ' form is updated if applying is switched on.
        NodeStateRefresh(e.Node)
        SecurityApplyToFormUnderScrutiny(ApplySecurityToFormEnabled)
    End Sub

    ''' <summary>
    ''' Shows the focused node's full description, or clears the label for nodes without a security
    ''' node tag.
    ''' </summary>
    Private Sub TrVwMain_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles TrVwMain.FocusedNodeChanged
        Try
            Dim myNode As TreeListNode
            myNode = TrVwMain.FocusedNode
            If myNode Is Nothing OrElse myNode.Tag Is Nothing Then
                LabelControlTag.Text = ""
            Else
                If TypeOf myNode.Tag Is ObjectSecurityNode Then
                    LabelControlTag.Text = CType(myNode.Tag, ObjectSecurityNode).FullDescription
                Else
                    LabelControlTag.Text = ""
                End If
            End If
        Catch
            'Do Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the security object editor for the focused node. A node without an id opens a new
    ''' record filled from the node. The parent name is the form name plus the node text, for
    ''' example "FormOrders - BtnSave", or just the node text when it equals the form name, as on
    ''' the root.
    ''' </summary>
    Private Sub TrVwMain_DoubleClick(sender As Object, e As EventArgs) Handles TrVwMain.DoubleClick
        Try
            If TrVwMain.FocusedNode Is Nothing Then
                Exit Sub
            End If
            If TrVwMain.FocusedNode.Tag Is Nothing Then
                Exit Sub
            End If
            Dim myObjectSecurityNode As ObjectSecurityNode
            myObjectSecurityNode = CType(TrVwMain.FocusedNode.Tag, ObjectSecurityNode)
            Dim myObjectSecurityEdit = New ObjectSecurityEdit(mSysArgs)
            myObjectSecurityEdit.RequestingTreeListNode = TrVwMain.FocusedNode
            Dim myParentName As String
            If myObjectSecurityNode.ObjectSecurityId = 0 Then
                myObjectSecurityEdit.OpenForm(0, Me)
                myParentName = CStr(TrVwMain.FocusedNode.GetValue("NameColumn"))
                If myParentName <> _formUnderScrutiny.Name Then
                    myParentName = $"{_formUnderScrutiny.Name} - {myParentName}"
                End If
                myObjectSecurityEdit.AddNew(myObjectSecurityNode, myParentName)
            Else
                myObjectSecurityEdit.OpenForm(myObjectSecurityNode.ObjectSecurityId, Me)
            End If
            myObjectSecurityEdit.BringToFront()
            myObjectSecurityEdit = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the security object list with multi-select allowed.
    ''' </summary>
    Private Sub SimpleButtonObjectSecurityList_Click(sender As Object, e As EventArgs) Handles SimpleButtonObjectSecurityList.Click
        Try
            Dim myObjectSecurityList As New ObjectSecurityList(mSysArgs)
            myObjectSecurityList.AllowMultiSelect = True
            myObjectSecurityList.OpenForm()
            myObjectSecurityList = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the security map list with multi-select allowed.
    ''' </summary>
    Private Sub SimpleButtonObjectSecurityMap_Click(sender As Object, e As EventArgs) Handles SimpleButtonObjectSecurityMap.Click
        Try
            Dim myObjectSecurityMapList As New ObjectSecurityMapList(mSysArgs)
            myObjectSecurityMapList.AllowMultiSelect = True
            myObjectSecurityMapList.OpenForm()
            myObjectSecurityMapList = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the security group list.
    ''' </summary>
    Private Sub SimpleButtonObjectSecurityGroups_Click(sender As Object, e As EventArgs) Handles SimpleButtonObjectSecurityGroups.Click
        Try
            Dim myObjectSecurityGroupList As New ObjectSecurityGroupList(mSysArgs)
            myObjectSecurityGroupList.OpenForm()
            myObjectSecurityGroupList = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub SimpleButtonUserGroups_Click(sender As Object, e As EventArgs) Handles SimpleButtonUserGroups.Click
        Try
            ' The security tab is made visible only after the list form has been opened.
            Dim myAppUserGroupList As New AppUserGroupList(mSysArgs)
            myAppUserGroupList.OpenForm()
            myAppUserGroupList.MakeSecurityTabVisible()
            myAppUserGroupList = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Message id requested when the add-group editor is opened. Zero means no reply is awaited.
    ''' </summary>
    Private _addSecurityGroupMsgId As Long

    ''' <summary>
    ''' On the awaited reply, the id is cleared so repeats are ignored, the combo is reloaded to
    ''' include the new group, and the message payload is selected as the group id, which rebuilds
    ''' the tree.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        Try
            If MessageId = _addSecurityGroupMsgId Then
                _addSecurityGroupMsgId = 0
                CmbObjectSecurityGroupIdLoad()
                ObjectSecurityGroupId = CInt(Message)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub SecuritySetExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SecuritySetExportToolStripMenuItem.Click
        Try
            SecuritySetExportAsXml()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the complete security set returned by ObjectSecurity to a chosen file as indented
    ''' UTF-8 XML. FileMode.Create replaces an existing file, and the dialog asks before that
    ''' happens.
    ''' </summary>
    Private Sub SecuritySetExportAsXml()
        Dim myObjectSecurity As New ObjectSecurity(mSysArgs)
        Dim myDataSet As DataSet
        myDataSet = myObjectSecurity.SecuritySetGetAsDataSet

        Dim fileName As String = "SecuritySet.xml"
        Dim mySaveFileDialog As New SaveFileDialog
        Try
            With mySaveFileDialog
                .Filter = "XML Data (*.xml)|*.xml"
                .FileName = fileName
                .OverwritePrompt = True

                ' Cancelling the dialog writes nothing.
                If .ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If

                fileName = .FileName
            End With

            Dim myStream As New System.IO.FileStream(fileName, IO.FileMode.Create)

            Using myWriter As New XmlTextWriter(myStream, Encoding.UTF8)
                myWriter.Formatting = Formatting.Indented
                myDataSet.WriteXml(myWriter)
            End Using

            MsgBox("Security Set Export completed.", vbInformation, "")

        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SecuritySetImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SecuritySetImportToolStripMenuItem.Click
        Try
            SecuritySetImportFromXml()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a security set XML file and refuses it unless its version equals securitySetVersion.
    ''' It then adds missing objects, groups and maps, in that order, collecting errors instead of
    ''' stopping at the first.
    ''' </summary>
    Private Sub SecuritySetImportFromXml()
        Const securitySetVersion As Double = 2

        Dim myDataSet As New DataSet
        Dim myOpenFileDialog As New OpenFileDialog
        Try
            Dim fileName As String
            With myOpenFileDialog
                .Filter = "XML Data (*.xml)|*.xml"

                If .ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If

                fileName = .FileName
            End With

            myDataSet.ReadXml(fileName)

            If ObjectSecurity.SecuritySetVersionGet(myDataSet) <> securitySetVersion Then
                MsgBox("Security Set Version not supported.", vbInformation, "")
                Exit Sub
            End If

            Dim myErrMsgs As New Collection
            Dim myObjectSecurity As New ObjectSecurity(mSysArgs)

            ' Yes clears every security record before importing, No merges into the existing
            ' records, and Cancel stops without changes.
            Select Case MsgBox("Do you want to clear all security records?", MsgBoxStyle.YesNoCancel, "Security Set Import")
                Case MsgBoxResult.Cancel
                    Exit Sub

                Case MsgBoxResult.Yes
                    myObjectSecurity.SecurityRecordsClearAll()

            End Select

            Dim myObjectSecurity2 As New ObjectSecurity(mSysArgs)
            Dim myObjectSecurityGroup As New ObjectSecurityGroup(mSysArgs)
            Dim myObjectSecurityMap As New ObjectSecurityMap(mSysArgs)

            myObjectSecurity.SecurityObjectsAddIfMissing(myDataSet, myErrMsgs)
            myObjectSecurity.SecurityGroupsAddIfMissing(myDataSet, myErrMsgs)
            myObjectSecurity.SecurityMapsAddIfMissing(myObjectSecurityMap, myObjectSecurityGroup, myObjectSecurity2, myDataSet, myErrMsgs)

            ' The tree and combo are reloaded only when no errors were collected. Otherwise the
            ' collected messages are shown.
            If myErrMsgs.Count > 0 Then
                mSysArgs.ShowErr(Me, "The following errors were encountered during the Security Set Import: " & vbNewLine & StringCollectionToString(myErrMsgs))
            Else
                TrVwMainLoadObjects()
                MsgBox("Security Set Import completed.", vbInformation, "")
                ListControlsLoad()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the collection's items with a newline after each one, so {"a","b"} gives "a", newline,
    ''' "b", newline. Each item is read as a String.
    ''' </summary>
    Private Function StringCollectionToString(ByRef myCollection As Collection) As String
        Dim myStringBuilder As New StringBuilder
        Dim myString As String

        For Each myString In myCollection
            myStringBuilder.Append(myString)
            myStringBuilder.Append(vbNewLine)
        Next

        Return myStringBuilder.ToString
    End Function

    '****

    Private Sub SecurityApplyToFormUnderScrutiny(applySecurity As Boolean)
        ' Nothing happens when the tree is empty or applying is switched off.
        If TrVwMain.Nodes.Count = 0 Or applySecurity = False Then
            Exit Sub
        End If

        ' Security is applied as it would be for one member of the selected group, so a group
        ' without members cannot be previewed.
        Dim exampleAppUserId As Integer = GetExampleAppUserIdForSecurityGroupId(ObjectSecurityGroupId)
        If exampleAppUserId = 0 Then
            MsgBox("Unable to apply security to form - selected Security Group has no users belonging to it.", vbExclamation, String.Empty)
            Exit Sub
        End If

        ' A fresh walker set to the example user replaces the shared one. Its states are reset to
        ' those recorded for the listed nodes, and then the group's security is walked onto the
        ' live form.
        _objectWalker = New ObjectWalker
        _objectWalker.Init(mSysArgs)
        _objectWalker.AppUserId = exampleAppUserId
        _objectWalker.ObjectEnabledAndVisibleStatesReset(_formUnderScrutiny.GetType.ToString, _formUnderScrutiny, GetObjectSecurityControlNames)
        _objectWalker.Walk(_formUnderScrutiny.GetType.ToString, _formUnderScrutiny)

    End Sub

    ''' <summary>
    ''' Returns the nodes with security ids, keyed by their string form. Duplicate keys from
    ''' repeated refreshes throw in Add and are skipped, so each key appears once.
    ''' </summary>
    Private Function GetObjectSecurityControlNames() As Collection
        Dim myCollection As New Collection
        Dim myForm As Form = _formUnderScrutiny

        For Each myNode In _objectSecurityNodesWithOriginalStates
            Try
                myCollection.Add(myNode, myNode.ToString, Nothing, Nothing)
            Catch
                'Do Nothing
            End Try
        Next

        Return myCollection
    End Function

    ''' <summary>
    ''' Finds one user who belongs to any user group linked to the security group, through a
    ''' parameterised query. The query has no ORDER BY, so which member is returned is not fixed.
    ''' Any exception gives 0, which the caller treats as no users.
    ''' </summary>
    Private Function GetExampleAppUserIdForSecurityGroupId(objectSecurityGroupId As Integer) As Integer
        Dim myDb As Database = _
            CType(mSysArgs, SystemArguments).Db
        Dim cmd As DbCommand
        Dim myAppUserId As Integer

        Try
            cmd = myDb.GetSqlStringCommand("SELECT TOP (1) Core.AppUserToAppUserGroup.AppUserId " & _
                                            "FROM Core.AppUserGroupToObjectSecurityGroup INNER JOIN " & _
                                            "Core.AppUserToAppUserGroup ON Core.AppUserGroupToObjectSecurityGroup.AppUserGroupId = Core.AppUserToAppUserGroup.AppUserGroupId " & _
                                            "WHERE (Core.AppUserGroupToObjectSecurityGroup.ObjectSecurityGroupId = @ObjectSecurityGroupId)")
            myDb.AddInParameter(cmd, "ObjectSecurityGroupId", DbType.Int32, objectSecurityGroupId)

            myAppUserId = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, Nothing, cmd, 0)
        Catch
            Return 0
        End Try

        Return myAppUserId
    End Function

    ''' <summary>
    ''' A Disabled or Hidden check box is offered only when the metadata row has the matching
    ''' enabled or visible property and the node is identifiable. That means it is either inside a
    ''' user control with a key name, or has a name property and a non-empty child name. Every other
    ''' cell gets the empty editor and cannot be ticked.
    ''' </summary>
    Private Sub TrVwMain_CustomNodeCellEdit(sender As Object, e As GetCustomNodeCellEditEventArgs) Handles TrVwMain.CustomNodeCellEdit
        Try
            Select Case e.Column.Name
                Case "TreeListColumnDisabled"
                    If e.Node.Tag IsNot Nothing Then
                        Dim myObjectSecurityNode = CType(e.Node.Tag, ObjectSecurityNode)
                        If myObjectSecurityNode.TranslateRow.EnabledProperty.Length > 0 Then
                            If myObjectSecurityNode.InheritingName.Length > 0 And myObjectSecurityNode.KeyName.Length > 0 Then
                                e.RepositoryItem = RepositoryItemCheckEditDisabled
                                Exit Sub
                            End If
                            If myObjectSecurityNode.TranslateRow.NameProperty.Length > 0 And myObjectSecurityNode.ChildName.Length > 0 Then
                                e.RepositoryItem = RepositoryItemCheckEditDisabled
                                Exit Sub
                            End If
                        End If
                        myObjectSecurityNode = Nothing
                    End If
                    e.RepositoryItem = _emptyEditor
                    Exit Sub

                Case "TreeListColumnHidden"
                    If e.Node.Tag IsNot Nothing Then
                        Dim myObjectSecurityNode = CType(e.Node.Tag, ObjectSecurityNode)
                        If myObjectSecurityNode.TranslateRow.VisibleProperty.Length > 0 Then
                            If myObjectSecurityNode.InheritingName.Length > 0 And myObjectSecurityNode.KeyName.Length > 0 Then
                                e.RepositoryItem = RepositoryItemCheckEditHidden
                                Exit Sub
                            End If
                            If myObjectSecurityNode.TranslateRow.NameProperty.Length > 0 And myObjectSecurityNode.ChildName.Length > 0 Then
                                e.RepositoryItem = RepositoryItemCheckEditHidden
                                Exit Sub
                            End If
                        End If
                        myObjectSecurityNode = Nothing
                    End If
                    e.RepositoryItem = _emptyEditor
            End Select
        Catch ex As Exception
            'Do Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Greys nodes that are neither inside a user control nor named through a name property. A node
    ''' without a tag makes the property access throw, which also ends in grey.
    ''' </summary>
    Private Sub TrVwMain_NodeCellStyle(sender As Object, e As GetCustomNodeCellStyleEventArgs) Handles TrVwMain.NodeCellStyle
        Try
            Dim myObjectSecurityNode = CType(e.Node.Tag, ObjectSecurityNode)
            If myObjectSecurityNode.InheritingName.Length > 0 Then
                Exit Sub
            End If

            If myObjectSecurityNode.TranslateRow.NameProperty.Length > 0 Then
                Exit Sub
            End If
            e.Appearance.BackColor = Color.LightGray
            Exit Sub
        Catch ex As Exception
            e.Appearance.BackColor = Color.LightGray
        End Try
    End Sub

    Private Sub TrVwMain_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TrVwMain.ShowingEditor
    End Sub

    ''' <summary>
    ''' The message id is requested after the editor opens and handed to it. The reply handled in
    ''' objObjectEvents_evtSendMessage carries the new group's id.
    ''' </summary>
    Private Sub SimpleButtonAddGroup_Click(sender As Object, e As EventArgs) Handles SimpleButtonAddGroup.Click
        Try
            Dim myObjectSecurityGroupEdit As New ObjectSecurityGroupEdit(mSysArgs)
            myObjectSecurityGroupEdit.OpenForm(0)
            _addSecurityGroupMsgId = objObjectEvents.RequestMessageID
            myObjectSecurityGroupEdit.MessageID = CInt(_addSecurityGroupMsgId)
            myObjectSecurityGroupEdit = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub SimpleButtonClearForSelectedGroup_Click(sender As Object, e As EventArgs) Handles SimpleButtonClearForSelectedGroup.Click
        Try
            ClearForSelectedGroup()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every map record of the selected group, then rebuilds the tree from the store and
    ''' re-applies security when applying is switched on. A failed delete is reported and the tree
    ''' is left as it was.
    ''' </summary>
    Private Sub ClearForSelectedGroup()
        Dim mySecurityGroupId As Integer
        Dim myResult As IMethodResult

        mySecurityGroupId = ObjectSecurityGroupId
        If mySecurityGroupId = 0 Then
            Exit Sub
        End If

        With New ObjectSecurityMap(mSysArgs)
            myResult = .DeleteRecordsByObjectSecurityGroupId(mySecurityGroupId, False, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                mSysArgs.ShowErr(Me, myResult)
                Exit Sub
            End If
        End With

        TrVwMainLoadObjects()
        SecurityApplyToFormUnderScrutiny(ApplySecurityToFormEnabled)
    End Sub

    ''' <summary>
    ''' The button stays disabled and the wait cursor stays on during the rebuild. Finally restores
    ''' both even when loading fails.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Try
            btnRefresh.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            TrVwMainLoadObjects()

        Catch ex As Exception
            Me.Cursor = Cursors.WaitCursor
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)

        Finally
            btnRefresh.Enabled = True
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub BtnCollapseToDisabledOrHidden_Click(sender As Object, e As EventArgs) Handles BtnCollapseToDisabledOrHidden.Click
        Try
            CollapseToDisabledOrHidden()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collapses everything and then re-expands only the paths leading to ticked nodes. Nodes(0)
    ''' needs at least one node, otherwise the exception reaches the click handler's error display.
    ''' </summary>
    Private Sub CollapseToDisabledOrHidden()
        TrVwMain.CollapseAll()
        ExpandIfChecksExist(TrVwMain.Nodes(0))
    End Sub

    ''' <summary>
    ''' Works through the tree depth first. A node and all its ancestors are expanded when any
    ''' direct child has Disabled (column 3) or Hidden (column 4) ticked. For example, root, then
    ''' Panel, then a ticked Button expands Panel and root, so Button becomes visible.
    ''' </summary>
    Private Sub ExpandIfChecksExist(myNode As TreeListNode)
        Dim myTreeListNode As TreeListNode
        Dim swExpand As Boolean

        For Each myTreeListNode In myNode.Nodes
            With myTreeListNode
                If CBool(.GetValue(3)) Or CBool(.GetValue(4)) Then
                    swExpand = True
                End If
                If .HasChildren Then
                    ExpandIfChecksExist(myTreeListNode)
                End If
            End With
        Next

        If swExpand Then
            ExpandNodeAndParents(myNode)
        End If
    End Sub

    ''' <summary>
    ''' Expands the node and then each parent up to the root, so the node is reachable from the top
    ''' of the tree.
    ''' </summary>
    Private Sub ExpandNodeAndParents(myNode As TreeListNode)
        myNode.Expanded = True
        If myNode.ParentNode IsNot Nothing Then
            ExpandNodeAndParents(myNode.ParentNode)
        End If
    End Sub

End Class
