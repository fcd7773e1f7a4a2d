Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraBars
Imports DevExpress.XtraReports.UserDesigner
Imports Torvovia.Reporting
Imports System.Runtime.Versioning


Partial Class BaseListControl
    Inherits RsBaseControl
    Implements IFormListHelper
    Implements System.ComponentModel.ISupportInitialize
    Implements DevExpress.Utils.IToolTipControlClient


#Region " Properties "

    <System.ComponentModel.Description("Gets or sets a regular tooltip's content."), _
    System.ComponentModel.Category("Tooltip"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Localizable(True)> _
    Public Overridable Property ToolTip() As String
        Get
            Return Me.mToolTip
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so once set the getter never hands back
            ' Nothing. The equality check below then skips writing a value that is already held.
            If value Is Nothing Then value = String.Empty
            If Me.ToolTip = value Then Return

            Me.mToolTip = value
        End Set
    End Property

#Region "Deleted functionality"
    <DefaultValue(True)> _
    Public Property UsesDeletedDate() As Boolean
        Get
            Return Me._UsesDeletedDate
        End Get
        Set(value As Boolean)
            Me._UsesDeletedDate = value
            ' The checkbox and bar items show only when both UsesDeletedDate and
            ' ShowDeletedDateControls are true. The ShowDeletedDateControls setter does not touch
            ' visibility, so set it before UsesDeletedDate or the change has no visible effect.
            If value Then
                If Me._ShowDeletedDateControls Then
                    Me.CheckEditHideDeleted.Visible = True
                    Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Always
                    Me.barCheckItemHideDeleted.Visibility = BarItemVisibility.Always
                Else
                    Me.CheckEditHideDeleted.Visible = False
                    Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Never
                    Me.barCheckItemHideDeleted.Visibility = BarItemVisibility.Never
                End If
                ' Re-evaluates the reactivate and delete buttons for the focused row now that
                ' deleted-date handling is on.
                Me.ReactivateDeletedControlsRefresh()
            Else
                Me.CheckEditHideDeleted.Visible = False
                Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Never
                Me.barCheckItemHideDeleted.Visibility = BarItemVisibility.Never
            End If
            Me.GridRowStyleVariablesInit()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property AllowReactivateDeletedItem() As Boolean
        Get
            Return Me._AllowReactivateDeletedItem
        End Get
        Set(value As Boolean)
            Me._AllowReactivateDeletedItem = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowDeletedDateControls() As Boolean
        Get
            Return Me._ShowDeletedDateControls
        End Get
        Set(value As Boolean)
            Me._ShowDeletedDateControls = value
        End Set
    End Property

    <DefaultValue("Deleted Date")> _
    Public Property DeletedDateFieldName() As String
        Get
            Return Me.mDeletedDateFieldName
        End Get
        Set(value As String)
            Me.mDeletedDateFieldName = value
        End Set
    End Property

#Region "Memorize the formatting for the IsDeleted flag "
    ''' <summary>
    ''' Recomputes the cached row-style state used by gvList_RowStyle. It must run whenever
    ''' UsesDeletedDate, the Hide deleted check or the row font changes, or rows keep stale styling.
    ''' </summary>
    Private Sub GridRowStyleVariablesInit()
        ' With deleted dates off, no row is ever italicised.
        If Not Me._UsesDeletedDate Then
            Me._ApplyGridViewRowStyle = False
            Exit Sub
        End If
        'If the HideDeleted does not have a check 
        '   then the rowstyle does not need to be formated for IsDeleted Rows
        Me._ApplyGridViewRowStyle = Not Me.CheckEditHideDeleted.Checked
        If Me._ApplyGridViewRowStyle Then
            ' The view is captured here. gvList_RowStyle tests rows against this view, not against
            ' the event sender.
            Me._GridRowStyleBaseView = Me.GridView
            With Me.gvList.Appearance.Row
                ' A new font is built from the row appearance font with Italic added to its
                ' existing style. For example, Bold becomes Bold Italic.
                Dim oldFont As Font = Me._IsDeletedFont
                Me._IsDeletedFont = New Font(.Font, .Font.Style Or FontStyle.Italic)
                If oldFont IsNot Nothing Then oldFont.Dispose()
            End With
        End If
    End Sub

    Private Sub gvList_BeforeLoadLayout(sender As Object, e As DevExpress.Utils.LayoutAllowEventArgs) Handles gvList.BeforeLoadLayout
        Try
            ' Refreshes the row-style state before the grid applies a saved layout.
            Me.GridRowStyleVariablesInit()
        Catch ex As Exception
            Me.ShowErr(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#Region "GridView 'RowType' events"
    ' The following blocks are based on the code from the DevExpress 13.1 "Conditional Formatting with Code"
    ' http://www.devexpress.com/Support/Center/p/S34329.aspx
    Public Overridable Sub gvList_RowStyle(sender As System.Object, e As RowStyleEventArgs) Handles gvList.RowStyle
        ' Nothing is styled and no RowStyle event is raised while initializing or in the designer.
        If Me.IsInitializing Or Me.DesignMode Then Exit Sub
        If Me._ApplyGridViewRowStyle Then
            If UIHelper.DevExpressGrid.IsDataRow(Me._GridRowStyleBaseView, e.RowHandle) Then
                ' Deleted rows get the italic font first. RowStyle subscribers are raised
                ' afterwards, so they can still override it.
                If Me.IsDeletedRow(Me._GridRowStyleBaseView, e.RowHandle) Then
                    e.Appearance.Font = Me._IsDeletedFont
                End If
            End If
        End If
        RaiseEvent RowStyle(sender, e)
    End Sub
#End Region ' GridView 'RowType' events

#End Region ' Memorize the formatting for the IsDeleted flag 

    Protected Overridable Sub ReactivateDeletedControlsRefresh()
        ' Button state depends on grid rows and the Hide deleted check, neither of which is
        ' settled during initialization.
        If Me.mInitializing Or Me.DesignMode Then Exit Sub

        ' Reactivate is never offered when deleted dates are off or reactivation is not allowed.
        If Not Me.UsesDeletedDate OrElse Not Me.AllowReactivateDeletedItem Then
            Me.barButtonItemReactivateDeleted.Visibility = BarItemVisibility.Never
            Return
        End If

        Dim staticIsDeletedRowInit As Boolean = False
        Dim HasData As Boolean = False

        ' The button starts hidden, then two passes set it. The second pass, which reads
        ' Me.FocusedRowHandle, decides the final visibility and Enabled state. HasData comes only
        ' from the first pass and drives the Delete buttons below.
        With Me.barButtonItemReactivateDeleted
            .Visibility = BarItemVisibility.Never
            If Me.gvList.RowCount > 0 Then
                Dim staticRowHandle As Integer = UIHelper.DevExpressGrid.FocusedRowHandle(Me.gvList)
                If UIHelper.DevExpressGrid.IsDataRow(Me.gvList, staticRowHandle) Then
                    HasData = True
                End If
                ' Deleted rows can only be focused when they are not hidden. So the button is
                ' shown for any data row and enabled only when that row is deleted.
                If HasData AndAlso Not Me.HideDeleted Then
                    .Visibility = BarItemVisibility.Always   'Button may be seen because 'Hide deleted' is cleared
                    staticIsDeletedRowInit = Me.IsDeletedRow(Me.gvList, staticRowHandle)
                    .Enabled = staticIsDeletedRowInit        'Button is Enabled if this is a deleted record
                End If
            End If
            ' Also must handle if 'hide deleted' check box is checked and a deleted record is showing

            ' Only show the btn if the Button is enabled
            If Not Me.HideDeleted Then
                If Me.gvList.RowCount > 0 Then
                    If UIHelper.DevExpressGrid.IsDataRow(Me.gvList, Me.FocusedRowHandle) Then
                        .Visibility = BarItemVisibility.Always  'Button may be seen because 'Hide deleted' is cleared
                        staticIsDeletedRowInit = Me.IsDeletedRow(Me.gvList, Me.FocusedRowHandle)
                        .Enabled = staticIsDeletedRowInit       'Button is Enabled if this is a deleted record
                    Else
                        .Visibility = BarItemVisibility.Never
                    End If
                Else
                    .Visibility = BarItemVisibility.Never
                End If
            Else
                .Visibility = BarItemVisibility.Never
            End If
        End With

        ' Delete starts disabled and stays so unless a data row is focused. With deleted rows
        ' hidden it is enabled. Otherwise it is enabled on a deleted row only when
        ' AllowEnforcedDelete is set.
        If Me.ShowDeleteButton Then
            Me.btnDelete.Enabled = False
            Me.DeleteRecordMenuItem.Enabled = False
            If HasData Then
                If Not Me.HideDeleted Then
                    ' Only allow enable the "Delete' button when the Button is enabled
                    If Me.AllowEnforcedDelete Then
                        Me.btnDelete.Enabled = True
                        Me.DeleteRecordMenuItem.Enabled = True
                    Else
                        ' staticIsDeletedRowInit holds the last value assigned above, normally
                        ' from the second pass.
                        Me.btnDelete.Enabled = Not staticIsDeletedRowInit
                        Me.DeleteRecordMenuItem.Enabled = Not staticIsDeletedRowInit
                    End If
                Else
                    Me.btnDelete.Enabled = True
                    Me.DeleteRecordMenuItem.Enabled = True
                End If
            End If
        End If
    End Sub

    Public Function IsDeletedRow(view As BaseView, rowHandle As Integer) As Boolean
        ' With deleted dates off, no row counts as deleted.
        If Not Me._UsesDeletedDate Then Return False
        ' A row is deleted whenever the value read from DeletedDateFieldName differs from
        ' EmptyDateValue. The same constant is passed to GetValue as its default argument.
        Return Not UIHelper.DevExpressGrid.GetValue(view, rowHandle, Me.mDeletedDateFieldName, Torvovia.Interfaces.Constants.EmptyDateValue).Equals(Torvovia.Interfaces.Constants.EmptyDateValue)
    End Function

    <Browsable(False),
    DefaultValue(True)> _
    Public Property HideDeleted() As Boolean
        Get
            Return Me.CheckEditHideDeleted.Checked
        End Get
        Set(value As Boolean)
            Me.CheckEditHideDeleted.Checked = value
        End Set
    End Property

    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DeletedDate() As Date
        Get
            ' Without deleted-date handling the stored date is ignored and the current time is
            ' returned on every read.
            If Not Me._UsesDeletedDate Then
                Return Date.Now
            End If
            Return Me.mDeletedDate
        End Get
        Set(value As Date)
            ' Values written while deleted dates are off are discarded, not stored.
            If Not Me._UsesDeletedDate Then Exit Property

            ' DeletedDateChanged fires only for a real change and only after initialization. A
            ' value set during initialization is stored silently and never raises the event later.
            If Not Me.mDeletedDate.Equals(value) Then
                Me.mDeletedDate = value
                If Me.mInitializing Or Me.DesignMode Then
                    'Can not raise the event during initialization
                    Exit Property
                End If
                RaiseEvent DeletedDateChanged(value)
            Else
                Me.mDeletedDate = value
            End If
        End Set
    End Property

    <Browsable(True), DefaultValue(False)>
    Public Property AllowEnforcedDelete() As Boolean
        Get
            Return Me.mAllowEnforcedDelete
        End Get
        Set(value As Boolean)
            Me.mAllowEnforcedDelete = value
        End Set
    End Property

    Private Sub CheckEditHideDeleted_CheckStateChanged(sender As Object, e As System.EventArgs) Handles CheckEditHideDeleted.CheckStateChanged
        If Me._UsesDeletedDate Then
            If Me.HideDeleted Then
                ' Checking Hide deleted sets the date to now, and clearing it sets 1 Jan 1900. The
                ' value differs on each toggle, so DeletedDateChanged is raised every time outside
                ' initialization.
                Me.DeletedDate = Date.Now
            Else
                Me.DeletedDate = New Date(1900, 1, 1)
            End If

            ' Keeps the bar check item in step with the checkbox. Its own handler writes the value
            ' back to the checkbox.
            Me.barCheckItemHideDeleted.Checked = Me.CheckEditHideDeleted.Checked
            ' The style state is rebuilt before the buttons are refreshed, so both reflect the new
            ' Hide deleted value.
            Me.GridRowStyleVariablesInit()
            Me.ReactivateDeletedControlsRefresh()
        End If
    End Sub

    Private Sub barCheckItemHideDeleted_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barCheckItemHideDeleted.CheckedChanged
        If Me.mInitializing Or Me.DesignMode Then Exit Sub
        ' The bar item drives the checkbox. All deleted-date logic runs in the checkbox handler.
        Me.CheckEditHideDeleted.Checked = Me.barCheckItemHideDeleted.Checked
    End Sub

#Region "'Re-activate deleted' - object events"
    ' If UsesDeletedDate
    '   add the following line of code, in the Designer-Form, to each BaseListControl.
    ' Me.BaseListControlName.AllowReactivateDeletedItem = True

    Private Sub barButtonItemReactivateDeleted_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barButtonItemReactivateDeleted.ItemClick
        If Me.mInitializing Or Me.DesignMode OrElse Not Me.AllowReactivateDeletedItem Then Exit Sub
        ' With AllowMultiSelect the argument is a List(Of Object) of keys; otherwise it is a
        ' single key.
        RaiseEvent ReactivateDeleted(Me.SelectedKeyValue)
    End Sub
#End Region ' 'Re-activate deleted' - object events

#End Region ' Deleted functionality


    Protected Property IsClosed() As Boolean
        Get
            Return Me._IsClosed
        End Get
        Set(value As Boolean)
            Me._IsClosed = value
        End Set
    End Property

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property IsGridLayoutBeingReset() As Boolean
        Get
            Return Me.mIsGridLayoutBeingReset
        End Get
    End Property

    <DefaultValue(0)> _
    Public Property Mode() As Application.ListFormMode
        Get
            Return Me.mMode
        End Get
        Set(value As Application.ListFormMode)
            Me.mMode = value
        End Set
    End Property

    ''' <summary>
    ''' The custom name of this grid view layout used to organize multipule layouts in the aplication user settings.
    ''' If GridLayoutPreserve is true, this will be used to save this grid views layout to  and load it from the user settings configuration file 
    ''' </summary>
    ''' <returns>GridLayoutRegistryKey</returns>
    ''' <remarks></remarks>
    <DefaultValue("")> _
    <Description("If you are using the GridLayoutPreserve you must set a key to save and restore the layout as")> _
    Public Property GridLayoutKey() As String
        Get
            Return mGridLayoutKey
        End Get
        Set(ByVal value As String)
            mGridLayoutKey = value
        End Set
    End Property

    ''' <summary>
    ''' If the GridLayoutPreserve is set then the custom grid layout will be saved in the user settings config file
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(0)> _
    <Description("Indicates if the grid should remember its layout and where to save it.")> _
    Public Property GridLayoutPreserve() As GridLayoutPeserveOption
        Get
            Return mGridLayoutPreserve
        End Get
        Set(ByVal value As GridLayoutPeserveOption)
            mGridLayoutPreserve = value
            ' Any persisted layout option turns PreserveGridLayoutOnRefresh off. Choosing Off
            ' afterwards does not turn it back on.
            If (value <> GridLayoutPeserveOption.Off) Then
                Me.PreserveGridLayoutOnRefresh = False
            End If

        End Set
    End Property

    <Browsable(False),
     DefaultValue(False),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CustomLayoutLoaded() As Boolean
        Get
            Return mCustomLayoutLoaded
        End Get
        Set(ByVal value As Boolean)
            mCustomLayoutLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' When GridLayoutPreserve Is True 
    ''' this will determin If the Custom Options should be used when saving the grid layout of this grid
    ''' When False the Defualt options at the registry save will be in affect.
    ''' (Default value is False)
    ''' </summary>
    ''' <returns>Boolean - indicating If the Custom Options should be in affect when saving the grid layout.</returns>
    ''' <remarks></remarks>
    <DefaultValue(False)> _
    <Description("If false the default options will be saved, if true then it will use the layout options from the grid view object")>
    Public Property GridLayoutPreserveCustomizedOptions() As Boolean
        Get
            Return Me.mGridLayoutPreserveCustomizedOptions
        End Get
        Set(ByVal value As Boolean)
            Me.mGridLayoutPreserveCustomizedOptions = value
        End Set
    End Property

    ''' <summary>
    ''' Indicates if the first row should be selected every time the grid is sorted by a grid column.
    ''' (usually when the user clicks a column header).
    ''' (Default value is False)
    ''' </summary>
    ''' <returns>Boolean - indicating If the first row should be selected after the grid is sorted.</returns>
    ''' <remarks></remarks>
    <Description("Set focus to the first row after grid is sorted, only works with default grid view (gvList).")> _
    Public Property AfterSortFocusFirstRow() As Boolean
        Get
            Return mAfterSortFocusFirstRow
        End Get
        Set(ByVal value As Boolean)
            mAfterSortFocusFirstRow = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the datasource associated with the grid for this list(this)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GridDatasource() As Object
        Get
            Return mGridDataSource
        End Get
    End Property

#Region "PopupMenu"
    <Browsable(False)> _
    Public ReadOnly Property GridPopupMenu() As DevExpress.XtraBars.PopupMenu
        Get
            Return Me.BaseListGridPopupMenu
        End Get
    End Property
#End Region ' PopupMenu

    ''' <summary>
    ''' True while the grid is refreshing or loading data
    ''' </summary>
    ''' <value></value>
    ''' <returns>boolean</returns>
    ''' <remarks>
    ''' </remarks>
    Public Property GridUpdateInProgress() As Boolean
        Get
            ' During initialization this always reports True, whatever was assigned, so callers
            ' treat the grid as busy.
            If Me.mInitializing Then
                Return True
            Else
                Return mGridUpdateInProgress
            End If
        End Get
        Set(ByVal value As Boolean)
            mGridUpdateInProgress = value
        End Set
    End Property

    ''' <summary>
    ''' When the filter value is changed should the grid refresh and apply the new filter
    ''' </summary>
    ''' <value>boolean</value>
    ''' <returns>boolean</returns>
    ''' <remarks>
    ''' This should not be set in the designer procedure 
    '''   or the grid data load call will Not take the data filter values.
    ''' If set In the designer always set the Value To False.
    ''' </remarks>
    <DefaultValue(True)> _
    Public Property AutoRefreshOnFilterChanged() As Boolean
        Get
            Return Me.mAutoRefreshOnFilterChanged
        End Get
        Set(ByVal pValue As Boolean)
            Me.mAutoRefreshOnFilterChanged = pValue
        End Set
    End Property

    ''' <summary>
    ''' Get/set the filter area group box's text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("Text of the filter area group box")> _
    Public Property FilterGroupText() As String
        Get
            Return Me.GroupControlFilters.Text
        End Get
        Set(ByVal value As String)
            Me.GroupControlFilters.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shows/Hides filter area
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowFilters() As Boolean
        Get
            Return Me.mShowFilters
        End Get
        Set(ByVal value As Boolean)
            Me.mShowFilters = value
            Me.GroupControlFilters.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the group control for filters
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FiltersGroupControl() As DevExpress.XtraEditors.GroupControl

        Get
            Return Me.GroupControlFilters
        End Get
    End Property

    ''' <summary>
    ''' Whether or not edit slected record on double click of grid list record
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property EditOnRecordDoubleClick() As Boolean
        Get
            Return Me.mEditOnRecordDoubleClick
        End Get
        Set(ByVal value As Boolean)
            Me.mEditOnRecordDoubleClick = value
        End Set
    End Property

#Region "RSDataObject Variables"

    ''' <summary>
    ''' The data access object the control00/form will use for CRUD functions
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property DataObject() As Torvovia.Interfaces.IDataObject
        Get
            Return Me.mDataObject
        End Get
        Set(ByVal value As Torvovia.Interfaces.IDataObject)
            Me.mDataObject = value
        End Set
    End Property


    <Browsable(False),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property RgDataObject() As Torvovia.Interfaces.WelteLix.IRGDataObject
        Get
            Return Me._RgDataObject
        End Get
        Set(ByVal value As Torvovia.Interfaces.WelteLix.IRGDataObject)
            Me._RgDataObject = value
        End Set
    End Property


#End Region ' RSDataObject Variables

    ''' <summary>
    ''' Whether or not confirm deletion before deleting item in database
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ConfirmDelete() As Boolean
        Get
            Return Me.mConfirmDelete
        End Get
        Set(ByVal value As Boolean)
            Me.mConfirmDelete = value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property EnableAutoDataLoading() As Boolean
        Get
            Return Me.mEnableAutoDataLoading
        End Get
        Set(ByVal value As Boolean)
            Me.mEnableAutoDataLoading = value
        End Set
    End Property

    Public Property LayoutRegistryKey() As String
        Get
            Return Me.mLayoutRegistryKey
        End Get
        Set(ByVal pKey As String)
            Me.mLayoutRegistryKey = pKey
        End Set
    End Property

    Public Property IgnoreObjectEvents() As Boolean
        Get
            Return Me.mIgnoreObjectEvents
        End Get
        Set(ByVal value As Boolean)
            Me.mIgnoreObjectEvents = value
        End Set
    End Property

    ''' <summary>
    ''' Return the selected/focused row's key
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedKeyValue() As Object
        Get
            Dim selectedRows As Integer()
            Dim vResultList As List(Of Object)
            ' The return type depends on AllowMultiSelect. In multi-select mode it is a List(Of
            ' Object), empty when nothing is selected, and non-data rows such as group rows are
            ' skipped. Otherwise it is the key of the focused row.
            If Me.AllowMultiSelect Then
                vResultList = New List(Of Object)
                If UIHelper.DevExpressGrid.SelectedRowsCount(Me.Grid.MainView) > 0 Then
                    selectedRows = Me.GridView.GetSelectedRows
                    For Each xRowHandle As Integer In selectedRows
                        If Me.GridView.IsDataRow(xRowHandle) Then
                            vResultList.Add(GetKeyValueFromRow(xRowHandle))
                        End If
                    Next
                End If
                Return vResultList
            End If
            Return GetKeyValueFromRow(UIHelper.DevExpressGrid.FocusedRowHandle(Me.Grid.MainView))
        End Get
    End Property

    ''' <summary>
    ''' Adds the row's key to keyValues, except for rows added in this session. Those are deleted
    ''' from their DataTable and never reported, so the caller only receives keys of rows that
    ''' already exist in the data source.
    ''' </summary>
    Private Sub AddKeyValueFromRowOrDeleteIfNew(view As BaseView, rowHandle As Integer, ByRef keyValues As List(Of Object))
        Dim vDataRow As DataRow = Nothing
        ' Matching is by exact type name, so a subclass of GridView or CardView falls to Case Else
        ' and contributes nothing.
        Select Case view.GetType.Name
            Case "GridView"
                With DirectCast(view, DevExpress.XtraGrid.Views.Grid.GridView)
                    If .IsDataRow(rowHandle) Then
                        vDataRow = Me.GridView.GetDataRow(rowHandle)
                    End If
                End With
            Case "CardView"
                With DirectCast(view, DevExpress.XtraGrid.Views.Card.CardView)
                    If .IsDataRow(rowHandle) Then
                        vDataRow = Me.GridView.GetDataRow(rowHandle)
                    End If
                End With
            Case Else
                ' Unknown view
        End Select
        If vDataRow IsNot Nothing Then
            Select Case vDataRow.RowState
                Case DataRowState.Added
                    '   If a new record was added and removed then nothing to do, 
                    '   its been marked so that it will not be saved.
                    vDataRow.Delete()
                Case Else
                    keyValues.Add(Me.GetKeyValueFromRow(rowHandle))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns a List(Of Object) in multi-select mode. Otherwise it returns the single key, or
    ''' Nothing when the focused row is not a data row or was a new row. Collecting keys already
    ''' removes new rows as a side effect, before any delete confirmation.
    ''' </summary>
    Private Function GetKeyValuesForDelete() As Object
        Dim vResult As Object
        Dim vResultList As List(Of Object)
        vResultList = New List(Of Object)
        If Me.AllowMultiSelect Then
            If UIHelper.DevExpressGrid.SelectedRowsCount(Me.Grid.MainView) > 0 Then
                For Each xRowHandle As Integer In Me.GridView.GetSelectedRows
                    AddKeyValueFromRowOrDeleteIfNew(Me.GridView, xRowHandle, vResultList)
                Next
            End If
            vResult = vResultList
        Else
            Dim vRowHandle As Integer = UIHelper.DevExpressGrid.FocusedRowHandle(Me.Grid.MainView)
            AddKeyValueFromRowOrDeleteIfNew(Me.GridView, vRowHandle, vResultList)
            If vResultList.Count > 0 Then
                vResult = vResultList(0)
            Else
                vResult = Nothing
            End If
        End If
        Return vResult
    End Function

    ''' <summary>
    ''' Return the keyfieldname of the control/form for the datasource being presented by the grid list
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KeyFieldName() As String
        Get
            ' With no explicit key field, the first column's FieldName is used and cached. For
            ' example, columns Id, Name give "Id".
            If String.IsNullOrEmpty(mKeyFieldName) Then
                ' Returns an empty string without caching while there is no data source, view or
                ' column, so later reads try again.
                If Me.Grid.DataSource Is Nothing Then Return ""
                If Me.Grid.MainView Is Nothing Then Return ""
                Dim vColumns As DevExpress.XtraGrid.Columns.GridColumnCollection = UIHelper.DevExpressGrid.Columns(Me.Grid.MainView)
                If vColumns Is Nothing Then Return ""
                If vColumns.Count = 0 Then Return ""
                mKeyFieldName = vColumns(0).FieldName
            End If
            Return mKeyFieldName
        End Get
        Set(ByVal pValue As String)
            mKeyFieldName = pValue
        End Set
    End Property


#Region "Grid Specifics"
    ''' <summary>
    ''' Whether or not to make grid editable
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' DON'T use this for Lookups
    ''' </remarks>
    Public Property GridEditable() As Boolean
        Get
            Return Me.mGridEditable
        End Get
        Set(ByVal value As Boolean)
            Me.mGridEditable = value
            Me.GridView.OptionsBehavior.Editable = value

            ' Turn off the Save button if the grid is not editable
            If Not value Then Me.ShowSaveButton = False

            ' A new-item row appears only when the grid is editable and adding is allowed. Its
            ' position follows NewRowOnTop.
            If value And Me.ShowAddButton Then
                If Me.NewRowOnTop Then
                    Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.Top
                Else
                    Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom
                End If
            Else
                Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.None
            End If
        End Set
    End Property

    Public Property NewRowOnTop() As Boolean
        Get
            Return Me.mNewRowAtTop
        End Get
        Set(ByVal value As Boolean)
            Me.mNewRowAtTop = value
            ' On a non-editable grid only the flag is stored. GridEditable applies the position
            ' when editing is later enabled.
            If Me.GridEditable Then
                If value Then
                    Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.Top
                Else
                    Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom
                End If
            End If
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return Me.mReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.mReadOnly = value
            ' Read-only hides add, edit and delete, stops double-click editing and turns off grid
            ' editing, which also hides Save.
            If value Then
                Me.btnAdd.Visible = False
                Me.btnEdit.Visible = False
                Me.btnDelete.Visible = False
                Me.EditOnRecordDoubleClick = False

                If Me.GridEditable Then
                    Me.GridEditable = False
                End If
            Else
                ' Clearing read-only restores the buttons from their Show flags. It does not
                ' restore EditOnRecordDoubleClick, GridEditable or Save.
                Me.btnAdd.Visible = Me.ShowAddButton
                Me.btnEdit.Visible = Me.ShowEditButton
                Me.btnDelete.Visible = Me.ShowDeleteButton
            End If
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowGridButtons() As Boolean

        Get
            Return Me.mShowGridButtons
        End Get
        Set(ByVal value As Boolean)
            Me.mShowGridButtons = value
            Me.GroupControlBottom.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show refresh grid data button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowRefreshButton() As Boolean
        Get
            Return Me.mShowRefreshButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowRefreshButton = value
            Me.btnRefresh.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show save grid edit button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(False)> _
    Public Property ShowSaveButton() As Boolean
        Get
            Return Me.mShowSaveButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowSaveButton = value
            Me.btnSave.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show add button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <Remminders: get after Grid component has been initilized>
    <DefaultValue(True)> _
    Public Property ShowAddButton() As Boolean
        Get
            Return Me.mShowAddButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowAddButton = value
            Me.btnAdd.Visible = value
            ' The new-item row is placed only when the grid is editable. Turning Add off always
            ' removes it.
            If value Then
                If Me.GridEditable Then
                    If Not Me.gvList Is Nothing Then
                        If Me.NewRowOnTop Then
                            Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.Top
                        Else
                            Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom
                        End If
                    Else
                        Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.None
                    End If
                End If
            Else
                If Not Me.gvList Is Nothing Then
                    Me.gvList.OptionsView.NewItemRowPosition = NewItemRowPosition.None
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show edit button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowEditButton() As Boolean
        Get
            Return Me.mShowEditButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowEditButton = value
            Me.btnEdit.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show delete button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowDeleteButton() As Boolean
        Get
            Return Me.mShowDeleteButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowDeleteButton = value
            Me.btnDelete.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show print grid data button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowPrintButton() As Boolean
        Get
            Return Me.mShowPrintButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowPrintButton = value
            Me.btnPrint.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show print preview grid data button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowPrintPreviewButton() As Boolean
        Get
            Return Me.mShowPrintPreviewButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowPrintPreviewButton = value
            Me.btnPreview.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show export grid data button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowExportButton() As Boolean
        Get
            Return Me.mShowExportButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowExportButton = value
            Me.btnExport.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to allow giriig to have multi-select of rows enables
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(False)> _
    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.mAllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            Me.mAllowMultiSelect = value
            ' Pushed straight to the current main view. A view assigned later does not pick this
            ' up.
            UIHelper.DevExpressGrid.AllowMultiSelect(Me.Grid.MainView) = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not record navigation of grid should be visible
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(False)> _
    Public Property ShowRecordNavigation() As Boolean
        Get
            Return Me.gridList.UseEmbeddedNavigator
        End Get
        Set(ByVal value As Boolean)
            Me.gridList.UseEmbeddedNavigator = value
        End Set
    End Property

    Public Property RecordNavigatorTextStringFormat() As String
        Get
            Return Me.gridList.EmbeddedNavigator.TextStringFormat
        End Get
        Set(ByVal value As String)
            Me.gridList.EmbeddedNavigator.TextStringFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to show auto filter row below the row header
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property ShowAutoFilterRow() As Boolean
        Get
            Return UIHelper.DevExpressGrid.ShowAutoFilterRow(Me.Grid.MainView)
        End Get
        Set(ByVal value As Boolean)
            UIHelper.DevExpressGrid.ShowAutoFilterRow(Me.Grid.MainView) = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not thread the refresh of grid data
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(False)> _
    Public Property UseThreadedDataLoad() As Boolean
        Get
            Return Me.mUseThreading
        End Get
        Set(ByVal value As Boolean)
            Me.mUseThreading = value
        End Set
    End Property

    ''' <summary>
    ''' Whether or not to allow user to cancel a background thread's grid data loading
    ''' If so, a 'CancelThreadedLoad' button will be show when data are being loaded.
    ''' Grid data loading can be cancelled by clicking on this button
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(True)> _
    Public Property AllowCancelThreadedLoad() As Boolean
        Get
            Return Me.mAllowCancelThreadedLoad
        End Get
        Set(ByVal value As Boolean)
            Me.mAllowCancelThreadedLoad = value
            ' Visibility is set immediately, whether or not a threaded load is running.
            Me.btnCancelThreadedLoad.Visible = value
        End Set
    End Property

#End Region ' Grid Specifics

#End Region 'Properties


End Class
