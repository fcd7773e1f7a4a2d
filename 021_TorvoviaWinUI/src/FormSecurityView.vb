Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository

Public Class FormSecurityView


    Private _SecurityStore As SecurityStore
    Private Const ASSEMBLY_NAME_MODULE_SECURITY As String = "ModuleObjectSecurity"

    Private mszCallingAssemblyName As String
    Private mszParentName As String
    Private mszParentTypeName As String

    Private mFormUnderScrutiny As Form

    Private mbFormIsLoading As Boolean

    Private Const IndentChar As Char = "+"c

    'Tree Control Node
    Private Enum TreeNodeColumnIndex
        ''' <summary>
        ''' These are absolute column indexes in the order the designer adds IDColumn, NameColumn,
        ''' Disabled and Hidden, independent of VisibleIndex. Reordering that AddRange breaks every
        ''' SetValue and GetValue that uses this enum.
        ''' </summary>
        ObjectSecurityId = 0
        Text = 1
        Disabled = 2
        Hidden = 3
    End Enum
    Private Enum TreeListImageIndex
        ''' <summary>
        ''' Matches the image order in ImageListTreeList: blank, disabled, hidden.
        ''' </summary>
        Blank = 0
        Disabled = 1
        Hidden = 2
    End Enum

    'Security Store
    Private ReadOnly Property SecurityStore As SecurityStore
        Get
            ' The store is created on first use and released on FormClosing. Any access after
            ' closing creates a new one.
            If _SecurityStore Is Nothing Then
                _SecurityStore = New SecurityStore(mSysArgs)
            End If
            Return _SecurityStore
        End Get
    End Property

    'Object Security Group Id
    <System.ComponentModel.Browsable(False)>
    Public Property ObjectSecurityGroupId As Integer
        Get
            ' Group 0 means no group. An EditValue of Nothing also converts to 0, so an empty
            ' combo reads the same as the None entry.
            Return CInt(CmbObjectSecurityGroupId.EditValue)
        End Get
        Set(value As Integer)
            CmbObjectSecurityGroupId.EditValue = value
        End Set
    End Property
    Private Sub CmbObjectSecurityGroupIdLoad()
        'Load security group combobox
        ControlLoadsModule.CmbObjectSecurityGroupIdLoad(mSysArgs, CmbObjectSecurityGroupId, Constants.addItemIndex.IncludeNone)
        ' The combo includes a None entry, and after every reload the selection starts on it.
        ObjectSecurityGroupId = 0
    End Sub

    Private Function ObjectHasEnabledProperty(ByVal MyObject As Object) As Boolean
        Dim pi As System.Reflection.PropertyInfo

        'Get enabled property info
        pi = MyObject.GetType.GetProperty("Enabled")

        'Enabled property info is not nothing if property exists
        ObjectHasEnabledProperty = Not pi Is Nothing

    End Function

    Private Function ObjectHasVisibleProperty(ByVal MyObject As Object) As Boolean
        Dim pi As System.Reflection.PropertyInfo

        'Get visible property info
        pi = MyObject.GetType.GetProperty("Visible")

        'Visible property info is not nothing if property exists
        ObjectHasVisibleProperty = Not pi Is Nothing

    End Function

    ''' <summary>
    ''' Reconciles the node's cached security id with the store, then reads the Disabled and Hidden
    ''' maps for the selected group. The result sets the text, check cells and icon. Any exception
    ''' is swallowed, so a failing node keeps whatever state it had before.
    ''' </summary>
    Private Sub NodeStateRefresh(ByRef MyNode As TreeListNode)

        Dim CurrentObjectSecurityId As Integer
        Dim bTreeListComboIsDisabled As Boolean
        Dim bTreeListComboIsHidden As Boolean
        Dim szText As String

        Try
            With MyNode
                ' Header nodes have no tag. They only get the blank icon and no store lookup.
                If .Tag Is Nothing Then
                    .ImageIndex = TreeListImageIndex.Blank
                    .SelectImageIndex = .ImageIndex
                    Return
                End If

                With CType(MyNode.Tag, ObjectSecurityNode)
                    CurrentObjectSecurityId = .ObjectSecurityId

                    'Check cached value to ensure object security exists
                    If CurrentObjectSecurityId = 0 Then
                        'Try to find in database
                        CurrentObjectSecurityId = SecurityStore.GetObjectSecurityIdForAssemblyParentAndChild(.AssemblyName, .ParentName, .ChildName, .KeyName, .InheritingName)
                        ' A cached id of 0 means no record was known. A record found by assembly,
                        ' parent, child, key and inheriting name is adopted into the tag and the
                        ' ID column.
                        If Not CurrentObjectSecurityId = 0 Then
                            'Found - Update cache and tree node value
                            .ObjectSecurityId = CurrentObjectSecurityId
                            MyNode.SetValue(CInt(TreeNodeColumnIndex.ObjectSecurityId), CurrentObjectSecurityId)
                        End If
                    Else
                        'Check object security exists
                        If Not SecurityStore.SecurityObjectRecordExists(CurrentObjectSecurityId) Then
                            'Not found - clear type cache and tree node value
                            CurrentObjectSecurityId = 0
                        End If
                    End If

                    ' Whether the record was never found or has disappeared, the tag and ID column
                    ' are both reset to 0. They never keep an id the store no longer has.
                    If CurrentObjectSecurityId = 0 Then
                        'Clear node type cache and tree node value
                        .ObjectSecurityId = 0
                        MyNode.SetValue(CInt(TreeNodeColumnIndex.ObjectSecurityId), 0)
                    End If

                End With

                'Get security for node if a security group is selected
                If ObjectSecurityGroupId <> 0 And CurrentObjectSecurityId <> 0 Then

                    With SecurityStore
                        'Get Security
                        bTreeListComboIsDisabled = .SecurityGroupRecordExistsForPropertyName(ObjectSecurityGroupId, CurrentObjectSecurityId, "Disabled")

                        bTreeListComboIsHidden = .SecurityGroupRecordExistsForPropertyName(ObjectSecurityGroupId, CurrentObjectSecurityId, "Hidden")

                        'Set type cache
                        If (bTreeListComboIsDisabled = True Or bTreeListComboIsHidden = True) Then
                            ' The group id is stored on the tag only when a flag is found. It is
                            ' not cleared here, and ApplySecurityByNode uses it to choose between
                            ' cell values and original state.
                            CType(MyNode.Tag, ObjectSecurityNode).ObjectSecurityGroupId = ObjectSecurityGroupId
                        End If
                    End With

                End If

                'Set tag and tree node values
                With MyNode
                    If CurrentObjectSecurityId = 0 Then
                        ' A leading "*" marks nodes that have a security record. Without a record,
                        ' every "*" is stripped from the current text.
                        szText = Replace(.GetValue(CInt(TreeNodeColumnIndex.Text)), "*", "")
                    Else
                        ' With a record, the node text becomes "*" plus the stored security object
                        ' name, replacing the control-derived text.
                        szText = "*" & SecurityStore.GetSecurityObjectName(CurrentObjectSecurityId)
                    End If
                    .SetValue(CInt(TreeNodeColumnIndex.Text), szText)
                    .SetValue(CInt(TreeNodeColumnIndex.Disabled), bTreeListComboIsDisabled)
                    .SetValue(CInt(TreeNodeColumnIndex.Hidden), bTreeListComboIsHidden)
                    ' If both flags are set, the Disabled icon wins.
                    If bTreeListComboIsDisabled = True Then
                        .ImageIndex = TreeListImageIndex.Disabled
                    ElseIf bTreeListComboIsHidden = True Then
                        .ImageIndex = TreeListImageIndex.Hidden
                    Else
                        .ImageIndex = TreeListImageIndex.Blank
                    End If
                End With

                With MyNode
                    .SelectImageIndex = .ImageIndex
                End With

            End With

        Catch ex As Exception
            'do nothing.

        End Try

    End Sub

    ''' <summary>
    ''' Adds the tree node of one object under parentNode (a top node when Nothing), tagged with
    ''' its ObjectSecurityNode: the security id found for assembly, form, name, key and inheriting
    ''' name, the text shown, and the Disabled/Hidden state stored for the selected group.
    ''' </summary>
    Private Function NodeAdd(ByVal myObject As Object, ByVal myText As String, ByVal myName As String, ByVal parentNode As TreeListNode, ByVal myKeyName As String, ByVal inheritingName As String) As TreeListNode
        Dim securityNode As New ObjectSecurityNode
        Dim swDisabled As Boolean
        Dim swHidden As Boolean
        With securityNode
            .AssemblyName = mszCallingAssemblyName
            .ParentName = mszParentName
            .ParentTypeName = mszParentTypeName
            .ChildName = myName
            .ChildTypeName = myObject.GetType.ToString
            .KeyName = myKeyName
            .InheritingName = inheritingName
            .ObjectSecurityId = SecurityStore.GetObjectSecurityIdForAssemblyParentAndChild(mszCallingAssemblyName, mszParentName, myName, myKeyName, inheritingName)
            If ObjectSecurityGroupId <> 0 AndAlso .ObjectSecurityId <> 0 Then
                swDisabled = SecurityStore.SecurityGroupRecordExistsForPropertyName(ObjectSecurityGroupId, .ObjectSecurityId, "Disabled")
                swHidden = SecurityStore.SecurityGroupRecordExistsForPropertyName(ObjectSecurityGroupId, .ObjectSecurityId, "Hidden")
                If swDisabled Or swHidden Then .ObjectSecurityGroupId = ObjectSecurityGroupId
            End If
        End With
        ' The value order follows TreeNodeColumnIndex.
        Dim newNode As TreeListNode = TrVwMain.AppendNode(New Object() {securityNode.ObjectSecurityId, myText, swDisabled, swHidden}, parentNode)
        newNode.Tag = securityNode
        NodeStateRefresh(newNode)
        Return newNode
    End Function
    ''' <summary>
    ''' Rebuilds the whole tree from the inspected form. Store objects are loaded before the group's
    ''' security so the group load can overwrite state. Nodes are then added in a fixed order: the
    ''' form node, its child controls, then the "Other Controls" branch.
    ''' </summary>
    Private Sub TrVwMainLoadObjects()

        Dim MyForm As Form = mFormUnderScrutiny
        Dim TrVwNode As TreeListNode
        'New nodes should be added to this parent node
        Dim tv As DevExpress.XtraTreeList.TreeList = TrVwMain

        ' EndUnboundLoad sits after the Try block, so the tree is always released even when
        ' loading throws part way.
        Try
            'Turn off updating of treeview
            tv.BeginUnboundLoad()

            'Make columns visible as required

            If ObjectSecurityGroupId = 0 Then
                ' With no group selected there is nothing to mark or clear, so the flag columns
                ' are hidden and the clear button is disabled.
                TreeListColumnDisabled.Visible = False
                TreeListColumnHidden.Visible = False
                SimpleButtonClearForSelectedGroup.Enabled = False
            Else
                TreeListColumnDisabled.Visible = True
                TreeListColumnHidden.Visible = True
                SimpleButtonClearForSelectedGroup.Enabled = True
            End If
            'Clear all nodes
            tv.Nodes.Clear()

            'Reload

            With SecurityStore
                'First assume all security objects are not current
                .LoadSecurityObjects()
                'Load securty for group overwriting state if it already exists
                .LoadSecurityObjectsForSecurityGroup(ObjectSecurityGroupId)
            End With

            '*** Form Node
            'Create new node for form
            TrVwNode = NodeAdd(MyForm, MyForm.Name, MyForm.Name, Nothing, "", "")


            '*** Child Controls - Menus, Dataviews, LayoutControlItems (Dev Express 7), 
            '***                  XTraTabControls, NavBarControls (Dev Express 7), TreeViews.
            ChildControlsAdd(MyForm, TrVwNode)

            '*** Other Controls
            ControlsNotInCollectionAdd(MyForm, TrVwNode, "")


            'Expand all nodes
            tv.ExpandAll()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

        End Try

        'Turn updating of treeview back on
        tv.EndUnboundLoad()

    End Sub

    Public Sub OpenForm(ByVal szCallingAssemblyName As String, ByRef MyForm As Form)

        Try

            mbFormIsLoading = True

            'Set variables
            objObjectEvents = mSysArgs.ObjectEvents
            mszCallingAssemblyName = szCallingAssemblyName
            mszParentName = MyForm.GetType.Name
            mszParentTypeName = MyForm.GetType.ToString()
            ' These fields must be set before ListControlsLoad. Loading the combo sets the group
            ' id, which raises EditValueChanged and rebuilds the tree from mFormUnderScrutiny.
            mFormUnderScrutiny = MyForm

            Me.Text = "Security View - " + MyForm.Text
            'Populate list controls
            ListControlsLoad()

            'Select first security group
            ObjectSecurityGroupId = 0

            mbFormIsLoading = False

            If Not MyForm Is Nothing Then

                ' Making the inspected form the owner keeps this window above it and ties its
                ' lifetime to that form.
                Me.Owner = MyForm

            End If

            Me.Show()

        Catch ex As Exception
            ' On any failure during opening, the error is shown and the window is closed and
            ' disposed, so no half-initialised view stays open.
            mSysArgs.ShowErr(Me, ex)
            Me.Close()
            Me.Dispose()
        End Try

    End Sub

    Private Sub ListControlsLoad()
        CmbObjectSecurityGroupIdLoad()
    End Sub

    Private Sub AddRibbonBarItems(items As DevExpress.XtraBars.Ribbon.RibbonBarItems, ByRef parentNode As TreeListNode)
        For Each barItem As DevExpress.XtraBars.BarItem In items

            ' The caption length is used as a Boolean, so items with an empty caption are skipped.
            If barItem.Caption.Length Then
                NodeAdd(barItem, barItem.Caption, barItem.Name, parentNode, "", "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursively adds a node for every named child control. Types listed in the Select get custom
    ''' child handling. Those that hit Continue For skip the generic recursion below, so their
    ''' children appear only as added by the custom routine.
    ''' </summary>
    Private Sub ChildControlsAdd(ByRef parentControl As Control, ByRef parentNode As TreeListNode)
        'Loop thru all controls and their properties and add to object
        'security tree view. Add any controls which have an Enabled property.
        Dim MyNode As TreeListNode
        Dim ctrlX As Control


        Try
            'Loop thru controls on form
            For Each ctrlX In parentControl.Controls
                With ctrlX
                    ' Every Control has an Enabled property, so this test passes for all controls.
                    ' The name check below is what filters.
                    If ObjectHasEnabledProperty(ctrlX) Or ObjectHasVisibleProperty(ctrlX) Then
                        'Assign specific child objects with subcontrols on a panel
                        'to the panel rather than the 
                        If .Name = "" Then
                            Continue For
                        End If

                        'Add new child control node
                        MyNode = NodeAdd(ctrlX, .Name, .Name, parentNode, "", "")

                        'Add children of this node for specific child objects 
                        Select Case .GetType.Name
                            ' These controls still get their own node, added above, but none of
                            ' their children are listed.
                            Case "VTLScrollBar", "HTLScrollBar", "FakeFocusContainer", "DockPanel"
                                Continue For

                            Case "RibbonControl"
                                'Add ribbeon and submenu items
                                AddRibbonBarItems(CType(ctrlX, DevExpress.XtraBars.Ribbon.RibbonControl).Items, MyNode)

                            ' With security system HideNone, a grid gets a node but neither
                            ' columns nor child controls. Otherwise its columns are added and the
                            ' generic recursion still runs.
                            Case "GridControl"
                                'Add clumns
                                If _SecuritySystemId = Constants.SecuritySystemIndex.HideNone Then Continue For
                                AddGridControlColumns(CType(ctrlX, DevExpress.XtraGrid.GridControl), MyNode)

                            Case "LayoutControl"
                                'Add layout control groups and layout items
                                DevExpressLayoutGroupsAdd(ctrlX, MyNode)
                                Continue For

                            Case "NavBarControl"
                                'Add Navigation Control Bar (nav control) groups and items
                                NavBarControlGroupsAdd(ctrlX, MyNode)
                                Continue For

                            Case "XtraTabControl"
                                'Add Xtra tab pages
                                XtraTabControlPagesAdd(ctrlX, MyNode)
                                Continue For

                            Case "TreeView"
                                'Add Tree View Objects
                                TreeViewObjectsAdd(ctrlX, MyNode)

                            Case "TreeList"
                                'Add Tree List Objects
                                DevExpressTreeViewObjectsAdd(ctrlX, MyNode)

                            Case "SplitContainerControl"
                                'Add Split Container Panels
                                SplitContainerObjectsAdd(ctrlX, MyNode)
                                Continue For

                        End Select

                        'Check for child controls within this control.
                        'This is done for all controls except those which need
                        'custom add.
                        ChildControlsAdd(ctrlX, MyNode)

                        ' Controls derived directly from BaseListControl also contribute the bar
                        ' managers, popup menus and menu items declared on their base type. The
                        ' control name is passed as the inheriting name.
                        Select Case ctrlX.GetType.BaseType.ToString
                            Case "Torvovia.WinUI.BaseListControl"
                                AddBaseControlsFromObject(ctrlX.Name, ctrlX, MyNode)
                        End Select


                    End If

                End With

            Next ctrlX

            ' User controls also get their non-collection fields listed under their own node.
            If TypeOf parentControl Is DevExpress.XtraEditors.XtraUserControl Then
                'Add any controls declared in the code.
                ' Note, form controls are not added as these do not have an Enabled property and
                ' are not stored in the collection object.
                ControlsNotInCollectionAdd(parentControl, parentNode, "")
            End If

        Catch ex As Exception
            'do nothing
        End Try

    End Sub
    ''' <summary>
    ''' Each panel node uses the split container's name as child name and the zero-based panel index
    ''' as key. For example, the second panel gets the text "Panel2" and the key "1".
    ''' </summary>
    Private Sub SplitContainerObjectsAdd(ByVal Ctrl As DevExpress.XtraEditors.SplitContainerControl, ByRef parentNode As TreeListNode)

        Dim MyNode As TreeListNode
        Dim p As Integer = 1
        Dim szPanelText As String

        With Ctrl
            For Each sgp As DevExpress.XtraEditors.SplitGroupPanel In .Controls
                szPanelText = "Panel" & p

                'Add node
                MyNode = NodeAdd(Ctrl, szPanelText, .Name, parentNode, (p - 1).ToString, "")

                'Add controls for this panel to parent panel node
                ChildControlsAdd(sgp, MyNode)

                p += 1
            Next
        End With

    End Sub

    ''' <summary>
    ''' Only items whose type name is exactly LayoutControlGroup get nodes. Each uses the layout
    ''' control's name as child name and the group name as key.
    ''' </summary>
    Private Sub DevExpressLayoutGroupsAdd(ByVal Ctrl As DevExpress.XtraLayout.LayoutControl, ByRef parentNode As TreeListNode)

        'Adds any groups to the treeview.
        'Note, groups may contain sub-groups as well as child items.
        Dim MyNode As TreeListNode

        With Ctrl
            For Each objItem As System.Object In .Items
                Select Case objItem.GetType.Name
                    Case "LayoutControlGroup"
                        With CType(objItem, DevExpress.XtraLayout.LayoutControlGroup)
                            'Add node for control group
                            MyNode = NodeAdd(objItem, .Name, Ctrl.Name, parentNode, .Name, "")

                            'Add children for current node
                            DevExpressLayoutItemsAdd(CType(objItem, DevExpress.XtraLayout.LayoutControlGroup), MyNode, Ctrl)
                        End With
                End Select
            Next objItem
        End With

    End Sub


    ''' <summary>
    ''' Only a GridView main view is listed. Any other view type adds nothing. Columns use the view
    ''' name as child name and the column name as key.
    ''' </summary>
    Private Sub AddGridControlColumns(ByVal grdCtl As DevExpress.XtraGrid.GridControl, ByRef parentNode As TreeListNode)

        Dim objGridView As DevExpress.XtraGrid.Views.Grid.GridView

        If TypeOf grdCtl.MainView Is DevExpress.XtraGrid.Views.Grid.GridView Then
            objGridView = CType(grdCtl.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
            With objGridView
                For Each MyColumn As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                    'Add grid column name
                    NodeAdd(MyColumn, MyColumn.Name, objGridView.Name, parentNode, MyColumn.Name, "")
                Next
            End With
        End If

    End Sub

    Private Sub XtraTabControlPagesAdd(ByRef tabControl As DevExpress.XtraTab.XtraTabControl, ByRef parentNode As TreeListNode)

        Dim MyNode As TreeListNode

        'Loop thru Dev Express pages adding each page node
        For Each objXtraTabPage As DevExpress.XtraTab.XtraTabPage In tabControl.TabPages

            MyNode = NodeAdd(objXtraTabPage, objXtraTabPage.Text, objXtraTabPage.Name, parentNode, "", "")

            'Add child objects
            ChildControlsAdd(CType(objXtraTabPage, Control), MyNode)

        Next objXtraTabPage

    End Sub

    Private Sub NavBarControlGroupsAdd(ByVal Ctrl As DevExpress.XtraNavBar.NavBarControl, ByRef parentNode As TreeListNode)

        'Adds any navbar groups to the treeview.
        'Note, groups may contain item links and/or objects.
        Dim MyNode As TreeListNode

        With Ctrl
            For Each objNavBarGroup As DevExpress.XtraNavBar.NavBarGroup In .Groups
                'Add node for control group
                MyNode = NodeAdd(objNavBarGroup, objNavBarGroup.Caption, Ctrl.Name, parentNode, objNavBarGroup.Name, "")

                ' Control-container groups list the controls they host. All other group styles
                ' list their item links, keyed by item name.
                Select Case objNavBarGroup.GroupStyle
                    Case DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
                        ChildControlsAdd(objNavBarGroup.ControlContainer, MyNode)

                    Case Else
                        NavBarControlItemsAdd(objNavBarGroup, MyNode)

                End Select


            Next objNavBarGroup
        End With
    End Sub

    Private Sub NavBarControlItemsAdd(ByVal Ctrl As DevExpress.XtraNavBar.NavBarGroup, ByRef parentNode As TreeListNode)

        'Get children of code with controls
        With Ctrl

            For Each objItemLink As DevExpress.XtraNavBar.NavBarItemLink In .ItemLinks
                NodeAdd(objItemLink, objItemLink.Caption, Ctrl.NavBar.Name, parentNode, objItemLink.ItemName, "")
            Next objItemLink
        End With

    End Sub

    Private Sub DevExpressLayoutItemsAdd(ByVal Ctrl As DevExpress.XtraLayout.LayoutControlGroup, ByRef parentNode As TreeListNode, LayoutCtrl As DevExpress.XtraLayout.LayoutControl)

        'Adds any items within a group to the treeview. Note, options are to
        '* add group items and actual controls;
        '* add group items only.
        'But, not the actual controls and not the group items.
        '
        'Also, groups may contain sub-groups as well as child items.
        Dim sText As String

        'Add children for current node
        With Ctrl
            ' Only items whose type name is exactly LayoutControlItem are added, and nested groups
            ' are not descended into. The text shows item and hosted control, for example
            ' "ItemName - TextEditName".
            For Each objItem As System.Object In .Items
                Select Case objItem.GetType.Name
                    Case "LayoutControlItem"
                        With CType(objItem, DevExpress.XtraLayout.LayoutControlItem)
                            'Don't add group names
                            sText = .Name
                            If Not .Control Is Nothing Then
                                sText = sText & " - " & .Control.Name
                            End If
                            NodeAdd(objItem, sText, LayoutCtrl.Name, parentNode, .Name, "")
                        End With

                End Select

            Next objItem
        End With

    End Sub

    ''' <summary>
    ''' Adds two header nodes, "Bars" and "Items", under the manager node. Bars are keyed by bar
    ''' name. Items are listed only when they have at least one link and are not static items.
    ''' </summary>
    Private Sub BarManagerObjectsAdd(ByVal Ctrl As DevExpress.XtraBars.BarManager, ByVal controlName As String, ByRef parentNode As TreeListNode, ByVal inheritingName As String)

        'Note, items referred to within the manager as "Items" are referred to as Bars
        'within Manager Maintance utility.

        Dim MyParent As TreeListNode
        Dim MyNode As TreeListNode

        'Add bar parent
        MyParent = NodeAdd(Nothing, "Bars", "", parentNode, "", "")

        'Add Bars
        With Ctrl
            For Each objBar As DevExpress.XtraBars.Bar In .Bars
                NodeAdd(objBar, objBar.Text, controlName, MyParent, objBar.BarName, inheritingName)
            Next objBar
        End With

        'Add items parent
        MyNode = NodeAdd(Nothing, "Items", "", parentNode, "", "")

        'Add Items
        With Ctrl
            For Each objItem As DevExpress.XtraBars.BarItem In .Items
                If objItem.Links.Count > 0 Then
                    If Not (objItem.GetType.ToString = "DevExpress.XtraBars.BarStaticItem") Then
                        'Link >=0 and type is not static - add item
                        NodeAdd(objItem, objItem.Caption, controlName, MyNode, objItem.Name, inheritingName)
                    End If
                End If

            Next
        End With

    End Sub

    Private Sub BarManagerBarItemsAdd(ByVal Ctrl As DevExpress.XtraBars.Bar, ByVal controlName As String, ByRef parentNode As TreeListNode, ByVal inheritingName As String)

        With Ctrl

            For Each objItemLink As DevExpress.XtraBars.BarItemLink In .ItemLinks
                NodeAdd(objItemLink, objItemLink.Caption, controlName, parentNode, objItemLink.Item.Name, inheritingName)
            Next objItemLink
        End With

    End Sub

    ''' <summary>
    ''' Each dock panel is keyed by its own name, with the manager field name as child name.
    ''' </summary>
    Private Sub DockManagerPanelsAdd(ByVal Ctrl As DevExpress.XtraBars.Docking.DockManager, ByVal controlName As String, ByRef parentNode As TreeListNode)

        'Get children of code with controls
        With Ctrl

            For Each objPanel As DevExpress.XtraBars.Docking.DockPanel In .Panels
                NodeAdd(objPanel, objPanel.Text, controlName, parentNode, objPanel.Name, "")
            Next objPanel
        End With

    End Sub


    Private Sub ContextMenuObjectsAdd(ByRef MyContextMenu As ContextMenu, ByRef parentNode As TreeListNode)

        Dim MyNode As TreeListNode

        If MyContextMenu Is Nothing Then Exit Sub

        With MyContextMenu
            For Each MyMenu As MenuItem In .MenuItems
                With MyMenu
                    MyNode = NodeAdd(MyMenu, .Text, .Site.Name, parentNode, "", "")
                End With
                MenuItemObjectsAdd(MyMenu, MyNode)
            Next MyMenu
        End With

    End Sub


    Private Sub MainMenuObjectsAdd(ByRef MyMainMenu As MainMenu, ByRef parentNode As TreeListNode)

        Dim MyNode As TreeListNode

        If MyMainMenu Is Nothing Then Exit Sub

        With MyMainMenu
            For Each MyMenu As MenuItem In .MenuItems
                With MyMenu
                    MyNode = NodeAdd(MyMenu, .Text, .Site.Name, parentNode, "", "")
                End With
                MenuItemObjectsAdd(MyMenu, MyNode)
            Next MyMenu
        End With

    End Sub

    ''' <summary>
    ''' Goes one level down only. Sub-items of these items are not listed.
    ''' </summary>
    Private Sub MenuItemObjectsAdd(ByRef MyParentMenu As MenuItem, ByRef parentNode As TreeListNode)

        If MyParentMenu Is Nothing Then Exit Sub

        With MyParentMenu
            For Each MyMenu As MenuItem In .MenuItems
                With MyMenu
                    NodeAdd(MyMenu, .Text, .Site.Name, parentNode, "", "")
                End With
            Next MyMenu
        End With

    End Sub
    Private Sub TreeViewObjectsAdd(ByRef MyTreeView As TreeView, ByRef parentNode As TreeListNode)
        TreeViewNodesAdd(MyTreeView, MyTreeView.Nodes, parentNode)
    End Sub
    ''' <summary>
    ''' Each tree node is keyed by its Tag. An exception on one node skips that node and its subtree
    ''' while its siblings are still added.
    ''' </summary>
    Private Sub TreeViewNodesAdd(ByRef MyTreeView As TreeView, ByRef MyTVNodes As TreeNodeCollection, ByRef parentNode As TreeListNode)

        Dim MyNode As TreeListNode

        For Each MyTreeNode As TreeNode In MyTVNodes
            With MyTreeNode
                Try
                    MyNode = NodeAdd(MyTreeView, .Text, MyTreeView.Name, parentNode, .Tag, "")
                    TreeViewNodesAdd(MyTreeView, MyTreeNode.Nodes, MyNode)
                Catch
                End Try
            End With
        Next

    End Sub
    Private Sub DevExpressTreeViewObjectsAdd(ByRef MyTreeView As DevExpress.XtraTreeList.TreeList, ByRef parentNode As TreeListNode)
        DevExpressTreeNodesAdd(MyTreeView, MyTreeView.Nodes, parentNode)
    End Sub
    ''' <summary>
    ''' Mirrors the source TreeList. When a key field is defined, the key comes from that column and
    ''' the text from column 0. Guid keys are turned into their string form first.
    ''' </summary>
    Private Sub DevExpressTreeNodesAdd(ByRef MyTreeView As DevExpress.XtraTreeList.TreeList, ByRef MyTVNodes As DevExpress.XtraTreeList.Nodes.TreeListNodes, ByRef parentNode As TreeListNode)

        Dim MyNode As TreeListNode
        'find out if key field has been defined.
        Dim bKeyFieldNameDefined As Boolean = (MyTreeView.KeyFieldName.Length > 0)

        Dim sKeyFieldName As String
        Dim pszText As String

        'Set default key field name to empty string in case it is not set
        sKeyFieldName = String.Empty

        If bKeyFieldNameDefined Then sKeyFieldName = MyTreeView.Columns(MyTreeView.KeyFieldName).ColumnType.Name


        Dim Tag As String
        For Each treeNode As TreeListNode In MyTVNodes
            With treeNode
                Try
                    If bKeyFieldNameDefined Then
                        If sKeyFieldName = "Guid" Then
                            Tag = CType(treeNode.GetValue(MyTreeView.KeyFieldName), Guid).ToString
                        Else
                            Tag = CType(treeNode.GetValue(MyTreeView.KeyFieldName), String)
                        End If
                        MyNode = NodeAdd(MyTreeView, CType(treeNode.GetValue(0), String), MyTreeView.Name, parentNode, Tag, "")
                    Else
                        ' Without a key field, the display text of column 0 is both text and key.
                        ' Two nodes with the same text therefore share a key.
                        pszText = .GetDisplayText(0)
                        MyNode = NodeAdd(MyTreeView, pszText, MyTreeView.Name, parentNode, pszText, "")
                    End If
                    DevExpressTreeNodesAdd(MyTreeView, treeNode.Nodes, MyNode)
                Catch ex As Exception
                End Try
            End With
        Next treeNode
    End Sub

    ''' <summary>
    ''' Wraps the text in double quotes: abc becomes "abc".
    ''' </summary>
    Private Function DblQuoteIt(ByVal szText As String) As String
        DblQuoteIt = """" & szText & """"
    End Function

    ''' <summary>
    ''' Drops the first character. For example, "_BarManager1" becomes "BarManager1".
    ''' </summary>
    Private Function RemoveFirstChar(ByVal szText As String) As String
        RemoveFirstChar = Mid(szText, 2)
    End Function

    ''' <summary>
    ''' Scans the instance fields of the object's runtime type for bar managers, dock managers and
    ''' menu items that are not in the Controls collection. The "Other Controls" header is always
    ''' added, even when no menu item is found.
    ''' </summary>
    Private Sub ControlsNotInCollectionAdd(ByRef MyForm As Object, ByRef parentNode As TreeListNode, ByVal inheritingName As String)


        Dim afX() As System.Reflection.FieldInfo
        Dim fix As System.Reflection.FieldInfo
        Dim MyBarManager As DevExpress.XtraBars.BarManager
        Dim MyDockManager As DevExpress.XtraBars.Docking.DockManager
        Dim MyMenuItem As MenuItem
        Dim pszText As String
        Dim MyNode As TreeListNode
        Dim MyOtherNode As TreeListNode = NodeAdd(Nothing, "Other Controls", "", parentNode, "", "")


        'Add other sigificant class objects AND object which type is not defined at design time, e.g. MenuItem(variable).
        'Get all fields (there may be children from the parent Form class)
        'which are assigned within the Form Class files (Form.vb or Form.Designer.vb).
        afX = MyForm.GetType.GetFields(System.Reflection.BindingFlags.Instance _
                Or System.Reflection.BindingFlags.Public _
                Or System.Reflection.BindingFlags.NonPublic)

        For j As Integer = 0 To UBound(afX)
            fix = afX(j)
            If fix.ReflectedType.IsClass Then
                ' Types are matched by exact full name, so fields of a derived type are not picked
                ' up.
                Select Case fix.FieldType.FullName
                    Case "DevExpress.XtraBars.BarManager"
                        'Add bar manager
                        MyBarManager = CType(afX(j).GetValue(MyForm), DevExpress.XtraBars.BarManager)

                        'Add  node
                        pszText = RemoveFirstChar(fix.Name)
                        MyNode = NodeAdd(MyBarManager, pszText, pszText, parentNode, "", inheritingName)

                        'Add bar manager contents
                        BarManagerObjectsAdd(MyBarManager, pszText, MyNode, inheritingName)

                    Case "DevExpress.XtraBars.Docking.DockManager"
                        'Add dock manager
                        MyDockManager = CType(afX(j).GetValue(MyForm), DevExpress.XtraBars.Docking.DockManager)

                        'Add  node
                        pszText = RemoveFirstChar(fix.Name)
                        MyNode = NodeAdd(MyDockManager, pszText, pszText, parentNode, "", inheritingName)

                        'Add dock manager panels
                        DockManagerPanelsAdd(MyDockManager, pszText, MyNode)

                    Case "System.Windows.Forms.MenuItem"
                        'Add menu item
                        MyMenuItem = CType(afX(j).GetValue(MyForm), Windows.Forms.MenuItem)

                        'Add  node
                        pszText = RemoveFirstChar(fix.Name)
                        If Not MyMenuItem Is Nothing Then
                            With MyMenuItem
                                MyNode = NodeAdd(MyMenuItem, .Text, pszText, MyOtherNode, "", inheritingName)
                            End With
                        End If
                End Select
            End If
        Next j

        ' For forms based directly on BaseListForm or BaseEditForm, the fields declared on that
        ' base type are listed under a separate header named after it. For example, the header
        ' reads "BaseEditForm Controls".
        Select Case MyForm.GetType.BaseType.Name
            Case "BaseListForm", "BaseEditForm"
                MyOtherNode = NodeAdd(Nothing, MyForm.GetType.BaseType.Name & " Controls", "", parentNode, "", "")
                AddBaseControlsFromObject("", MyForm, MyOtherNode)

        End Select

    End Sub

    ''' <summary>
    ''' Reads fields from the base type of the object, not from its own type. The inheriting name is
    ''' stored on every node so inherited members can be told apart from same-named ones elsewhere.
    ''' </summary>
    Private Sub AddBaseControlsFromObject(ByVal inheritingName As String, ByVal MyObject As Object, ByVal parentNode As TreeListNode)

        Dim MyBarManager As DevExpress.XtraBars.BarManager
        Dim pszText As String
        Dim MyNode As TreeListNode
        'Add other sigificant class objects AND object which type is not defined at design time, e.g. MenuItem(variable).
        'Get all fields (there may be children from the parent Form class)
        'which are assigned within the Form Class files (Form.vb or Form.Designer.vb).
        Dim afX() As System.Reflection.FieldInfo = MyObject.GetType.BaseType.GetFields(System.Reflection.BindingFlags.Instance _
                Or System.Reflection.BindingFlags.Public _
                Or System.Reflection.BindingFlags.NonPublic)

        For j As Integer = 0 To UBound(afX)
            Dim fix As System.Reflection.FieldInfo = afX(j)
            If fix.ReflectedType.IsClass Then
                Select Case fix.FieldType.FullName
                    Case "DevExpress.XtraBars.BarManager"
                        'Add bar manager
                        MyBarManager = CType(afX(j).GetValue(MyObject), DevExpress.XtraBars.BarManager)

                        'Add  node
                        pszText = RemoveFirstChar(fix.Name)
                        MyNode = NodeAdd(MyBarManager, pszText, pszText, parentNode, "", inheritingName)

                        'Add bar manager contents
                        BarManagerObjectsAdd(MyBarManager, pszText, MyNode, inheritingName)

                    ' Popup menus get a single node keyed by field name. Their links are not
                    ' listed.
                    Case "DevExpress.XtraBars.PopupMenu"
                        'Add Bar Manager Popup Menu
                        Dim MyPopupMenu As DevExpress.XtraBars.PopupMenu = CType(afX(j).GetValue(MyObject), DevExpress.XtraBars.PopupMenu)

                        'Add  node
                        pszText = RemoveFirstChar(fix.Name)
                        MyNode = NodeAdd(MyPopupMenu, pszText, pszText, parentNode, "", inheritingName)

                    Case "System.Windows.Forms.MenuItem"
                        'Add menu item
                        Dim MyMenuItem As MenuItem = CType(afX(j).GetValue(MyObject), MenuItem)

                        'Add  node
                        pszText = RemoveFirstChar(fix.Name)
                        If Not MyMenuItem Is Nothing Then
                            With MyMenuItem
                                MyNode = NodeAdd(MyMenuItem, .Text, pszText, parentNode, "", inheritingName)
                            End With
                        End If
                End Select
            End If
        Next j

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click

        Try
            Me.Close()
        Catch ex As Exception
            'do nothing
        End Try

    End Sub

    ''' <summary>
    ''' The event source and security system id are captured here. OpenForm assigns the event source
    ''' again.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
        ' The security system id is read once, so a change made while the view is open does not
        ' affect grid column listing.
        _SecuritySystemId = sysArgs.CoreApp.Security.SecuritySystemId

    End Sub

    Private _SecuritySystemId As Constants.SecuritySystemIndex
    Public ReadOnly Property SecuritySystemId As Constants.SecuritySystemIndex
        Get
            Return _SecuritySystemId
        End Get
    End Property

    Private mTrVwMainUpdating As Boolean

    Private Sub TrVwMain_CellValueChanging(sender As Object, e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles TrVwMain.CellValueChanging

        ' The flag blocks re-entry while this view is writing records. The object-changed handler
        ' also checks it, so saves made here do not trigger a rebuild of the tree mid-edit.
        If mTrVwMainUpdating Then Exit Sub

        Try

            'Turn off save updating
            mTrVwMainUpdating = True

            'Exit if not security setting
            Select Case e.Column.Name
                Case "TreeListColumnDisabled"

                    'If the node has no tag data then re-set to false and do no updates
                    If e.Node.Tag Is Nothing Then
                        ' Header nodes carry no tag and cannot hold security, so the cell is
                        ' forced back to False and nothing is stored.
                        e.Node.SetValue(CInt(TreeNodeColumnIndex.Disabled), False)
                    Else
                        CellValueChangingUpdateFromNode(e, "Disabled", "Hidden")
                    End If


                Case "TreeListColumnHidden"
                    'If the node has no tag data then re-set to false and do no updates
                    If e.Node.Tag Is Nothing Then
                        ' Same rule as for Disabled. Here the incoming value is replaced instead
                        ' of setting the cell.
                        e.Value = False
                    Else
                        CellValueChangingUpdateFromNode(e, "Hidden", "Disabled")
                    End If


            End Select

            ' The flag is cleared on both the normal path and the error path so later edits and
            ' events are handled again.
            mTrVwMainUpdating = False

        Catch ex As Exception

            mTrVwMainUpdating = False

            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Edits behave as a toggle. An existing map for this group, object and property is always
    ''' deleted, whatever the new cell value. A new map is only written when none existed and the
    ''' value is True. When the value is False and no map exists, nothing changes in the store.
    ''' </summary>
    Private Sub CellValueChangingUpdateFromNode(e As DevExpress.XtraTreeList.CellValueChangedEventArgs, propertyName As String, otherPropertyName As String)

        'Get types info
        Dim currentObjectSecurityGroupId As Integer = ObjectSecurityGroupId
        Dim currentObjectSecurityId As Integer = CType(e.Node.GetValue(CInt(TreeNodeColumnIndex.ObjectSecurityId)), Integer)


        'See if map exists to update, delete or create
        Dim myObjectSecurityMap As ObjectSecurityMap = New ObjectSecurityMap(mSysArgs)
        Dim methodResult As IMethodResult
        With myObjectSecurityMap

            'Get type and add if required
            '=============================
            methodResult = .OpenRecordByObjectIdGroupIdAndPropertyName(currentObjectSecurityGroupId, currentObjectSecurityId, propertyName)

            ' Found means the map exists, so it is removed even when e.Value is True. The refresh
            ' at the end then reads the cleared state back into the cell.
            If methodResult.Result = IMethodResult.MethodResultStatus.Found Then
                'Delete map
                'Map for combo exists: Delete or Update

                'We keep the Object Security Map for Object Security Id 0 for reference by child objects,
                'so this map does not need updating.

                'Delete map
                methodResult = .DeleteRecord(.ID)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, methodResult)
                    Exit Sub
                End If
                SecurityStore.RemoveObjectSecurityMapFromCache(currentObjectSecurityGroupId, currentObjectSecurityId, propertyName)
            ElseIf CBool(e.Value) Then

                ' An object with no security record cannot be mapped yet. A record is created
                ' first from the node's tag so the map below has an id to point to.
                If currentObjectSecurityId = 0 Then
                    'If the object security Id is zero AND the object security id for object and parent is zero,
                    ' then add security for this combination
                    '
                    'No need to assign property values for this object, e.g. Disable or Hidden.
                    'This is because this information will be repeated in the 
                    'Object Map for the other property, e.g. Disable or Hidden.

                    Dim objObjSec As ObjectSecurityNode = CType(e.Node.Tag, ObjectSecurityNode)
                    Dim myObjectSecurity As New ObjectSecurity(mSysArgs)
                    With myObjectSecurity
                        .AddNew()
                        .AssemblyName = objObjSec.AssemblyName
                        ' The name is the form type name plus the node text from column 1. For
                        ' example, a node "ButtonSave" on form type "FormOrders" gives
                        ' "FormOrders-ButtonSave". If the node text already carries a "*" prefix,
                        ' that prefix is kept in the name.
                        .ObjectSecurityName = mszParentName & "-" & CStr(e.Node.GetValue(CInt(TreeNodeColumnIndex.Text)))
                        .ChildName = objObjSec.ChildName
                        .ChildTypeName = objObjSec.ChildTypeName
                        .ParentName = objObjSec.ParentName
                        .ParentTypeName = objObjSec.ParentTypeName
                        .KeyName = objObjSec.KeyName
                        .InheritingName = objObjSec.InheritingName
                        methodResult = .SaveRecord()
                        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            Throw New ApplicationException("Unable to save new security record. " & methodResult.ErrorMessage)
                        End If
                        ' The new id is written to the store cache, the tag and the ID column
                        ' together. This lets the refresh below see the record without another
                        ' database lookup.
                        currentObjectSecurityId = .ID
                        SecurityStore.AddSecurityItemToCache(myObjectSecurity)
                        objObjSec.ObjectSecurityId = currentObjectSecurityId
                        e.Node.SetValue(CInt(TreeNodeColumnIndex.ObjectSecurityId), currentObjectSecurityId)
                    End With
                Else

                    'Object Security Id for object and parent exists.
                    'We remove any Object Security Map record for other property, e.g. if property name = "Disabled"
                    'we remove property name "Hidden" and vice versa.

                    'See if there is an object security map being used for disable/hide or just a bypass map
                    ' for disable AND hide. If there is, then remove as only one record should be used. If bypass
                    ' map is removed then de-cache it.
                    methodResult = .OpenRecordByObjectIdGroupIdAndPropertyName(currentObjectSecurityGroupId, currentObjectSecurityId, otherPropertyName)
                    ' Deleting the map for the other property keeps at most one of Disabled or
                    ' Hidden stored for a group and object. Checking Hidden on a Disabled item
                    ' therefore clears Disabled.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Found Then
                        methodResult = .DeleteRecord(.ID)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mSysArgs.ShowErr(Me, methodResult)
                            Exit Sub
                        End If
                        SecurityStore.RemoveObjectSecurityMapFromCache(currentObjectSecurityGroupId, currentObjectSecurityId, otherPropertyName)
                    End If


                End If

                'True and not Found: Add
                .AddNew()
                ' The same map instance that was opened, and possibly deleted, above is reused
                ' after AddNew. Every field the new record needs is therefore set here.
                .ObjectSecurityGroupId = currentObjectSecurityGroupId
                .ObjectSecurityId = currentObjectSecurityId
                .PropertyName = propertyName
                methodResult = .SaveRecord()
                If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException("Unable to save new security map record. " & methodResult.ErrorMessage)
                End If
                SecurityStore.AddObjectSecurityMapToCache(myObjectSecurityMap)

            End If
        End With


        ' The refresh re-reads both flags from the store and overwrites the Disabled and Hidden
        ' cells. The cleared other flag shows up without extra code. The form is then re-secured
        ' only when the apply option is ticked.
        NodeStateRefresh(e.Node)
        SecurityApplyToFormUnderScrutiny(ApplySecurityToFormEnabled)
    End Sub

    Private Sub TrVwMain_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles TrVwMain.FocusedNodeChanged

        'Show details of curren node in tag box
        Try
            Dim MyNode As TreeListNode = TrVwMain.FocusedNode
            If MyNode Is Nothing Then
                'nothing selected
                LabelControlTag.Text = ""
            ElseIf TypeOf MyNode.Tag Is ObjectSecurityNode Then
                'object security
                With CType(MyNode.Tag, ObjectSecurityNode)
                    LabelControlTag.Text = .FullDescription
                End With
            Else
                'header node
                LabelControlTag.Text = ""
            End If
        Catch
        End Try

    End Sub

    Private Sub TrVwMain_DoubleClick(sender As Object, e As System.EventArgs) Handles TrVwMain.DoubleClick

        Try

            'Exit if no node
            If TrVwMain.FocusedNode Is Nothing Then Exit Sub

            With TrVwMain.FocusedNode

                'Exit if not security node
                If .Tag Is Nothing Then Exit Sub

                With CType(.Tag, ObjectSecurityNode)

                    Dim objObjectSecurityEdit As ObjectSecurityEdit = New ObjectSecurityEdit(mSysArgs)

                    ' With no record, an empty edit form is opened and pre-filled from the node's
                    ' tag. Any other node opens its existing record.
                    If .ObjectSecurityId = 0 Then
                        'Open empty record
                        objObjectSecurityEdit.OpenForm(0, Me)

                        Dim szText As String = CType(TrVwMain.FocusedNode.GetValue("NameColumn"), String)
                        ' Every node except the form node is named "FormName - node text" for the
                        ' new record.
                        If Not (szText = mFormUnderScrutiny.Name) Then
                            szText = mFormUnderScrutiny.Name & " - " & szText
                        End If

                        'Add new security record for this object
                        objObjectSecurityEdit.AddNew(CType(TrVwMain.FocusedNode.Tag, ObjectSecurityNode), szText)

                    Else
                        'Open existing record
                        objObjectSecurityEdit.OpenForm(.ObjectSecurityId, Me)

                    End If

                End With

            End With

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SimpleButtonObjectSecurityList_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonObjectSecurityList.Click

        Try

            Dim objObjectSecurityList As New ObjectSecurityList(mSysArgs)
            objObjectSecurityList.AllowMultiSelect = True
            objObjectSecurityList.OpenForm()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SimpleButtonObjectSecurityMap_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonObjectSecurityMap.Click

        Try

            Dim objObjectSecurityMapList As New ObjectSecurityMapList(mSysArgs)
            objObjectSecurityMapList.AllowMultiSelect = True
            objObjectSecurityMapList.OpenForm()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SimpleButtonObjectSecurityGroups_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonObjectSecurityGroups.Click

        Try

            Dim objObjectSecurityGroupList As New ObjectSecurityGroupList(mSysArgs)
            objObjectSecurityGroupList.OpenForm()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SimpleButtonUserGroups_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonUserGroups.Click

        Try

            Dim objAppUserGroupList As New AppUserGroupList(mSysArgs)
            objAppUserGroupList.OpenForm()
            objAppUserGroupList.MakeSecurityTabVisible()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Function TrVwMainFindNodeByAssemblyParentChildAndKey(ByVal assemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String) As TreeListNode

        If TrVwMain.Nodes.Count = 0 Then
            TrVwMainFindNodeByAssemblyParentChildAndKey = Nothing
        Else
            ' For the root collection, ParentNode is Nothing, which selects the root branch of the
            ' search below.
            TrVwMainFindNodeByAssemblyParentChildAndKey = GetNodeByAssemblyParentChildAndKey(assemblyName, parentName, childName, keyName, TrVwMain.Nodes.ParentNode)
        End If
    End Function

    ''' <summary>
    ''' Searches depth-first, and the first match in tree order wins. InheritingName is not
    ''' compared, so nodes that differ only by it resolve to the first one.
    ''' </summary>
    Private Function GetNodeByAssemblyParentChildAndKey(ByVal assemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String, ByVal parentNode As TreeListNode) As TreeListNode

        Dim MyNode As TreeListNode
        If parentNode Is Nothing Then

            For Each treeNode As TreeListNode In TrVwMain.Nodes
                If Not treeNode.Tag Is Nothing Then
                    With CType(treeNode.Tag, ObjectSecurityNode)
                        If .AssemblyName = assemblyName And .ParentName = parentName And .ChildName = childName And .KeyName = keyName Then
                            'Found in root nodes
                            GetNodeByAssemblyParentChildAndKey = treeNode
                            Exit Function
                        End If
                    End With
                End If

                'no match so far so compare subnodes
                If treeNode.HasChildren Then
                    MyNode = GetNodeByAssemblyParentChildAndKey(assemblyName, parentName, childName, keyName, treeNode)
                    If Not MyNode Is Nothing Then
                        GetNodeByAssemblyParentChildAndKey = MyNode
                        Exit Function
                    End If
                End If

            Next treeNode

        Else
            'Check parent node
            For Each treeNode As TreeListNode In parentNode.Nodes
                If Not treeNode.Tag Is Nothing Then
                    With CType(treeNode.Tag, ObjectSecurityNode)
                        If .AssemblyName = assemblyName And .ParentName = parentName And .ChildName = childName And .KeyName = keyName Then
                            'Found in child nodes
                            GetNodeByAssemblyParentChildAndKey = treeNode
                            Exit Function
                        End If
                    End With
                End If

                'no match so far so compare subnodes
                If treeNode.HasChildren Then
                    MyNode = GetNodeByAssemblyParentChildAndKey(assemblyName, parentName, childName, keyName, treeNode)
                    If Not MyNode Is Nothing Then
                        GetNodeByAssemblyParentChildAndKey = MyNode
                        Exit Function
                    End If
                End If
            Next treeNode

        End If

        GetNodeByAssemblyParentChildAndKey = Nothing

    End Function


    Private Function TrVwMainFindNodeById(ByVal id As Object) As TreeListNode

        If TrVwMain.Nodes.Count = 0 Then
            TrVwMainFindNodeById = Nothing
        Else
            Dim MyId As Integer
            MyId = CType(id, Integer)

            ' An id of 0 means no record and is shared by many nodes, so it never identifies a
            ' node.
            If MyId = 0 Then
                TrVwMainFindNodeById = Nothing
            Else
                TrVwMainFindNodeById = GetNodeByIdFromParent(MyId, TrVwMain.Nodes.ParentNode)
            End If

        End If
    End Function

    Private Function GetNodeByIdFromParent(ByVal id As Integer, ByVal parentNode As TreeListNode) As TreeListNode

        Dim MyNode As TreeListNode
        If parentNode Is Nothing Then

            For Each treeNode As TreeListNode In TrVwMain.Nodes

                If TypeOf treeNode.Tag Is ObjectSecurityNode Then
                    If CType(treeNode.Tag, ObjectSecurityNode).ObjectSecurityId = id Then
                        'Found in root nodes
                        GetNodeByIdFromParent = treeNode
                        Exit Function
                    End If
                End If

                'no match so far so compare subnodes
                If treeNode.HasChildren Then
                    MyNode = GetNodeByIdFromParent(id, treeNode)
                    If Not MyNode Is Nothing Then
                        GetNodeByIdFromParent = MyNode
                        Exit Function
                    End If
                End If

            Next treeNode

        Else
            'Check parent node

            For Each treeNode As TreeListNode In parentNode.Nodes

                If TypeOf treeNode.Tag Is ObjectSecurityNode Then
                    If CType(treeNode.Tag, ObjectSecurityNode).ObjectSecurityId = id Then
                        'Found in child nodes
                        GetNodeByIdFromParent = treeNode
                        Exit Function
                    End If
                End If

                'no match so far so compare subnodes
                If treeNode.HasChildren Then
                    MyNode = GetNodeByIdFromParent(id, treeNode)
                    If Not MyNode Is Nothing Then
                        GetNodeByIdFromParent = MyNode
                        Exit Function
                    End If
                End If

            Next treeNode

        End If

        GetNodeByIdFromParent = Nothing

    End Function

    ''' <summary>
    ''' Keeps the tree in step with edits made in other windows. Events are ignored while this view
    ''' is writing its own changes.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged

        If mTrVwMainUpdating Then Exit Sub

        Try

            Select Case ObjectType
                Case "ObjectSecurityGroup"

                    'Reload the security group combobox
                    'Keep any existing group id
                    Dim existingGroupId As Integer = ObjectSecurityGroupId
                    ' Reloading the combo resets the selection to None, so the previous group id
                    ' is restored afterwards.
                    CmbObjectSecurityGroupIdLoad()
                    ObjectSecurityGroupId = existingGroupId

                Case "ObjectSecurity"
                    'Update the security for the object
                    Dim lngId As Integer
                    Dim MyNode As TreeListNode
                    Dim myMethodResult As IMethodResult


                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.reloadAll
                            'reload all objects
                            TrVwMainLoadObjects()
                            Exit Sub

                        Case Else
                            TrVwMainLoadObjects()
                            ' Values is either a single id or a list whose first element is the
                            ' id.
                            If TypeOf Values Is IList Then
                                lngId = CType(Values(0), Integer)
                            Else
                                lngId = CType(Values, Integer)
                            End If

                            MyNode = TrVwMainFindNodeById(lngId)

                            ' A record not yet linked to a node is opened and matched by assembly,
                            ' parent, child and key instead.
                            If MyNode Is Nothing Then
                                Dim myObjectSecurity As New ObjectSecurity(mSysArgs)

                                'Node is not loaded so see if record exists in database
                                myMethodResult = myObjectSecurity.OpenRecord(lngId)
                                Select Case myMethodResult.Result
                                    Case IMethodResult.MethodResultStatus.Found
                                        'Load tree list with this node
                                        MyNode = TrVwMainFindNodeByAssemblyParentChildAndKey(myObjectSecurity.AssemblyName, myObjectSecurity.ParentName, myObjectSecurity.ChildName, myObjectSecurity.KeyName)
                                    Case IMethodResult.MethodResultStatus.NotFound
                                        'Object deleted so ignore
                                        Exit Sub

                                    Case Else
                                        'Error
                                        mSysArgs.ShowErr(MyNode, myMethodResult)
                                        Exit Sub

                                End Select
                            End If
                            If Not MyNode Is Nothing Then
                                Try
                                    TrVwMain.FocusedNode = MyNode
                                Catch
                                End Try
                                NodeStateRefresh(MyNode)
                            End If


                    End Select


                Case "ObjectSecurityMap"

                    Dim lngId As Integer
                    Dim objObjectSecurityMap As ObjectSecurityMap
                    Dim MyRowNode As TreeListNode

                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Updated
                            'Find the node and "refresh" the node state
                            If Not TrVwMain.FocusedNode Is Nothing AndAlso Not TrVwMain.FocusedNode.Tag Is Nothing Then
                                'Save TreeListNode
                                With CType(TrVwMain.FocusedNode.Tag, ObjectSecurityNode)
                                    ' The rebuild clears all nodes, so the focused node's identity
                                    ' is read from its tag beforehand and used to refocus the
                                    ' matching new node.
                                    TrVwMainLoadObjects()
                                    'Re-select object
                                    MyRowNode = TrVwMainFindNodeByAssemblyParentChildAndKey(.AssemblyName, .ParentName, .ChildName, .KeyName)
                                End With
                                If Not MyRowNode Is Nothing Then
                                    TrVwMain.FocusedNode = MyRowNode
                                End If
                            Else
                                'reload all objects
                                TrVwMainLoadObjects()
                            End If

                        Case IObjectEvents.zalbeRexAction.reloadAll
                            TrVwMainLoadObjects()
                            Exit Sub

                        Case IObjectEvents.zalbeRexAction.Deleted
                            lngId = CType(Values, Integer)
                            objObjectSecurityMap = New ObjectSecurityMap(mSysArgs)
                            ' When the map record can still be opened only its node is refreshed.
                            ' Otherwise the whole tree is reloaded.
                            If objObjectSecurityMap.OpenRecord(lngId).Result = IMethodResult.MethodResultStatus.Found Then
                                Dim MyNode As TreeListNode = TrVwMainFindNodeById(objObjectSecurityMap.ObjectSecurityId)

                                If Not MyNode Is Nothing Then
                                    TrVwMain.FocusedNode = MyNode
                                    'Update node state
                                    NodeStateRefresh(MyNode)
                                End If
                            Else
                                'reload all objects
                                TrVwMainLoadObjects()
                            End If
                    End Select

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Every change of group, including the reset to None, rebuilds the whole tree.
    ''' </summary>
    Private Sub CmbObjectSecurityGroupId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbObjectSecurityGroupId.EditValueChanged

        Try
            'Update the security for the object

            TrVwMainLoadObjects()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SimpleButtonAddGroup_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonAddGroup.Click
        Try

            Dim objObjectSecurityGroupEdit As New ObjectSecurityGroupEdit(mSysArgs)
            objObjectSecurityGroupEdit.OpenForm(0)
            ' The id returned here is what the send-message handler waits for to select the newly
            ' added group.
            mlAddSecurityGroupMsgId = objObjectEvents.RequestMessageID
            objObjectSecurityGroupEdit.MessageID = mlAddSecurityGroupMsgId
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private mlAddSecurityGroupMsgId As Long

    ''' <summary>
    ''' Header nodes are shaded grey to show they carry no security.
    ''' </summary>
    Private Sub TrVwMain_NodeCellStyle(sender As Object, e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs) Handles TrVwMain.NodeCellStyle

        Try
            If e.Node.Tag Is Nothing Then
                e.Appearance.BackColor = Color.LightGray
            End If

        Catch ex As Exception
            'Do nothing

        End Try

    End Sub

    ''' <summary>
    ''' Header nodes get the read-only text editor, so no checkbox is offered where no security can
    ''' be stored.
    ''' </summary>
    Private Sub TrVwMain_CustomNodeCellEdit(sender As Object, e As DevExpress.XtraTreeList.GetCustomNodeCellEditEventArgs) Handles TrVwMain.CustomNodeCellEdit

        Try

            Select Case e.Column.Name
                Case "TreeListColumnDisabled"
                    'Security node - Editable
                    If Not e.Node.Tag Is Nothing Then
                        e.RepositoryItem = RepositoryItemCheckEditDisabled
                    Else
                        e.RepositoryItem = RepositoryItemTextNoEdit
                    End If

                Case "TreeListColumnHidden"
                    'Security node - Editable
                    If Not e.Node.Tag Is Nothing Then
                        e.RepositoryItem = RepositoryItemCheckEditHidden
                    Else
                        e.RepositoryItem = RepositoryItemTextNoEdit
                    End If

            End Select

        Catch ex As Exception
            'Do nothing

        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when the tree is empty or the option is off. Unticking the option applies
    ''' nothing, so the form keeps the state last applied.
    ''' </summary>
    Private Sub SecurityApplyToFormUnderScrutiny(applySecurity As Boolean)
        'Note, security is not applied initially.


        'Exit if do not apply security 
        If TrVwMain.Nodes.Count = 0 Or applySecurity = False Then Exit Sub
        Dim parentNode As TreeListNode = TrVwMain.Nodes.ParentNode
        SecurityApplyToFormUnderScrutinyByParentNode(parentNode)

    End Sub

    Private Sub SecurityApplyToFormUnderScrutinyByParentNode(ByRef parentNode As TreeListNode)
        'Note, security is not applied initially.

        If parentNode Is Nothing Then
            For Each treeNode As TreeListNode In TrVwMain.Nodes
                ApplySecurityByNode(treeNode)
                'Process child nodes if any
                If treeNode.HasChildren Then
                    SecurityApplyToFormUnderScrutinyByParentNode(treeNode)
                End If
            Next treeNode
        Else
            'Check parent node

            For Each treeNode As TreeListNode In parentNode.Nodes
                ApplySecurityByNode(treeNode)
                'Process child nodes if any
                If treeNode.HasChildren Then
                    SecurityApplyToFormUnderScrutinyByParentNode(treeNode)
                End If
            Next treeNode

        End If

    End Sub

    Private Sub ApplySecurityByNode(ByRef MyNode As TreeListNode)
        Dim disabled As Boolean
        Dim visible As Boolean
        If MyNode.Tag Is Nothing Then Exit Sub

        With CType(MyNode.Tag, ObjectSecurityNode)

            Select Case .ChildName
                ' Nodes with the child name "loadingGroup" are never changed on the inspected
                ' form.
                Case "loadingGroup"
                    'Do nothing

                Case Else

                    'Apply security
                    'If not security group then disabled and visible should be false
                    '(Not Disabled And Not Visible) force the original state this
                    'can override original state combinations which were disabled as they were not visible
                    'e.g. Original state (Disabled=True, hidden = False), or
                    '     Original state (Disable - False, Hidden = True)
                    If .ObjectSecurityGroupId <> 0 Then
                        ' The variable visible holds the Hidden cell here and Not
                        ' OriginalStateVisible below. In both branches True therefore means hide,
                        ' just as disabled True means disable.
                        disabled = CBool(MyNode.GetValue("Disabled"))
                        visible = CBool(MyNode.GetValue("Hidden"))
                    Else
                        disabled = Not .OriginalStateEnabled
                        visible = Not .OriginalStateVisible
                    End If

                    gWinAppUserSecurityService.ApplySecurityToControlForMaintPurposes(mFormUnderScrutiny,
                                                                                      .ChildName,
                                                                                      .ChildTypeName,
                                                                                      .KeyName,
                                                                                      .InheritingName,
                                                                                      disabled, visible)
            End Select
        End With

    End Sub

    Private Sub SimpleButtonClearForSelectedGroup_Click(sender As Object, e As System.EventArgs) Handles SimpleButtonClearForSelectedGroup.Click

        Try
            ClearForSelectedGroup()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub ClearForSelectedGroup()
        'Removes all security maps for the currently selected group and refreshes the treelist view
        If Not ObjectSecurityGroupId = 0 Then
            ' Tree values are only reloaded once the delete succeeds. Reloading before applying
            ' means the form receives the cleared flags rather than stale cell values.
            Dim myMethodResult As IMethodResult = New ObjectSecurityMap(mSysArgs).DeleteRecordsByObjectSecurityGroupId(ObjectSecurityGroupId, False, True)
            If Not myMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                mSysArgs.ShowErr(Me, myMethodResult)
            Else
                'reload tree list
                TrVwMainLoadObjects()
                'Apply to underlying form
                SecurityApplyToFormUnderScrutiny(ApplySecurityToFormEnabled)
            End If
        End If

    End Sub

    Public Property ApplySecurityToFormEnabled As Boolean
        Get
            Return CheckEditApplyToForm.Checked
        End Get
        Set(value As Boolean)
            CheckEditApplyToForm.Checked = value
        End Set
    End Property

    Private Sub CheckEditApplyToForm_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckEditApplyToForm.CheckedChanged

        Try

            SecurityApplyToFormUnderScrutiny(ApplySecurityToFormEnabled)

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only the message carrying the id handed to the group edit form is handled. The id is reset
    ''' to 0 so a repeated message is ignored.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

        Try
            'Check existing id to ensure it has been declared and it submitted the message
            If (MessageId = mlAddSecurityGroupMsgId) Then
                'Reload the security group combobox
                'Select the new group id
                mlAddSecurityGroupMsgId = 0
                ' The combo is reloaded first so the new group id is in the list before it is
                ' selected.
                CmbObjectSecurityGroupIdLoad()
                ObjectSecurityGroupId = CInt(Message)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SecuritySetExportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SecuritySetExportToolStripMenuItem.Click
        Try
            SecuritySetExportAsXML()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The security set is read before the dialog opens, so a cancelled export still runs the
    ''' query.
    ''' </summary>
    Private Sub SecuritySetExportAsXML()

        Dim myDataSet As DataSet = New ObjectSecurity(mSysArgs).SecuritySetGetAsDataSet

        'Get filename
        Dim szFileName As String = "SecuritySet.xml"

        Try

            With New SaveFileDialog
                .Filter = "XML Data (*.xml)|*.xml"
                .FileName = szFileName
                ' FileMode.Create below truncates an existing file, which is why overwriting must
                ' be confirmed here.
                .OverwritePrompt = True
                Dim DialogResult As DialogResult = .ShowDialog
                If DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
                szFileName = .FileName
            End With

            'Create xml file
            Dim xmlWriter As Xml.XmlTextWriter = New Xml.XmlTextWriter(New System.IO.FileStream(szFileName, IO.FileMode.Create), System.Text.Encoding.UTF8)
            Using xmlWriter
                xmlWriter.Formatting = Xml.Formatting.Indented
                myDataSet.WriteXml(xmlWriter)
            End Using
            MsgBox("Security Set Export completed.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub SecuritySetImportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SecuritySetImportToolStripMenuItem.Click
        Try
            SecuritySetImportFromXML()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only files whose security set version is exactly 2 are accepted. Cancel at the clear prompt
    ''' leaves the store untouched. Yes clears all security records before anything is added.
    ''' </summary>
    Private Sub SecuritySetImportFromXML()

        Dim myDataSet As New DataSet

        Try

            'Get filename
            With New OpenFileDialog
                .Filter = "XML Data (*.xml)|*.xml"
                Dim DialogResult As DialogResult = .ShowDialog
                If DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
                Dim szFilename As String = .FileName

                'Read xml file without resolving DTDs or external entities
                Dim readerSettings As New Xml.XmlReaderSettings
                readerSettings.DtdProcessing = Xml.DtdProcessing.Prohibit
                readerSettings.XmlResolver = Nothing
                Using xmlReader As Xml.XmlReader = Xml.XmlReader.Create(szFilename, readerSettings)
                    myDataSet.ReadXml(xmlReader)
                End Using
            End With

            'Check version
            If ObjectSecurity.SecuritySetVersionGet(myDataSet) <> 2 Then
                MsgBox("Security Set Version not supported.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim myImportFailMessages As New Collection

            Dim myObjectSecurity As New ObjectSecurity(mSysArgs)


            ' The same instance used for clearing also runs the add steps below. Objects and
            ' groups are added before maps, which take group and object instances as references.
            With myObjectSecurity
                'Clear security for existing items if required
                Select Case MsgBox("Do you want to clear all security records?", MsgBoxStyle.YesNoCancel, "Security Set Import")
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.Yes
                        .SecurityRecordsClearAll()
                End Select
            End With

            Dim myObjectSecurityRef As New ObjectSecurity(mSysArgs)
            Dim myObjectSecurityGroup As New ObjectSecurityGroup(mSysArgs)
            Dim myObjectSecurityMapRef As New ObjectSecurityMap(mSysArgs)

            'Check object security exists in database
            myObjectSecurity.SecurityObjectsAddIfMissing(myDataSet, myImportFailMessages)

            'Check missing groups
            myObjectSecurity.SecurityGroupsAddIfMissing(myDataSet, myImportFailMessages)

            'Check missing maps
            myObjectSecurity.SecurityMapsAddIfMissing(myObjectSecurityMapRef, myObjectSecurityGroup, myObjectSecurityRef, myDataSet, myImportFailMessages)


            ' Add failures are collected instead of thrown. The tree and the group list are
            ' reloaded only when every record was added.
            If myImportFailMessages.Count > 0 Then


                mSysArgs.ShowErr(Me, "The following errors were encountered during the Security Set Import: " & vbNewLine & StringCollectionToString(myImportFailMessages))
            Else

                'Reload
                TrVwMainLoadObjects()

                MsgBox("Security Set Import completed.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)

                ' Reloading the group list resets the selection to None, which rebuilds the tree
                ' once more.
                ListControlsLoad()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each message is followed by a line break. An empty collection gives an empty string.
    ''' </summary>
    Private Function StringCollectionToString(ByRef MyCollection As Collection) As String

        Dim myString As New System.Text.StringBuilder
        For Each s As String In MyCollection
            myString.Append(s)
            myString.Append(vbNewLine)
        Next

        Return myString.ToString

    End Function

    ''' <summary>
    ''' Releases the store, the event source and the inspected form. Setting the WithEvents field to
    ''' Nothing detaches its handlers, so no events reach a closed view.
    ''' </summary>
    Private Sub FormSecurityView_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Close security store
        If Not _SecurityStore Is Nothing Then
            _SecurityStore.Close()
            _SecurityStore = Nothing
        End If

        'Set events to nothing - all events should be closed at this point
        objObjectEvents = Nothing

        mFormUnderScrutiny = Nothing

    End Sub


End Class
