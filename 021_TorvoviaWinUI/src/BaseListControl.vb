Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.WinExplorer
Imports DevExpress.XtraGrid
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports Torvovia.Reporting.RadReportViewer
Imports Torvovia.Core
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Interfaces.WelteLix
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Card
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.XtraGrid.Menu

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class BaseListControl
    Inherits RsBaseControl
    Implements IFormListHelper
    Implements ISupportInitialize
    Implements DevExpress.Utils.IToolTipControlClient

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose. On the finalizer path, disposing is
        ' False and the managed objects they hold must not be touched. components stays Nothing
        ' when the designer placed no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the base class can release its own resources even
        ' when there is nothing here to dispose.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BaseListControlRibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents ProgressPanel1 As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents svgCancelLoading As DevExpress.XtraEditors.SvgImageBox

#Region "Members"

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so raising any of these events needs no
    ''' Nothing check.
    ''' </summary>
    Public Event RecordChanged As RecordChangedEventHandler
    Public Event RecordClicked As RecordClickedEventHandler
    Public Event RecordDoubleClicked As RecordDoubleClickedEventHandler
    Public Event EditRecord As EditRecordEventHandler
    Public Event DeleteRecord As DeleteRecordEventHandler
    Public Event BeforeGridPrint As BeforeGridPrintEventHandler
    Public Event AfterRefreshData As AfterRefreshDataEventHandler
    Public Event InitNewRow As InitNewRowEventHandler
    Public Event CustomSaveGridLayout As CustomSaveGridLayoutEventHandler
    Public Event CustomRestoreGridLayout As CustomRestoreGridLayoutEventHandler
    Public Event ShowPopupMenu As ShowPopupMenuEventHandler
    Public Event CustomDrawCell As CustomDrawCellEventHandler
    Public Event CustomColumnDisplayText As CustomColumnDisplayTextEventHandler

    ''' <summary>
    ''' When grid edits are saved: when the user clicks Save, or as each row is updated.
    ''' </summary>
    Public Enum UpdateMethodIndex
        UserClicksSave
        RowUpdated
    End Enum

    ''' <summary>
    ''' How Add works on an editable grid: a new grid row, or the record's edit form.
    ''' </summary>
    Public Enum GridEditAddMethodIndex
        ShowAFrom
        NewGridRow
        OpenEditForm
    End Enum

#Region "New Code for 7.0"

    Private __SysArgs As ISystemArguments

#End Region

    ''' <summary>
    ''' Boolean fields start as False, so threaded loading and every option below begin switched off
    ''' until a setter or the designer turns them on.
    ''' </summary>
    Private mUseThreading As Boolean

    ''' <summary>
    ''' Until this is assigned it is Nothing, so code reading it has to allow for Nothing.
    ''' </summary>
    Dim mKeyFieldName As String

    Private mIgnoreObjectEvents As Boolean

    ''' <summary>
    ''' Like the other String fields, this is Nothing until set.
    ''' </summary>
    Dim mLayoutRegistryKey As String

    ''' <summary>
    ''' The Interfaces qualifier picks this interface over System.Windows.Forms.IDataObject, which
    ''' is also in scope in a Windows Forms project.
    ''' </summary>
    Dim mDataObject As Interfaces.IDataObject

#Region "Refresh Data Thread"

#End Region

    Dim mGridDataSource As Object

    Dim mShowGroupByBox As Boolean

    Dim mNewRowAtTop As Boolean

    Private mAllowMultiSelect As Boolean

    Dim mHideAllButtons As Boolean

    Dim mGridEditable As Boolean

    Dim mAfterSortFocusFirstRow As Boolean

    Dim mGridLayoutPreserve As GridLayoutPeserveOption

    Dim mGridLayoutPreserveCustomizedOptions As Boolean

    'used to determine if the option to restore the grid to its original layout was selected
    Private mCustomLayoutLoaded As Boolean

    Private mGridLayoutKey As String

    Private mIsGridLayoutBeingReset As Boolean

    Private mToolTipController As ToolTipController
    Private mToolTip As String
    Private mToolTipIconType As ToolTipIconType
    Private mToolTipTitle As String
    Private mShowToolTips As Boolean
    Private mSuperTip As SuperToolTip

    ' ************** START OF DELETED USERS *************************
    Private _UsesDeletedDate As Boolean
    Private _AllowReactivateDeletedItem As Boolean
    Private _ShowDeletedDateControls As Boolean
    Private mDeletedDateFieldName As String

