' Holds the declarations for a DevExpress-based list control: the designer-managed ribbon,
' progress panel, panel and cancel image, plus the events it raises and the private flags and
' values that record its button visibility, editing, threading, tooltip and layout settings. The
' WithEvents fields let handler methods in other parts of the partial class attach through Handles
' clauses, and Dispose releases the designer component container before the base control.
Option Strict On
Option Explicit On
Option Infer On
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Text
Imports DevExpress.Export
Imports DevExpress.Utils
Imports DevExpress.Utils.Serializing
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports Torvovia.Core
Imports Torvovia.GenericLibrary
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.ListFilters
Imports Torvovia.Interfaces.SearchForms
Imports Torvovia.Library
Imports Torvovia.UIBusinessLibrary
Imports Torvovia.UIBusinessLibrary.SearchForms
Imports Torvovia.UIBusinessLibrary.SearchForms.FilterTypes


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class BaseDapperListControl
    Inherits Torvovia.WinUI.RsBaseControl
    Implements IFormListHelper, ISupportInitialize, IToolTipControlClient

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents, any method in the partial class that names one of them in a
    ''' Handles clause is attached and detached automatically whenever the field is assigned.
    ''' </summary>
    Friend WithEvents BaseListControlRibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents ProgressPanel1 As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents svgCancelLoading As DevExpress.XtraEditors.SvgImageBox

    Public Event EditRecord As EditRecordEventHandler
    Public Event CustomSaveGridLayout As CustomSaveGridLayoutEventHandler
    Public Event CustomRestoreGridLayout As CustomRestoreGridLayoutEventHandler

    Private __SysArgs As Interfaces.ISystemArguments
    ''' <summary>
    ''' Assigning a different manager moves the Handles-bound handlers to the new instance, and
    ''' setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents _securityManager As IObjectWalkerSecurityManager


    Private mUseThreading As Boolean
    Private mKeyFieldName As String

    Private mLayoutRegistryKey As String

    Private mDataObject As IDapperBusinessObject

    ''' <summary>
    ''' Declaring the worker WithEvents lets DoWork, ProgressChanged and RunWorkerCompleted handlers
    ''' bind through Handles clauses whenever a new worker is assigned.
    ''' </summary>
    Private WithEvents mRefreshDataWorker As BackgroundWorker

    ''' <summary>
    ''' WithEvents on the bound list lets a Handles clause receive its ListChanged notifications,
    ''' and they follow whichever list is currently assigned.
    ''' </summary>
    Private WithEvents mGridDataSource As IBindingList

    ''' <summary>
    ''' Fields declared with Dim at class level are Private, so these settings can only be reached
    ''' through members of this class.
    ''' </summary>
    Dim mShowGroupByBox As Boolean
    Dim mNewRowAtTop As Boolean
    Dim mAllowMultiSelect As Boolean

    Dim mHideAllButtons As Boolean


    Dim mGridEditable As Boolean

    Dim mGridLayoutKey As String

    Dim mToolTipController As ToolTipController

    ''' Summary:
    ''' Represents the tooltip currently shown for a cell or column header.
    Dim mToolTip As String
    Dim mToolTipIconType As ToolTipIconType
    Dim mToolTipTitle As String
    Dim mSuperTip As SuperToolTip

    Dim _IsDeletedFont As System.Drawing.Font
    Dim _GridRowStyleBaseView As DevExpress.XtraGrid.Views.Base.BaseView
    Public Event RowStyle As RowStyleEventHandler

    Dim mDeletedDate As Date



    Dim mGridUpdateInProgress As Boolean

    Dim mReadOnly As Boolean
    Dim mShowGridButtons As Boolean

    Dim mShowRefreshButton As Boolean
    Dim mShowSaveButton As Boolean
    Dim mShowAddButton As Boolean
    Dim mShowEditButton As Boolean
    Dim mShowDeleteButton As Boolean
    Dim mShowPrintButton As Boolean
    Dim mShowPrintPreviewButton As Boolean
    Dim mShowExportButton As Boolean
    Dim mAllowCancelThreadedLoad As Boolean

    Dim mUpdateMethod As BaseListControl.UpdateMethodIndex
    Dim _ShowTopPanel As Boolean
    Dim mParentKeyColumnName As String

    <DefaultValue(0)> _
    Dim _GridEditAddMethod As BaseListControl.GridEditAddMethodIndex
    ''' <summary>
    ''' Events declared without an access modifier are Public, like the explicitly Public ones
    ''' above.
    ''' </summary>
    Event CellValueChanged As CellValueChangedEventHandler

    Dim mCurrentBeforeGridPrintEventArguments As BeforeGridPrintEventArguments
    Dim mPreserveGridLayoutOnRefresh As Boolean
    Dim _UseDataObjectAsSource As Boolean
    Event FetchDataSource As FetchDataSourceEventHandler
    Event BeforeDataSourceIsBoundToGrid As BeforeDataSourceIsBoundToGridEventHandler
    Dim mPendingGridRefreshArgs As GridRefreshArguments
    Event TestModeError As TestModeErrorEventHandler
    Dim _TestModeActive As Boolean
    Event FetchGridArguments As FetchGridArgumentsEventHandler
    Event ValidateGridRow As ValidateGridRowEventHandler
    Dim mFindRowHandleByIdValue As Object
    Private mInitializing As Boolean

    Dim _FilterAreaCaptionHeight As Integer

    Dim _LastFilterAreaCaptionHeight As Integer
    ''' <summary>
    ''' Criteria has no initializer, so it is Nothing until code assigns a builder, and every caller
    ''' holding a reference shares that same instance.
    ''' </summary>
    Public Criteria As StringBuilder

    Dim _ShowMaxRecordCount As Boolean


    Dim _ShowDeletedOrMaxRecPanel As Boolean

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose call (disposing is True) and only if
        ' the designer created the container. The base Dispose runs in every case, so the base
        ' control is released even when the container is Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
