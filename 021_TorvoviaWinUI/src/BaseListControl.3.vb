Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraWaitForm
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Partial Class BaseListControl
    Inherits RsBaseControl
    Implements IFormListHelper
    Implements ISupportInitialize
    Implements IToolTipControlClient

#Region "Designer Controls"

    Protected WithEvents btnAdd As SimpleButton
    Public WithEvents GroupControlBottom As GroupControl
    Public WithEvents GroupControlMaintainButtons As GroupControl
    Public WithEvents pbLoadingImage As PictureBox
#End Region

#Region "Events"
#End Region

#Region "System Arguments"

    Protected Friend WithEvents objObjectEvents As IObjectEvents

    <Browsable(False)>
    Public Property ObjectChangedEventProcessing As Boolean

    Private WithEvents _securityManager As IObjectWalkerSecurityManager

    Protected Property mSysArgs As ISystemArguments
        Get
            Return __SysArgs
        End Get
        Set(value As ISystemArguments)
            ' Clearing the arguments also clears the event source and the security manager, so
            ' their WithEvents handlers stop firing.
            __SysArgs = value
            If value Is Nothing Then
                objObjectEvents = Nothing
                _securityManager = Nothing
                Return
            End If
            objObjectEvents = value.ObjectEvents
            ' The security manager is taken only from the first non-null arguments; later
            ' arguments replace the event source but keep the existing manager until the
            ' arguments are set to Nothing.
            If _securityManager Is Nothing Then
                _securityManager = value.CoreApp.ObjectWalker.SecurityManager
            End If
        End Set
    End Property

#End Region

    Public Sub New()

        ' Defaults are set before InitializeComponent so that values assigned in the designer
        ' overwrite them rather than being overwritten.
        mUseThreading = False
        mIgnoreObjectEvents = False
        mShowGroupByBox = True
        mAllowMultiSelect = False
        mHideAllButtons = False
        mGridEditable = False
        mAfterSortFocusFirstRow = True
        mGridLayoutPreserve = GridLayoutPeserveOption.Off
        mGridLayoutPreserveCustomizedOptions = False
        mCustomLayoutLoaded = False
        mIsGridLayoutBeingReset = False
        mShowToolTips = True
        _UsesDeletedDate = True
        _AllowReactivateDeletedItem = True
        _ShowDeletedDateControls = True
        mDeletedDateFieldName = "Deleted Date"
        _ApplyGridViewRowStyle = False
        mAllowEnforcedDelete = False
        IsClosed = False
        mMode = Application.ListFormMode.Normal
        mAutoRefreshOnFilterChanged = True
        mShowFilters = True
        mEditOnRecordDoubleClick = True
        mConfirmDelete = True
        mEnableAutoDataLoading = False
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
        mUpdateMethod = UpdateMethodIndex.UserClicksSave
        _ShowTopPanel = True
        _GridEditAddMethod = GridEditAddMethodIndex.NewGridRow
        mPreserveGridLayoutOnRefresh = True
        _UseDataObjectAsSource = True
        mInitializing = False
        FilterAreaCaptionHeight = 24
        LastFilterAreaCaptionHeight = 24

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mRefreshDataWorker = New System.ComponentModel.BackgroundWorker

    End Sub

    Public Overridable Sub Init(sysArgs As ISystemArguments)

        ' A null argument is rejected here, so InitCommon overrides always receive an
        ' instance.
        If sysArgs Is Nothing Then Throw New ArgumentNullException(NameOf(sysArgs))
        InitCommon(sysArgs)

    End Sub

    Protected Overridable Sub InitCommon(sysArgs As ISystemArguments)

        ' Derived classes must override InitCommon and must not call the base version, which
        ' always throws.
        Throw New NotImplementedException("InitCommon must be Overridden in your Inherited Class.")

    End Sub

#Region "Data Refresh Methods"

    Protected WithEvents mRefreshDataWorker As BackgroundWorker

#End Region

#Region "IToolTipControlClient"

    Public Function GetObjectInfo(point As Point) As ToolTipControlInfo Implements IToolTipControlClient.GetObjectInfo

        ' Delegates to an overridable method so that derived lists can return their own
        ' tooltip, or Nothing for none.
        Return GetToolTipInfo(point)

    End Function

    Protected Overridable Function GetToolTipInfo(point As Point) As ToolTipControlInfo
        ' No tooltip in design mode, when tooltips are switched off, or when there is neither
        ' plain text nor a non-empty SuperTip.
        If DesignMode OrElse Not ShowToolTips OrElse
            (ToolTip.Length <= 0 AndAlso Not ShouldSerializeSuperTip()) Then Return Nothing

        Dim info = New ToolTipControlInfo(Me, ToolTip, ToolTipTitle, ToolTipIconType) With {
                .SuperTip = SuperTip
                }

        Return info

    End Function