#Region "added grid view row highlighting in deleted rows - v2.3.4.0"
    Private _ApplyGridViewRowStyle As Boolean

    Private _IsDeletedFont As Font

    ''' <summary>
    ''' holds a reference to the view that is shared for Row Styling formating ...
    ''' </summary>
    ''' <remarks></remarks>
    Private _GridRowStyleBaseView As BaseView

    ''' <summary>
    ''' RowStyle is raised only by this control, and only handlers attached to it see the event.
    ''' </summary>
    Public Event RowStyle As RowStyleEventHandler
#End Region

    'handles the date the deleted record was deleted
    Private mDeletedDate As DateTime

    'when a record is deleted, if this is true, we will restrict the ability to restore the record
    ' Once a record has been deleted, the only way to restore the record is BY CHANGING THE BIT
    ' IN THE DATABASE, otherwise, there will be no record of the original deletion date. 
    Private mAllowEnforcedDelete As Boolean

    Public Event DeletedDateChanged As DeletedDateChangedEventHandler
    Public Event ReactivateDeleted As ReactivateDeletedEventHandler

    ' ************** END OF DELETED USERS *************************

    ''' <summary>
    ''' used to hold the closed or open status of the form that this container is currently hosted in
    ''' </summary>
    ''' <remarks></remarks>
    Private _IsClosed As Boolean

    ''' <summary>
    ''' Keeps track of what mode all other modes are set to, based on the value of this mode
    ''' </summary>
    ''' <remarks></remarks>
    Private mMode As Application.ListFormMode

    Private mGridUpdateInProgress As Boolean

    Private mAutoRefreshOnFilterChanged As Boolean

#Region "show filter option to the user"
    ''' <summary>
    ''' This is used to HIDE OR SHOW the filters
    ''' </summary>
    Private mShowFilters As Boolean
#End Region

    'only used for the Org Chart
    Private mEditOnRecordDoubleClick As Boolean

    Private _RgDataObject As IRGDataObject

    ' handles the deletion confirmation
    'used in some forms to ask the user if they want to actually delete the details
    '   on the tap the delete button
    Private mConfirmDelete As Boolean

    Dim mEnableAutoDataLoading As Boolean

    'set to be the same as me.read only
    Private mReadOnly As Boolean

    'used to handle placement of the command buttons 
    '   Save, Refresh, search ...
    Private mShowGridButtons As Boolean


    Private mShowRefreshButton As Boolean
    Private mShowSaveButton As Boolean
    Private mShowAddButton As Boolean
    Private mShowEditButton As Boolean
    Private mShowDeleteButton As Boolean
    Private mShowPrintButton As Boolean
    Private mShowPrintPreviewButton As Boolean
    Private mShowExportButton As Boolean

    ''' <summary>
    ''' This field begins False along with the other flags, so threaded loads begin with cancel
    ''' turned off until this flag is set.
    ''' </summary>
    Private mAllowCancelThreadedLoad As Boolean


    Private mUpdateMethod As UpdateMethodIndex

    ' shows the top panel of the grid layout
    Private _ShowTopPanel As Boolean

    Private mParentKeyColumnName As String

    ''' <summary>
    ''' Defines the GridEditAddMethod ...
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(GridEditAddMethodIndex.ShowAFrom)>
    Private _GridEditAddMethod As GridEditAddMethodIndex

#Region "handles linking to cell edit fields"
    Public Event CellValueChanged As CellValueChangedEventHandler

#End Region

    Private mCurrentBeforeGridPrintEventArguments As BeforeGridPrintEventArguments

    Private mPreserveGridLayoutOnRefresh As Boolean
    Private _UseDataObjectAsSource As Boolean
    Public Event FetchDataSource As FetchDataSourceEventHandler
    Public Event BeforeDataSourceIsBoundToGrid As BeforeDataSourceIsBoundToGridEventHandler


    ''' <summary>
    ''' used to hold the grid refresh args that are called when the grid refresh is kicked off
    ''' </summary>
    ''' <remarks></remarks>
    Private mPendingGridRefreshArgs As GridRefreshArguments

    ''' <summary>
    ''' Shadows hides any base member with this name. Code that holds this control through an
    ''' RsBaseControl reference reaches the base member, not this event.
    ''' </summary>
    Public Shadows Event FetchGridArguments As FetchGridArgumentsEventHandler
    Public Event ValidateGridRow As ValidateGridRowEventHandler

    Private mFindRowHandleByIdValue As Object
    ''' <summary>
    ''' This class implements ISupportInitialize. Designer code calls BeginInit before setting
    ''' properties and EndInit after, so this flag can hold back setter side effects until all
    ''' properties are in place.
    ''' </summary>
    Private mInitializing As Boolean

#End Region

#Region "FILTER CONTROL HANDLING"

    Private _FilterAreaCaptionHeight As Integer
    Private _LastFilterAreaCaptionHeight As Integer

#End Region

End Class
