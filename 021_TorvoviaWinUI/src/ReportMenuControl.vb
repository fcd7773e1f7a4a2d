' Shows a docked tree menu of report groups, report criteria controls and their saved criteria,
' and opens a report form when a node is clicked unless a NodeClicked subscriber marks the click
' handled. Init must run first: it stores the system arguments and printer-name source that
' refreshing, opening and permission checks all use, and it hooks object-change notifications that
' trigger refreshes. Each refresh rebinds a self-referencing DataTable and gives every row an
' image index; icons are read once per criteria control and shared through a per-refresh cache.
' Right-clicks load the saved-criteria record that decides which popup items appear, and mouse
' moves drive a hover highlight.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraBars
Imports Torvovia.WinUI.BaseForms
Imports DevExpress.Skins
Imports System.IO
Imports DevExpress.Utils

Public Class ReportMenuControl
    Inherits RsBaseControl

    ''' <summary>
    ''' NodeType of the report menu rows: report groups (1), their report criteria controls (2) and
    ''' the criteria saved for them (3).
    ''' </summary>
    Private Enum ReportMenuTreeNodeType
        ReportGroup = 1
        ReportControl = 2
        ReportSavedCriteria = 3
    End Enum

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Any exception from WalkObject is reported in a message box so it does not escape the popup
    ''' event.
    ''' </summary>
    Private Sub ReportListPopupMenu_Popup(sender As Object, e As EventArgs) Handles ReportListPopupMenu.Popup
        Try
            WalkObject(sender)
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try

    End Sub

    Private GetReportPrinterName As IGetReportPrinterName
    Private mSysArgs As ISystemArguments
    Private WithEvents mObjectEvents As IObjectEvents
    ''' <summary>
    ''' Convenience overload that supplies a new Torvovia.Core.GetReportPrinterName as the
    ''' printer-name source.
    ''' </summary>
    Public Sub Init(ByVal sysArgs As ISystemArguments, ByVal container As Control)

        Dim oPrinterName As IGetReportPrinterName = New Torvovia.Core.GetReportPrinterName
        Init(sysArgs, oPrinterName, container)

    End Sub
    ''' <summary>
    ''' Fills the given container, keeps the dependencies, shows the "show all criteria" toggle to
    ''' admin users only, then skins and loads the tree. RefreshReportList and ShowReport rely on
    ''' the fields set here.
    ''' </summary>
    Public Sub Init(ByVal sysArgs As ISystemArguments, ByVal reportPrinter As IGetReportPrinterName, ByVal container As Control)

        Me.Parent = container
        Me.Dock = DockStyle.Fill

        GetReportPrinterName = reportPrinter
        mSysArgs = sysArgs
        ' Assigning the WithEvents field attaches mObjectEvents_evtObjectChanged; Close sets it
        ' back to Nothing to detach.
        mObjectEvents = sysArgs.ObjectEvents

        If mSysArgs.IsAdminUser Then
            BciAdminShowAllCriteria.Visibility = BarItemVisibility.Always
        Else
            BciAdminShowAllCriteria.Visibility = BarItemVisibility.Never
        End If

        InitSkinning()
        RefreshReportList()

    End Sub

    ''' <summary>
    ''' Sets the back color of the tree's first format condition to the skin's form back color; with
    ''' no format conditions nothing is changed.
    ''' </summary>
    Private Sub InitSkinning()
        If ReportTreeList.FormatConditions.Count = 0 Then
            Exit Sub
        End If
        With ReportTreeList.FormatConditions.Item(0)
            Dim oSkin = CommonSkins.GetSkin(Me.LookAndFeel)
            Dim el = oSkin(CommonSkins.SkinForm)
            .Appearance.BackColor = el.Color.BackColor
            el = Nothing
        End With
    End Sub
    ''' <summary>
    ''' Backed by the bar check item, so changing it refreshes the list through
    ''' BciAdminShowAllCriteria_CheckedChanged.
    ''' </summary>
    Public Property AdminShowAllCriteria As Boolean
        Get
            Return BciAdminShowAllCriteria.Checked
        End Get
        Set(ByVal value As Boolean)
            BciAdminShowAllCriteria.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Passed with the admin toggle to the data-source query; it stays Guid.Empty until a caller
    ''' sets it, and it is hidden from the designer and property grid.
    ''' </summary>
    Private _ReportCriteriaGroupId As Guid = System.Guid.Empty
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property ReportCriteriaGroupId As Guid
        Get
            Return _ReportCriteriaGroupId
        End Get
        Set(value As Guid)
            _ReportCriteriaGroupId = value
        End Set
    End Property
    ''' <summary>
    ''' Column field names are reassigned on every call, so the data source must provide ID,
    ''' ParentID, ReportName and NodeType columns. Icon failures are reported, but the table is
    ''' still bound and fully expanded.
    ''' </summary>
    Public Sub RefreshReportList()
        With Me.ReportTreeList
            .KeyFieldName = "ID"
            .ParentFieldName = "ParentID"
            Me.ColID.FieldName = .KeyFieldName
            Me.ColParentID.FieldName = .ParentFieldName
        End With

        Me.ColTitle.FieldName = "ReportName"
        Me.ColNodeType.FieldName = "NodeType"

        Dim oGroup = New ReportCriteriaGroup(mSysArgs)
        Dim dtTree = oGroup.GetReportMenuControlTreeDataSource(Me.AdminShowAllCriteria, Me.ReportCriteriaGroupId)
        Try
            InitReportDataImages(dtTree)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

        Me.ReportTreeList.DataSource = dtTree
        Me.ReportTreeList.ExpandAll()

    End Sub
    ''' <summary>
    ''' Adds an integer image-index column when the table lacks one, then fills it row by row using
    ''' a cache that lives only for this call.
    ''' </summary>
    Private Sub InitReportDataImages(ByVal dtTree As DataTable)

        If dtTree Is Nothing Then
            Exit Sub
        End If
        If dtTree.Columns.Contains(ReportTreeList.ImageIndexFieldName) = False Then
            dtTree.Columns.Add(ReportTreeList.ImageIndexFieldName, GetType(Integer))
        End If
        Dim ReportCache As New List(Of ReportControlIconCachedItem)

        'Clear Images out of the image collection
        With Me.ReportImageCollection
            ' Removes from the last image down to index 2 so the remaining indexes stay valid
            ' while removing; slots 0 (group icon) and 1 (default report icon) are kept. With 5
            ' images, indexes 4, 3 and 2 are removed.
            For ix = .Images.Count - 1 To 2 Step -1
                .Images.Remove(.Images(ix))
            Next
        End With

        Dim bUseDb As Boolean = CoreRegistry.AppReg(mSysArgs).UseDatabaseReportIcons

        ' A report control row and its saved-criteria rows share the same cache entry, so the
        ' icons for one control are loaded at most once per refresh.
        For Each row As DataRow In dtTree.Rows
            row(Me.ReportTreeList.ImageIndexFieldName) = GetReportCriteriaNodeImageIndex(row, ReportCache, bUseDb)
        Next

    End Sub
    ''' <summary>
    ''' One entry per criteria control ID, holding the image indexes for the report row and for its
    ''' saved-criteria rows.
    ''' </summary>
    Private Class ReportControlIconCachedItem
        Public Property ID As Guid
        Public Property ReportImageIndex As Integer
        Public Property SavedCriteriaImageIndex As Integer
    End Class
    ''' <summary>
    ''' The new bitmap is appended, so its index is Count - 1; if the collection holds 3 images
    ''' after the add, the index is 2. A missing icon falls back to index 1.
    ''' </summary>
    Private Sub AddReportImageToCache(oCacheItem As ReportControlIconCachedItem, ico As System.Drawing.Icon)
        If ico IsNot Nothing Then
            Me.ReportImageCollection.AddImage(ico.ToBitmap)
            oCacheItem.ReportImageIndex = Me.ReportImageCollection.Images.Count - 1
        Else
            oCacheItem.ReportImageIndex = DEFAULT_REPORT_ICON_INDEX
        End If

    End Sub
    ''' <summary>
    ''' Same rule as AddReportImageToCache, but sets the index used by saved-criteria rows.
    ''' </summary>
    Private Sub AddReportSavedCriteriaImageToCache(oCacheItem As ReportControlIconCachedItem, ico As System.Drawing.Icon)
        If ico IsNot Nothing Then
            Me.ReportImageCollection.AddImage(ico.ToBitmap)
            oCacheItem.SavedCriteriaImageIndex = Me.ReportImageCollection.Images.Count - 1
        Else
            oCacheItem.SavedCriteriaImageIndex = DEFAULT_REPORT_ICON_INDEX
        End If

    End Sub
    ''' <summary>
    ''' Groups always get index 0 without using the cache. Report rows look up their own ID, while
    ''' saved-criteria rows look up their ParentID, which is the owning control's ID. On a cache
    ''' miss the icons come from the row's icon columns or from a control instance, depending on
    ''' useDb. A NodeType outside 1 to 3 throws; RefreshReportList reports it, and any later rows
    ''' are left without an index.
    ''' </summary>
    Private Function GetReportCriteriaNodeImageIndex(ByVal row As DataRow, ByVal cache As List(Of ReportControlIconCachedItem), ByVal useDb As Boolean) As Integer

        Dim oCriteriaControlID As Guid
        Dim bSavedFilterArgument As Boolean = False

        Dim oCacheItem As ReportControlIconCachedItem

        Select Case CInt(row(Me.ColNodeType.FieldName))
            Case CInt(ReportMenuTreeNodeType.ReportGroup)
                Return GROUP_ICON_INDEX
            Case CInt(ReportMenuTreeNodeType.ReportControl)
                oCriteriaControlID = CType(row(Me.ReportTreeList.KeyFieldName), Guid)
            Case CInt(ReportMenuTreeNodeType.ReportSavedCriteria)
                oCriteriaControlID = CType(row(Me.ReportTreeList.ParentFieldName), Guid)
                bSavedFilterArgument = True
            Case Else
                Throw New NotImplementedException("Node Type " & CInt(row(Me.ColNodeType.FieldName)).ToString & " has not been handled in ReportMenuControl.GetReportCriteriaNodeImageIndex")
        End Select

        ' Suppose control A's row comes first: it misses the cache and creates A's entry. A's
        ' saved-criteria child then finds that entry and returns SavedCriteriaImageIndex.
        oCacheItem = cache.FirstOrDefault(Function(ci) ci.ID = oCriteriaControlID)

        ' A loader exception is shown, and this row falls back to the default index.
        If oCacheItem Is Nothing Then
            Try
                If useDb Then
                    oCacheItem = CacheReportImageViaDb(row, cache, oCriteriaControlID)
                Else
                    oCacheItem = CacheReportImage(row, cache, oCriteriaControlID)
                End If
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If

        ' Reached when the control could not be created or loading threw.
        If oCacheItem Is Nothing Then
            Return DEFAULT_REPORT_ICON_INDEX
        End If

        If bSavedFilterArgument Then
            Return oCacheItem.SavedCriteriaImageIndex
        End If

        Return oCacheItem.ReportImageIndex

    End Function
    ''' <summary>
    ''' Creates the criteria control only to read its two icons, then closes it. If no control comes
    ''' back, nothing is cached and Nothing is returned, so a later row with the same ID tries
    ''' again. A control that does not implement IReportCriteriaControl gets the default index for
    ''' both icons.
    ''' </summary>
    Private Function CacheReportImage(row As DataRow, cache As List(Of ReportControlIconCachedItem), oCriteriaControlID As Guid) As ReportControlIconCachedItem

        Dim oCriteriaCtrl = ReportCriteriaManager.RequestCriteriaControl(oCriteriaControlID)
        Dim oCacheItem As ReportControlIconCachedItem = Nothing

        If Not oCriteriaCtrl Is Nothing Then

            oCacheItem = New ReportControlIconCachedItem With {.ID = oCriteriaControlID}
            cache.Add(oCacheItem)

            If TypeOf oCriteriaCtrl Is IReportCriteriaControl Then
                Dim RptCtrl As IReportCriteriaControl = DirectCast(oCriteriaCtrl, IReportCriteriaControl)
                AddReportImageToCache(oCacheItem, RptCtrl.ReportIcon)
                AddReportSavedCriteriaImageToCache(oCacheItem, RptCtrl.ReportIconForSavedFilterArguments)
                RptCtrl.Close()
                RptCtrl = Nothing
            Else
                oCacheItem.ReportImageIndex = DEFAULT_REPORT_ICON_INDEX
                oCacheItem.SavedCriteriaImageIndex = DEFAULT_REPORT_ICON_INDEX
            End If
        End If
        oCriteriaCtrl = Nothing

        Return oCacheItem

    End Function
    ''' <summary>
    ''' Builds icons from the row's ReportIcon and ReportIconForSavedCriteria byte columns, which
    ''' must therefore exist in the table when database icons are enabled. A DBNull value gives the
    ''' default index. The entry is cached before decoding, so later rows for the same control reuse
    ''' it.
    ''' </summary>
    Private Function CacheReportImageViaDb(row As DataRow, cache As List(Of ReportControlIconCachedItem), oCriteriaControlID As Guid) As ReportControlIconCachedItem

        Dim oCacheItem As New ReportControlIconCachedItem With {.ID = oCriteriaControlID}
        cache.Add(oCacheItem)

        If Not IsDBNull(row("ReportIcon")) Then
            Using ms As New MemoryStream(CType(row("ReportIcon"), Byte()))
                ' The decoded bitmap is disposed once it has been turned into an icon, because
                ' only the icon is kept and it is converted back to a bitmap when added.
                Dim img = DirectCast(System.Drawing.Image.FromStream(ms), Bitmap)
                Dim ico As Icon = ObjectImageManager.IconFromBitmap(img)
                img.Dispose()
                AddReportImageToCache(oCacheItem, ico)
            End Using
        Else
            oCacheItem.ReportImageIndex = DEFAULT_REPORT_ICON_INDEX
        End If

        If Not IsDBNull(row("ReportIconForSavedCriteria")) Then
            Using ms As New MemoryStream(CType(row("ReportIconForSavedCriteria"), Byte()))
                Dim img = DirectCast(System.Drawing.Image.FromStream(ms), Bitmap)
                Dim ico As Icon = ObjectImageManager.IconFromBitmap(img)
                img.Dispose()
                AddReportSavedCriteriaImageToCache(oCacheItem, ico)
            End Using
        Else
            oCacheItem.SavedCriteriaImageIndex = DEFAULT_REPORT_ICON_INDEX
        End If

        Return oCacheItem

    End Function

    Public Event CriteriaControlCreated(ByVal criteriaCtrl As Object)
    Public Event CriteriaControlShown(ByVal criteriaCtrl As Object)
    ''' <summary>
    ''' For a single-instance control, the method returns quietly if UIHelper finds an existing
    ''' ReportForm that matches the single-instance arguments built from both IDs. Otherwise it
    ''' requests a fresh control and raises CriteriaControlCreated before the form opens it. It then
    ''' opens the form with the configured printer name and the saved-criteria ID, which is
    ''' Guid.Empty for a plain report. Errors are shown rather than thrown.
    ''' </summary>
    Public Sub ShowReport(ByVal reportCriteriaControlID As Guid, ByVal reportCriteriaControlFilterArgumentID As Guid)

        Try
            If ReportCriteriaManager.IsReportCriteriaControlSingleInstance(reportCriteriaControlID.ToString) Then
                Dim singleInstanceArgs = ReportForm.GetSingleInstanceArgs(reportCriteriaControlID, reportCriteriaControlFilterArgumentID)
                Dim existingform = UIHelper.GetExistingForm(Of ReportForm)(singleInstanceArgs, True)
                If existingform IsNot Nothing Then
                    Exit Sub
                End If
            End If

            Dim oCriteriaCtrl = ReportCriteriaManager.RequestCriteriaControl(reportCriteriaControlID)

            ''0 Tell clients criteria control has been created
            RaiseEvent CriteriaControlCreated(oCriteriaCtrl)

            ''1. Create Report Form
            Dim oReportForm = New ReportForm(mSysArgs)
            ''2. Tell ReportForm to display the report
            oReportForm.OpenForm(oCriteriaCtrl, GetReportPrinterName.ReportPrinterName, reportCriteriaControlFilterArgumentID)

            RaiseEvent CriteriaControlShown(oCriteriaCtrl)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Set on each mouse down and read by the edit and delete menu items; it stays Nothing when the
    ''' press was on empty space.
    ''' </summary>
    Private Property LastSelectedNode As DevExpress.XtraTreeList.Nodes.TreeListNode
    ''' <summary>
    ''' Saved-criteria record loaded on right-click; the edit and delete permission checks are made
    ''' against it.
    ''' </summary>
    Private Property LastSelectedNodeRecord As ReportCriteriaControlFilterArgument
    ''' <summary>
    ''' Left presses open the node at once through OnNodeClick, and right presses show the popup at
    ''' the screen position of the click. Hits that are not Empty but carry no node produce an
    ''' invalid ReportNodeInfo, which OnNodeClick ignores.
    ''' </summary>
    Private Sub ReportTreeList_MouseDown(sender As Object, e As MouseEventArgs) Handles ReportTreeList.MouseDown

        ' Cache the hit information for the last mouse down event.
        Me.LastSelectedNode = Nothing
        Dim hitInfo As TreeListHitInfo = ReportTreeList.CalcHitInfo(e.Location)
        If hitInfo Is Nothing Then
            Exit Sub
        End If

        Select Case hitInfo.HitInfoType
            Case HitInfoType.Empty
                Exit Sub
            Case Else
                Me.LastSelectedNode = hitInfo.Node
                Dim oInfo = Me.GetReportNodeInfo(hitInfo.Node)
                Select Case e.Button
                    Case Windows.Forms.MouseButtons.Left
                        Me.OnNodeClick(oInfo)
                    Case Windows.Forms.MouseButtons.Right
                        Me.ShowNodeMenu(oInfo, ReportTreeList.PointToScreen(e.Location))
                End Select
        End Select

    End Sub
    ''' <summary>
    ''' Hides the edit and delete items and clears the loaded record first, so state from a
    ''' previously right-clicked node cannot leak in. For a saved-criteria node, a missing record
    ''' refreshes the list and suppresses the menu, and any other failure is reported. Other node
    ''' types get the popup with both items hidden.
    ''' </summary>
    Private Sub ShowNodeMenu(oInfo As ReportNodeInfo, ByVal location As Point)

        BbiEditSavedCriteria.Visibility = BarItemVisibility.Never
        BbiDeleteSavedCriteria.Visibility = BarItemVisibility.Never
        Me.LastSelectedNodeRecord = Nothing

        Select Case oInfo.NodeType
            Case ReportMenuTreeNodeType.ReportSavedCriteria
                Me.LastSelectedNodeRecord = New Torvovia.Core.ReportCriteriaControlFilterArgument(mSysArgs)
                Dim oResult = Me.LastSelectedNodeRecord.OpenRecord(oInfo.ID)
                Select Case oResult.Result
                    Case IMethodResult.MethodResultStatus.Pass
                        ''all good so far.
                    Case IMethodResult.MethodResultStatus.NoRecordFound
                        ''Forget about it, report is obviously deleted.
                        ''Don't show the menu.
                        Me.RefreshReportList()
                        Exit Sub
                    Case Else
                        mSysArgs.ShowErr(Me, oResult)
                        Exit Sub
                End Select
                If Me.IsEditCriteriaAllowed(oInfo, LastSelectedNodeRecord) Then
                    BbiEditSavedCriteria.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                End If
                If Me.IsDeleteCriteriaAllowed(oInfo, LastSelectedNodeRecord) Then
                    BbiDeleteSavedCriteria.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                End If
        End Select

        Me.ReportListPopupMenu.ShowPopup(location)

    End Sub
    Public Event NodeClicked(ByVal reportCriteriaGuid As Guid, ByVal e As ReportMenuControlNodeClickedArguments)
    ''' <summary>
    ''' Groups and invalid nodes are ignored. A saved-criteria node resolves to its parent control's
    ''' ID plus its own ID. Subscribers receive only the control ID; setting Handled on the
    ''' arguments stops ShowReport.
    ''' </summary>
    Public Sub OnNodeClick(ByVal oInfo As ReportMenuControl.ReportNodeInfo)
        If oInfo.IsValid = False Then
            Exit Sub
        End If

        Dim oReportCriteriaID As Guid
        Dim oSavedCriteriaID As Guid = Guid.Empty

        Select Case oInfo.NodeType
            Case ReportMenuTreeNodeType.ReportControl
                oReportCriteriaID = oInfo.ID
            Case ReportMenuTreeNodeType.ReportSavedCriteria
                oReportCriteriaID = oInfo.ParentID
                oSavedCriteriaID = oInfo.ID
            Case Else
                Exit Sub
        End Select

        Dim e = New ReportMenuControlNodeClickedArguments
        RaiseEvent NodeClicked(oReportCriteriaID, e)
        If e.Handled = False Then
            Me.ShowReport(oReportCriteriaID, oSavedCriteriaID)
        End If

    End Sub
    ''' <summary>
    ''' Snapshot of one tree node's key values; IsValid only checks that a node was given, so with
    ''' no node the NodeType is 0 and the ID is empty.
    ''' </summary>
    Public Class ReportNodeInfo
        Public Property NodeType As Integer
        Public Property ID As Guid
        Public Property ParentID As Object
        Public Property Node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Me.Node IsNot Nothing
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Values are read by the bound field names; ParentID stays as the raw cell value, so a root
    ''' row's null parent is kept as it is.
    ''' </summary>
    Public Function GetReportNodeInfo(ByVal node As TreeListNode) As ReportNodeInfo
        Dim oInfo As New ReportNodeInfo
        oInfo.Node = node
        If node Is Nothing Then
            Return oInfo
        End If
        oInfo.NodeType = node.GetValue(ColNodeType.FieldName)
        oInfo.ID = node.GetValue(ColID.FieldName)
        oInfo.ParentID = node.GetValue(ColParentID.FieldName)
        Return oInfo

    End Function

    ''' <summary>
    ''' When False, object-change notifications are ignored and the list refreshes only on demand.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Property ListenToObjectEvents() As Boolean = True

    ''' <summary>
    ''' Only changes to the object types in mListenForObjectTypes cause a refresh, after which a
    ''' BaseForm parent is also told to walk its objects.
    ''' </summary>
    Private Sub mObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles mObjectEvents.evtObjectChanged
        If ListenToObjectEvents = False Then Exit Sub

        If mListenForObjectTypes.Contains(ObjectType) Then
            Me.RefreshReportList()
            Dim bfm = TryCast(Me.ParentForm, BaseForm)
            If bfm IsNot Nothing Then
                bfm.WalkObjects()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Matching uses the default string equality, so names must match exactly, including case.
    ''' </summary>
    Private ReadOnly mListenForObjectTypes() As String = New String() {"ReportCriteriaControl", _
                                                                       "ReportCriteriaControlFilterArgument", _
                                                                       "ReportCriteriaGroup"
                                                                       }

    ''' <summary>
    ''' Reloads so the data source query gets the new admin flag.
    ''' </summary>
    Private Sub BciAdminShowAllCriteria_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciAdminShowAllCriteria.CheckedChanged
        RefreshReportList()
    End Sub

    Private Sub BbiRefreshReportsList_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiRefreshReportsList.ItemClick
        Me.RefreshReportList()
    End Sub
    ''' <summary>
    ''' Acts on the node captured at the last mouse down, not on the tree's focused node.
    ''' </summary>
    Private Sub BbiDeleteSavedCriteria_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiDeleteSavedCriteria.ItemClick
        Me.OnDeleteSavedCriteria(Me.GetReportNodeInfo(Me.LastSelectedNode))
    End Sub
    Private Sub BbiEditSavedCriteria_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiEditSavedCriteria.ItemClick
        Me.OnEditSavedCriteria(Me.GetReportNodeInfo(Me.LastSelectedNode))
    End Sub
    ''' <summary>
    ''' Editing saved criteria requires a valid saved-criteria node, a loaded record and an admin
    ''' user.
    ''' </summary>
    Private Function IsEditCriteriaAllowed(oInfo As ReportNodeInfo, oCriteria As ReportCriteriaControlFilterArgument) As Boolean
        If oInfo.IsValid = False Then
            Return False
        End If
        If oInfo.NodeType <> ReportMenuTreeNodeType.ReportSavedCriteria Then
            Return False
        End If
        If oCriteria Is Nothing Then
            Return False
        End If
        Return mSysArgs.IsAdminUser
    End Function
    ''' <summary>
    ''' Deleting is allowed for the user whose AppUserId matches the record's, or for any admin.
    ''' </summary>
    Private Function IsDeleteCriteriaAllowed(oInfo As ReportNodeInfo, oCriteria As ReportCriteriaControlFilterArgument) As Boolean
        If oInfo.IsValid = False Then
            Return False
        End If
        If oInfo.NodeType <> ReportMenuTreeNodeType.ReportSavedCriteria Then
            Return False
        End If
        If oCriteria Is Nothing Then
            Return False
        End If
        Return mSysArgs.AppUserId.Equals(oCriteria.AppUserId) OrElse mSysArgs.IsAdminUser
    End Function
    ''' <summary>
    ''' Checks permission again against the record loaded at right-click, asks for confirmation
    ''' using the node's title text, then deletes by that record's ID. The list is refreshed only on
    ''' a Pass result, and the selected node is cleared after every attempt except a cancel.
    ''' </summary>
    Private Sub OnDeleteSavedCriteria(oInfo As ReportNodeInfo)

        If oInfo.IsValid = False Then
            Exit Sub
        End If
        If oInfo.NodeType <> ReportMenuTreeNodeType.ReportSavedCriteria Then
            Exit Sub
        End If
        If Me.IsDeleteCriteriaAllowed(oInfo, Me.LastSelectedNodeRecord) = False Then
            Exit Sub
        End If
        Dim sText = String.Format("Are you sure you want to delete the Saved Criteria '{0}'?", oInfo.Node.GetDisplayText(ColTitle.FieldName))
        If MessageBoxShow(sText, "Delete Saved Criteria?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Try
            Dim oResult = Me.LastSelectedNodeRecord.DeleteRecord(Me.LastSelectedNodeRecord.ID)
            If oResult.Result = IMethodResult.MethodResultStatus.Pass Then
                RefreshReportList()
            Else
                mSysArgs.ShowErr(Me, oResult)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

        Me.LastSelectedNode = Nothing

    End Sub

    ''' <summary>
    ''' Opens the edit form for the node's saved-criteria ID once the admin check passes; this
    ''' method does not refresh the list.
    ''' </summary>
    Private Sub OnEditSavedCriteria(oInfo As ReportNodeInfo)
        If oInfo.IsValid = False Then
            Exit Sub
        End If
        If oInfo.NodeType <> ReportMenuTreeNodeType.ReportSavedCriteria Then
            Exit Sub
        End If
        If Me.IsEditCriteriaAllowed(oInfo, Me.LastSelectedNodeRecord) = False Then
            Exit Sub
        End If

        Dim oEdit = New ReportCriteriaControlFilterArgumentEdit(mSysArgs)
        oEdit.OpenForm(oInfo.ID)
        Me.LastSelectedNode = Nothing

    End Sub
    Private mHotTrackNode_Renamed As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
    ''' <summary>
    ''' Setting the same node again does nothing. Otherwise both the old and the new node are
    ''' repainted, so the old highlight disappears and NodeCellStyle paints the new one.
    ''' </summary>
    Private Property HotTrackNode() As DevExpress.XtraTreeList.Nodes.TreeListNode
        Get
            Return Me.mHotTrackNode_Renamed
        End Get
        Set(ByVal value As DevExpress.XtraTreeList.Nodes.TreeListNode)
            If Me.mHotTrackNode_Renamed Is value Then
                Exit Property
            End If
            Dim oPrevHotTrackNode = Me.mHotTrackNode_Renamed
            Me.mHotTrackNode_Renamed = value
            ReportTreeList.RefreshNode(oPrevHotTrackNode)
            ReportTreeList.RefreshNode(Me.mHotTrackNode_Renamed)
        End Set
    End Property
    Private Sub ReportTreeList_MouseLeave(sender As Object, e As EventArgs) Handles ReportTreeList.MouseLeave
        Me.HotTrackNode = Nothing

    End Sub
    ''' <summary>
    ''' Only report-control and saved-criteria nodes (type 2 or higher) are highlighted. Groups
    ''' (type 1) and empty space, which yields type 0 from a missing node, clear the highlight.
    ''' </summary>
    Private Sub ReportTreeList_MouseMove(sender As Object, e As MouseEventArgs) Handles ReportTreeList.MouseMove
        Dim hitInfo As TreeListHitInfo = TryCast(sender, TreeList).CalcHitInfo(New Point(e.X, e.Y))
        Dim oInfo = GetReportNodeInfo(hitInfo.Node)
        If oInfo.NodeType < ReportMenuTreeNodeType.ReportControl Then
            Me.HotTrackNode = Nothing
        Else
            Me.HotTrackNode = hitInfo.Node
        End If
    End Sub

    ''' <summary>
    ''' Applies the hover color to every cell of the hot-tracked node.
    ''' </summary>
    Private Sub ReportTreeList_NodeCellStyle(sender As Object, e As GetCustomNodeCellStyleEventArgs) Handles ReportTreeList.NodeCellStyle
        If e.Node Is Me.HotTrackNode Then
            e.Appearance.BackColor = Me.HotTrackNodeBackColor
        End If
    End Sub
    Private Const TREE_FORMAT_CONDITION_INDEX_GROUP_HEADER As Integer = 0
    ''' <summary>
    ''' Matches the image slot that InitReportDataImages never removes.
    ''' </summary>
    Private Const GROUP_ICON_INDEX As Integer = 0
    ''' <summary>
    ''' Fallback icon slot, also preserved across refreshes.
    ''' </summary>
    Private Const DEFAULT_REPORT_ICON_INDEX As Integer = 1
    Private Property HotTrackNodeBackColor() As Color = Color.LightBlue
    ''' <summary>
    ''' Detaches from object-change notifications by clearing the WithEvents field, so no further
    ''' refreshes come from them.
    ''' </summary>
    Public Sub Close()
        Me.mObjectEvents = Nothing
    End Sub
End Class