#Region "SuperTip"

    ''' <summary>
    '''   Determines whether the SuperTip property has to be serialized.
    ''' </summary>
    Friend Function ShouldSerializeSuperTip() As Boolean
        ' Follows the designer's ShouldSerialize naming, so the designer persists SuperTip
        ' only when it has content; tooltip display uses the same test.
        Return SuperTip IsNot Nothing AndAlso Not SuperTip.IsEmpty
    End Function

#End Region


    <Localizable(True), Category("Tooltip")>
    <Editor("DevExpress.XtraEditors.Design.ToolTipContainerUITypeEditor, DevExpress.XtraEditors.v8.2.Design",
            GetType(System.Drawing.Design.UITypeEditor))>
    Public Overridable Property SuperTip As SuperToolTip
        Get
            Return mSuperTip
        End Get
        Set(value As SuperToolTip)
            mSuperTip = value
        End Set
    End Property

    <Category("Tooltip"), Description("Gets or sets whether a tooltip should be displayed when the mouse pointer is over the control."),
    DefaultValue(True)>
    Private ReadOnly Property DeveXUtilsIToolTipControlClientShowToolTips As Boolean Implements IToolTipControlClient.ShowToolTips
        Get
            ' The interface member forwards to the public overridable property, so overrides
            ' of ShowToolTips also apply to the controller.
            Return ShowToolTips
        End Get
    End Property

    ''' <summary>
    ''' The main RibbonControl for the parent Torvovia.RsRibbonForm (not to be confused with the ribbon control
    ''' in this user control's RsRibbonPageGroup)
    ''' </summary>
    Public ReadOnly Property RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
        Get
            Return BaseListControlRibbonControl
        End Get
    End Property

    <Category("Tooltip"), Description("Gets or sets whether a tooltip should be displayed when the mouse pointer is over the control."),
    DefaultValue(True)>
    Public Overridable Property ShowToolTips As Boolean
        Get
            Return mShowToolTips
        End Get
        Set(value As Boolean)
            mShowToolTips = value
        End Set
    End Property

    <DefaultValue(CStr(Nothing)), Description("Gets or sets the tooltip controller component that controls the appearance, position and content of hints displayed for this control."), Category("Appearance")>
    Public Property ToolTipController As ToolTipController
        Get
            Return mToolTipController
        End Get
        Set(value As ToolTipController)
            ' Assigning the same controller again is ignored, which avoids removing and
            ' re-adding the control.
            If ToolTipController Is value Then Return
            ' The control is detached from the old controller before the new one is stored, so
            ' it is never registered with both.
            If ToolTipController IsNot Nothing Then ToolTipController.RemoveClientControl(Me)
            mToolTipController = value
            If ToolTipController IsNot Nothing Then
                ' A custom controller takes over from the default controller, and setting
                ' Nothing hands the control back to the default controller.
                DevExpress.Utils.ToolTipController.DefaultController.RemoveClientControl(Me)
                ToolTipController.AddClientControl(Me)
            Else
                DevExpress.Utils.ToolTipController.DefaultController.AddClientControl(Me)
            End If
        End Set
    End Property

    <Description("Gets or sets the type of the tooltip icon."), Localizable(True), Category("Tooltip"), DefaultValue(ToolTipIconType.None)>
    Public Overridable Property ToolTipIconType As ToolTipIconType
        Get
            Return mToolTipIconType
        End Get
        Set(ByVal value As ToolTipIconType)
            mToolTipIconType = value
        End Set
    End Property

    <Description("Gets or sets a regular tooltip's title."),
     Category("Tooltip"),
     DefaultValue(""), Localizable(True)>
    Public Overridable Property ToolTipTitle As String
        Get
            Return mToolTipTitle
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the title read back after assignment is
            ' never Nothing.
            value = If(value, String.Empty)
            If ToolTipTitle = value Then Return
            mToolTipTitle = value
        End Set
    End Property

#End Region

End Class
