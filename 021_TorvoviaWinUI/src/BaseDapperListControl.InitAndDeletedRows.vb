#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Resources

Imports DevExpress.Utils
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports Torvovia.Core.Delegates
Imports Torvovia.Interfaces

Imports System.Configuration

#End Region

#Region " List Base Class "

Partial Public Class BaseDapperListControl
    Inherits WinUI.RsBaseControl
    Implements IToolTipControlClient

#Region " Variables "

    Protected Property mSysArgs As ISystemArguments
        Get
            Return __SysArgs
        End Get
        Set(value As ISystemArguments)
            __SysArgs = value
            ' Assigning Nothing clears both the object events and the security manager together.
            If value Is Nothing Then
                objObjectEvents = Nothing
                _securityManager = Nothing
            Else
                objObjectEvents = value.ObjectEvents
                ' The security manager is taken from the first non-null arguments only. Later
                ' non-null assignments keep it, and only Nothing clears it.
                If _securityManager Is Nothing Then
                    _securityManager = value.CoreApp.ObjectWalker.SecurityManager
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property RefreshDataWorker As BackgroundWorker
        Get
            Return mRefreshDataWorker
        End Get
    End Property

    ''' <summary>
    ''' Flag to indicate if we should set focus back to the first
    ''' row when the grid is sorted.
    ''' </summary>
    ''' <remarks></remarks>
    Private mAfterSortFocusFirstRow As Boolean = True

    Private mIgnoreObjectEvents As Boolean = False
    Private mGridLayoutPreserve As GridLayoutPeserveOption = GridLayoutPeserveOption.Off
    Private mGridLayoutPreserveCustomizedOptions As Boolean = False
    Private mCustomLayoutLoaded As Boolean = False
    Private mIsGridLayoutBeingReset As Boolean = False
    Private mShowToolTips As Boolean = True
    Private _UsesDeletedDate As Boolean = True
    Private _AllowReactivateDeletedItem As Boolean = True
    Private _ShowDeletedDateControls As Boolean = True
    Private mDeletedDateFieldName As String = "DeletedDate"
    Private _ApplyGridViewRowStyle As Boolean = False
    Private mAllowEnforcedDelete As Boolean = False
    Private mMode As Application.ListFormMode = Application.ListFormMode.Normal
    Private mAutoRefreshOnFilterChanged As Boolean = True
    Private mShowFilters As Boolean = True
    Private mEditOnRecordDoubleClick As Boolean = True
    Private mConfirmDelete As Boolean = True
    Private mEnableAutoDataLoading As Boolean = False

#End Region

#Region " Constructor "

    Public Sub New()

        ' These defaults are assigned before InitializeComponent, so values set in the designer
        ' override them.
        mUseThreading = False
        mShowGroupByBox = True
        mAllowMultiSelect = False
        mHideAllButtons = False
        mGridEditable = False
        mReadOnly = False
        mShowGridButtons = True
        mShowRefreshButton = True
        mShowSaveButton = False
        mShowAddButton = True
        mShowEditButton = True
        mShowDeleteButton = True
        mShowPrintButton = True
        mShowPrintPreviewButton = True
        mShowExportButton = True
        mAllowCancelThreadedLoad = True
        mUpdateMethod = BaseListControl.UpdateMethodIndex.UserClicksSave
        _ShowTopPanel = True
        _GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow
        mPreserveGridLayoutOnRefresh = True
        _UseDataObjectAsSource = True
        mInitializing = False
        FilterAreaCaptionHeight = 24
        LastFilterAreaCaptionHeight = 24
        Criteria = New System.Text.StringBuilder()
        _ShowMaxRecordCount = True
        _ShowDeletedOrMaxRecPanel = True

        InitializeComponent()

        ' A new worker replaces any instance the designer may have created. Its WithEvents
        ' handlers attach to this one.
        mRefreshDataWorker = New BackgroundWorker()
        AddHandler Me.gridList.EmbeddedNavigator.ButtonClick, AddressOf Me.gridList_ButtonClick

    End Sub

#End Region

#Region " Init Method "

    ''' <summary>
    ''' The IFormListHelper interface requires this marked: Visible=False
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Init(ByVal sysArgs As ISystemArguments)

        ' Nothing is rejected here before InitCommon sees it.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")

        ' The base InitCommon always throws, so every derived control must override it.
        InitCommon(sysArgs)

    End Sub

    ''' <summary>
    ''' Code common to both the Init method and the Grid Layout Reset method.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub InitCommon(ByVal sysArgs As ISystemArguments)

        ' Must be overriden in inherited class
        Throw New NotImplementedException("InitCommon must be Overridden in your Inherited Class.")

    End Sub

#End Region

#Region "ToolTips"

    ''' <summary>
    ''' For tooltip support our form must implement the ToolTipControlClient
    ''' Interface which includes a function GetObjectInfo that returns the tooltip
    ''' The GetObjectInfo calls our own GetToolTipInfo method and passes it the mouse pointer location
    ''' </summary>
    ''' <param name="point"></param>
    Public Function GetObjectInfo(point As Point) As ToolTipControlInfo Implements IToolTipControlClient.GetObjectInfo
        ' Returning Nothing from GetToolTipInfo means no tooltip for this point.
        Return Me.GetToolTipInfo(point)
    End Function

    ''' <summary>
    ''' Builds the tooltip to display for the control.
    ''' </summary>
    ''' <param name="point">The mouse pointer location</param>
    Protected Overridable Function GetToolTipInfo(ByVal point As Point) As ToolTipControlInfo

        ' Check if control is in design mode or ShowTips disabled
        If Me.DesignMode OrElse Not Me.ShowToolTips OrElse Me.ToolTip.Length <= 0 AndAlso Not Me.ShouldSerializeSuperTip Then Return Nothing

        ' Create the tooltip info object
        Return New ToolTipControlInfo(Me, Me.ToolTip, Me.ToolTipTitle, Me.ToolTipIconType) With {.SuperTip = Me.SuperTip}

    End Function

    ''' <summary>
    ''' A SuperTip that exists but is empty counts as absent, both for serialization and for
    ''' deciding whether to show a tooltip.
    ''' </summary>
    Friend Function ShouldSerializeSuperTip() As Boolean
        Return SuperTip IsNot Nothing AndAlso Not SuperTip.IsEmpty
    End Function

    <Localizable(True), Category("Tooltip"), Editor("DevExpress.XtraEditors.Design.ToolTipContainerUITypeEditor, DevExpress.XtraEditors.v8.2.Design", GetType(System.Drawing.Design.UITypeEditor))>
    Public Overridable Property SuperTip() As SuperToolTip
        Get
            Return Me.mSuperTip
        End Get
        Set(ByVal value As SuperToolTip)
            Me.mSuperTip = value
        End Set
    End Property

    <Category("Tooltip"), Description("Gets or sets whether a tooltip should be displayed when the mouse pointer is over the control."), DefaultValue(True)>
    Private ReadOnly Property IToolTipControlClient_ShowToolTips As Boolean Implements IToolTipControlClient.ShowToolTips
        Get
            Return Me.ShowToolTips
        End Get
    End Property

    Public ReadOnly Property RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
        Get
            Return Me.BaseListControlRibbonControl
        End Get
    End Property

    <Category("Tooltip"), Description("Gets or sets whether a tooltip should be displayed when the mouse pointer is over the control."), DefaultValue(True)>
    Public Overridable Property ShowToolTips() As Boolean
        Get
            Return Me.mShowToolTips
        End Get
        Set(ByVal value As Boolean)
            mShowToolTips = value
        End Set
    End Property

    <DefaultValue(CStr(Nothing)), Description("Gets or sets the tooltip controller component that controls the appearance, position and content of hints displayed for this control."), Category("Appearance")>
    Public Property ToolTipController() As ToolTipController
        Get
            Return Me.mToolTipController
        End Get
        Set(ByVal value As ToolTipController)
            ' The control is registered with exactly one controller. It moves from the default
            ' controller to a custom one, and back to the default when set to Nothing.
            If Me.ToolTipController IsNot value Then
                If Me.ToolTipController IsNot Nothing Then
                    ' This unregisters from the previous custom controller before switching, so
                    ' the old one stops serving tips for this control.
                    Me.ToolTipController.RemoveClientControl(Me)
                End If
                Me.mToolTipController = value
                If Me.ToolTipController IsNot Nothing Then
                    DevExpress.Utils.ToolTipController.DefaultController.RemoveClientControl(Me)
                    Me.ToolTipController.AddClientControl(Me)
                Else
                    DevExpress.Utils.ToolTipController.DefaultController.AddClientControl(Me)
                End If
            End If
        End Set
    End Property

    <Description("Gets or sets the type of the tooltip icon.")>
    <Localizable(True)>
    <Category("Tooltip")>
    <DefaultValue(ToolTipIconType.None)>
    Public Overridable Property ToolTipIconType() As ToolTipIconType
        Get
            Return Me.mToolTipIconType
        End Get
        Set(ByVal value As ToolTipIconType)
            mToolTipIconType = value
        End Set
    End Property

    <Description("Gets or sets a regular tooltip's title.")>
    <Category("Tooltip")>
    <DefaultValue("")>
    <Localizable(True)>
    Public Overridable Property ToolTipTitle() As String
        Get
            Return Me.mToolTipTitle
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so the tooltip checks can read Length.
            If value Is Nothing Then value = String.Empty
            If Me.ToolTipTitle <> value Then
                Me.mToolTipTitle = value
            End If
        End Set
    End Property

    <Description("Gets or sets a regular tooltip's content.")>
    <Category("Tooltip")>
    <DefaultValue("")>
    <Localizable(True)>
    Public Overridable Property ToolTip() As String
        Get
            Return Me.mToolTip
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string. An empty ToolTip with no non-empty SuperTip
            ' means no tooltip is shown.
            If value Is Nothing Then value = String.Empty
            If Me.ToolTip <> value Then
                Me.mToolTip = value
            End If
        End Set
    End Property

#End Region

#Region " Deleted Date Functionality "

    <DefaultValue(True)>
    Public Property UsesDeletedDate As Boolean
        Set(ByVal value As Boolean)
            _UsesDeletedDate = value
            ' The reactivate button and hide-deleted menu item are shown only when deleted dates
            ' are used and ShowDeletedDateControls is True.
            If value Then
                If _ShowDeletedDateControls Then
                    Me.CheckEditHideDeleted.Visible = True
                    Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Always
                    Me.barCheckItemHideDeleted.Visibility = BarItemVisibility.Always
                Else
                    Me.CheckEditHideDeleted.Visible = False
                    Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Never
                    Me.barCheckItemHideDeleted.Visibility = BarItemVisibility.Never
                End If
                ' The refresh runs only on this path. When deleted dates are switched off, the
                ' reactivate button is simply hidden.
                ReactivateDeletedControlsRefresh()
            Else
                Me.CheckEditHideDeleted.Visible = False
                Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Never
                Me.barCheckItemHideDeleted.Visibility = BarItemVisibility.Never
            End If
            GridRowStyleVariablesInit()
        End Set
        Get
            Return _UsesDeletedDate
        End Get
    End Property

    <DefaultValue(True)>
    Public Property AllowReactivateDeletedItem As Boolean
        Set(ByVal value As Boolean)
            _AllowReactivateDeletedItem = value
        End Set
        Get
            Return _AllowReactivateDeletedItem
        End Get
    End Property

    <DefaultValue(True)>
    Public Property ShowDeletedDateControls As Boolean
        Set(ByVal value As Boolean)
            _ShowDeletedDateControls = value
            ' Only the checkbox follows this value. The menu items keep their visibility until
            ' UsesDeletedDate is assigned again.
            Me.CheckEditHideDeleted.Visible = value
        End Set
        Get
            Return _ShowDeletedDateControls
        End Get
    End Property

    <DefaultValue("DeletedDate")>
    Public Property DeletedDateFieldName As String
        Set(ByVal value As String)
            Me.mDeletedDateFieldName = value
        End Set
        Get
            Return Me.mDeletedDateFieldName
        End Get
    End Property

    Private Sub GridRowStyleVariablesInit()

        If Not _UsesDeletedDate Then
            _ApplyGridViewRowStyle = False
        Else

            ' Italic styling only applies while deleted rows are shown. Note that this reads the
            ' checkbox directly, not HideDeleted, which ignores the checkbox when the controls are
            ' hidden.
            _ApplyGridViewRowStyle = Not CheckEditHideDeleted.Checked

            ' The stored view and font are left unchanged here. They go unused because
            ' _ApplyGridViewRowStyle is False.
            If Not _ApplyGridViewRowStyle Then Return

            ' When RowStyle Handler is called sender is always set to the original grid view, so store it here.
            _GridRowStyleBaseView = Me.GridView

            ' Leave Font as we want to alter only the font Style and give the row appearance
            With gvList.Appearance.Row
                ' This keeps the row font's family, size and existing style and adds Italic. For
                ' example, Bold becomes Bold Or Italic.
                Dim oldFont As Font = _IsDeletedFont
                _IsDeletedFont = New Font(.Font, .Font.Style Or FontStyle.Italic)
                If oldFont IsNot Nothing Then oldFont.Dispose()
            End With
        End If

    End Sub

    Private Sub gvList_BeforeLoadLayout(sender As Object, e As LayoutAllowEventArgs) Handles gvList.BeforeLoadLayout
        Try
            ' This rebuilds the row-style flags before a saved layout is applied. Errors are shown
            ' through ShowErr and not passed on.
            Me.GridRowStyleVariablesInit()
        Catch ex As Exception
            ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overridable Sub gvList_RowStyle(sender As Object, e As RowStyleEventArgs) Handles gvList.RowStyle

        ' This event handler is multi-purpose
        ' May be used for deleting rows which may require different formatting for deleted rows

        ' During form initialisation sender is not sent, do not catch this event return arg unchanged, so just exit
        If Me.IsInitializing Or Me.DesignMode Then Exit Sub

        ' If we are not using the formatting for deleted rows then skip
        ' If formatting but this is not a data row then skip
        If Me._ApplyGridViewRowStyle AndAlso UIHelper.DevExpressGrid.IsDataRow(Me._GridRowStyleBaseView, e.RowHandle) Then

            ' See if this row is deleted
            If Me.IsDeletedRow(Me._GridRowStyleBaseView, e.RowHandle) Then

                ' Update the appearance
                e.Appearance.Font = Me._IsDeletedFont

            End If

        End If

        ' This is raised for every row after the deleted-row font is applied, so subscribers can
        ' override it. It is not raised while initializing or in design mode, because the method
        ' exits early.
        RaiseEvent RowStyle(sender, e)

    End Sub

    Protected Overridable Sub ReactivateDeletedControlsRefresh()

        ' This does nothing while initializing. CheckEditHideDeleted_CheckStateChanged calls it
        ' again once the hide-deleted state is known.
        If mInitializing Or Me.DesignMode Then Exit Sub

        If Not Me.UsesDeletedDate OrElse Not Me.AllowReactivateDeletedItem Then
            Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Never
        Else

            Dim FocusIsOnDeletedRow As Boolean = False
            Dim FocusIsOnDataRow As Boolean = False

            With Me.barButtonItemReactivateDeleted

                'Assume not available then update according to relevant events
                .Visibility = BarItemVisibility.Never

                If Me.gvList.RowCount > 0 Then
                    Dim RowHandle As Integer = UIHelper.DevExpressGrid.FocusedRowHandle(Me.gvList)

                    If UIHelper.DevExpressGrid.IsDataRow(Me.gvList, RowHandle) Then
                        FocusIsOnDataRow = True
                    End If

                    If FocusIsOnDataRow AndAlso Not Me.HideDeleted Then
                        'row is present
                        .Visibility = BarItemVisibility.Always
                        FocusIsOnDeletedRow = IsDeletedRow(Me.gvList, RowHandle)
                        .Enabled = FocusIsOnDeletedRow
                    End If

                    'if the grid contains deletable rows and the grid is not showing the deleted records then set visible and enable accordingly

                End If


                ' This second pass runs after the one above and decides the final visibility and
                ' enabled state of the reactivate button. It overwrites whatever the first pass
                ' set.
                If Not Me.HideDeleted Then

                    If Me.gvList.RowCount > 0 Then

                        'DevExpress GridControls which are sorted or grouped have their focus on activation changed, so 
                        'if we are setting the focusedrow back to an actual data row the current focus will not be on a data row
                        'e.g. (obviously!) if rows not present the focused row is not a data row e.g. filter row, group row or group summary row
                        If UIHelper.DevExpressGrid.IsDataRow(Me.gvList, Me.FocusedRowHandle) Then
                            .Visibility = BarItemVisibility.Always
                            'applies to most DevExpress GridControls
                            'determine if focus and hence selected row is a deleted row on this row activation event then set acordingly
                            FocusIsOnDeletedRow = IsDeletedRow(Me.gvList, Me.FocusedRowHandle)
                            .Enabled = FocusIsOnDeletedRow
                        Else
                            .Visibility = BarItemVisibility.Never

                        End If
                    Else
                        .Visibility = BarItemVisibility.Never
                    End If

                Else
                    'if the grid is showing only active rows then show as not active
                    .Visibility = BarItemVisibility.Never
                End If

            End With

            ' The delete buttons are only touched when ShowDeleteButton is True. Otherwise they
            ' keep whatever state they had.
            If Me.ShowDeleteButton Then

                ' Set disabled by default
                Me.btnDelete.Enabled = False
                Me.DeleteRecordMenuItem.Enabled = False

                ' When focus is on a group, filter or summary row, or the grid is empty, both
                ' delete commands stay disabled.
                If FocusIsOnDataRow Then
                    If Not Me.HideDeleted Then
                        ' With AllowEnforcedDelete, a row that already has a deleted date can be
                        ' deleted again. Without it, only active rows can be deleted.
                        If AllowEnforcedDelete Then

                            Me.btnDelete.Enabled = True
                            Me.DeleteRecordMenuItem.Enabled = True

                        Else
                            Me.btnDelete.Enabled = FocusIsOnDataRow AndAlso Not FocusIsOnDeletedRow
                            Me.DeleteRecordMenuItem.Enabled = FocusIsOnDataRow AndAlso Not FocusIsOnDeletedRow

                        End If
                    Else
                        ' When deleted rows are hidden, every visible data row is active, so any
                        ' focused data row can be deleted.
                        Me.btnDelete.Enabled = FocusIsOnDataRow
                        Me.DeleteRecordMenuItem.Enabled = FocusIsOnDataRow

                    End If
                End If

            End If

        End If

    End Sub

    Public Function IsDeletedRow(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal rowHandle As Integer) As Boolean

        ' When deleted dates are not used, no row is ever treated as deleted.
        If Not _UsesDeletedDate Then
            Return False
        End If

        ' When the row has no value for the field, the empty-date constant comes back. Such rows
        ' therefore count as active.
        Dim retVal As Object = UIHelper.DevExpressGrid.GetValue(view, rowHandle, Me.mDeletedDateFieldName, Torvovia.Interfaces.Constants.EmptyDateValue)

        ' Any value other than the empty-date constant marks the row as deleted, whatever the date
        ' is.
        Return Not retVal.Equals(Torvovia.Interfaces.Constants.EmptyDateValue)

    End Function


    <Browsable(False)>
    <DefaultValue(True)>
    Public Property HideDeleted As Boolean
        Get

            ' When the deleted-date controls are hidden, this reports False even if the checkbox
            ' is checked.
            If Not ShowDeletedDateControls Then
                Return False
            Else
                Return Me.CheckEditHideDeleted.Checked
            End If

        End Get
        Set(ByVal value As Boolean)

            ' Setting the checkbox raises CheckStateChanged when the state changes, and that
            ' handler does the refresh work.
            Me.CheckEditHideDeleted.Checked = value

        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DeletedDate As DateTime
        Set(ByVal value As DateTime)

            ' When deleted dates are not used, assignments are ignored.
            If _UsesDeletedDate Then
                'jump out of the event trail if and when Reportexplorer calls only here in the Set to clear it does not reset to second event subscriber
                'Reportexplorer still runs on cleanup but at least if Reportexplorer subscribes to this event it is not now double called.
                If Not mDeletedDate.Equals(value) Then
                    mDeletedDate = value
                    If Not (mInitializing Or Me.DesignMode) Then
                        RaiseEvent DeletedDateChanged(value)
                    End If
                Else
                    mDeletedDate = value
                End If
            End If
        End Set
        Get
            ' When deleted dates are not used, this always reads as the current time.
            If Not _UsesDeletedDate Then Return Now Else Return Me.mDeletedDate
        End Get
    End Property

    <Browsable(True)>
    <DefaultValue(False)>
    Public Property AllowEnforcedDelete As Boolean
        Get
            Return mAllowEnforcedDelete
        End Get
        Set(ByVal value As Boolean)
            mAllowEnforcedDelete = value
        End Set
    End Property

    Public Event DeletedDateChanged As DeletedDateChangedEventHandler

    Private Sub CheckEditHideDeleted_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles CheckEditHideDeleted.CheckStateChanged

        If _UsesDeletedDate Then
            If Me.HideDeleted Then

                ' Now differs on every call, so each switch to hiding raises DeletedDateChanged.
                DeletedDate = Now

            Else

                ' Subscribers receive 1 Jan 1900 when deleted rows are shown again.
                DeletedDate = New DateTime(1900, 1, 1)

            End If

            'also update the MenuItem Checked state when the CheckBoxEdit control Checked Changes
            Me.barCheckItemHideDeleted.Checked = Me.CheckEditHideDeleted.Checked

            'update grid vars flag and style both the CheckState gets changed when the form is initializing
            'if this does not get included then grid style rows will show with deleted rows incorrectly foramtted
            'when app is opened on a computer with a profile with last admin checkbox chacke state settinf = deleted rows invisible
            GridRowStyleVariablesInit()

            'update the rest of the controls, this will call it also when form initialises - no harm cannot delete a row
            'and cannot reactivate a row yet from disabled state anyway which is determined by events raised by therows themselves
            ReactivateDeletedControlsRefresh()

        End If

    End Sub

    'The MenuItem receives only one event when clicked
    Private Sub barCheckItemHideDeleted_CheckedChanged(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barCheckItemHideDeleted.CheckedChanged

        ' Do not set the CheckStateChanged event of the checkedit control
        ' until the form is up otherwise it will fire when the form initialises
        ' which causes possible problems in the UI events on the checkchanged event
        If Me.mInitializing Or DesignMode Then Return

        'update the checked state of the now dupicate CheckBoxEdit Control from the MenuItem
        'causes refresh of buttons after a lot of other events fire but this now does it all
        Me.CheckEditHideDeleted.Checked = Me.barCheckItemHideDeleted.Checked

    End Sub

    Public Event ReactivateDeleted As ReactivateDeletedEventHandler

    ' Deal with button now as plain button and the event executed by clicking the button
    Private Sub barButtonItemReactivateDeleted_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barButtonItemReactivateDeleted.ItemClick

        ' Do not set the ItemClick event until the form is up otherwise it will fire when the form initialises
        ' which causes possible problems in the UI events on the button click event
        If Me.mInitializing Or DesignMode Then Return

        'if form does not allow reactivation do not proceed any further, 
        'as this event is linked simply with MenuIem not a control so events fire regardless
        If Me.AllowReactivateDeletedItem = False Then Exit Sub

        ' In multi-select mode this passes a List(Of Object) of keys, which may be empty.
        ' Otherwise it passes a single key.
        RaiseEvent ReactivateDeleted(Me.SelectedKeyValue)

    End Sub

#End Region

#Region " Properties "

    Protected Property IsClosed As Boolean = False

#Region "  Initialisation   "
    ''' <summary>
    ''' Indicates whether the grid layout is being reset.
    ''' </summary>
    ''' <remarks></remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IsGridLayoutBeingReset As Boolean
        Get
            Return mIsGridLayoutBeingReset
        End Get
    End Property

    ''' <summary>
    ''' Display mode.  Normal, Lookup or DataSource Explorer.
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(Application.ListFormMode.Normal)>
    Public Property Mode As Application.ListFormMode
        Get
            Return mMode
        End Get
        Set(ByVal value As Application.ListFormMode)
            mMode = value
        End Set
    End Property

    <DefaultValue("")>
    <Description("If you are using the GridLayoutPreserve you must set a key to save and restore the layout as")>
    Public Property GridLayoutKey As String
        Get
            Return mGridLayoutKey
        End Get
        Set(ByVal value As String)
            mGridLayoutKey = value
        End Set
    End Property

    <DefaultValue(GridLayoutPeserveOption.Off)>
    <Description("Indicates if the grid should remember its layout and where to save it.")>
    Public Property GridLayoutPreserve As GridLayoutPeserveOption
        Get
            Return mGridLayoutPreserve
        End Get
        Set(ByVal value As GridLayoutPeserveOption)
            mGridLayoutPreserve = value
            ' Any preserve option other than Off turns PreserveGridLayoutOnRefresh off. Setting
            ' Off again does not turn it back on.
            If value <> GridLayoutPeserveOption.Off Then
                PreserveGridLayoutOnRefresh = False
            End If
        End Set
    End Property

    <DefaultValue(False)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CustomLayoutLoaded As Boolean
        Get
            Return mCustomLayoutLoaded
        End Get
        Set(ByVal value As Boolean)
            mCustomLayoutLoaded = value
        End Set
    End Property

    <DefaultValue(False)>
    <Description("If false the default options will be saved, if true then it will use the layout options from the grid view object")>
    Public Property GridLayoutPreserveCustomizedOptions As Boolean
        Get
            Return mGridLayoutPreserveCustomizedOptions
        End Get
        Set(ByVal value As Boolean)
            mGridLayoutPreserveCustomizedOptions = value
        End Set
    End Property


    <Description("Set focus to the first row after grid is sorted, only works with default grid view (gvList).")>
    Public Property AfterSortFocusFirstRow As Boolean
        Get
            Return mAfterSortFocusFirstRow
        End Get
        Set(ByVal value As Boolean)
            mAfterSortFocusFirstRow = value
        End Set
    End Property

    ''' <summary>
    ''' Grid data source.  Readonly.  Bind one of these properties to grid datasource property
    ''' </summary>
    ''' <remarks>
    ''' gvList.DataSource = MyControl.GridDatasource  OR
    ''' gvList.DataSource = MyControl.ReadonlyDataTable
    '''
    ''' </remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property GridDatasource As Object
        Get
            Return Me.mGridDataSource
        End Get
    End Property

    ''' <summary>
    ''' Popup menu of the grid.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property GridPopupMenu As DevExpress.XtraBars.PopupMenu
        Get
            Return BaseListGridPopupMenu
        End Get
    End Property

    <Browsable(True)>
    Public ReadOnly Property RepositoryItems As DevExpress.XtraEditors.Repository.RepositoryItemCollection
        Get
            Return Grid.RepositoryItems
        End Get
    End Property

    ''' <summary>
    ''' Used when a grid is in the process of being updated 
    ''' and we must stop it posting changes back to the server
    ''' </summary>
    Public Property GridUpdateInProgress As Boolean
        Get
            ' While initializing, this always reports True, whatever was stored, so nothing is
            ' posted back during setup.
            If mInitializing Then Return True
            Return mGridUpdateInProgress
        End Get
        Set(ByVal value As Boolean)
            mGridUpdateInProgress = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property AutoRefreshOnFilterChanged As Boolean
        Get
            Return mAutoRefreshOnFilterChanged
        End Get
        Set(ByVal value As Boolean)
            mAutoRefreshOnFilterChanged = value
        End Set
    End Property

#End Region

#Region "  Inline Filter Area   "

    <Description("Text of the filter area group box")>
    Public Property FilterGroupText As String
        Get
            Return Me.GroupControlFilters.Text
        End Get
        Set(value As String)
            Me.GroupControlFilters.Text = value
        End Set
    End Property


    ''' <summary>
    ''' Show Filters Option
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DefaultValue(True)>
    Public Property ShowFilters As Boolean
        Set(ByVal value As Boolean)
            mShowFilters = value
            Me.GroupControlFilters.Visible = value
        End Set
        Get
            Return mShowFilters
        End Get
    End Property

    Public ReadOnly Property FiltersGroupControl As GroupControl
        Get
            Return Me.GroupControlFilters
        End Get
    End Property
#End Region

#Region " Edit On Double Click "

    <DefaultValue(True)>
    Public Property EditOnRecordDoubleClick As Boolean
        Get
            Return mEditOnRecordDoubleClick
        End Get
        Set(ByVal value As Boolean)
            mEditOnRecordDoubleClick = value
        End Set
    End Property

#End Region

#Region " DataObject "

    ''' <summary>
    ''' Business object.  Used when refreshing this control (optional)
    ''' </summary>
    ''' <remarks></remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property DataObject As IDapperBusinessObject
        Get
            Return mDataObject
        End Get
        Set(ByVal value As IDapperBusinessObject)
            mDataObject = value
        End Set
    End Property

#End Region

#Region " Confirm Delete "

    <DefaultValue(True)>
    Public Property ConfirmDelete As Boolean
        Get
            Return mConfirmDelete
        End Get
        Set(ByVal value As Boolean)
            mConfirmDelete = value
        End Set
    End Property

#End Region

#Region " Auto Load change "

    <DefaultValue(False)>
    Public Property EnableAutoDataLoading As Boolean
        Get
            Return mEnableAutoDataLoading
        End Get
        Set(ByVal value As Boolean)
            mEnableAutoDataLoading = value
        End Set
    End Property

#End Region

#End Region

#Region " Object Events "


    Public Property LayoutRegistryKey As String
        Set(ByVal value As String)
            mLayoutRegistryKey = value
        End Set
        Get
            Return mLayoutRegistryKey
        End Get
    End Property

    ''' <summary>
    ''' This property is set True, by reactivation frame,
    ''' To Avoid process of object in Delete Scenario, which causes "Invalid ID" error.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property IgnoreObjectEvents As Boolean
        Set(ByVal value As Boolean)
            mIgnoreObjectEvents = value
        End Set
        Get
            Return mIgnoreObjectEvents
        End Get
    End Property

#End Region

#Region " Multi-row select "

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedKeyValue() As Object
        Get
            ' The list skips group and other non-data rows among the selected handles.
            If Me.AllowMultiSelect Then
                Dim ListSelectedKeyValue As New List(Of Object)
                If UIHelper.DevExpressGrid.SelectedRowsCount(Me.Grid.MainView) > 0 Then
                    For Each idx As Integer In DirectCast(Me.GridView, DevExpress.XtraGrid.Views.Base.ColumnView).GetSelectedRows()
                        If Me.GridView.IsDataRow(idx) Then
                            ListSelectedKeyValue.Add(Me.GetKeyValueFromRow(idx))
                        End If
                    Next
                End If
                Return ListSelectedKeyValue
            Else
                ' A single key is read from the focused row, which may be a non-data row.
                Return Me.GetKeyValueFromRow(UIHelper.DevExpressGrid.FocusedRowHandle(Me.Grid.MainView))
            End If
        End Get
    End Property

#End Region

End Class

#End Region
